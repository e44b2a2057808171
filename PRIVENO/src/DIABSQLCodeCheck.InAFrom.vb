' Scans SQL text for FROM clauses and collects each table name with its alias and a line number.
' Each entry is stored in Table_Names_Array at row Colcnt and also added as a row of dt. A
' character-by-character state machine walks the text after each FROM, using flags to tell whether
' it is reading a table name or an alias. It ends a clause at a semicolon, quote or keyword such
' as WHERE or JOIN. Parenthesised SELECT subqueries are cut out and passed to InnerSelect, WITH
' (...) blocks after a table are skipped, and Colcnt is never reset here, so entries from
' successive calls accumulate.
Imports System
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.DirectoryServices
Imports System.Math
Imports System.Text.RegularExpressions


Partial Public Class DIABSQLCodeCheck
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' FromText may hold several statements: the outer loop finds each FROM and the inner loop
    ''' parses the list after it, resolving line positions through getlinenumber_Holdtext on the
    ''' padded copy rdr.
    ''' </summary>
    Private Sub InAFrom(ByVal FromText As String)

        Dim StartLNNO As Integer
        Dim ct As Integer
        Dim TblName As String
        Dim AsName As String
        Dim SpecialFont As Font
        SpecialFont = RichTextBox1.SelectionFont
        Try

            Dim passthru As Integer
            Dim wordstartFound As Boolean
            passthru = 0
            Dim locationsn As Integer
            Dim wordstart As Integer
            Dim IsAlpha As Boolean

            wordstartFound = False
            IsAlpha = False
            Dim PosFound As Boolean

            Dim FirstDataCapChar As Boolean

            Dim n As Integer
            Dim TempText As Char
            Dim InnerSelectStart As Integer
            Dim CloseParenPos As Integer
            Dim TblStart As Integer
            Dim IsSelectFound As Boolean
            Dim CmdLength As Integer
            Dim LineCount As Integer
            Dim InnerSelectText As String

            Dim WithEnd As Integer
            Dim FoundWith As Boolean


            ' CloseParenPos starting at 0 is what the subquery check reads as no closing
            ' parenthesis recorded.
            CloseParenPos = 0
            LineCount = 0
            StartLNNO = 0

            FirstDataCapChar = False
            wordstartFound = False
            PosFound = False

            ' The keyword must be followed by a space, a line feed or a tab, tried in that order.
            locationsn = FromText.ToUpper().IndexOf("FROM ")
            If locationsn = -1 Then
                locationsn = FromText.ToUpper().IndexOf("FROM" & vbLf)
            End If
            If locationsn = -1 Then
                locationsn = FromText.ToUpper().IndexOf("FROM" & vbTab)
            End If
            ' CmdLength is the unpadded length; both scanning loops run their index up to it
            ' inside rdr.
            CmdLength = FromText.Length
            Dim rdr As String
            ' Eight spaces and a line feed of padding keep look-ahead Substring calls of up to
            ' eight characters, such as "GROUP BY", inside the string when the index reaches
            ' CmdLength.
            rdr = FromText & "        " & vbLf

            wordstart = rdr.ToUpper().IndexOf("FROM ")
            If wordstart = -1 Then
                wordstart = rdr.ToUpper().IndexOf("FROM" & vbLf)
            End If
            If wordstart = -1 Then
                wordstart = rdr.ToUpper().IndexOf("FROM" & vbTab)
            End If
            If wordstart >= 0 Then
                IsSelectFound = False
                FoundWith = False
                ' locationsn is reassigned inside the inner loop, and because the body may change
                ' a For counter, the next pass resumes after the point where the inner parse
                ' stopped.
                For locationsn = wordstart To CmdLength
                    wordstart = locationsn
                    ' A FROM counts here when followed by a space, a tab or a caret, the same
                    ' caret the inner loop treats as a jump to the next line feed.
                    If rdr.ToUpper().Substring(wordstart, 5) = "FROM " Or rdr.ToUpper().Substring(wordstart, 5) = "FROM" & vbTab Or rdr.ToUpper().Substring(wordstart, 5) = "FROM^" Then
                        ' For text starting "FROM t", IndexOf gives 0 and wordstart becomes 4, the
                        ' space before t; wordstartFound = True means the next identifier
                        ' characters form a table name.
                        wordstart = rdr.ToUpper().IndexOf("FROM", locationsn) + 4
                        wordstartFound = True
                        ' n is also moved inside the body to skip comments, subqueries and hints,
                        ' and Next continues from the moved value.
                        For n = wordstart To CmdLength
                            TempText = rdr.Substring(n, 1)

                            ' A double dash skips two characters, so in "--x" the character
                            ' examined is x.
                            If rdr.Substring(n, 2) = "--" Then
                                n = n + 2
                                TempText = rdr.Substring(n, 1)
                            End If

                            ' A caret jumps to the next line feed; with none left it acts as a
                            ' comma at the end of the text, which closes any pending entry and
                            ' ends the loop.
                            If TempText = "^" Then
                                n = rdr.IndexOf(vbLf, n)
                                If n = -1 Then
                                    TempText = ","
                                    n = CmdLength
                                Else
                                    TempText = rdr.Substring(n, 1)
                                End If
                            End If

                            ' A subquery is recognised when SELECT starts right after the
                            ' parenthesis or one character later, allowing a space or line feed
                            ' between them.
                            If TempText = "(" And (rdr.ToUpper().Substring(n + 1, 6) = "SELECT" Or rdr.ToUpper().Substring(n + 2, 6) = "SELECT") Then
                                InnerSelectStart = n
                                passthru = 0
                                ' Depth is 1 at the opening parenthesis, so the first ')' that
                                ' brings it back to 0 is its match.
                                For i = n To CmdLength
                                    If rdr.Substring(i, 1) = "(" Then
                                        passthru = passthru + 1
                                    End If
                                    If rdr.Substring(i, 1) = ")" Then
                                        passthru = passthru - 1
                                    End If
                                    If rdr.Substring(i, 1) = ")" And passthru = 0 Then
                                        CloseParenPos = i
                                        Exit For
                                    End If

                                Next
                                If CloseParenPos < CmdLength And CloseParenPos <> 0 Then
                                    NewStart = CloseParenPos
                                    StartLNNO = getlinenumber_Holdtext(rdr, CloseParenPos)
                                    ' For "FROM (SELECT a FROM t) x", '(' is at 5 and ')' at 21,
                                    ' so the text passed on is "(SELECT a FROM t", without the
                                    ' closing parenthesis.
                                    InnerSelectText = rdr.Substring(InnerSelectStart, CloseParenPos - InnerSelectStart)
                                    n = CloseParenPos
                                    ' n jumps to the closing parenthesis so the subquery's own
                                    ' FROM is not parsed here; InnerSelect handles it with the
                                    ' line number found for that parenthesis.
                                    InnerSelect(InnerSelectText, StartLNNO)
                                End If

                                wordstartFound = False
                                ' Looks for a letter on the rest of the line; when found, n moves
                                ' to the next space and TempText becomes a space, so the word
                                ' after the subquery is passed over rather than taken as a table
                                ' name. If IndexOf finds no line feed it returns -1 and the loop
                                ' does not run.
                                For i2 = n To rdr.IndexOf(vbLf, n)
                                    TempText = rdr.Substring(i2, 1)
                                    ' InStr returns the 1-based position of TempText in the set,
                                    ' or 0, and comparing an Integer with Nothing compares with 0,
                                    ' so ct <> Nothing means the character is in the set.
                                    ct = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz", TempText)
                                    If ct <> Nothing Then
                                        IsSelectFound = True
                                        n = rdr.IndexOf(" ", i2)
                                        If n = -1 Then
                                            n = rdr.IndexOf(vbLf, i2)
                                            TempText = " "
                                            Exit For
                                        Else
                                            TempText = " "
                                        End If
                                        Exit For
                                    End If
                                Next
                            End If

                            ' Identifier characters include digits, dot, brackets and the @, #, _
                            ' and - signs, so names such as [dbo].[t] or #tmp are gathered whole.
                            ct = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789-@_#.[]", TempText)

                            ' wordstartFound means a table name is expected or being read, IsAlpha
                            ' that table characters have been gathered, and FirstDataCapChar with
                            ' PosFound that an alias is being read; TblStart keeps the name's
                            ' first position for its line number.
                            If ct <> Nothing And wordstartFound = True Then
                                If IsAlpha = False Then
                                    TblStart = n
                                End If
                                IsAlpha = True
                                TblName = TblName & TempText
                            ElseIf ct <> Nothing And FirstDataCapChar = True Then
                                PosFound = True
                                AsName = AsName & TempText
                            ElseIf ct = Nothing And IsAlpha = True And TempText = "'" Then
                                TblName = ""
                                AsName = ""
                                wordstartFound = False
                                FirstDataCapChar = False
                                IsAlpha = False
                                PosFound = False
                                LineCount = 0
                                Exit For
                            ElseIf ct = Nothing And IsAlpha = True Then
                                If TempText = vbLf And LineCount = 0 Then
                                    LineCount = getlinenumber_Holdtext(rdr, n - 4)
                                End If
                                wordstartFound = False
                            ElseIf rdr.Substring(n, 4).ToUpper = "WITH" Then
                                WithEnd = 0
                                FoundWith = False
                                For WithPos = n + 3 To CmdLength
                                    TempText = rdr.Substring(WithPos, 1)
                                    If TempText = "(" Then
                                        WithEnd = WithEnd + 1
                                        FoundWith = True
                                    End If
                                    If TempText = ")" Then
                                        WithEnd = WithEnd - 1
                                    End If
                                    If WithEnd = 0 And FoundWith = True Then
                                        n = WithPos
                                        Exit For
                                    End If
                                Next
                            ElseIf TempText = "," And IsAlpha = True Then
                                FirstDataCapChar = False

                                If AsName = "--" Then
                                    AsName = ""
                                End If

                                ' An entry is written to columns 0 to 2 of row Colcnt and mirrored
                                ' as a dt row with the same three values before Colcnt advances
                                ' and all flags reset.
                                Table_Names_Array(Colcnt, 0) = TblName
                                Table_Names_Array(Colcnt, 1) = AsName
                                Table_Names_Array(Colcnt, 2) = getlinenumber_Holdtext(rdr, TblStart)
                                dt.Rows.Add(New Object() {TblName, AsName, Table_Names_Array(Colcnt, 2)})
                                TblName = ""
                                AsName = ""
                                Colcnt = Colcnt + 1
                                wordstartFound = True
                                FirstDataCapChar = False
                                IsAlpha = False
                                PosFound = False
                                LineCount = 0
                                locationsn = n

                            ElseIf TempText = "," And PosFound = True Then
                                FirstDataCapChar = False
                                If AsName = "--" Then
                                    AsName = ""
                                End If
                                Table_Names_Array(Colcnt, 0) = TblName
                                Table_Names_Array(Colcnt, 1) = AsName
                                Table_Names_Array(Colcnt, 2) = getlinenumber_Holdtext(rdr, TblStart)
                                dt.Rows.Add(New Object() {TblName, AsName, Table_Names_Array(Colcnt, 2)})
                                TblName = ""
                                AsName = ""
                                Colcnt = Colcnt + 1
                                wordstartFound = True
                                FirstDataCapChar = False
                                IsAlpha = False
                                PosFound = False
                                LineCount = 0
                                locationsn = n


                            ElseIf TempText = "," Then
                                TblName = ""
                                AsName = ""
                                FirstDataCapChar = False
                                wordstartFound = True
                                IsAlpha = False
                                PosFound = False
                                LineCount = 0
                                locationsn = n

                            ElseIf ct = Nothing And PosFound = True Then
                                FirstDataCapChar = False
                                ' Because '-' is an identifier character, a comment marker can be
                                ' gathered as the alias "--"; it is blanked before storing.
                                If AsName = "--" Then
                                    AsName = ""
                                End If
                                Table_Names_Array(Colcnt, 0) = TblName
                                Table_Names_Array(Colcnt, 1) = AsName
                                Table_Names_Array(Colcnt, 2) = getlinenumber_Holdtext(rdr, TblStart)
                                dt.Rows.Add(New Object() {TblName, AsName, Table_Names_Array(Colcnt, 2)})
                                TblName = ""
                                AsName = ""
                                Colcnt = Colcnt + 1
                                wordstartFound = False
                                FirstDataCapChar = False
                                IsAlpha = False
                                PosFound = False
                                LineCount = 0
                                locationsn = n

                                ' Mid is 1-based, so position n + 1 tests the text starting at the
                                ' current character n; a match against this terminator list ends
                                ' the clause.
                                If Mid(rdr, n + 1, 1) = ";" Or Mid(rdr.ToUpper, n + 1, 6) = "WHERE " Or Mid(rdr.ToUpper, n + 1, 7) = "SELECT " Or Mid(rdr.ToUpper, n + 1, 6) = "INNER " Or Mid(rdr.ToUpper, n + 1, 5) = "LEFT " Or Mid(rdr.ToUpper, n + 1, 6) = "ALTER " Or Mid(rdr.ToUpper, n + 1, 4) = "AND " Or Mid(rdr.ToUpper, n + 1, 6) = "BEGIN " Or Mid(rdr.ToUpper, n + 1, 4) = "CASE" Or Mid(rdr.ToUpper, n + 1, 7) = "CREATE " Or Mid(rdr.ToUpper, n + 1, 6) = "CURSOR" Or Mid(rdr.ToUpper, n + 1, 7) = "DELETE " Or Mid(rdr.ToUpper, n + 1, 3) = "OR " Or Mid(rdr.ToUpper, n + 1, 2) = "--" Or Mid(rdr.ToUpper, n + 1, 1) = "'" Or Mid(rdr.ToUpper, n + 1, 7) = "HAVING " Or Mid(rdr.ToUpper, n + 1, 6) = "ORDER " Or Mid(rdr.ToUpper, n + 1, 7) = "UPDATE " Or Mid(rdr.ToUpper, n + 1, 5) = "JOIN " Or Mid(rdr.ToUpper, n + 1, 5) = "OPEN " Or Mid(rdr.ToUpper, n + 1, 5) = "INTO " Or Mid(rdr.ToUpper, n + 1, 6) = "UNION " Or Mid(rdr.ToUpper, n + 1, 6) = "OUTER " Or Mid(rdr.ToUpper, n + 1, 8) = "GROUP BY" Or Mid(rdr.ToUpper, n + 1, 3) = "IF " Then
                                    Exit For
                                End If

                            ElseIf wordstartFound = False And FirstDataCapChar = False And IsAlpha = False And PosFound = False Then
                                ' With nothing pending, a terminator at n, such as WHERE after
                                ' "FROM a x ", ends the clause and the outer loop resumes from n.
                                If Mid(rdr, n + 1, 1) = ";" Or Mid(rdr.ToUpper, n + 1, 6) = "WHERE " Or Mid(rdr.ToUpper, n + 1, 7) = "SELECT " Or Mid(rdr.ToUpper, n + 1, 6) = "INNER " Or Mid(rdr.ToUpper, n + 1, 5) = "LEFT " Or Mid(rdr.ToUpper, n + 1, 6) = "ALTER " Or Mid(rdr.ToUpper, n + 1, 4) = "AND " Or Mid(rdr.ToUpper, n + 1, 6) = "BEGIN " Or Mid(rdr.ToUpper, n + 1, 4) = "CASE" Or Mid(rdr.ToUpper, n + 1, 7) = "CREATE " Or Mid(rdr.ToUpper, n + 1, 6) = "CURSOR" Or Mid(rdr.ToUpper, n + 1, 7) = "DELETE " Or Mid(rdr.ToUpper, n + 1, 3) = "OR " Or Mid(rdr.ToUpper, n + 1, 2) = "--" Or Mid(rdr.ToUpper, n + 1, 1) = "'" Or Mid(rdr.ToUpper, n + 1, 7) = "HAVING " Or Mid(rdr.ToUpper, n + 1, 6) = "ORDER " Or Mid(rdr.ToUpper, n + 1, 7) = "UPDATE " Or Mid(rdr.ToUpper, n + 1, 5) = "JOIN " Or Mid(rdr.ToUpper, n + 1, 5) = "OPEN " Or Mid(rdr.ToUpper, n + 1, 5) = "INTO " Or Mid(rdr.ToUpper, n + 1, 6) = "UNION " Or Mid(rdr.ToUpper, n + 1, 6) = "OUTER " Or Mid(rdr.ToUpper, n + 1, 8) = "GROUP BY" Or Mid(rdr.ToUpper, n + 1, 3) = "IF " Then
                                    locationsn = n
                                    Exit For
                                End If

                            ElseIf ct <> Nothing And wordstartFound = False And IsAlpha = True Then

                                ' A terminator here means the table had no alias; it is recorded
                                ' using LineCount when the name ended at a line feed, otherwise
                                ' the line of TblStart.
                                If rdr.Substring(n, 1) = ";" Or rdr.Substring(n, 6).ToUpper = "WHERE " Or rdr.Substring(n, 7).ToUpper = "SELECT " Or rdr.Substring(n, 6).ToUpper = "INNER " Or rdr.Substring(n, 5).ToUpper = "LEFT " Or rdr.Substring(n, 6).ToUpper = "ALTER " Or rdr.Substring(n, 4).ToUpper = "AND " Or rdr.Substring(n, 6).ToUpper = "BEGIN " Or rdr.Substring(n, 4).ToUpper = "CASE" Or rdr.Substring(n, 7).ToUpper = "CREATE " Or rdr.Substring(n, 6).ToUpper = "CURSOR" Or rdr.Substring(n, 7).ToUpper = "DELETE " Or rdr.Substring(n, 3).ToUpper = "OR " Or rdr.Substring(n, 2).ToUpper = "--" Or rdr.Substring(n, 1).ToUpper = "'" Or rdr.Substring(n, 7).ToUpper = "HAVING " Or rdr.Substring(n, 6).ToUpper = "ORDER " Or rdr.Substring(n, 7).ToUpper = "UPDATE " Or rdr.Substring(n, 5).ToUpper = "JOIN " Or rdr.Substring(n, 5).ToUpper = "OPEN " Or rdr.Substring(n, 5).ToUpper = "INTO " Or rdr.Substring(n, 6).ToUpper = "UNION " Or rdr.Substring(n, 6).ToUpper = "OUTER " Or rdr.Substring(n, 8).ToUpper = "GROUP BY" Or rdr.Substring(n, 3).ToUpper = "IF " Then
                                    FirstDataCapChar = False

                                    Table_Names_Array(Colcnt, 0) = TblName
                                    If AsName = "--" Then
                                        AsName = ""
                                    End If
                                    Table_Names_Array(Colcnt, 1) = AsName
                                    If LineCount > 0 Then
                                        Table_Names_Array(Colcnt, 2) = LineCount
                                    Else
                                        Table_Names_Array(Colcnt, 2) = getlinenumber_Holdtext(rdr, TblStart)
                                    End If
                                    dt.Rows.Add(New Object() {TblName, AsName, Table_Names_Array(Colcnt, 2)})
                                    TblName = ""
                                    AsName = ""
                                    Colcnt = Colcnt + 1
                                    wordstartFound = False
                                    FirstDataCapChar = False
                                    IsAlpha = False
                                    PosFound = False
                                    LineCount = 0
                                    locationsn = n
                                    Exit For
                                End If


                                ' For "t AS x": at A, n moves to the space, Next lands on x, and x
                                ' comes back through this branch to start the alias.
                                If rdr.ToUpper().Substring(n, 3) = "AS " Then
                                    n = n + 2

                                Else
                                    ' Starting the alias clears IsAlpha, so later alias characters
                                    ' go through the FirstDataCapChar branch and the next
                                    ' separator records the entry.
                                    FirstDataCapChar = True

                                    PosFound = True
                                    IsAlpha = False
                                    AsName = AsName & TempText

                                End If


                            End If
                        Next
                    Else
                        ' wordstart equals locationsn here, so locationsn ends unchanged and Next
                        ' moves the search one character on.
                        wordstart = wordstart + 1
                        locationsn = wordstart - 1
                    End If


                Next

            End If

            ' A name still pending when the text runs out is recorded with LineCount, which stays
            ' 0 unless the name ended at a line feed.
            If TblName <> "" Then

                If AsName = "--" Then
                    AsName = ""
                End If
                Table_Names_Array(Colcnt, 0) = TblName
                Table_Names_Array(Colcnt, 1) = AsName
                Table_Names_Array(Colcnt, 2) = LineCount
                dt.Rows.Add(New Object() {TblName, AsName, Table_Names_Array(Colcnt, 2)})
                TblName = ""
                AsName = ""
                Colcnt = Colcnt + 1
                wordstartFound = False
                FirstDataCapChar = False
                IsAlpha = False
                PosFound = False
                LineCount = 0


            End If


        Catch
        End Try


    End Sub



End Class
