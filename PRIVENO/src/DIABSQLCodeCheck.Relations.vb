' Checks the column pairs compared in a SQL script for mismatched data types and unindexed
' columns, and records each finding as a yellow line highlight plus a row in dtTextBox. The work
' runs through form-level state. GetTempTableColumns parses temp-table and table-variable
' definitions out of Cleantext and appends their columns to Columns_Array and dtc. GetRelations
' cuts MarkedTextBox into SELECT statements for InASelect, and CompareRelations reads
' Joined_Columns_Array, Columns_Array and Indexed_Columns_Array, so it only sees rows already
' placed in those arrays. CmdConnect_Click opens the shared connection cn to a server's master
' database and lists its databases, and the Fix_ helpers strip function wrappers from expressions.
Option Explicit On

Imports System
Imports System.IO.Directory
Imports System.IO.Path
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Data
Imports Microsoft
Imports System.Data.SqlClient

Partial Public Class DIABSQLCodeCheck
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' For each pair in Joined_Columns_Array (column 0 the left expression, column 1 the right,
    ''' column 2 the script line), resolves a data type for both sides and warns when the types
    ''' differ. It then warns when either side is a database column with no index, and every warning
    ''' highlights the line yellow and adds a row to dtTextBox. Rows are read until the left side is
    ''' empty or 251 rows (indexes 0 to 250) are done, and any exception ends the whole pass
    ''' silently through the empty Catch.
    ''' </summary>
    Private Sub CompareRelations()
        'This compares the right variables with the left variables. 
        Try
            Dim LineNumber As Integer
            Dim Position As Integer
            Dim RightParenPosition As Integer
            Dim ii As Integer = 0
            Dim LeftColumn As String = ""
            Dim LeftTable As String = ""
            Dim LeftColumnType As String = ""
            Dim LeftAlias As String = ""
            Dim RightColumn As String = ""
            Dim RightTable As String = ""
            Dim RightColumnType As String = ""
            Dim RightAlias As String = ""

            ' The loop stops at the first row with an empty left expression, so the pairs must be
            ' stored contiguously from index 0.
            Do Until Joined_Columns_Array(ii, 0) = ""

                ' Both sides are upper-cased and trimmed once here, so every later prefix test and
                ' array comparison behaves case-insensitively.
                LeftColumn = UCase(Joined_Columns_Array(ii, 0))
                RightColumn = UCase(Joined_Columns_Array(ii, 1))
                LeftColumn = LeftColumn.Trim
                RightColumn = RightColumn.Trim

                ' Per-row values are cleared at the top because a row that jumps to nextrecord
                ' skips the clearing at the end of the loop body.
                LeftTable = ""
                LeftAlias = ""
                LeftColumnType = ""
                RightTable = ""
                RightAlias = ""
                RightColumnType = ""
                ' LineNumber ties every warning and highlight to the script line the pair came
                ' from, and it is passed to the alias, variable and nearest-table lookups.
                LineNumber = Joined_Columns_Array(ii, 2)
                ' Refresh repaints the form so the status label shows progress while this loop
                ' keeps the UI thread busy.
                LblStatus.Text = "Comparing Relations at Line Number: " & LineNumber
                Me.Refresh()

                ' Only a leading parenthesis is stripped from the left side and only a trailing
                ' one from the right, so a pair taken from "(A.X = B.Y)" becomes "A.X" and "B.Y".
                ' TrimStart and TrimEnd remove every repeated parenthesis, not just one.
                If LeftColumn.IndexOf("(") = 0 Then
                    LeftColumn = LeftColumn.TrimStart(New Char() {Chr(40)})
                End If
                RightParenPosition = RightColumn.LastIndexOf(")")
                If RightColumn.LastIndexOf(")") = RightColumn.Length - 1 Then
                    RightColumn = RightColumn.TrimEnd(New Char() {Chr(41)})
                End If
                ' ISNULL and ISNUMERIC wrappers are unwrapped before the filter below, so their
                ' first argument is judged as a plain column; "ISNULL(A.COL,0)" becomes "A.COL".
                If LeftColumn.ToUpper.StartsWith("ISNULL") Then
                    LeftColumn = Fix_IsNull(LeftColumn)
                End If
                If RightColumn.ToUpper.StartsWith("ISNULL") Then
                    RightColumn = Fix_IsNull(RightColumn)
                End If
                If LeftColumn.ToUpper.StartsWith("ISNUMERIC") Then
                    LeftColumn = Fix_IsNumeric(LeftColumn)
                End If
                If RightColumn.ToUpper.StartsWith("ISNUMERIC") Then
                    RightColumn = Fix_IsNumeric(RightColumn)
                End If
                ' Any other expression cannot be typed here, so the row is dropped. This covers
                ' string functions, CASE, anything still containing a parenthesis, and "+"
                ' concatenation (checked on the left side only). ABS and DATEADD are exempt
                ' because they receive a fixed type below.
                If (LeftColumn.ToUpper.StartsWith("ABS") = False And LeftColumn.ToUpper.StartsWith("DATEADD") = False) AndAlso (LeftColumn.ToUpper.StartsWith("RTRIM") = True Or LeftColumn.Contains("+") Or LeftColumn.ToUpper.StartsWith("LTRIM") Or LeftColumn.ToUpper.StartsWith("RIGHT") Or LeftColumn.ToUpper.StartsWith("LEFT") Or LeftColumn.ToUpper.StartsWith("CASE") Or LeftColumn.ToUpper.StartsWith("(CASE") Or LeftColumn.IndexOf("(") <> -1) Then
                    GoTo nextrecord
                End If

                If (RightColumn.ToUpper.StartsWith("ABS") = False And RightColumn.ToUpper.StartsWith("DATEADD") = False) AndAlso (RightColumn.ToUpper.StartsWith("RTRIM") = True Or RightColumn.ToUpper.StartsWith("LTRIM") Or RightColumn.ToUpper.StartsWith("RIGHT") Or RightColumn.ToUpper.StartsWith("LEFT") Or RightColumn.ToUpper.StartsWith("(CASE") Or RightColumn.ToUpper.StartsWith("CASE") Or RightColumn.IndexOf("(") <> -1) Then
                    GoTo nextrecord
                End If

                ' ABS is taken as NUMERIC and DATEADD as DATETIME, and both bypass every lookup in
                ' the chain.
                If LeftColumn.ToUpper.StartsWith("ABS") Then
                    LeftColumnType = "NUMERIC"
                    GoTo SkipLeftColumn
                End If
                If LeftColumn.ToUpper.StartsWith("DATEADD") Then
                    LeftColumnType = "DATETIME"
                    GoTo SkipLeftColumn
                End If
                ' A dotted name is split into alias and column. The full text goes to
                ' Find_Table_using_Alias to find the table in use at that line, and only the text
                ' after the first dot is kept as the column, so "A.COL" looks up COL in whatever
                ' table alias A resolves to.
                Position = LeftColumn.IndexOf(".")
                If Position <> -1 Then
                    Position = LeftColumn.IndexOf(".")
                    LeftTable = Find_Table_using_Alias(LeftColumn, LineNumber)
                    LeftColumn = LeftColumn.Substring(Position + 1)
                    LeftColumnType = Find_Col_Type_using_table_and_column(LeftColumn, LeftTable)
                End If
                ' Type resolution is a fallback chain where each step runs only while the type is
                ' still empty: alias lookup, then variable lookup, then the nearest table, then a
                ' literal-value check.
                If LeftColumnType = "" Then
                    'The following will try to find the type when the column is a variable from a select.
                    Position = LeftColumn.IndexOf("@")
                    ' A variable whose type cannot be found is marked "NF". This stops the later
                    ' lookups from running and exempts the row from the type mismatch warning.
                    If Position <> -1 Then
                        LeftColumnType = Find_Col_Type_as_variable(LeftColumn, LineNumber)
                        If LeftColumnType = "" Then
                            LeftColumnType = "NF"
                        End If
                    End If
                End If
                ' The table name is read from the form-level TableName right after this call, so
                ' it is whatever that field holds once Find_Col_Type_using_nearest_Table returns.
                If LeftColumnType = "" Then
                    'The following will try to find the type when the column is a variable from the table list.
                    LeftColumnType = Find_Col_Type_using_nearest_Table(LineNumber, LeftColumn)
                    LeftTable = TableName
                End If
                ' A table is kept only when it produced a type, so a failed nearest-table lookup
                ' leaves no table name in the warning text or in the index search.
                If LeftColumnType = "" Then
                    LeftTable = ""
                End If
                If LeftColumnType = "" Then
                    'The following will try to find the type when the column is a numeric.
                    LeftColumnType = Find_Col_Type_as_Hardcode(LeftColumn)
                End If

