Partial Public Class DIABSQLCodeCheck
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the findings of dtTextBox in RichTextBox2 in line order, each after its line number
    ''' (counted from 0, as TxtLineNumber shows it). Each finding's text ends with its own line feeds.
    ''' </summary>
    Private Sub LoadTextBox2()
        Dim Findings As New DataView(dtTextBox)

        Findings.Sort = "[Line Number]"
        For Each Finding As DataRowView In Findings
            RichTextBox2.AppendText("Line Number: " & Finding("Line Number") & "  " & Finding("Error Text"))
        Next
    End Sub

    ''' <summary>
    ''' Returns textin without its comments: each "--" comment to the end of its line and each "/* */"
    ''' comment, markers included, so the scan sees only code. Comment markers inside a quoted literal
    ''' are code. Line feeds and CleanCode's "^" line flags (a "^" and the line's number before its
    ''' line feed) stay, so the lines still count and every line keeps its flag.
    ''' </summary>
    Private Function ClearComments(ByVal textin As String) As String
        Dim CodeText As New System.Text.StringBuilder
        Dim InQuote, InLineComment, InBlockComment As Boolean
        Dim CharPos, LfPos As Integer
        Dim OneChar, TwoChars As String

        For CharPos = 0 To textin.Length - 1
            OneChar = textin.Substring(CharPos, 1)
            TwoChars = textin.Substring(CharPos, Math.Min(2, textin.Length - CharPos))
            If InLineComment Or InBlockComment Then
                If OneChar = vbLf Then
                    CodeText.Append(OneChar)
                    InLineComment = False
                ElseIf OneChar = "^" Then
                    LfPos = textin.IndexOf(vbLf, CharPos)
                    If LfPos = -1 Then LfPos = textin.Length
                    If IsNumeric(textin.Substring(CharPos + 1, LfPos - CharPos - 1)) Then
                        CodeText.Append(textin.Substring(CharPos, LfPos - CharPos))
                        CharPos = LfPos - 1
                    End If
                ElseIf InBlockComment And TwoChars = "*/" Then
                    InBlockComment = False
                    CharPos = CharPos + 1
                End If
            ElseIf Not InQuote And TwoChars = "--" Then
                InLineComment = True
                CharPos = CharPos + 1
            ElseIf Not InQuote And TwoChars = "/*" Then
                InBlockComment = True
                CharPos = CharPos + 1
            Else
                If OneChar = "'" Then InQuote = Not InQuote
                CodeText.Append(OneChar)
            End If
        Next
        Return CodeText.ToString
    End Function

    ''' <summary>
    ''' Sets PlanCode, the batch ScanBatch asks the plan for: SaveDeclares, so the variables are
    ''' declared, then each SELECT statement of Textin on a line of its own. A statement runs to the
    ''' next statement keyword, ";" or comment outside its parentheses, or to the ")" that closes it;
    ''' a SELECT after UNION, EXCEPT or INTERSECT carries the statement on, and CASE ... END stays in
    ''' it. Textin ends with RemoveTempQueries' "--999" line, which ends the last statement. A
    ''' statement naming a temp table (#) is left out: its table does not exist while only the plan
    ''' is made, and one failing statement would fail the whole batch.
    ''' </summary>
    Private Sub FindSelects(ByVal Textin As String)
        Const NameChars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789_@#$"
        Const EndWords As String = " SELECT INSERT UPDATE DELETE IF ELSE BEGIN END ALTER CREATE DECLARE SET WHILE RETURN PRINT EXEC "
        Dim UpperText As String = Textin.ToUpper & " "
        Dim Pos, WordStart, StatementEnd, Depth, SelectDepth, CaseCount As Integer
        Dim SelectStart As Integer = -1
        Dim IsWord As Boolean
        Dim Word As String = ""
        Dim PrevWord As String = ""

        PlanCode = SaveDeclares & vbLf
        Do While Pos < Textin.Length
            StatementEnd = -1
            IsWord = InStr(NameChars, UpperText.Substring(Pos, 1)) <> 0
            If IsWord Then
                PrevWord = Word
                WordStart = Pos
                Do While InStr(NameChars, UpperText.Substring(Pos, 1)) <> 0
                    Pos = Pos + 1
                Loop
                Word = UpperText.Substring(WordStart, Pos - WordStart)
                If Word = "CASE" Then
                    CaseCount = CaseCount + 1
                ElseIf Word = "END" And CaseCount > 0 Then
                    CaseCount = CaseCount - 1
                ElseIf Depth = SelectDepth And EndWords.Contains(" " & Word & " ") And Not (Word = "SELECT" And " UNION ALL EXCEPT INTERSECT ".Contains(" " & PrevWord & " ")) Then
                    StatementEnd = WordStart
                End If
            Else
                Select Case UpperText.Substring(Pos, 1)
                    Case "'"
                        Pos = UpperText.IndexOf("'", Pos + 1)
                        If Pos = -1 Then Pos = Textin.Length
                    Case "("
                        Depth = Depth + 1
                    Case ")"
                        Depth = Depth - 1
                        If Depth < SelectDepth Then StatementEnd = Pos
                    Case ";"
                        If Depth = SelectDepth Then StatementEnd = Pos
                    Case "-", "/"
                        If UpperText.Substring(Pos, 2) = "--" Or UpperText.Substring(Pos, 2) = "/*" Then
                            StatementEnd = Pos
                            Pos = UpperText.IndexOf(If(UpperText.Substring(Pos, 2) = "--", vbLf, "*/"), Pos)
                            If Pos = -1 Then Pos = Textin.Length
                        End If
                End Select
                Pos = Pos + 1
            End If

            If SelectStart <> -1 And StatementEnd <> -1 Then
                If Not Textin.Substring(SelectStart, StatementEnd - SelectStart).Contains("#") Then
                    PlanCode = PlanCode & Textin.Substring(SelectStart, StatementEnd - SelectStart) & vbLf
                End If
                SelectStart = -1
            End If
            If IsWord And SelectStart = -1 And Word = "SELECT" Then
                SelectStart = WordStart
                SelectDepth = Depth
                CaseCount = 0
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Lists the tables of a sub-select's FROM list, as InAFrom does for the outer one. SelectText
    ''' stops before the ")" that closes the sub-select, so the "^" flag of its last line is left
    ''' behind; it is put back with LineNumber, the line of that ")", for the line InAFrom reads.
    ''' NewStart belongs to the outer FROM list, so a sub-select inside this one does not move it.
    ''' </summary>
    Private Sub InnerSelect(ByVal SelectText As String, ByVal LineNumber As Integer)
        Dim OuterStart As Integer = NewStart

        InAFrom(SelectText & "^" & LineNumber & vbLf)
        NewStart = OuterStart
    End Sub

    ''' <summary>
    ''' Takes the high-lighting off the script and empties the error listing.
    ''' </summary>
    Private Sub CmdClearErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClearErrors.Click
        RichTextBox1.SelectAll()
        RichTextBox1.SelectionBackColor = RichTextBox1.BackColor
        RichTextBox1.Select(0, 0)
        RichTextBox2.Clear()
    End Sub

    ''' <summary>
    ''' A result grid shows few rows, so the one the mouse enters comes to the front stretched over
    ''' the whole grid column; prevgrid names it and its Tag keeps its own bounds.
    ''' </summary>
    Private Sub DG_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG_TableNames.MouseEnter, DG_Indexes.MouseEnter, DG_Columns.MouseEnter, DG_Variables.MouseEnter, DG_Relations.MouseEnter
        If prevgrid = sender.Name Then Exit Sub
        RestoreGrid(sender, e)
        prevgrid = sender.Name
        sender.Tag = sender.Bounds
        sender.BringToFront()
        sender.SetBounds(sender.Left, DG_TableNames.Top, sender.Width, DG_Relations.Bottom - DG_TableNames.Top)
    End Sub

    ''' <summary>
    ''' Leaving the grids for the form or the error listing puts the stretched grid back.
    ''' </summary>
    Private Sub RestoreGrid(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter, RichTextBox2.MouseEnter
        If prevgrid = "" Then Exit Sub
        Controls(prevgrid).Bounds = Controls(prevgrid).Tag
        prevgrid = ""
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        DIABSQLCodeCheck_HelpRequested(sender, Nothing)
    End Sub

    ''' <summary>
    ''' The database list and the connection belong to the server they were made for, so a new
    ''' server name needs Connect again before a database can be picked.
    ''' </summary>
    Private Sub TxtServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtServer.TextChanged
        CboDatabase.Enabled = False
    End Sub

End Class
