' Scans T-SQL text held on the form to find JOINed tables with their aliases and declared
' @variables with their types, then queries the SQL Server system catalog for the columns and the
' indexed columns of the tables it found. Results go into shared arrays (Table_Names_Array,
' Variable_Array, Columns_Array, Indexed_Columns_Array), whose counters Colcnt, VariableCnt,
' ColRecCount and IdxRecCount are fields of the form, and into the data tables dt, dtv, dtc and
' dtx. GetColumns and GetIndexedColumns read Table_Names_Array, so they only see tables that
' SearchForJoinedTables has already stored, and they stop at the first empty name.
' ScanForTableScans cuts RichTextBox1's text into procedure-sized pieces and passes each piece to
' ScanBatch. Every method except FindWordAS catches exceptions and discards them.
Imports System.Data.SqlClient

Partial Public Class DIABSQLCodeCheck
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Works only on the slice of MarkedTextBox from StartSearch up to EndSearch, so EndSearch must
    ''' not be less than StartSearch. All positions below are offsets into that slice, not into the
    ''' whole text.
    ''' </summary>
    Private Sub SearchForJoinedTables(ByVal StartSearch As Integer, ByVal EndSearch As Integer)

        Try
            'Look for JOINed tables
            Dim JoinPosition As Integer
            Dim NextChar As Char
            Dim StartOfFirstTableName As Integer
            Dim ValidName As Boolean
            Dim NextJoinPosition As Integer
            Dim EnteredIntoTableName As Boolean
            Dim TableName As String
            Dim EndPosition As Integer
            Dim [Alias] As Integer
            Dim NextAlias As Integer
            Dim TablePosition As Integer
            Dim AliasStart As Integer
            Dim TableAlias As String
            Dim ValidNameChars As String
            Dim AliasDetected As Boolean
            Dim I As Integer
            Dim J As Integer
            Dim WorkAreaText As String
            ValidName = False
            TablePosition = StartSearch

            WorkAreaText = MarkedTextBox.Substring(StartSearch, EndSearch - StartSearch)
            ' Starts the scan four characters before the first JOIN. If JOIN is missing, IndexOf
            ' gives -1 and this becomes -5. If JOIN lies at offset 0 to 4, the value is also below
            ' 1, so the method exits without scanning. Example: JOIN at offset 10 starts the scan
            ' at 6.
            JoinPosition = WorkAreaText.ToUpper.IndexOf("JOIN") - 4
            If JoinPosition < 1 Then Exit Sub

            ' Stopping at Length - 5 keeps the five-character Substring below inside the slice.
            For TablePosition = JoinPosition To WorkAreaText.Length - 5
                ' A JOIN counts only when it is followed by a space, a line feed or a "^".
                If (WorkAreaText.ToUpper.Substring(TablePosition, 5) = "JOIN " Or WorkAreaText.ToUpper.Substring(TablePosition, 5) = "JOIN" + vbLf Or WorkAreaText.ToUpper.Substring(TablePosition, 5) = "JOIN^") Then
                    'Find start position of first table name
                    StartOfFirstTableName = TablePosition + 4
                    EnteredIntoTableName = True

                    For I = StartOfFirstTableName To WorkAreaText.Length - 5
                        NextChar = WorkAreaText.Substring(I, 1)
                        If NextChar = "^" Then
                            ' A "^" makes the scan skip to the next line feed, and that line feed
                            ' then acts as a separator. If no line feed follows, IndexOf gives -1,
                            ' Substring throws, and the Catch ends the whole method.
                            I = WorkAreaText.IndexOf(vbLf, I)
                            NextChar = WorkAreaText.Substring(I, 1)
                        End If
                        'Locate table name and alias 
                        ValidNameChars = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789[]-@_#."
                        ' The accepted characters include brackets, dots and "#". This lets a
                        ' multi-part name such as [Sales].dbo.Orders build up as one TableName.
                        ' InStr returns 0 when the character is not in the list. JoinPosition is
                        ' reused here as that result.
                        JoinPosition = InStr(ValidNameChars, NextChar)

                        If JoinPosition <> 0 And EnteredIntoTableName = True Then
                            ' A subquery such as "JOIN (SELECT ..." ends the whole method, not
                            ' just this join. Exit Sub also skips binding dt to DG_TableNames at
                            ' the end. Fewer than 7 remaining characters make Substring throw,
                            ' which ends the method through the Catch.
                            If WorkAreaText.Substring(I, 7).ToUpper = "SELECT " Then
                                Exit Sub
                            End If
                            ValidName = True
                            TableName = TableName + NextChar
                        ElseIf JoinPosition = 0 And ValidName = True Then
                            'Look for the alias..it may or may not have the beginning 'AS'
                            [Alias] = FindWordAS(WorkAreaText.ToUpper, I, Math.Min(15, WorkAreaText.Length - I))
                            ' This match is not bounded to a whole word, so any "ON" within those
                            ' 15 characters counts, including one inside a longer word.
                            NextJoinPosition = WorkAreaText.ToUpper.IndexOf("ON", I, Math.Min(15, WorkAreaText.Length - I))
                            ' When no later "^" exists, NextAlias is -1. EndPosition then becomes
                            ' -1 and no alias is read, even if ON was found.
                            NextAlias = WorkAreaText.IndexOf("^", I, WorkAreaText.Length - I)
                            If [Alias] = -1 Then [Alias] = 0
                            If [Alias] <> 0 Then
                                ' The alias starts right after AS. Without AS it starts at the
                                ' separator that ended the table name.
                                AliasStart = [Alias] + 2
                            Else
                                AliasStart = I
                            End If
                            ' The alias search ends at the ON or at the next "^", whichever comes
                            ' first. Example: in "JOIN Orders o ON x", the scan runs from the
                            ' space after Orders to ON and collects "o".
                            If (NextJoinPosition < NextAlias) And NextJoinPosition <> -1 Then
                                EndPosition = NextJoinPosition
                            Else
                                EndPosition = NextAlias
                            End If

                            AliasDetected = False

                            For J = AliasStart To EndPosition
                                NextChar = WorkAreaText.Substring(J, 1)
                                'Locate the alias assigned to the table
                                ValidNameChars = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789-@_#."
                                JoinPosition = InStr(ValidNameChars, NextChar)
                                ' Leading separators are skipped. The first non-name character
                                ' after at least one alias character ends the alias.
                                If JoinPosition = 0 And AliasDetected = True Then
                                    Exit For
                                ElseIf JoinPosition <> 0 Then
                                    AliasDetected = True
                                    TableAlias += NextChar
                                End If

                            Next J
                            'Save the table info
                            If TableAlias <> "" Then
                                ' Column 1 is written only when an alias was found, so a table
                                ' without an alias leaves whatever that row already held.
                                Table_Names_Array(Colcnt, 1) = TableAlias
                            End If
                            Table_Names_Array(Colcnt, 0) = TableName
                            ' The offset passed here is four characters before the character that
                            ' ended the name, taken within WorkAreaText and not within the whole
                            ' text.
                            Table_Names_Array(Colcnt, 2) = getlinenumber_Holdtext(WorkAreaText, I - 4)
                            'Save the table info in the table listing grid
                            dt.Rows.Add(New Object() {TableName, TableAlias, Table_Names_Array(Colcnt, 2)})

                            ' Clears the per-table state so the next JOIN builds its name from
                            ' scratch. Colcnt is a form field, and ScanForTableScans resets it to
                            ' 0.
                            TableName = ""
                            TableAlias = ""
                            ValidName = False
                            Colcnt = Colcnt + 1
                            EnteredIntoTableName = False
                            I = I + NextJoinPosition
                            ' Leaving the inner loop hands control back to the outer scan. That
                            ' scan goes on one character past the JOIN it matched, so each JOIN
                            ' keyword yields at most one table.
                            Exit For

                        End If
                    Next I
                End If

            Next TablePosition
            ' Reached only when both loops finish without an Exit Sub or an exception.
            DG_TableNames.DataSource = dt
        Catch
            ' Rows already added to dt and Table_Names_Array before the exception stay in place.
            Return
        End Try

    End Sub
    ''' <summary>
    ''' Returns the index of the first "AS" inside Text from Start to Start + Count that has no name
    ''' character directly before or after it, or -1 if there is none. NameChars holds only
    ''' upper-case letters, so Text should already be upper-cased, as the caller does. Example: in
    ''' "ORDERS AS O" it returns 7, while the AS inside "CASE" is rejected.
    ''' </summary>
    Private Function FindWordAS(ByVal Text As String, ByVal Start As Integer, ByVal Count As Integer) As Integer
        Dim NameChars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789[]-@_#."
        Dim Pos As Integer = Text.IndexOf("AS", Start, Count)
        While Pos <> -1
            ' A match at the very start or end of Text passes the boundary test without reading
            ' past the string.
            If (Pos = 0 OrElse NameChars.IndexOf(Text.Chars(Pos - 1)) = -1) AndAlso (Pos + 2 >= Text.Length OrElse NameChars.IndexOf(Text.Chars(Pos + 2)) = -1) Then Return Pos
            ' The count keeps the next search inside the original window ending at Start + Count,
            ' so a later match never falls past it.
            Pos = Text.IndexOf("AS", Pos + 1, Start + Count - Pos - 1)
        End While
        Return -1
    End Function
    ''' <summary>
    ''' Splits RichTextBox1's text into batches. Each batch ends where the next line holding ALTER
    ''' ... PROCEDURE or CREATE ... PROCEDURE begins, or at the end of the text. Text before the
    ''' first such header forms its own batch.
    ''' </summary>
    Private Sub ScanForTableScans()
        Try
            Dim Start As Integer
            Dim EndProc As Integer
            Dim I As Integer
            Dim Z As Integer
            Dim ProcStartValue As Integer
            Dim ProcEndValue As Integer
            Dim FindProc As Integer
            Dim ProcText As String
            Start = 0
            ScanText = RichTextBox1.Text
            EndProc = ScanText.Length
            ' Resets the shared table counter before the batches are scanned.
            Colcnt = 0
            While Start < ScanText.Length - 1
                ' Searching from Start + 1 stops the header at the current Start from being found
                ' again, so each pass moves forward.
                For Z = Start + 1 To ScanText.Length - 1
                    ProcStartValue = ScanText.ToUpper.IndexOf("ALTER", Z)
                    If ProcStartValue <> -1 Then
                        FindProc = ScanText.ToUpper.IndexOf(vbLf, ProcStartValue)
                        ' PROCEDURE must appear on the same line as ALTER. If no line feed follows
                        ' ALTER, FindProc is -1, the count turns negative, IndexOf throws, and the
                        ' Catch ends the method.
                        I = ScanText.ToUpper.IndexOf("PROCEDURE", ProcStartValue, FindProc - ProcStartValue)
                        If I <> -1 Then Exit For
                        ' Jumps to the end of the line that held ALTER without PROCEDURE. The
                        ' loop's increment then resumes on the next line.
                        Z = FindProc
                    Else : Exit For
                    End If
                Next Z
                For Z = Start + 1 To ScanText.Length - 1
                    ProcEndValue = ScanText.ToUpper.IndexOf("CREATE", Z)
                    If ProcEndValue <> -1 Then
                        FindProc = ScanText.ToUpper.IndexOf(vbLf, ProcEndValue)
                        I = ScanText.ToUpper.IndexOf("PROCEDURE", ProcEndValue, FindProc - ProcEndValue)
                        If I <> -1 Then Exit For
                        Z = FindProc
                    Else : Exit For
                    End If
                Next Z
                ' The batch ends at the nearer of the two headers. Example: with Start 0, ALTER
                ' PROCEDURE at 500 and CREATE PROCEDURE at 200, the batch covers 0 to 199 and the
                ' next pass starts at 200. When neither header is found, the batch runs to the end
                ' and the loop stops.
                If ProcStartValue < ScanText.Length - 1 And ProcStartValue <> -1 Then
                    EndProc = ProcStartValue
                Else
                    EndProc = ScanText.Length
                End If

                If ProcEndValue < EndProc And ProcEndValue <> -1 Then
                    EndProc = ProcEndValue
                End If
                ProcText = ScanText.Substring(Start, EndProc - Start)
                LblStatus.Text = "Checking query plans beginning at position: " & Start
                ' Lets the status label repaint while long scripts are processed.
                Application.DoEvents()
                PlanCode = ""
                ScanBatch(ProcText, Start, EndProc)

                Start = EndProc
            End While

        Catch
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Scans CurrentText for "@" names followed by a recognised type and records each name, type
    ''' and line in Variable_Array and dtv. The scan runs in three phases: collect the name, skip
    ''' the separator and an optional "AS ", then collect the type. The scan starts at index 1, so a
    ''' "@" at index 0 is never examined.
    ''' </summary>
    Private Sub GetVariables()
        Try

            Dim InVariableName As Boolean
            Dim TypeFound As Boolean
            Dim ValidName As Boolean
            Dim ValidType As Boolean
            Dim CharFound As Integer
            Dim CastInProgress As Boolean
            Dim ScanChar As Char
            Dim Start As Int32
            Dim Length As Int32
            Dim AtPos As Int32
            Dim SearchText As String
            Dim VariableStart As Int32
            Dim VariableEnd As Int32
            Dim VariableName As String
            Dim VariableType As String
            Dim OrigFontstyle As Font
            OrigFontstyle = RichTextBox1.SelectionFont
            InVariableName = False
            TypeFound = False
            ValidName = False
            ValidType = False
            CastInProgress = False
            VariableStart = 1
            Length = CurrentText.Length
            SearchText = CurrentText

            For Start = 1 To Length - 3
                VariableStart = Start
                ' A "@" directly after "CAST(" is a use of the variable, not a declaration, so it
                ' is skipped. The test runs only past position 6, so a CAST( that begins the text
                ' is not detected.
                If VariableStart > 6 Then
                    If SearchText.Substring(VariableStart - 5, 5).ToUpper = "CAST(" Then
                        CastInProgress = True
                    Else
                        CastInProgress = False
                    End If
                Else
                    CastInProgress = False
                End If
                If SearchText.Substring(VariableStart, 1) = "@" And Not CastInProgress Then
                    AtPos = SearchText.IndexOf("@", VariableStart)
                    InVariableName = True
                    For VariableEnd = AtPos To RichTextBox1.Text.Length
                        ' Mid is 1-based while AtPos is a 0-based index, so the first
                        ' character read is the one just before the "@". A separator there is
                        ' ignored, but a name character there would be prefixed to the variable
                        ' name.
                        ScanChar = Mid(SearchText, VariableEnd, 1)
                        ' The accepted characters include "=" and "@". Text such as "@x=5"
                        ' therefore builds a name of "@x=5".
                        CharFound = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789=_@", ScanChar)
                        If CharFound <> 0 And InVariableName = True Then
                            ValidName = True
                            VariableName = VariableName + ScanChar
                        ElseIf CharFound <> 0 And TypeFound = True Then
                            ValidType = True
                            VariableType = VariableType + ScanChar
                        ElseIf CharFound = 0 And ValidName = True Then
                            InVariableName = False
                        ElseIf CharFound = 0 And ValidType = True Then
                            Variable_Array(VariableCnt, 0) = VariableName
                            Variable_Array(VariableCnt, 1) = VariableType
                            Variable_Array(VariableCnt, 2) = getlinenumber_Holdtext(SearchText, AtPos)
                            dtv.Rows.Add(New Object() {VariableName, VariableType, Variable_Array(VariableCnt, 2)})
                            VariableName = ""
                            VariableType = ""
                            VariableCnt = VariableCnt + 1
                            InVariableName = False
                            TypeFound = False
                            ValidName = False
                            ValidType = False
                            ' Moves the outer scan past the stored declaration so its characters
                            ' are not examined again.
                            Start = VariableEnd
                            Exit For
                        ElseIf CharFound <> 0 And InVariableName = False And ValidName = True Then
                            ' Mid reads from the current character, so the keyword is matched
                            ' where the word after the name begins. Each keyword is a prefix test,
                            ' so a longer word that starts with a listed keyword also matches.
                            If Mid(SearchText.ToUpper, VariableEnd, 3) <> "AS " Then
                                If Mid(SearchText.ToUpper, VariableEnd, 3) = "INT" Or Mid(SearchText.ToUpper, VariableEnd, 6) = "BIGINT" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 8) = "SMALLINT" Or Mid(SearchText.ToUpper, VariableEnd, 7) = "TINYINT" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 3) = "BIT" Or Mid(SearchText.ToUpper, VariableEnd, 7) = "DECIMAL" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 3) = "DEC" Or Mid(SearchText.ToUpper, VariableEnd, 7) = "NUMERIC" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 5) = "MONEY" Or Mid(SearchText.ToUpper, VariableEnd, 10) = "SMALLMONEY" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 8) = "DATETIME" Or Mid(SearchText.ToUpper, VariableEnd, 13) = "SMALLDATETIME" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 4) = "CHAR" Or Mid(SearchText.ToUpper, VariableEnd, 7) = "VARCHAR" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 4) = "TEXT" Or Mid(SearchText.ToUpper, VariableEnd, 5) = "NCHAR" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 5) = "NTEXT" Or Mid(SearchText.ToUpper, VariableEnd, 8) = "NVARCHAR" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 6) = "BINARY" Or Mid(SearchText.ToUpper, VariableEnd, 9) = "VARBINARY" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 5) = "IMAGE" Or Mid(SearchText.ToUpper, VariableEnd, 6) = "CURSOR" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 11) = "SQL VARIANT" Or Mid(SearchText.ToUpper, VariableEnd, 5) = "TABLE" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 9) = "TIMESTAMP" Or Mid(SearchText.ToUpper, VariableEnd, 16) = "UNIQUEIDENTIFIER" Or _
                                Mid(SearchText.ToUpper, VariableEnd, 3) = "XML" Then
                                    TypeFound = True
                                    ValidType = True
                                    ValidName = False
                                    VariableType = VariableType + ScanChar
                                Else
                                    ' A word after the name that is not a type, as in "@x = 5" or
                                    ' "@x AND", drops the name and moves the outer scan on.
                                    VariableName = ""
                                    VariableType = ""
                                    InVariableName = False
                                    TypeFound = False
                                    ValidName = False
                                    ValidType = False
                                    Start = VariableEnd
                                    Exit For
                                End If
                            Else : VariableEnd = VariableEnd + 2
                            End If
                        End If
                    Next
                End If
            Next

        Catch
        End Try

    End Sub
    ''' <summary>
    ''' For each stored table name, up to rows 0 to 250, reads its columns in column order from
    ''' sysobjects, syscolumns and systypes into Columns_Array and dtc.
    ''' </summary>
    Private Sub GetColumns()
        Dim Table_Count As Integer
        Dim DbLevel As String
        For Table_Count = 0 To 250
            Try
                Dim RecCnt As Int32
                Dim cmd As SqlCommand
                Dim PeriodPos As Int32
                Dim PeriodPos2 As Int32
                Dim dr As SqlDataReader
                Dim ValidTable As Int32
                Dim SecondPeriodPos As Int32
                Dim TableName As String
                RecCnt = Table_Count
                TableName = Table_Names_Array(Table_Count, 0)

                ' An unfilled row also ends the loop, because Nothing compares equal to "" in
                ' Visual Basic.
                If TableName = "" Then Exit For
                ' Example splits: with no dot, the database comes from CboDatabase. "dbo.Orders"
                ' uses CboDatabase's database and table Orders. "Sales.dbo.Orders" gives database
                ' Sales and table Orders. With three or more dots, the part between the first and
                ' second dots is the database and the part after the last dot is the table.
                PeriodPos = TableName.IndexOf(".")
                If PeriodPos <> -1 Then
                    PeriodPos2 = TableName.LastIndexOf(".")
                    If PeriodPos <> PeriodPos2 Then
                        SecondPeriodPos = TableName.IndexOf(".", PeriodPos + 1)
                        If SecondPeriodPos = PeriodPos2 Then
                            DbLevel = TableName.Substring(0, PeriodPos)
                            TableName = TableName.Substring(PeriodPos2 + 1)
                        Else
                            DbLevel = TableName.Substring(PeriodPos + 1, SecondPeriodPos - PeriodPos - 1)
                            TableName = TableName.Substring(PeriodPos2 + 1)
                        End If
                    Else
                        DbLevel = CboDatabase.Text
                        TableName = TableName.Substring(PeriodPos + 1)
                    End If
                Else
                    DbLevel = CboDatabase.Text

                End If
                Dim curserpos As Integer
                ' Names containing "#" are neither queried nor added to UsedTableListing.
                curserpos = TableName.IndexOf("#")
                ' Wrapping the name in "^" makes the case-insensitive lookup match whole entries
                ' only, so "^ORDERS^" is not found inside "^ORDERSARCHIVE^". Brackets are removed
                ' only after this check, so "[Orders]" and "Orders" count as separate entries.
                TableName = "^" + TableName + "^"

                ValidTable = UsedTableListing.ToUpper.IndexOf(TableName.ToUpper)
                If ValidTable = -1 And curserpos = -1 Then
                    UsedTableListing = UsedTableListing + TableName
                    TableName = TableName.Replace("^", "")
                    TableName = TableName.Replace("[", "")
                    TableName = TableName.Replace("]", "")
                    cmd = New SqlCommand
                    cmd.Connection = cn
                    ' The USE switches cn to the named database, and that database stays current
                    ' on cn for later commands. Brackets are stripped from the database name, and
                    ' single quotes in the table name are doubled.
                    cmd.CommandText = "use [" & DbLevel.Replace("[", "").Replace("]", "") & "];  select so.name,sc.name, st.name " & _
                                " from sysobjects so, syscolumns sc, systypes st " & _
                                " where(sc.id = so.id) " & _
                                " and st.xusertype = sc.xtype " & _
                                " and so.name = '" & TableName.Replace("'", "''") & "'" & _
                                " order by sc.colid "

                    dr = cmd.ExecuteReader
                    Try
                    Dim HasRows As Boolean
                    HasRows = False
                    While dr.Read
                        HasRows = True
                        Columns_Array(ColRecCount, 0) = dr(0)
                        Columns_Array(ColRecCount, 1) = dr(1)
                        Columns_Array(ColRecCount, 2) = dr(2)
                        dtc.Rows.Add(New Object() {dr(0), dr(1), dr(2)})
                        ColRecCount = ColRecCount + 1
                    End While
                    Finally
                        ' Closing the reader in Finally frees cn for the next table's command even
                        ' when reading fails.
                        dr.Close()
                    End Try
                End If
            Catch ex As Exception

            End Try

        Next
    End Sub
    ''' <summary>
    ''' Uses the same name parsing as GetColumns but looks at rows 0 to 500 and keeps its own
    ''' UsedIndexListing. It does not skip "#" names. For each index with a non-null root, it stores
    ''' only the key column in position 1 into Indexed_Columns_Array and dtx, ordered by index name.
    ''' </summary>
    Private Sub GetIndexedColumns()
        Dim Table_Count As Integer
        For Table_Count = 0 To 500
            Try
                Dim RecCnt As Int32
                Dim cmd As SqlCommand
                Dim PeriodPos As Int32
                Dim PeriodPos2 As Int32
                Dim dr As SqlDataReader
                Dim ValidTable As Int32
                Dim SecondPeriodPos As Int32
                Dim DbLevel As String
                Dim TableName As String
                RecCnt = Table_Count
                TableName = Table_Names_Array(Table_Count, 0)
                If TableName = "" Then Exit For
                PeriodPos = TableName.IndexOf(".")
                If PeriodPos <> -1 Then
                    PeriodPos2 = TableName.LastIndexOf(".")
                    If PeriodPos <> PeriodPos2 Then
                        SecondPeriodPos = TableName.IndexOf(".", PeriodPos + 1)
                        If SecondPeriodPos = PeriodPos2 Then

                            DbLevel = TableName.Substring(0, PeriodPos)
                            TableName = TableName.Substring(PeriodPos2 + 1)
                        Else
                            DbLevel = TableName.Substring(PeriodPos + 1, SecondPeriodPos - PeriodPos - 1)
                            TableName = TableName.Substring(PeriodPos2 + 1)
                        End If
                    Else
                        DbLevel = CboDatabase.Text
                        TableName = TableName.Substring(PeriodPos + 1)
                    End If
                Else
                    DbLevel = CboDatabase.Text

                End If

                TableName = "^" + TableName + "^"
                ' The "^" delimiters make the lookup match whole names only, as in GetColumns.
                ValidTable = UsedIndexListing.ToUpper.IndexOf(TableName.ToUpper)
                If ValidTable = -1 Then
                    UsedIndexListing = UsedIndexListing + TableName
                    TableName = TableName.Replace("^", "")
                    TableName = TableName.Replace("[", "")
                    TableName = TableName.Replace("]", "")
                    cmd = New SqlCommand
                    cmd.Connection = cn
                    cmd.CommandText = "use [" & DbLevel.Replace("[", "").Replace("]", "") & "];  select so.name, si.name, sc.name " & _
                                " from sysindexes si,sysobjects so, syscolumns sc, sysindexkeys sk " & _
                                " where(si.id = so.id) " & _
                                " and sc.id = so.id " & _
                                " and sk.id = so.id " & _
                                " and sk.colid = sc.colid " & _
                                " and sk.indid = si.indid " & _
                                " and so.name = '" & TableName.Replace("'", "''") & "'" & _
                                " and si.root is not null " & _
                                " and keyno = 1 " & _
                                " order by si.name, keyno "

                    ' A reader stays open on cn until the Finally closes it, so each table's query
                    ' completes before the next one runs.
                    dr = cmd.ExecuteReader
                    Try
                    While dr.Read
                        Indexed_Columns_Array(IdxRecCount, 0) = dr(0)
                        Indexed_Columns_Array(IdxRecCount, 1) = dr(1)
                        Indexed_Columns_Array(IdxRecCount, 2) = dr(2)
                        dtx.Rows.Add(New Object() {dr(0), dr(1), dr(2)})
                        IdxRecCount = IdxRecCount + 1
                    End While
                    Finally
                        dr.Close()
                    End Try
                End If
            Catch ex As Exception

            End Try

        Next
    End Sub
End Class