' The right side repeats the same chain as the left, so keep both halves in step when changing
' either one.
SkipLeftColumn:
                If RightColumn.ToUpper.StartsWith("ABS") Then
                    RightColumnType = "NUMERIC"
                    GoTo SkipRightColum
                End If
                If RightColumn.ToUpper.StartsWith("DATEADD") Then
                    RightColumnType = "DATETIME"
                    GoTo SkipRightColum
                End If

                Position = RightColumn.IndexOf(".")
                If Position <> -1 Then
                    Position = RightColumn.IndexOf(".")
                    RightTable = Find_Table_using_Alias(RightColumn, LineNumber)
                    RightColumn = RightColumn.Substring(Position + 1)
                    RightColumnType = Find_Col_Type_using_table_and_column(RightColumn, RightTable)
                End If
                If RightColumnType = "" Then
                    'The following will try to find the type when the column is a variable from a select.
                    Position = RightColumn.IndexOf("@")
                    If Position <> -1 Then
                        RightColumnType = Find_Col_Type_as_variable(RightColumn, LineNumber)
                        If RightColumnType = "" Then
                            RightColumnType = "NF"
                        End If
                    End If
                End If
                ' As on the left, the table for this step comes from the form-level TableName
                ' after the lookup.
                If RightColumnType = "" Then
                    'The following will try to find the type when the column is a variable from the table list.
                    RightColumnType = Find_Col_Type_using_nearest_Table(LineNumber, RightColumn)
                    RightTable = TableName
                End If
                If RightColumnType = "" Then
                    RightTable = ""
                End If
                If RightColumnType = "" Then
                    'The following will try to find the type when the column is a numeric.
                    RightColumnType = Find_Col_Type_as_Hardcode(RightColumn)
                End If

