' Finds table scans and clustered index scans in a T-SQL batch by asking SQL Server for an
' estimated plan rather than running the code. ScanBatch first rewrites the batch so it compiles
' on its own: GO separators, session SET lines, RETURN and EXEC calls are commented out or
' blanked. A procedure header's parameters are turned into a DECLARE list and kept, with the
' body's own DECLARE statements, in the SaveDeclares field. RemoveTempQueries blanks string
' assignments and calls FindSelects, and the PlanCode field it returns is the text that is planned
' under SHOWPLAN_ALL against the database chosen in CboDatabase. Each scan row in that plan is
' stored in TableScan_Array, highlighted in yellow and listed in dtTextBox; errors end the work
' quietly through empty Catch blocks.
Imports C1.Win.C1TrueDBGrid
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Text.RegularExpressions

Partial Public Class DIABSQLCodeCheck
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pulls the parameter and DECLARE text of one batch into SaveDeclares, then compiles the batch
    ''' under SHOWPLAN_ALL and records each Table Scan or Clustered Index Scan row it returns.
    ''' TextBegin and TextEnd are only passed on to GetLineNumber_by_search_pattern to place each
    ''' hit in the source.
    ''' </summary>
    Private Sub ScanBatch(ByVal SendText As String, ByVal TextBegin As Integer, ByVal TextEnd As Integer)
        Dim CharPos, AlterPos, AsPos, AtPos As Integer
        Dim InDefault As Boolean
        Dim CreatePos, FirstAt As Integer
        Dim AsStart As Integer = 0
        Dim AsIndex As Integer = 0
        Dim IsDeclaration As Boolean
        Dim Declares As String = Nothing
        Dim ClusteredPos, LinePos As Integer
        Dim OneChar As String
        Dim Reader As SqlDataReader
        Dim ProcPos As Integer
        Dim Header As String
        Dim Cmd As SqlCommand
        Dim DeclarePos, StartPos As Integer
        Dim RowNum As Integer
        Dim StmtText As String
        Dim TableScanPos, EndPos As Integer
        Dim TableName As String
        Dim ParenPos, ObjPos As Integer
        Dim ScanType As String
        Dim iPos, iChar, iAlter, iCreate, iAlter2, iCreate2, iDef, iDecl, iKeyword As Integer

        ' Any exception in this outer block, such as a Substring reaching past the end of the
        ' text, lands in the empty Catch at the bottom and ends the scan, keeping whatever results
        ' were already added.
        Try
            ' Reset first, so a batch that fails early leaves a blank here instead of the previous
            ' batch's declarations.
            SaveDeclares = " "
            SendText = ClearComments(SendText)
            SendText = Regex.Replace(SendText, vbTab & "GO\b", " /*GO*/ ", RegexOptions.IgnoreCase)
            SendText = Regex.Replace(SendText, vbLf & "GO\b", vbLf & "/*GO*/ ", RegexOptions.IgnoreCase)
            SendText = Regex.Replace(SendText, "SET ANSI_NULLS ON", " ", RegexOptions.IgnoreCase)
            SendText = Regex.Replace(SendText, "SET QUOTED_IDENTIFIER ON", " ", RegexOptions.IgnoreCase)
            SendText = Regex.Replace(SendText, "SET ANSI_NULLS OFF", " ", RegexOptions.IgnoreCase)
            SendText = Regex.Replace(SendText, "SET QUOTED_IDENTIFIER OFF", " ", RegexOptions.IgnoreCase)
            ' Prefixing -- turns the rest of each RETURN( line into a comment, and EXEC or EXECUTE
            ' is replaced by -- the same way, so calls to other procedures stay out of the plan.
            SendText = Regex.Replace(SendText, "RETURN\(", "--RETURN(", RegexOptions.IgnoreCase)
            SendText = Regex.Replace(SendText, "RETURN \(", "--RETURN((", RegexOptions.IgnoreCase)
            SendText = Regex.Replace(SendText, "\bEXEC(UTE)?\b", "--", RegexOptions.IgnoreCase)

            StartPos = SendText.ToUpper.IndexOf("ALTER")
            If StartPos <> -1 Then
                Header = SendText.Substring(StartPos, Math.Min(80, SendText.Length - StartPos))
            Else
                StartPos = SendText.ToUpper.IndexOf("CREATE")
                If StartPos <> -1 Then
                    Header = SendText.Substring(StartPos, Math.Min(80, SendText.Length - StartPos))
                End If
            End If

            ' Searches for the AS that ends a procedure header. For each standalone AS, the first
            ' word after it on the same line is checked: a data type name means a parameter such
            ' as @p AS int, and the search goes on. Any other word, or no letter at all before the
            ' line feed, stops the loop with AsIndex on the header's AS. If no AS remains, AsIndex
            ' is -1.
            For iPos = 1 To SendText.Length
                AsIndex = SendText.ToUpper.IndexOf("AS", iPos)
                If AsIndex <> -1 Then
                    OneChar = SendText.Substring(AsIndex + 2, 1)
                    ' The character after AS decides whether it stands alone. Letters, the digits
                    ' 1 to 8 and , - _ @ . count as part of a longer word, so the AS inside CASE
                    ' or ASC is skipped.
                    CharPos = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz12345678,-_@.", OneChar)
                    If CharPos = 0 Then
                        LinePos = SendText.IndexOf(vbLf, AsIndex)
                        IsDeclaration = False
                        ' Only the rest of this line is read, and only its first letter matters:
                        ' both branches below leave the loop at that word.
                        For iChar = AsIndex + 3 To LinePos
                            OneChar = SendText.Substring(iChar, 1).ToUpper
                            CharPos = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", OneChar)
                            If CharPos <> 0 Then
                                ' These are prefix matches, so INT also accepts INTEGER and CHAR
                                ' also accepts CHARACTER; SMALLDA and SMALLMO match SMALLDATETIME
                                ' and SMALLMONEY.
                                If SendText.Substring(iChar, 7).ToUpper = "VARCHAR" Or
                                   SendText.Substring(iChar, 8).ToUpper = "DATETIME" Or
                                   SendText.Substring(iChar, 7).ToUpper = "SMALLDA" Or
                                   SendText.Substring(iChar, 3).ToUpper = "INT" Or
                                   SendText.Substring(iChar, 6).ToUpper = "BIGINT" Or
                                   SendText.Substring(iChar, 8).ToUpper = "SMALLINT" Or
                                   SendText.Substring(iChar, 7).ToUpper = "TINYINT" Or
                                   SendText.Substring(iChar, 3).ToUpper = "BIT" Or
                                   SendText.Substring(iChar, 5).ToUpper = "FLOAT" Or
                                   SendText.Substring(iChar, 5).ToUpper = "MONEY" Or
                                   SendText.Substring(iChar, 4).ToUpper = "CHAR" Or
                                   SendText.Substring(iChar, 4).ToUpper = "TEXT" Or
                                   SendText.Substring(iChar, 3).ToUpper = "XML" Or
                                   SendText.Substring(iChar, 5).ToUpper = "TABLE" Or
                                   SendText.Substring(iChar, 5).ToUpper = "NCHAR" Or
                                   SendText.Substring(iChar, 6).ToUpper = "BINARY" Or
                                   SendText.Substring(iChar, 5).ToUpper = "NTEXT" Or
                                   SendText.Substring(iChar, 5).ToUpper = "MONEY" Or
                                   SendText.Substring(iChar, 7).ToUpper = "SMALLMO" Or
                                   SendText.Substring(iChar, 7).ToUpper = "NUMERIC" Or
                                   SendText.Substring(iChar, 7).ToUpper = "DECIMAL" Or
                                   SendText.Substring(iChar, 8).ToUpper = "NVARCHAR" Then
                                    IsDeclaration = True
                                    Exit For
                                End If
                                IsDeclaration = False
                                Exit For
                            End If
                        Next
                        If IsDeclaration Then
                            ' The Next adds one more, so the search resumes three characters past
                            ' this AS.
                            iPos = AsIndex + 2
                        Else
                            Exit For
                        End If
                    Else
                        ' An AS inside a longer word moves the search on by one character.
                        iPos = AsIndex + 1
                    End If
                Else
                    Exit For
                End If
            Next

            If AsIndex <> -1 Then
                ' Declares starts as everything before the header AS, which for a procedure is its
                ' CREATE or ALTER line and parameter list.
                Declares = SendText.Substring(0, AsIndex)
                AsStart = AsIndex
                FirstAt = Declares.IndexOf("@")
                AsPos = AsIndex
                InDefault = False
                ' The header is rewritten only when a parameter marker @ appears before the AS;
                ' without one, Declares keeps the header text as it is.
                If FirstAt <> -1 Then
                    If AsPos > FirstAt Then
                        ' Walks each ALTER in the header. The first one whose own line also holds
                        ' PROCEDURE is rewritten, and other ALTER lines are passed over by jumping
                        ' to their line end. Example: ALTER PROCEDURE dbo.P @a int becomes
                        ' declare, then a line -- PROCEDURE dbo.P, then a line @a int, so the
                        ' parameters read as a DECLARE list.
                        For iAlter = 0 To Declares.Length - 1
                            AlterPos = Declares.ToUpper.IndexOf("ALTER", iAlter)
                            If AlterPos <> -1 Then
                                LinePos = Declares.ToUpper.IndexOf(vbLf, AlterPos)
                                AtPos = Declares.ToUpper.IndexOf("@", AlterPos)
                                ProcPos = Declares.ToUpper.IndexOf("PROCEDURE", AlterPos, LinePos - AlterPos)
                                If ProcPos <> -1 Then
                                    ' A first parameter on the same line as the procedure name is
                                    ' moved to its own line; otherwise the -- added next would
                                    ' comment it out.
                                    If Not (AtPos = -1) And AtPos < LinePos Then
                                        Declares = Declares.Substring(0, AtPos) & vbLf & Declares.Substring(AtPos)
                                    End If
                                    ' Every ALTER in the header is replaced, not only this one.
                                    Declares = Regex.Replace(Declares, "ALTER", "declare " & vbLf & "--", RegexOptions.IgnoreCase)
                                    Exit For
                                End If
                                iAlter = LinePos
                            Else
                                Exit For
                            End If
                        Next
                        ' Same rewrite for a CREATE PROCEDURE header, run on the text the ALTER
                        ' pass left.
                        For iCreate = 0 To Declares.Length - 1
                            CreatePos = Declares.ToUpper.IndexOf("CREATE", iCreate)
                            If CreatePos <> -1 Then
                                LinePos = Declares.ToUpper.IndexOf(vbLf, CreatePos)
                                AtPos = Declares.ToUpper.IndexOf("@", CreatePos)
                                ProcPos = Declares.ToUpper.IndexOf("PROCEDURE", CreatePos, LinePos - CreatePos)
                                If ProcPos <> -1 Then
                                    If Not (AtPos = -1) And AtPos < LinePos Then
                                        Declares = Declares.Substring(0, AtPos) & vbLf & Declares.Substring(AtPos)
                                    End If
                                    Declares = Regex.Replace(Declares, "CREATE", "declare " & vbLf & "--", RegexOptions.IgnoreCase)
                                    Exit For
                                End If
                                iCreate = LinePos
                            Else
                                Exit For
                            End If
                        Next
                    Else
                        ' This branch makes the same rewrite, but puts a blank where the other one
                        ' puts declare.
                        For iAlter2 = 0 To Declares.Length - 1
                            AlterPos = Declares.ToUpper.IndexOf("ALTER", iAlter2)
                            If AlterPos <> -1 Then
                                LinePos = Declares.ToUpper.IndexOf(vbLf, AlterPos)
                                AtPos = Declares.ToUpper.IndexOf("@", AlterPos)
                                ProcPos = Declares.ToUpper.IndexOf("PROCEDURE", AlterPos, LinePos - AlterPos)
                                If ProcPos <> -1 Then
                                    If Not (AtPos = -1) And AtPos < LinePos Then
                                        Declares = Declares.Substring(0, AtPos) & vbLf & Declares.Substring(AtPos)
                                    End If
                                    Declares = Regex.Replace(Declares, "ALTER", " " & vbLf & "--", RegexOptions.IgnoreCase)
                                    Exit For
                                End If
                                iAlter2 = LinePos
                            Else
                                Exit For
                            End If
                        Next
                        For iCreate2 = 0 To Declares.Length - 1
                            CreatePos = Declares.ToUpper.IndexOf("CREATE", iCreate2)
                            If CreatePos <> -1 Then
                                LinePos = Declares.ToUpper.IndexOf(vbLf, CreatePos)
                                AtPos = Declares.ToUpper.IndexOf("@", CreatePos)
                                ProcPos = Declares.ToUpper.IndexOf("PROCEDURE", CreatePos, LinePos - CreatePos)
                                If ProcPos <> -1 Then
                                    If Not (AtPos = -1) And AtPos < LinePos Then
                                        Declares = Declares.Substring(0, AtPos) & vbLf & Declares.Substring(AtPos)
                                    End If
                                    Declares = Regex.Replace(Declares, "CREATE", " " & vbLf & "--", RegexOptions.IgnoreCase)
                                    Exit For
                                End If
                                iCreate2 = LinePos
                            Else
                                Exit For
                            End If
                        Next
                    End If

                    ' Blanks default values and OUTPUT markers so only names and types remain.
                    ' InDefault is set by = or OUTPUT and cleared by the next @ or comma. While it
                    ' is set, each character, the = itself included, becomes a space, so the
                    ' length never changes. Example: @a int = 5, @b int OUTPUT keeps @a int, @b
                    ' int and blanks the rest.
                    AsIndex = Declares.Length
                    ' Seven spaces of padding keep the six-character OUTPUT lookahead inside the
                    ' string near its end.
                    Declares &= "       "
                    ' The upper bound is read once, from the unpadded length, and index 0 is never
                    ' examined.
                    For iDef = 1 To AsIndex
                        If Declares.Substring(iDef, 1) = "=" Then
                            InDefault = True
                        End If
                        If Declares.Substring(iDef, 6).ToUpper = "OUTPUT" Then
                            InDefault = True
                        End If
                        If Declares.Substring(iDef, 1) = "@" Then
                            InDefault = False
                        End If
                        If Declares.Substring(iDef, 1) = "," Then
                            InDefault = False
                        End If
                        If InDefault Then
                            OneChar = Declares.Substring(iDef, 1)
                            Declares = Declares.Substring(0, iDef) & " " & Declares.Substring(iDef + 1, AsIndex - (iDef + 1))
                        End If
                        AsIndex = Declares.Length
                    Next
                    ' Removes the brackets that wrap the parameter list. A ) after a line feed, a
                    ' tab or a space, or right after a type ending in T, E or Y, becomes a space.
                    ' )) keeps only the inner type's ), and a ( before a space or line feed is
                    ' blanked. Example: @a int) becomes @a int, and @b varchar(10)) becomes @b
                    ' varchar(10).
                    Declares = Declares.Replace(vbLf & ")", vbLf & " ")
                    Declares = Declares.Replace(vbTab & ")" & vbLf, vbTab & " " & vbLf)
                    Declares = Declares.Replace(" )", "  ")
                    Declares = Declares.Replace("T)", "T ")
                    Declares = Declares.Replace("E)", "E ")
                    Declares = Declares.Replace("Y)", "Y ")
                    Declares = Declares.Replace("t)", "t ")
                    Declares = Declares.Replace("e)", "e ")
                    Declares = Declares.Replace("y)", "y ")
                    Declares = Declares.Replace("))", ") ")
                    Declares = Declares.Replace("( ", "  ")
                    Declares = Declares.Replace("(" & vbLf, " " & vbLf)
                    ' AsIndex goes back to the header's AS; AsStart is the value the DECLARE loop
                    ' below uses.
                    AsIndex = AsStart
                End If
            End If

            ' If no header AS was found, Declares is still Nothing here, and the concatenation
            ' starts it as seven spaces.
            Declares &= "       "
            ' Collects each standalone DECLARE after the header AS, or from the start of the text
            ' when there is none. Its text up to the next statement keyword is appended to
            ' Declares, and the search resumes at that keyword. Example: DECLARE @n int SELECT @n
            ' = 1 adds DECLARE @n int.
            For iDecl = AsStart To SendText.Length
                DeclarePos = SendText.ToUpper.IndexOf("DECLARE", iDecl)
                If DeclarePos <> -1 Then
                    ' Same identifier-character test as for AS, so a longer word such as DECLARED
                    ' is not taken.
                    OneChar = SendText.Substring(DeclarePos + 7, 1)
                    CharPos = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz12345678,-_@.", OneChar)
                    If CharPos = 0 Then
                        ' SET, INSERT, UPDATE, DELETE, IF and BEGIN must be followed by a space,
                        ' tab or line feed where listed, so a name such as SETTINGS does not end
                        ' the DECLARE; SELECT, ALTER, EXEC and CREATE match as bare prefixes.
                        For iKeyword = DeclarePos To SendText.Length
                            If SendText.Substring(iKeyword, 6).ToUpper = "SELECT" Or
                               SendText.Substring(iKeyword, 7).ToUpper = "INSERT " Or
                               SendText.Substring(iKeyword, 7).ToUpper = "INSERT" & vbTab Or
                               SendText.Substring(iKeyword, 7).ToUpper = "UPDATE " Or
                               SendText.Substring(iKeyword, 7).ToUpper = "UPDATE" & vbTab Or
                               SendText.Substring(iKeyword, 7).ToUpper = "DELETE " Or
                               SendText.Substring(iKeyword, 7).ToUpper = "DELETE" & vbTab Or
                               SendText.Substring(iKeyword, 3).ToUpper = "IF " Or
                               SendText.Substring(iKeyword, 3).ToUpper = "IF" & vbTab Or
                               SendText.Substring(iKeyword, 6).ToUpper = "BEGIN " Or
                               SendText.Substring(iKeyword, 6).ToUpper = "BEGIN" & vbTab Or
                               SendText.Substring(iKeyword, 6).ToUpper = "BEGIN" & vbLf Or
                               SendText.Substring(iKeyword, 5).ToUpper = "ALTER" Or
                               SendText.Substring(iKeyword, 4).ToUpper = "EXEC" Or
                               SendText.Substring(iKeyword, 6).ToUpper = "CREATE" Or
                               SendText.Substring(iKeyword, 6).ToUpper = "--999" Or
                               SendText.Substring(iKeyword, 4).ToUpper = "SET" & vbTab Or
                               SendText.Substring(iKeyword, 4).ToUpper = "SET " Then
                                Declares &= SendText.Substring(DeclarePos, iKeyword - DeclarePos)
                                ' iDecl jumps to the keyword and the Next moves one past it, so
                                ' the same DECLARE is never appended twice.
                                iDecl = iKeyword
                                Exit For
                            End If
                        Next
                    End If
                Else
                    Exit For
                End If
            Next

            ' The collected declarations go only to SaveDeclares; the text planned below comes
            ' from SendText.
            SaveDeclares = Declares
            ' SendText becomes the PlanCode field that RemoveTempQueries returns, not the blanked
            ' text it builds.
            SendText = RemoveTempQueries(SendText)
            ' Closing first lets Open succeed whether or not cn was already open.
            cn.Close()
            cn.Open()
            Cmd = New SqlCommand
            With Cmd
                .Connection = cn
                ' SHOWPLAN_ALL must be the only statement in its batch. Once it is on, later
                ' batches on this connection return estimated plan rows instead of running.
                .CommandText = "set showplan_all on; "
            End With
            Try
                ' If the option cannot be set, the scan stops without reporting anything.
                Cmd.ExecuteNonQuery()
            Catch ex As Exception
                Reader = Nothing
                Cmd.Dispose()
                Return
            End Try
            ' The database name from CboDatabase is bracket-quoted with each ] doubled, so a name
            ' containing ] stays one identifier.
            Cmd.CommandText = "use [" & CboDatabase.Text.Replace("]", "]]") & "]; " & vbLf & SendText
            Try
                Reader = Cmd.ExecuteReader
                ' Each statement gives its own result set. The outer loop moves on with NextResult
                ' and ends at the first result set with no rows.
                Do While Reader.HasRows
                    Do While Reader.Read
                        ' Column 0 is StmtText. A row whose text names Table Scan is reported as a
                        ' table scan even if it also mentions Clustered Index Scan.
                        TableScanPos = Reader.GetString(0).IndexOf("Table Scan")
                        ClusteredPos = Reader.GetString(0).IndexOf("Clustered Index Scan")
                        If TableScanPos <> -1 Then
                            ScanType = "Table Scan"
                        ElseIf ClusteredPos <> -1 Then
                            ScanType = "Clustered Index Scan"
                        Else
                            ScanType = ""
                        End If
                        If ScanType <> "" Then
                            StmtText = Reader.GetString(0)
                            ' The +8 skips OBJECT: and the ( after it. For
                            ' OBJECT:([db].[dbo].[Orders]) the three [ searches reach the third
                            ' part, and TableName becomes Orders.
                            ObjPos = StmtText.IndexOf("OBJECT:") + 8
                            If StmtText.Substring(ObjPos, 1) = "[" Then
                                ObjPos = StmtText.IndexOf("[", ObjPos)
                                ObjPos = StmtText.IndexOf("[", ObjPos + 1)
                                ObjPos = StmtText.IndexOf("[", ObjPos + 1)
                                EndPos = StmtText.IndexOf("]", ObjPos)
                                TableName = StmtText.Substring(ObjPos + 1, EndPos - ObjPos - 1)
                            Else
                                ' An unbracketed object ends at the nearer of the next space or ),
                                ' so OBJECT:(@t) gives @t.
                                EndPos = StmtText.IndexOf(" ", ObjPos)
                                ParenPos = StmtText.IndexOf(")", ObjPos)
                                If ParenPos < EndPos Then
                                    EndPos = ParenPos
                                End If
                                If EndPos = -1 Then
                                    EndPos = StmtText.IndexOf(")", ObjPos)
                                End If
                                TableName = StmtText.Substring(ObjPos, EndPos - ObjPos)
                            End If
                            ' Column 1 is StmtId. One is subtracted from it, with 1 as the floor,
                            ' before it is used to find the source line: StmtId 3 gives 2, and
                            ' StmtId 1 gives 1.
                            RowNum = CInt(Reader.GetValue(1).ToString)
                            RowNum = RowNum - 1
                            If RowNum < 1 Then
                                RowNum = 1
                            End If
                            ' Each hit fills one row of TableScan_Array: table name, statement
                            ' number, EstimateRows from column 8, and the line that
                            ' GetLineNumber_by_search_pattern finds between TextBegin and TextEnd.
                            TableScan_Array(ScanCount, 0) = TableName
                            TableScan_Array(ScanCount, 1) = CStr(RowNum)
                            TableScan_Array(ScanCount, 2) = Reader.GetValue(8).ToString
                            TableScan_Array(ScanCount, 3) = CStr(GetLineNumber_by_search_pattern(TextBegin, TextEnd, TableName, RowNum))
                            ' The stored line number is highlighted and listed in dtTextBox with
                            ' the scan type, table and row estimate.
                            HiLightLineNumber(CInt(TableScan_Array(ScanCount, 3)), "Yellow")
                            dtTextBox.Rows.Add(New Object() {TableScan_Array(ScanCount, 3), " " & ScanType & " found on: " & TableName & "    Estimated Rows: " & Reader.GetValue(8).ToString & vbLf & vbLf})
                            ScanCount += 1S
                        End If
                    Loop
                    Reader.NextResult()
                Loop
                Reader.Close()
            Catch ex As Exception
                ' A failure while planning or reading closes the reader and quietly drops the
                ' remaining results; Cmd is still disposed below.
                If Reader IsNot Nothing Then Reader.Close()
                Reader = Nothing
            End Try
            Cmd.Dispose()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Blanks SET assignments whose right side starts with a quoted string, with or without +
    ''' concatenation, then passes the text to FindSelects. Blanked characters become spaces of the
    ''' same length, so TextLen stays valid while Textin changes.
    ''' </summary>
    Private Function RemoveTempQueries(ByVal Textin As String) As String
        Dim CharPos, EqualPos, Pos As Integer
        Dim OneChar As String
        Dim PlusFound, TempFound As Boolean
        Dim QuoteSide As String
        Dim QuotePos As Integer
        Dim Result As String
        Dim KeywordFound As Boolean
        Dim SearchLen, SetPos As Integer
        Dim StartAt As Integer
        Dim TextLen As Integer

        Try
            QuoteSide = CStr(Me.Left)
            Result = Textin
            StartAt = 0
            ' The trailing --999 and spaces are a sentinel. The lookahead Substrings of up to six
            ' characters stay in range, and --999 is itself a keyword that can end a concatenated
            ' assignment.
            Textin &= " --999            "
            TextLen = Textin.Length
            ' StartAt only moves forward: to the SET, to its =, then past the opening quote or by
            ' one character. The search therefore moves past each SET once it has been examined.
            Do While StartAt < TextLen - 5
                SetPos = Textin.ToUpper.IndexOf("SET ", StartAt)
                If SetPos <> -1 Then
                    StartAt = SetPos
                    ' The = must lie within 80 characters of SET; near the end of the text the
                    ' span is shortened so IndexOf's count stays in range.
                    If SetPos + 80 > TextLen Then
                        SearchLen = TextLen - (SetPos + 1)
                    Else
                        SearchLen = 80
                    End If
                    EqualPos = Textin.IndexOf("=", SetPos, SearchLen)
                    If EqualPos <> -1 Then
                        StartAt = EqualPos
                        ' A doubled quote within five characters of the = skips this SET; only a
                        ' single opening quote in that span starts blanking. SET @s = 'x'
                        ' qualifies, and SET @n = 1 does not.
                        QuotePos = Textin.IndexOf("''", EqualPos, 5)
                        If QuotePos = -1 Then
                            QuotePos = Textin.IndexOf("'", EqualPos, 5)
                            If QuotePos <> -1 Then
                                QuoteSide = "LEFT"
                                PlusFound = False
                                KeywordFound = False
                                CharPos = 0
                                TempFound = False
                                StartAt = QuotePos + 1
                                ' Scans from just inside the literal. QuoteSide LEFT means inside
                                ' a string and RIGHT means past its closing quote. A lone ' flips
                                ' it, doubled quotes are escapes inside the string, and '''' or
                                ' ''' is an escaped quote next to a boundary.
                                For Pos = StartAt To TextLen - 7
                                    OneChar = Textin.Substring(Pos, 1)
                                    ' CharPos marks an identifier character at Pos. It is forced
                                    ' to 0 on a closing quote, so only a word that follows can end
                                    ' the assignment.
                                    CharPos = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz12345678,-_@.", OneChar)
                                    If Textin.Substring(Pos, 1) = "'" And Not (Textin.Substring(Pos - 1, 2) = "''") And Not (Textin.Substring(Pos, 2) = "''") And QuoteSide = "LEFT" Then
                                        QuoteSide = "RIGHT"
                                        CharPos = 0
                                    ElseIf Textin.Substring(Pos, 4) = "''''" Then
                                        QuoteSide = "RIGHT"
                                        CharPos = 0
                                        Pos = Pos + 3
                                    ElseIf Textin.Substring(Pos, 3) = "'''" And QuoteSide = "LEFT" Then
                                        QuoteSide = "RIGHT"
                                        CharPos = 0
                                        Pos = Pos + 2
                                    ElseIf Textin.Substring(Pos, 1) = "'" And Not (Textin.Substring(Pos - 1, 2) = "''") And Not (Textin.Substring(Pos, 2) = "''") And QuoteSide = "RIGHT" Then
                                        QuoteSide = "LEFT"
                                        PlusFound = False
                                    ElseIf Textin.Substring(Pos, 3) = "'''" And QuoteSide = "RIGHT" Then
                                        QuoteSide = "LEFT"
                                        PlusFound = False
                                        Pos = Pos + 2
                                    ElseIf Textin.Substring(Pos, 1) = "+" Then
                                        PlusFound = True
                                        KeywordFound = False
                                    ElseIf Textin.Substring(Pos, 1) = "#" Then
                                        TempFound = True
                                    ElseIf Textin.Substring(Pos, 6).ToUpper = "SELECT" Or
                                           Textin.Substring(Pos, 6).ToUpper = "INSERT" Or
                                           Textin.Substring(Pos, 6).ToUpper = "UPDATE" Or
                                           Textin.Substring(Pos, 6).ToUpper = "DELETE" Or
                                           Textin.Substring(Pos, 2).ToUpper = "IF" Or
                                           Textin.Substring(Pos, 5).ToUpper = "BEGIN" Or
                                           Textin.Substring(Pos, 5).ToUpper = "ALTER" Or
                                           Textin.Substring(Pos, 4).ToUpper = "EXEC" Or
                                           Textin.Substring(Pos, 6).ToUpper = "CREATE" Or
                                           Textin.Substring(Pos, 5).ToUpper = "--999" Or
                                           Textin.Substring(Pos, 4).ToUpper = "SET " Then
                                        ' Keywords are noted even inside the string, but they only
                                        ' count once QuoteSide is RIGHT and a + has been seen;
                                        ' each later + clears them again.
                                        KeywordFound = True
                                    End If
                                    ' Example: in SET @s = 'SELECT 1' PRINT @s the closing quote
                                    ' sets RIGHT, and the P of PRINT ends the scan, so everything
                                    ' from SET up to PRINT becomes spaces.
                                    If QuoteSide = "RIGHT" And Not PlusFound And CharPos > 0 Then
                                        Textin = Textin.Substring(0, SetPos) & Space(Pos - SetPos) & Textin.Substring(Pos)
                                        Exit For
                                    End If
                                    ' Example: SET @s = 'a' + @b SELECT 1 keeps going past @b
                                    ' because of the +, and the blanking stops at SELECT.
                                    If QuoteSide = "RIGHT" And PlusFound And KeywordFound Then
                                        Textin = Textin.Substring(0, SetPos) & Space(Pos - SetPos) & Textin.Substring(Pos)
                                        Exit For
                                    End If
                                Next
                            Else
                                StartAt = StartAt + 1
                            End If
                        Else
                            StartAt = StartAt + 1
                        End If
                    Else
                        StartAt = StartAt + 1
                    End If
                Else
                    Exit Do
                End If
            Loop
            ' The return value is PlanCode after FindSelects runs on the blanked text, or PlanCode
            ' as it stood when something threw; Textin itself is never returned.
            FindSelects(Textin)
            Result = PlanCode
        Catch
            Result = PlanCode
        End Try
        Return Result
    End Function
End Class
