' Finds SQL statement line numbers, highlights lines in the form's rich text box and collects
' compared column pairs from a SELECT's conditions into Joined_Columns_Array and dtr. The marked,
' clean and scan texts carry a line number after a "^" marker on each line, and the getlineNumber
' helpers read that number back from a character position. GetLineNumber_by_search_pattern and
' HiLightLineNumber instead count line feeds, and both treat the count as a zero-based line index.
' InASelect relies on form-level state: it resets NewStart before InAFrom, reads RelationCount and
' writes results into the shared array and tables.
Imports C1.Win.C1TrueDBGrid
Imports System.Management
Imports System.Math
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient

Partial Public Class DIABSQLCodeCheck
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region

    '-------------------------------------------------------------------------------
#Region "Sort Procedures"

    ''' <summary>
    ''' Selection sort over the second dimension of a two-dimensional array, where the first
    ''' dimension holds the fields of each row and sortBy picks the key field; rows are swapped in
    ''' place, so the caller's array is reordered as well as returned.
    ''' </summary>
    Public Function fSortArray(ByVal arToSort As Array, ByVal sortBy As Integer, ByVal compareDates As Boolean, ByVal IsNumericData As Boolean) As Array
        Try
            Dim cnt1 As Integer
            Dim cnt2 As Integer
            Dim holdData As String
            Dim holdIdx As String
            Dim Data As String
            ' Each pass finds the best key among rows cnt1 onward and moves that row to cnt1.
            For cnt1 = 0 To UBound(arToSort, 2)
                holdData = arToSort(sortBy, cnt1)
                holdIdx = cnt1
                For cnt2 = (cnt1 + 1) To UBound(arToSort, 2)
                    If compareDates = False Then
                        If IsNumericData = True Then
                            ' Numeric mode keeps the larger value, so the result is descending,
                            ' e.g. keys 3, 9, 5 become 9, 5, 3.
                            If CInt(arToSort(sortBy, cnt2)) > CInt(holdData) Then
                                holdData = arToSort(sortBy, cnt2)
                                holdIdx = cnt2
                            End If
                        Else
                            ' Text mode keeps the smaller value under a binary (ordinal)
                            ' comparison, so the result is ascending and case sensitive, with "B"
                            ' placed before "a".
                            If StrComp(arToSort(sortBy, cnt2), holdData, CompareMethod.Binary) < 0 Then
                                holdData = arToSort(sortBy, cnt2)
                                holdIdx = cnt2
                            End If
                        End If
                    Else
                        ' If the current best key is not a date, the whole sort restarts in
                        ' non-date mode on the partly sorted array and returns that result.
                        If Not IsDate(holdData) Then
                            fSortArray = fSortArray(arToSort, sortBy, False, IsNumericData)
                            Exit Function
                        End If
                        ' DateDiff is positive when the candidate date is earlier than holdData,
                        ' so dates end up in ascending order.
                        If DateDiff("d", arToSort(sortBy, cnt2), holdData) > 0 Then
                            holdData = arToSort(sortBy, cnt2)
                            holdIdx = cnt2
                        End If
                    End If
                Next
                ' The whole row is swapped, every field across the first dimension, so the fields
                ' of a row stay together.
                If holdIdx <> cnt1 Then
                    For cnt2 = 0 To UBound(arToSort, 1)
                        Data = arToSort(cnt2, holdIdx)
                        arToSort(cnt2, holdIdx) = arToSort(cnt2, cnt1)
                        arToSort(cnt2, cnt1) = Data
                    Next
                End If
            Next cnt1
            fSortArray = arToSort
        Catch ex As Exception
            ' On any conversion error the array is returned as it stands, possibly only partly
            ' sorted.
            fSortArray = arToSort
        End Try
    End Function
#End Region

    '-------------------------------------------------------------------------------

    Private Function getlineNumber(ByVal EndSearch As Integer) As Integer
        Dim Postn As Integer = 0
        Try
            ' Reads the number written between the next "^" at or after EndSearch and the
            ' following line feed; with "^" at 40 and the line feed at 43, Substring(41, 3) gives
            ' "12" plus the line feed, which converts to 12. Any failure, including no marker,
            ' gives 1.
            Postn = MarkedTextBox.IndexOf("^", EndSearch)
            Return MarkedTextBox.Substring(Postn + 1, MarkedTextBox.IndexOf(vbLf, Postn) - Postn)
        Catch ex As Exception
            Return 1
        End Try

    End Function

    ''' <summary>
    ''' Same lookup as getlineNumber but on Cleantext, searching from StartSearch; on failure the
    ''' result is 0.
    ''' </summary>
    Private Function getlineNumber_CleanText(ByVal StartSearch As Integer) As Integer
        Dim LineNumber As Integer = 0
        Dim Postn As Integer = 0
        Try
            Postn = Cleantext.IndexOf("^", StartSearch)
            LineNumber = Cleantext.Substring(Postn + 1, Cleantext.IndexOf(vbLf, Postn) - Postn)
            Return LineNumber

        Catch ex As Exception
            Return LineNumber
        End Try

    End Function

    ''' <summary>
    ''' Same lookup on the string passed in, returning 0 when no marker or line feed is found or the
    ''' text does not convert.
    ''' </summary>
    Private Function getlinenumber_Holdtext(ByVal HoldText As String, ByVal StartSearch As Integer) As Integer
        Dim Postn As Integer = 0
        Try
            Postn = HoldText.IndexOf("^", StartSearch)
            Return HoldText.Substring(Postn + 1, HoldText.IndexOf(vbLf, Postn) - Postn)

        Catch ex As Exception
            Return 0

        End Try
    End Function

#Region "SQL Code Check Procedures"

    ''' <summary>
    ''' Returns how many line feeds come before the matching occurrence of SearchPattern in
    ''' ScanText, which serves as a zero-based line index. Text with no line feed returns 0, and a
    ''' match before the first line feed also counts 0 and is treated as not found.
    ''' </summary>
    Private Function GetLineNumber_by_search_pattern(ByVal StartSearch As Integer, ByVal EndSearch As Integer, ByVal SearchPattern As String, ByVal StatementCount As Integer) As Integer
        Dim CursorPos As Integer = 0
        Dim CommentCount As Integer
        Dim CommentPos As Integer
        Dim Chk_Alpha_Front As Integer
        Dim Chk_Alpha_Back As Integer
        Dim PatternLength As Integer

        CursorPos = ScanText.IndexOf(vbLf, 0)

        If CursorPos = -1 Then
            GetLineNumber_by_search_pattern = 0
            Exit Function
        End If
        PatternLength = SearchPattern.Length
        GetLineNumber_by_search_pattern = 0
        ' CommentCount holds the line-feed count; the loop repeats only when a match proves to be
        ' one already recorded in TableScan_Array.
        Do While CommentCount = 0
            Try
                Dim ThisIsWrongStartSearch As Integer
                Dim CommentStartSearch As Integer
                Dim SelectCount As Integer
                Dim CommentSearchPatterm As Integer
                Dim LineNumber As Integer
                SelectCount = 0
                For CommentStartSearch = StartSearch To EndSearch - 6 'Only Do this when we have not found a match
                    If ScanText.Substring(CommentStartSearch, 2) = "--" Then
                        CommentStartSearch = ScanText.IndexOf(vbLf, CommentStartSearch) 'Pass the complete comment line untill the Carriage return
                    End If
                    If ScanText.Substring(CommentStartSearch, 2) = "/*" Then
                        CommentStartSearch = ScanText.IndexOf("*/", CommentStartSearch) 'Skip Block Comment when counting Select
                    End If
                    'We have moved past any comment
                    If ScanText.Substring(CommentStartSearch, 6).ToUpper = "SELECT" Then 'We have a select, now attend to find out how many selects there are in the this part
                        If CommentStartSearch = 0 Then 'This will happen the very first time
                            Chk_Alpha_Front = 0
                            Chk_Alpha_Back = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ_0123456789", ScanText.Substring(CommentStartSearch + 6, 1).ToUpper)
                        Else
                            Chk_Alpha_Front = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ_0123456789", ScanText.Substring(CommentStartSearch - 1, 1).ToUpper)
                            Chk_Alpha_Back = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ_0123456789", ScanText.Substring(CommentStartSearch + 6, 1).ToUpper)
                        End If
                        ' A SELECT counts only when the characters on both sides are not letters,
                        ' digits or underscore, so SELECTED or MYSELECT are ignored.
                        If Chk_Alpha_Front = 0 And Chk_Alpha_Back = 0 Then
                            SelectCount = SelectCount + 1
                            ThisIsWrongStartSearch = CommentStartSearch
                            If SelectCount >= StatementCount Then 'We have a possible hit needs to be checked though
                                Exit For 'It is likely not the right search start
                            End If
                        End If
                    End If
                Next
                ' Searches for the pattern from the last counted SELECT. Only the following
                ' character is checked for a word boundary, so "A" matches the end of "XA " but
                ' not "AB".
                For CommentSearchPatterm = ThisIsWrongStartSearch To EndSearch - PatternLength
                    If ScanText.Substring(CommentSearchPatterm, PatternLength).ToUpper = SearchPattern.ToUpper Then
                        Chk_Alpha_Back = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz_0123456789", ScanText.Substring(CommentSearchPatterm + PatternLength, 1).ToUpper)
                        If Chk_Alpha_Back = 0 Then
                            Do 'We have found it now count carriage returns
                                ' CommentPos carries over between searches and is reset only when
                                ' a duplicate is rejected, so line feeds are counted from where
                                ' the last count stopped.
                                CommentPos = ScanText.IndexOf(vbLf, CommentPos) 'Pass the complete comment line untill the Carriage return
                                If CommentPos > CommentSearchPatterm Then
                                    Exit Do
                                ElseIf CommentPos = -1 Then
                                    Exit Do
                                Else
                                    CommentPos = CommentPos + 1
                                    CommentCount = CommentCount + 1
                                End If
                            Loop
                            GetLineNumber_by_search_pattern = CommentCount
                            Exit For
                        End If
                    End If
                Next
                If CommentCount = 0 Then 'Did not find anything yet then Go Back
                    ' Fallback: if nothing matched after that SELECT, the search repeats from
                    ' StartSearch.
                    For CommentSearchPatterm = StartSearch To EndSearch - PatternLength
                        If ScanText.Substring(CommentSearchPatterm, PatternLength).ToUpper = SearchPattern.ToUpper Then
                            Chk_Alpha_Back = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz_0123456789", ScanText.Substring(CommentSearchPatterm + PatternLength, 1).ToUpper)
                            If Chk_Alpha_Back = 0 Then
                                Do 'We have found it now count carriage returns
                                    CommentPos = ScanText.IndexOf(vbLf, CommentPos) 'Pass the complete comment line untill the Carriage return
                                    If CommentPos > CommentSearchPatterm Then
                                        Exit Do
                                    ElseIf CommentPos = -1 Then
                                        Exit Do
                                    Else
                                        CommentPos = CommentPos + 1
                                        CommentCount = CommentCount + 1
                                    End If
                                Loop
                                GetLineNumber_by_search_pattern = CommentCount
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' A match whose pattern and line count (column 3) already appear in
                ' TableScan_Array is rejected, and the search retries from the next SELECT. Rows
                ' are read up to the first empty name or row 99.
                If CommentCount <> 0 Then ' Maybe Allready Processed this Alias
                    For LineNumber = 0 To 99
                        If TableScan_Array(LineNumber, 0) = "" Then
                            Exit For 'we have not defined and found the alias yet, so look further
                        End If
                        If TableScan_Array(LineNumber, 0) = SearchPattern And TableScan_Array(LineNumber, 3) = CommentCount Then
                            CommentCount = 0
                            CommentPos = 0
                            StatementCount = StatementCount + 1
                            ' Past the last SELECT found, the function exits and returns the count
                            ' it already set for the rejected match.
                            If StatementCount > SelectCount + 1 Then
                                Exit Function 'We passed the end of statement Don't look further
                            End If
                            Exit For
                        End If
                    Next
                Else
                    Exit Do 'No reason to go further
                End If
            Catch ex As Exception
                ' Errors, such as a substring running past the end of ScanText, show a message and
                ' return the count set so far.
                MsgBox("Error retrieving the line number in Procedure: GetLineNumber_by_search_pattern, Error: " & ex.Message, , "ERROR")
                Exit Do
            End Try
        Loop
    End Function

    ''' <summary>
    ''' Highlights the zero-based LineNumber-th line of RichTextBox1 by counting line feeds.
    ''' PrevLine and PrevIndex cache where the last call stopped, so rising line numbers resume
    ''' there instead of rescanning from the start.
    ''' </summary>
    Private Sub HiLightLineNumber(ByVal LineNumber As Integer, ByVal LineColor As String)
        Dim CursorPos As Integer = 0
        Dim LineCount As Integer = 0
        Dim RtnChar As Integer
        Dim FwdRtnChar As Integer
        If LineNumber > PrevLine Then 'The means that we do not need to search for the New line Return from the beginning
            CursorPos = PrevIndex
            LineCount = PrevLine
        Else
            ' Any line number not above PrevLine resets the cache and rescans from the top.
            Me.PrevLine = 0
            Me.PrevIndex = 0
            LineCount = 0
            CursorPos = 0
        End If
        Try
            Do
                CursorPos = Me.RichTextBox1.Text.IndexOf(vbLf, CursorPos)
                ' When no line feed remains, the text end stands in for one, so the last line can
                ' be highlighted. A line number beyond that raises on the next IndexOf and ends in
                ' the error message.
                If CursorPos = -1 Then
                    CursorPos = Me.RichTextBox1.Text.Length
                End If
                LineCount += 1
                CursorPos += 1
                ' LineNumber 0 is reached after the first line feed. With the first line feed at
                ' 10, CursorPos becomes 11, no earlier line feed exists, RtnChar stays 0, and
                ' characters 0 to 10 are selected.
                If LineCount > LineNumber Then
                    FwdRtnChar = CursorPos
                    For ScanChar As Integer = FwdRtnChar - 2 To 1 Step -1
                        If Me.RichTextBox1.Text.Substring(ScanChar, 1) = vbLf Then
                            RtnChar = ScanChar
                            Exit For
                        End If
                    Next
                    ' The selection starts at the previous line's line feed and ends just past
                    ' this line's line feed. Colors other than "Yellow" or "Pink" leave the
                    ' selection uncolored.
                    Me.RichTextBox1.Select(RtnChar, FwdRtnChar - RtnChar)
                    If LineColor = "Yellow" Then
                        Me.RichTextBox1.SelectionBackColor = Color.Yellow
                    End If
                    If LineColor = "Pink" Then
                        Me.RichTextBox1.SelectionBackColor = Color.Pink
                    End If

                    ' Caches the line count and position just past this line's line feed for the
                    ' next call.
                    Me.PrevLine = LineNumber + 1
                    Me.PrevIndex = CursorPos
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            MsgBox("There was a problem with procedure HiLightLineNumber, LineNumber: " & LineNumber.ToString & "  ERROR: " & ex.Message, , "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Takes the SELECT text between StartSearch and EndSearch from MarkedTextBox, locates its FROM
    ''' and WHERE, then records each compared pair, such as a.id = b.id, with its line number.
    ''' Errors end the procedure silently.
    ''' </summary>
    Private Sub InASelect(ByVal StartSearch As Integer, ByVal EndSearch As Integer)
        Try
            Dim Postn As Integer
            Dim FromClause As String
            Dim StartString As Integer
            Dim RvsRtnChar As Integer
            Dim Skip_quote_check As Boolean
            Dim Primary_Key As String 'Primary Key
            Dim Primary_Line_Number As Integer
            Dim FrgnKey As String 'Found
            Dim Simple_KeySrch As Integer
            Dim MinNumber As Integer
            Dim PosEndVar As Integer
            Dim PosEndInstr As Integer
            Dim PosEndLine As Integer
            Dim Good_Data As String
            Dim NewKeyWord As String
            Dim WherePos As Integer
            Dim index As Integer

            Dim index2 As Integer
            Dim From_Trn_Position As Integer
            Dim SelectText As String = MarkedTextBox.Substring(StartSearch, EndSearch - StartSearch)

            Dim WheretextPos As Integer
            Dim FromText As Integer

            FromText = SelectText.ToUpper.IndexOf("FROM ")

            ' FROM must be followed by a space, a line feed or a tab; the first form found is
            ' used.
            If FromText = -1 Then FromText = SelectText.ToUpper.IndexOf("FROM" & vbLf, FromText + 1)
            If FromText = -1 Then FromText = SelectText.ToUpper.IndexOf("FROM" & vbTab, FromText + 1)
            Dim Select2 As Integer
            ' A second SELECT before the FROM, not followed by E or I, is treated as a nested
            ' query in the column list, so the next FROM after the first one is used.
            Select2 = SelectText.ToUpper.IndexOf("SELECT", 5)
            If Select2 > 0 And Select2 < FromText And
               (SelectText.ToUpper.Substring(Select2 + 6, 1) <> "E" And
                SelectText.ToUpper.Substring(Select2 + 6, 1) <> "I") Then
                Dim FirstFrom As Integer = FromText
                FromText = SelectText.ToUpper.IndexOf("FROM ", FirstFrom + 1)
                If FromText = -1 Then FromText = SelectText.ToUpper.IndexOf("FROM" & vbLf, FirstFrom + 1)
                If FromText = -1 Then FromText = SelectText.ToUpper.IndexOf("FROM" & vbTab, FirstFrom + 1)
            End If
            If FromText = -1 Then Exit Sub

            'Find From clause
            FromClause = SelectText.Substring(FromText, SelectText.Length - FromText)

            ' NewStart is reset before InAFrom and SearchForJoinedTables. If it is nonzero
            ' afterwards, it shifts the FROM position before the WHERE search.
            NewStart = 0
            InAFrom(FromClause)

            Me.SearchForJoinedTables(StartSearch, EndSearch)

            If Not NewStart = 0 Then
                FromText = NewStart + FromText
            End If


            From_Trn_Position = FromText
            'Find Where clause
            If FromText <> -1 Then
                WheretextPos = SelectText.ToUpper.IndexOf("WHERE", FromText)
                If WheretextPos = -1 Then
                    ' A statement with neither WHERE nor any "=" after FROM is reported in
                    ' dtTextBox and highlighted yellow.
                    WheretextPos = SelectText.IndexOf("=", From_Trn_Position)
                    If WheretextPos = -1 Then
                        dtTextBox.Rows.Add(getlineNumber(StartSearch), " A ""select"" was found without a where clause" & vbCrLf & vbCrLf)
                        HiLightLineNumber(getlineNumber(StartSearch), "Yellow")
                        Exit Sub
                    End If
                End If
            End If

            ' The trailing "RSV " gives the last condition an end marker, so the right-hand value
            ' of the final comparison can be cut off.
            SelectText = SetSelectReservedWords(SelectText) & "RSV "

            index2 = SelectText.IndexOf("RSV ", From_Trn_Position)

            For WherePos = index2 To SelectText.Length
                PosEndVar = 0
                ' Two-character operators are tested first. For "x>=5", ">=" sets PosEndVar two
                ' characters on, so the right side is "5" and not "=5".
                If Mid(SelectText, WherePos, 2) = ">=" Or Mid(SelectText, WherePos, 2) = "<=" Or Mid(SelectText, WherePos, 2) = "<>" Or
               Mid(SelectText, WherePos, 2) = "!>" Or Mid(SelectText, WherePos, 2) = "!<" Or Mid(SelectText, WherePos, 2) = "!=" Or
               Mid(SelectText, WherePos, 2) = "=>" Or Mid(SelectText, WherePos, 2) = "=<" Then
                    PosEndVar = WherePos + 2
                ElseIf Mid(SelectText, WherePos, 1) = "=" Or Mid(SelectText, WherePos, 1) = "<" Or Mid(SelectText, WherePos, 1) = ">" Then
                    PosEndVar = WherePos + 1
                End If
                If PosEndVar Then 'When Posend is nonzero we encountered an operator

                    Simple_KeySrch = WherePos
                    ' The right side ends at whichever comes first, the next "RSV " or the next
                    ' "^" line marker. If no "^" follows, MinNumber is 0, Mid raises, and the
                    ' outer Try ends the scan.
                    PosEndInstr = InStr(PosEndVar, SelectText, "RSV ")
                    PosEndLine = InStr(PosEndVar, SelectText, "^") 'End of the Expresson End of the line
                    If PosEndLine < PosEndInstr Then
                        MinNumber = PosEndLine
                    Else
                        MinNumber = PosEndInstr
                    End If
                    Good_Data = Mid(SelectText, PosEndVar, MinNumber - PosEndVar)

                    ' Walks back from the operator to the nearest "RSV " or line feed to find
                    ' where the left-hand column starts.
                    For RvsRtnChar = Simple_KeySrch To 5 Step -1
                        If Mid(SelectText, RvsRtnChar - 4, 4) = "RSV " Or Mid(SelectText, RvsRtnChar, 1) = vbLf Then 'Go to begin of keyword
                            StartString = RvsRtnChar
                            Primary_Key = Mid(SelectText, StartString, Simple_KeySrch - StartString)
                            Primary_Key = Primary_Key.Trim(" ")
                            Primary_Key = Primary_Key.Trim(vbLf)
                            Primary_Key = Primary_Key.Trim(" ")
                            Primary_Key = Primary_Key.TrimStart("(")
                            Skip_quote_check = False
                            NewKeyWord = ""
                            ' Drops each "^" line-number marker up to its line feed, so the
                            ' left-hand key keeps only its column text.
                            For index = 0 To Primary_Key.Length - 1
                                If Primary_Key.Substring(index, 1) = "^" Then
                                    Skip_quote_check = True
                                ElseIf Primary_Key.Substring(index, 1) = vbLf Then
                                    Skip_quote_check = False
                                End If
                                If Skip_quote_check = False Then
                                    NewKeyWord = NewKeyWord & Primary_Key.Substring(index, 1)
                                End If
                            Next
                            Primary_Key = NewKeyWord
                            Primary_Key = Primary_Key.Trim(vbLf)
                            FrgnKey = Good_Data.Trim(" ")
                            FrgnKey = FrgnKey.Trim(vbLf)
                            FrgnKey = FrgnKey.Trim(" ")
                            If FrgnKey.Contains(")") Then  'Careful might not be here
                                FrgnKey = Fix_IsRightParentheses(FrgnKey)
                            End If
                            Try
                                Postn = SelectText.IndexOf("^", PosEndVar)
                                ' The line number comes from the first "^" marker after the
                                ' operator. If none can be read, the whole procedure exits and
                                ' later conditions are not collected.
                                Primary_Line_Number = SelectText.Substring(Postn + 1, SelectText.IndexOf(vbLf, Postn) - Postn)
                            Catch ex As Exception
                                Primary_Line_Number = 1
                                Exit Sub
                            End Try

                            ' Only pairs with both sides non-empty are stored at RelationCount and
                            ' added to dtr, and RelationCount then moves to the next free row.
                            If Not Primary_Key = "" And Not FrgnKey = "" Then
                                Joined_Columns_Array(RelationCount, 0) = Primary_Key
                                Joined_Columns_Array(RelationCount, 1) = FrgnKey
                                Joined_Columns_Array(RelationCount, 2) = Primary_Line_Number

                                'Add to Resultset
                                dtr.Rows.Add(Primary_Key, FrgnKey, Joined_Columns_Array(RelationCount, 2))
                                RelationCount = RelationCount + 1
                            End If
                            Primary_Key = ""
                            FrgnKey = ""
                            ' Resumes the operator scan after the right-hand value, so that
                            ' operators inside it are not read as new conditions.
                            WherePos = MinNumber
                            Exit For
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
#End Region 'QueCodeCheck

End Class