SkipRightColum:
                'Check to see if the right and left variables are the same type of variable. 
                If LeftColumnType <> RightColumnType And LeftColumnType <> "NF" And RightColumnType <> "NF" Then
                    ' BIT against NUMERIC in either order is accepted. The jump to nextrecord also
                    ' skips both index checks for this row.
                    If (LeftColumnType = "BIT" And RightColumnType = "NUMERIC") Or (LeftColumnType = "NUMERIC" And RightColumnType = "BIT") Then
                        GoTo nextrecord
                    End If
                    HiLightLineNumber(LineNumber, "Yellow")
                    ' Each finding is a row of line number and message text. LeftTable or
                    ' RightTable may be empty here, which gives text such as ".COL".
                    dtTextBox.Rows.Add(LineNumber, "Left Variable: " & LeftTable & "." & LeftColumn & " TYPE= " & LeftColumnType & ControlChars.CrLf _
                                  & "may not equal Right Variable: " & RightTable & "." & RightColumn & " TYPE= " & RightColumnType & ControlChars.CrLf _
                                  & "Please double check the datatypes. Unmatched data types can cause " _
                                  & ControlChars.CrLf & "indexes to be ignored, and extra work converting the data." & ControlChars.CrLf & ControlChars.CrLf)
                End If
                Dim isOneColumn As Boolean
                Dim isindexedpartialkey As Boolean = False

                'Check the indexes to see if the column is indexed.
                'Is the table in the database. Is the table a temp table.
                'ISOneColumn determines the column is not in the database.
                'Isindexedpartialkey determines if the column is part of an index with more than one key.
                'In other words, the column is only partially covered by a index. The column should be the first column in the index.
                isOneColumn = True

                ' Brackets are removed so a quoted name such as "[ORDER DATE]" compares against
                ' the plain names held in Columns_Array.
                LeftColumn = LeftColumn.Replace("[", "")
                LeftColumn = LeftColumn.Replace("]", "")

                ' Columns of tables whose names start with "#", variables, and names still set to
                ' "NF" are not checked for indexes.
                If LeftColumn <> "NF" AndAlso Not LeftTable.StartsWith("#") AndAlso Not LeftColumn.StartsWith("@") Then
                    'The following is to determine if the column is in the database.
                    Dim iCol As Short = 0
                    ' The first pass matches table and column together. Columns_Array rows hold
                    ' the table in slot 0 and the column in slot 1, and Indexed_Columns_Array rows
                    ' hold the table in slot 0 and the column in slot 2.
                    Do Until Columns_Array(iCol, 1) = ""
                        If UCase(Columns_Array(iCol, 0)) = LeftTable.ToUpper And UCase(Columns_Array(iCol, 1)) = LeftColumn.ToUpper Then
                            isOneColumn = False
                            Dim iIndex As Short = 0
                            'The following is to se if there is more than 1 key in the index.
                            Do Until Indexed_Columns_Array(iIndex, 2) = ""
                                ' A match needs only the table and column to appear in some index
                                ' row; the column's position within that index is not checked.
                                If UCase(Indexed_Columns_Array(iIndex, 0)) = LeftTable.ToUpper And UCase(Indexed_Columns_Array(iIndex, 2)) = LeftColumn.ToUpper Then
                                    isOneColumn = True
                                    isindexedpartialkey = True
                                    'This should exit both loops. Setting one of the loops ending number to 999 will exit one of the loops.
                                    iCol = 999
                                    Exit Do
                                End If
                                iIndex = iIndex + 1
                                ' The caps of 500 index rows and 1000 column rows stop the scans
                                ' even when no empty row is reached.
                                If iIndex = 500 Then
                                    Exit Do
                                End If
                            Loop
                        End If
                        iCol = iCol + 1
                        If iCol = 1000 Then
                            Exit Do
                        End If
                    Loop

                    ' When the table-qualified search found no index, this pass matches by column
                    ' name alone across all tables. A column whose table was not resolved is still
                    ' checked, and an index on a same-named column in any table counts as covering
                    ' it.
                    If isindexedpartialkey = False Then
                        Dim iCol2 As Short = 0
                        Do Until Columns_Array(iCol2, 1) = ""
                            If UCase(Columns_Array(iCol2, 1)) = LeftColumn.ToUpper Then
                                isOneColumn = False
                                Dim iIndex As Short = 0
                                Do Until Indexed_Columns_Array(iIndex, 2) = ""
                                    If UCase(Indexed_Columns_Array(iIndex, 2)) = LeftColumn.ToUpper Then
                                        isOneColumn = True
                                        isindexedpartialkey = True
                                        iCol2 = 999
                                        Exit Do
                                    End If
                                    iIndex = iIndex + 1
                                    If iIndex = 500 Then Exit Do
                                Loop
                            End If
                            iCol2 = iCol2 + 1
                            If iCol2 = 1000 Then Exit Do
                        Loop
                    End If

                    'Next find indexes when left or right column is not part of temp table or database.
                    If isOneColumn = False Then
                        ' The message names the table when one was resolved; otherwise it can only
                        ' say the column lacks an index in the current database.
                        If LeftTable <> "" Then
                            HiLightLineNumber(LineNumber, "Yellow")
                            dtTextBox.Rows.Add(LineNumber, "  Column: " & LeftColumn & " in table/view:" & LeftTable & " Does not have an index. Consider adding indexes to columns " & ControlChars.CrLf &
                                               "That are used in comparisons. " & ControlChars.CrLf & ControlChars.CrLf)
                        Else
                            HiLightLineNumber(LineNumber, "Yellow")
                            dtTextBox.Rows.Add(LineNumber, "  Column: " & LeftColumn & " Does not have an index in the current database. Consider adding indexes to columns " & ControlChars.CrLf &
                                               "That are used in comparisons." & ControlChars.CrLf & ControlChars.CrLf)
                        End If
                    End If
                End If

                'Next do the right column.
                isOneColumn = True
                ' Both flags are reset so the left side's result does not carry over to the right
                ' side.
                isindexedpartialkey = False

                RightColumn = RightColumn.Replace("[", "")
                RightColumn = RightColumn.Replace("]", "")

                ' Mirrors the left-side index check, using the right-hand table and column.
                If RightColumn <> "NF" AndAlso Not RightTable.StartsWith("#") AndAlso Not RightColumn.StartsWith("@") Then
                    Dim iCol As Short = 0
                    'The following is to determine if the column is in the database.
                    Do Until Columns_Array(iCol, 1) = ""
                        If UCase(Columns_Array(iCol, 0)) = RightTable.ToUpper And UCase(Columns_Array(iCol, 1)) = RightColumn.ToUpper Then
                            isOneColumn = False
                            Dim iIndex As Short = 0
                            'The following is to se if there is more than 1 key in the index.
                            Do Until Indexed_Columns_Array(iIndex, 2) = ""
                                If UCase(Indexed_Columns_Array(iIndex, 0)) = RightTable.ToUpper And UCase(Indexed_Columns_Array(iIndex, 2)) = RightColumn.ToUpper Then
                                    isOneColumn = True
                                    isindexedpartialkey = True
                                    'This should exit both loops. Setting one of the loops ending number to 999 will exit one of the loops.
                                    iCol = 999
                                    Exit Do
                                End If
                                iIndex = iIndex + 1
                                If iIndex = 500 Then Exit Do
                            Loop
                        End If
                        iCol = iCol + 1
                        If iCol = 1000 Then
                            Exit Do
                        End If
                    Loop

                    If isindexedpartialkey = False Then
                        Dim iCol2 As Short = 0
                        Do Until Columns_Array(iCol2, 1) = ""
                            If UCase(Columns_Array(iCol2, 1)) = RightColumn.ToUpper Then
                                isOneColumn = False
                                Dim iIndex As Short = 0
                                Do Until Indexed_Columns_Array(iIndex, 2) = ""
                                    If UCase(Indexed_Columns_Array(iIndex, 2)) = RightColumn.ToUpper Then
                                        isOneColumn = True
                                        isindexedpartialkey = True
                                        iCol2 = 999
                                        Exit Do
                                    End If
                                    iIndex = iIndex + 1
                                    If iIndex = 500 Then Exit Do
                                Loop
                            End If
                            iCol2 = iCol2 + 1
                            If iCol2 = 1000 Then Exit Do
                        Loop
                    End If

                    If isOneColumn = False Then
                        If RightTable <> "" Then
                            HiLightLineNumber(LineNumber, "Yellow")
                            dtTextBox.Rows.Add(LineNumber, "  Column: " & RightColumn & " in table:" & RightTable & " Does not have an index. Consider adding indexes to columns " & ControlChars.CrLf &
                                               "That are used in comparisons." & ControlChars.CrLf & ControlChars.CrLf)
                        Else
                            HiLightLineNumber(LineNumber, "Yellow")
                            dtTextBox.Rows.Add(LineNumber, "  Column: " & RightColumn & " Does not have an index in the current database. Consider adding indexes to columns " & ControlChars.CrLf &
                                               "That are used in comparisons." & ControlChars.CrLf & ControlChars.CrLf)
                        End If
                    End If
                End If
                LeftColumn = ""
                LeftTable = ""
                LeftColumnType = ""
                LeftAlias = ""
                RightColumn = ""
                RightTable = ""
                RightColumnType = ""
                RightAlias = ""
' Rows dropped by the expression filters, or accepted as BIT against NUMERIC, arrive here
' directly.
nextrecord:
                ii = ii + 1
                ' The cap of 251 rows ends the scan even when no empty row follows.
                If ii = 251 Then
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the first argument of an ISNULL call by taking the text between the seven characters
    ''' of "ISNULL(" and the first comma. "ISNULL(A.COL,0)" has its comma at 12, so Holding is 5 and
    ''' the result is "A.COL". With no comma, or a comma right after the parenthesis, Holding is not
    ''' positive and the input comes back unchanged; an exception yields "".
    ''' </summary>
    Private Function Fix_IsNull(ByVal invalue As String) As String
        Try
            Dim Holding As Short = invalue.IndexOf(",") - 7

            If Holding > 0 Then
                Fix_IsNull = invalue.Substring(7, Holding)
            Else
                Return invalue
            End If
            Exit Function
        Catch ex As Exception
            Fix_IsNull = ""
        End Try
    End Function

    ''' <summary>
    ''' Only text without "(" is cut, so "COL)" becomes "COL", while anything containing "(" is
    ''' returned unchanged. Text with neither parenthesis gives Substring a length of -1, which
    ''' throws and makes the result "".
    ''' </summary>
    Private Function Fix_IsRightParentheses(ByVal invalue As String) As String
        'This function will remove the right parenthesis and all characters after it.
        Try
            Dim Holding As Short
            Holding = invalue.IndexOf("(")
            If Holding = -1 Then
                Holding = invalue.IndexOf(")")
                Fix_IsRightParentheses = invalue.Substring(0, Holding)
            Else
                Return invalue
            End If
            Exit Function
        Catch ex As Exception
            Fix_IsRightParentheses = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the text between the first "(" and the first ")". "ISNUMERIC(A.X)" has them at 9 and
    ''' 13, giving Substring(10, 3) = "A.X". If ")" is missing or comes before "(", the length is
    ''' negative, Substring throws and the result is "".
    ''' </summary>
    Private Function Fix_IsNumeric(ByVal invalue As String) As String
        Try
            Dim Holding As Int16
            Dim Holding2 As Int16
            Holding = invalue.IndexOf("(")
            Holding2 = invalue.IndexOf(")")
            Fix_IsNumeric = invalue.Substring(Holding + 1, Holding2 - (Holding + 1))

            Exit Function
        Catch ex As Exception
            Fix_IsNumeric = ""
        End Try
    End Function

    ''' <summary>
    ''' Opens a Windows-authenticated connection to the master database of the server typed in
    ''' TxtServer and fills CboDatabase with that server's database names. Any earlier connection in
    ''' cn is closed and replaced first.
    ''' </summary>
    Private Sub CmdConnect_Click(sender As System.Object, e As System.EventArgs) Handles CmdConnect.Click
        Cursor.Current = Cursors.WaitCursor

        CboDatabase.Enabled = True
        Dim Results As SqlDataAdapter
        Dim DSParent As DataSet
        Dim Databases As DataView
        Dim Loop1 As Integer
        Dim Selection As String

        Try
            If cn IsNot Nothing Then cn.Close()
            cn = New SqlConnection()
            ' Pooling=False means closing cn really ends the server connection instead of
            ' returning it to a pool, so connecting again starts a fresh session.
            cn.ConnectionString = "Data Source=" & TxtServer.Text & ";Initial Catalog=master;Pooling=False;Integrated Security=True"
            cn.Open()
        Catch ex As Exception
            ' On failure the sub returns before the list is cleared, so CboDatabase keeps whatever
            ' items it already had.
            MsgBox("There was a problem connecting to the server. Please try again." & ControlChars.Lf & "ERROR: " & ex.Message, 0, "ERROR")
            Cursor.Current = Cursors.Default
            Exit Sub
        End Try

        Try
            ' sys.databases is queried first, with the older sysdatabases view as a fallback; an
            ' error is shown only when both fail. Either query fills a table named "databases"
            ' with a "name" column.
            Selection = "select name from sys.databases order by name"

            Results = New SqlDataAdapter(Selection, cn)
            DSParent = New DataSet
            Results.Fill(DSParent, "databases")
        Catch ex As Exception

            Try
                Selection = "select name from sysdatabases order by name"

                Results = New SqlDataAdapter(Selection, cn)
                DSParent = New DataSet
                Results.Fill(DSParent, "databases")
            Catch ex2 As Exception
                MsgBox("There was an error populating the database list box Error: " & ex2.Message, 0, "ERROR")
                Cursor.Current = Cursors.Default
                Exit Sub
            End Try

        End Try

        ' DSParent is always assigned here, because both failure paths above leave the sub.
        Databases = New DataView(DSParent.Tables("databases"))

        CboDatabase.Items.Clear()

        ' Items are added in the order the query returned them, which is sorted by name.
        For Loop1 = 0 To Databases.Count - 1

            CboDatabase.Items.Add(Databases(Loop1).Item("name"))

        Next Loop1
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Scans Cleantext for CREATE TABLE statements and DECLARE ... TABLE variables and reads each
    ''' column name and type from the parenthesised definition. It appends them to Columns_Array at
    ''' ColRecCount and to dtc, so these columns join the list that the index checks in
    ''' CompareRelations search. Any exception ends the scan silently.
    ''' </summary>
    Private Sub GetTempTableColumns()
        Try
            Dim Y As Integer
            Dim ii As Integer
            Dim jj As Integer
            Dim CharCheck As Integer
            Dim TextCharacter As String = ""
            Dim Holding As Integer = 0
            Dim XX As Integer
            Dim ParenDepth As Integer
            Dim ReadState As String
            Dim colstring As String
            Dim Typestring As String
            Dim blnStartColumn As Boolean
            Dim blnFoundComma As Boolean
            Dim blnFoundSpace As Boolean
            Dim blnStartType As Boolean
            Dim NameStarted As Boolean
            Dim TempTableName As String

            ' Each pass looks for the next definition at or after ii. After a definition is
            ' parsed, ii is moved to its closing parenthesis so the search resumes past it.
            For ii = 0 To Cleantext.Length
                'This will first look for create table then declare with extra spaces, it will then check if declare is before create table.
                'If declare is before create table it will then get its position for use on below code.
                Holding = Cleantext.ToUpper.IndexOf("CREATE TABLE", ii)
                Y = Cleantext.ToUpper.IndexOf("DECLARE", ii)
                ' When neither keyword remains in the rest of the text, the scan is over.
                If Holding = -1 And Y = -1 Then Exit For
                Dim holding3 As Integer = -1
                If Y <> -1 Then
                    'This area will use the location of the declare statement and the tempstartloc to find the table statement in the declare statement..
                    Dim tempstartloc As Integer = Cleantext.IndexOf(vbLf, Y)
                    holding3 = Cleantext.ToUpper.IndexOf("TABLE", Y + 7, tempstartloc - (Y + 7))
                    'TABLE must stand as a word of its own, not as part of a variable name.
                    Dim NameChars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz1234567890@#_"
                    ' A TABLE match is skipped while the character before or after it is a name
                    ' character, so words such as "@MYTABLE" or "TABLES" do not count.
                    Do While holding3 <> -1 AndAlso (InStr(NameChars, Cleantext.Substring(holding3 - 1, 1)) <> 0 OrElse InStr(NameChars, Cleantext.Substring(holding3 + 5, 1)) <> 0)
                        holding3 = Cleantext.ToUpper.IndexOf("TABLE", holding3 + 1, tempstartloc - (holding3 + 1))
                    Loop
                End If
                ' The earlier of CREATE TABLE and DECLARE ... TABLE wins.
                If holding3 < Holding And holding3 <> -1 Then
                    Holding = holding3
                End If
                If Holding = -1 And holding3 <> -1 Then
                    Holding = holding3
                End If
                If Holding <> -1 Then
                    'This section will attempt to extract the name of the temp table name if a column! declaration exists.
                    TempTableName = ""
                    NameStarted = False
                    ' When the DECLARE form won, the name is read from just after DECLARE (7
                    ' characters); otherwise it is read from just after CREATE TABLE (12
                    ' characters).
                    If holding3 = Holding Then
                        Holding = Y + 7
                    Else
                        Holding = Holding + 12
                    End If
                    ' The name is the first run of name characters after that point, such as "@T"
                    ' in "DECLARE @T TABLE (" or "#T" in "CREATE TABLE #T (". A line feed reached
                    ' before any name character clears the name and skips the statement, and dots,
                    ' dashes and brackets keep "[dbo].[T]" as one name.
                    For jj = (Holding) To Cleantext.Length
                        TextCharacter = Cleantext.Substring(jj, 1)
                        CharCheck = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz1234567890@[]-._#", TextCharacter)
                        If CharCheck <> 0 Then
                            NameStarted = True
                            TempTableName = TempTableName & TextCharacter
                        End If
                        If CharCheck = 0 And NameStarted = True Then Exit For
                        If TextCharacter = ControlChars.Lf Then
                            TempTableName = ""
                            Exit For
                        End If
                    Next
                    If TempTableName <> "" Then
                        'This section will find the end of the create table statement.
                        XX = Cleantext.IndexOf("(", Holding)
                        If XX <> -1 Then
                            'This section of code will begin looking for each column with the datatype and null statement.
                            ii = XX
                            ReadState = "col"
                            colstring = ""
                            Typestring = ""
                            blnFoundSpace = False
                            blnFoundComma = False
                            ' ReadState moves through "col" (column name), "typ" (its type) and ""
                            ' (ignoring the rest, such as NOT NULL), and returns to "col" at each
                            ' comma at depth 1. ParenDepth starts at 1 to count the opening
                            ' parenthesis already passed.
                            ParenDepth = 1
                            blnStartColumn = False
                            blnStartType = False
                            For Y = (XX + 1) To Cleantext.Length
                                TextCharacter = Cleantext.Substring(Y, 1)
                                'Below will look at the next character and if it is not a return character, a white space character or a comma it will keep looking. 
                                'If it is one of those characters it will stop searching.
                                If TextCharacter = "^" Then
                                    Y = Cleantext.IndexOf(vbLf, Y)
                                    TextCharacter = Cleantext.Substring(Y, 1)
                                End If
                                ' Only letters, digits, "-" and "_" become part of a name or type;
                                ' every other character matters only as a separator.
                                CharCheck = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz1234567890-_", TextCharacter)
                                ' An opening parenthesis ends the type, so "VARCHAR(20)" is stored
                                ' as "VARCHAR". Commas inside it, as in "DECIMAL(10,2)", sit at
                                ' depth 2 and do not split the column.
                                If TextCharacter = "(" Then
                                    ParenDepth = ParenDepth + 1
                                    'added 6/7/2014, the following code is to prevent missing columns in create table statement 
                                    If ReadState = "typ" And blnStartType = True Then
                                        ReadState = ""
                                        blnStartType = False
                                    End If
                                End If
                                If TextCharacter = ")" Then
                                    ParenDepth = ParenDepth - 1
                                End If

                                ' Depth 0 is the definition's closing parenthesis. The last column
                                ' is stored after the loop because no comma follows it.
                                If ParenDepth = 0 Then
                                    Exit For
                                End If

                                'Look to see if there are any commas, this means we are now reading a new column in the table definition.
                                If TextCharacter = "," Then

                                    blnFoundComma = True
                                End If

                                If TextCharacter = " " Then
                                    'If we find a space then we have transitioned from the column name to the datatype name, or we have finished both the column name and datatypename.
                                    blnFoundSpace = True
                                End If
                                If CharCheck <> 0 And ReadState = "col" Then
                                    blnStartColumn = True
                                    colstring = colstring + TextCharacter
                                End If
                                If CharCheck <> 0 And ReadState = "typ" Then
                                    blnStartType = True
                                    Typestring = Typestring + TextCharacter
                                End If

                                'If a comma is found and we are not inside an existing parenthesis within a create table statement then we have another column to process
                                If blnFoundComma = True And ParenDepth = 1 Then
                                    ReadState = "col"
                                    blnFoundSpace = "false"
                                    Columns_Array(ColRecCount, 0) = TempTableName
                                    Columns_Array(ColRecCount, 1) = colstring
                                    Columns_Array(ColRecCount, 2) = Typestring
                                    ColRecCount = ColRecCount + 1
                                    dtc.Rows.Add(TempTableName, colstring, Typestring)
                                    colstring = ""
                                    Typestring = ""
                                    blnFoundComma = False
                                Else
                                    blnFoundComma = False
                                End If
                                'Transitioning from column to datatype.
                                If blnFoundSpace Then
                                    If ReadState = "col" And blnStartColumn = True Then
                                        ReadState = "typ"
                                        blnStartColumn = False
                                    ElseIf ReadState = "typ" And blnStartType = True Then
                                        'Now we are reading the white space after the datatype.
                                        ReadState = ""
                                        blnStartType = False
                                    End If
                                    blnFoundSpace = False
                                End If
                            Next
                            ' For "CREATE TABLE #T (ID INT, NAME VARCHAR(20) NOT NULL)" the comma
                            ' stores (#T, ID, INT) and this step stores (#T, NAME, VARCHAR).
                            Columns_Array(ColRecCount, 0) = TempTableName
                            Columns_Array(ColRecCount, 1) = colstring
                            Columns_Array(ColRecCount, 2) = Typestring
                            ColRecCount = ColRecCount + 1
                            dtc.Rows.Add(TempTableName, colstring, Typestring)

                            ii = Y
                        End If
                    End If
                End If

            Next
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Splits MarkedTextBox into SELECT statements and hands each start and end position to
    ''' InASelect. The text is first passed through SetReserverdWords, ClearComments and
    ''' CommentDynamicCode, with each result written back to MarkedTextBox. Any exception ends the
    ''' split silently.
    ''' </summary>
    Private Sub GetRelations()

        Dim Holding As Integer
        Dim RightCheck As Integer
        Dim JustLen As Integer
        Dim SelectEnd As Integer
        Dim ii As Integer
        Dim nextii As Integer
        Dim TextCharacter As String
        Dim RecordFound As Boolean

        Try
            SetReserverdWords()
            ' The appended "RSV    " after a line feed gives the last SELECT an end marker, so the
            ' forward search below meets a boundary before the text runs out.
            MarkedTextBox = MarkedTextBox & ControlChars.Lf & "RSV    "
            MarkedTextBox = ClearComments(MarkedTextBox)
            MarkedTextBox = CommentDynamicCode(MarkedTextBox)

            JustLen = MarkedTextBox.Length

            For ii = 0 To JustLen

                ' A SELECT counts only when it is followed by a space, line feed, tab or "^", and
                ' the earliest of the four matches is taken.
                Holding = MarkedTextBox.ToUpper.IndexOf("SELECT ", ii)
                nextii = MarkedTextBox.ToUpper.IndexOf("SELECT" & ControlChars.Lf, ii)
                Dim NextIIa As Integer = MarkedTextBox.ToUpper.IndexOf("SELECT" & ControlChars.Tab, ii)
                Dim NextIIb As Integer = MarkedTextBox.ToUpper.IndexOf("SELECT^", ii)

                If nextii <> -1 And (nextii < Holding Or Holding = -1) Then
                    Holding = nextii
                End If
                If NextIIa <> -1 And (NextIIa < Holding Or Holding = -1) Then
                    Holding = NextIIa
                End If
                If NextIIb <> -1 And (NextIIb < Holding Or Holding = -1) Then
                    Holding = NextIIb
                End If
                If Holding = -1 Then Exit For
                If MarkedTextBox.ToUpper.Substring(Holding, 6) = "ELECTI" Then GoTo skipcode
                Dim righttempcheck As Integer
                ' The statement ends at the next "RSV " or "RSV^" marker, or at the next SELECT
                ' that is not nested. These comparisons are case-sensitive and run on the text as
                ' it is, not upper-cased.
                For righttempcheck = Holding + 6 To JustLen

                    If MarkedTextBox.Substring(righttempcheck, 4) = "RSV " Or MarkedTextBox.Substring(righttempcheck, 4) = "RSV^" Or MarkedTextBox.Substring(righttempcheck, 6) = "SELECT" Then
                        RecordFound = True
                        If MarkedTextBox.Substring(righttempcheck, 6) = "SELECT" Then
                            Dim iii As Integer
                            ' Walking back from the later SELECT, a "(" met before any character
                            ' in the set marks a subquery, so the scan moves past it and keeps
                            ' looking. A set character met first means the later SELECT starts a
                            ' new statement and ends this one. "IN (SELECT" continues, while "FROM
                            ' T SELECT" ends at the second SELECT.
                            For iii = righttempcheck - 1 To 1 Step -1
                                TextCharacter = MarkedTextBox.Substring(iii, 1)
                                RightCheck = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz12345678,'^-", TextCharacter)
                                If MarkedTextBox.Substring(iii, 1) = "(" Then
                                    righttempcheck = righttempcheck + 2
                                    RecordFound = False

                                    Exit For
                                End If
                                If RightCheck <> 0 Then
                                    SelectEnd = righttempcheck
                                    RecordFound = True
                                    Exit For
                                End If
                            Next


                        Else
                            SelectEnd = righttempcheck
                            RecordFound = True
                        End If

                        If RecordFound = True Then
                            Exit For
                        End If

                    End If
                Next
                ' ii is set one short of SelectEnd so the loop's own increment restarts the search
                ' exactly at the end position, where a following SELECT can be found.
                InASelect(Holding, SelectEnd)
                ii = SelectEnd - 1
skipcode:
            Next
        Catch ex As Exception
        End Try

    End Sub

End Class
