Imports System.Data.SqlClient

Public Class WELVATOMsgBox

    ''' <summary>
    ''' Set and opened only by MsgBoxConnection, which replaces it with a new SqlConnection on each
    ''' call; CmdShowPlan_Click runs both of its commands through it.
    ''' </summary>
    Private MSGCN As SqlConnection
    Private MSGCNString As String
    ''' <summary>
    ''' Result of GetAlternateConnection for the current instance; when it is not empty the
    ''' connection uses SQL login with AltUser and AltPwd read out of it, otherwise Windows
    ''' authentication.
    ''' </summary>
    Private AlternateConnection As String
    Private AltUser As String
    Private AltPwd As String

    Private Sub CmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClose.Click

        ' The box is emptied before the form closes.
        RichTextBox1.Text = ""
        Close()

    End Sub

    Private Sub WELVATOMsgBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' SQLMessage must already hold the text when the form loads; the format, colour and plan
        ' buttons all work on whatever this box holds.
        RichTextBox1.Text = SQLMessage

        ' Any value other than exactly "Default" applies the skin; with "Default" every control
        ' keeps its designer colours.
        If strSkin <> "Default" Then

            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            Dim ctrl As Control
            ' Matching uses Is on the exact type, so a control whose class only derives from one
            ' of these types keeps its colours. Only the form's direct children are walked, except
            ' under a TabControl; children of a GroupBox or Panel placed directly on the form are
            ' not reached.
            For Each ctrl In Controls
                Dim ctltype As Type = ctrl.GetType

                If (ctltype Is GetType(TextBox)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(Button)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(ListBox)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(ComboBox)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(RadioButton)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(GroupBox)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(CheckBox)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(Panel)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(RichTextBox)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(MenuStrip)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(Label)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(ToolStrip)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(DateTimePicker)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                ' The TabControl itself is not recoloured. Each TabPage gets the odd-row pair, its
                ' direct children get the normal skin, and a GroupBox on a page passes the skin to
                ' its own children.
                If (ctltype Is GetType(TabControl)) Then
                    Dim ctrl2 As Control
                    For Each ctrl2 In ctrl.Controls
                        Dim ctltype2 As Type = ctrl2.GetType


                        If (ctltype2 Is GetType(TabPage)) Then
                            Dim ctrl3 As Control
                            For Each ctrl3 In ctrl2.Controls
                                Dim ctltype3 As Type = ctrl3.GetType


                                If (ctltype3 Is GetType(TextBox)) Then
                                    ctrl3.BackColor = BGSkin
                                    ctrl3.ForeColor = FGSkin
                                End If

                                If (ctltype3 Is GetType(Button)) Then
                                    ctrl3.BackColor = BGSkin
                                    ctrl3.ForeColor = FGSkin
                                End If

                                If (ctltype3 Is GetType(ListBox)) Then
                                    ctrl3.BackColor = BGSkin
                                    ctrl3.ForeColor = FGSkin
                                End If

                                If (ctltype3 Is GetType(ComboBox)) Then
                                    ctrl3.BackColor = BGSkin
                                    ctrl3.ForeColor = FGSkin
                                End If

                                If (ctltype3 Is GetType(RadioButton)) Then
                                    ctrl3.BackColor = BGSkin
                                    ctrl3.ForeColor = FGSkin
                                End If
                                If (ctltype3 Is GetType(CheckBox)) Then
                                    ctrl3.BackColor = BGSkin
                                    ctrl3.ForeColor = FGSkin
                                End If
                                If (ctltype3 Is GetType(Label)) Then
                                    ctrl3.BackColor = BGSkin
                                    ctrl3.ForeColor = FGSkin
                                End If
                                If (ctltype3 Is GetType(RichTextBox)) Then
                                    ctrl3.BackColor = BGSkin
                                    ctrl3.ForeColor = FGSkin
                                End If
                                If (ctltype3 Is GetType(BindingNavigator)) Then
                                    ctrl3.BackColor = BGSkin
                                    ctrl3.ForeColor = FGSkin
                                End If

                                If (ctltype3 Is GetType(GroupBox)) Then
                                    Dim ctrl4 As Control
                                    For Each ctrl4 In ctrl3.Controls
                                        Dim ctltype4 As Type = ctrl4.GetType

                                        If (ctltype4 Is GetType(TextBox)) Then
                                            ctrl4.BackColor = BGSkin
                                            ctrl4.ForeColor = FGSkin
                                        End If

                                        If (ctltype4 Is GetType(Button)) Then
                                            ctrl4.BackColor = BGSkin
                                            ctrl4.ForeColor = FGSkin
                                        End If

                                        If (ctltype4 Is GetType(ListBox)) Then
                                            ctrl4.BackColor = BGSkin
                                            ctrl4.ForeColor = FGSkin
                                        End If

                                        If (ctltype4 Is GetType(ComboBox)) Then
                                            ctrl4.BackColor = BGSkin
                                            ctrl4.ForeColor = FGSkin
                                        End If

                                        If (ctltype4 Is GetType(RadioButton)) Then
                                            ctrl4.BackColor = BGSkin
                                            ctrl4.ForeColor = FGSkin
                                        End If
                                        If (ctltype4 Is GetType(CheckBox)) Then
                                            ctrl4.BackColor = BGSkin
                                            ctrl4.ForeColor = FGSkin
                                        End If
                                        If (ctltype4 Is GetType(Label)) Then
                                            ctrl4.BackColor = BGSkin
                                            ctrl4.ForeColor = FGSkin
                                        End If
                                        If (ctltype4 Is GetType(DateTimePicker)) Then
                                            ctrl4.BackColor = BGSkin
                                            ctrl4.ForeColor = FGSkin
                                        End If
                                        If (ctltype4 Is GetType(GroupBox)) Then
                                            ctrl4.BackColor = BGSkin
                                            ctrl4.ForeColor = FGSkin
                                        End If
                                    Next
                                    ' Every child colour was set explicitly above, so giving the
                                    ' group box the odd-row pair afterwards does not flow down to
                                    ' them.
                                    ctrl3.BackColor = OddRowBGSkin
                                    ctrl3.ForeColor = OddRowFGSkin
                                End If

                            Next
                            ctrl2.BackColor = OddRowBGSkin
                            ctrl2.ForeColor = OddRowFGSkin
                        End If


                    Next
                End If

                If (ctltype Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid)) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(C1.Win.C1Chart.C1Chart)) Then

                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If (ctltype Is GetType(C1.Win.C1Chart3D.C1Chart3D)) Then

                    ' Unlike the other chart and grid types, the 3D chart takes the odd-row pair
                    ' rather than the normal skin.
                    ctrl.BackColor = OddRowBGSkin
                    ctrl.ForeColor = OddRowFGSkin
                End If
            Next
        End If

    End Sub

    Private Sub CmdFormatSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFormatSQL.Click
        ' CharStart is a 1-based position in TxString, moved by the branches below rather than by
        ' i.
        Dim CharStart As Integer = 1
        Dim EndChar As Integer
        Dim TxString As String
        Dim i As Integer
        Dim LastTemp As Integer

        EndChar = RichTextBox1.Text.Length
        TxString = RichTextBox1.Text

        'Count on the stupidity of the end user for building unidentified SQL
        For i = 1 To EndChar

            If Mid(TxString, CharStart, 2) = "--" Then
                ' Jumps to the line feed that ends the comment; if there is none the scan just
                ' moves one character and keeps examining the comment text.
                LastTemp = InStr(CharStart, TxString, vbLf)
                If LastTemp <> 0 Then
                    CharStart = LastTemp

                Else
                    CharStart = CharStart + 1
                End If

            ElseIf Mid(TxString, CharStart, 2) = "/*" Then
                LastTemp = InStr(CharStart, TxString, "*/")
                If LastTemp <> 0 Then
                    CharStart = LastTemp

                Else
                    CharStart = CharStart + 1
                End If
            ElseIf Mid(UCase(TxString), CharStart, 18) = " RIGHT OUTER JOIN " Or Mid(UCase(TxString), CharStart, 18) = " RIGHT INNER JOIN " Then
                ' The break (and tab for clause-level words) goes in front of the keyword's
                ' leading space, so that space starts the new line. For "a RIGHT OUTER JOIN b",
                ' CharStart 2 matches, and the text becomes "a", CR, LF, Tab, " RIGHT OUTER JOIN
                ' b".
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & vbTab & Mid(TxString, CharStart)
                ' The advance is the pattern length and ignores the 2 or 3 inserted characters, so
                ' CharStart stops inside the matched keyword, after its inner words. In the
                ' example above CharStart becomes 20, the "I" of "JOIN", so the " JOIN " beginning
                ' at 15 is not matched a second time.
                CharStart = CharStart + 18
            ElseIf Mid(UCase(TxString), CharStart, 17) = " LEFT OUTER JOIN " Or Mid(UCase(TxString), CharStart, 17) = " LEFT INNER JOIN " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & vbTab & Mid(TxString, CharStart)
                CharStart = CharStart + 17

            ElseIf Mid(UCase(TxString), CharStart, 12) = " INNER JOIN " Or Mid(UCase(TxString), CharStart, 12) = " OUTER JOIN " Or Mid(UCase(TxString), CharStart, 12) = " RIGHT JOIN " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & Mid(TxString, CharStart)
                CharStart = CharStart + 12

            ElseIf Mid(UCase(TxString), CharStart, 11) = " LEFT JOIN " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & vbTab & Mid(TxString, CharStart)
                CharStart = CharStart + 11

            ElseIf Mid(UCase(TxString), CharStart, 10) = " GROUP BY " Or Mid(UCase(TxString), CharStart, 10) = " ORDER BY " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & vbTab & Mid(TxString, CharStart)
                CharStart = CharStart + 10

            ElseIf Mid(UCase(TxString), CharStart, 9) = " EXECUTE " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & Mid(TxString, CharStart)
                CharStart = CharStart + 9

            ElseIf Mid(UCase(TxString), CharStart, 8) = " SELECT " Or Mid(UCase(TxString), CharStart, 8) = " UPDATE " _
                Or Mid(UCase(TxString), CharStart, 8) = " INSERT " Or Mid(UCase(TxString), CharStart, 8) = " DELETE " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & Mid(TxString, CharStart)
                CharStart = CharStart + 8

            ElseIf Mid(UCase(TxString), CharStart, 8) = " HAVING " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & vbTab & Mid(TxString, CharStart)
                CharStart = CharStart + 8

            ElseIf Mid(UCase(TxString), CharStart, 7) = " BEGIN " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & Mid(TxString, CharStart)
                CharStart = CharStart + 7

            ElseIf Mid(UCase(TxString), CharStart, 7) = " WHERE " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & vbTab & Mid(TxString, CharStart)
                CharStart = CharStart + 7

            ElseIf Mid(UCase(TxString), CharStart, 6) = " CASE " Or Mid(UCase(TxString), CharStart, 6) = " EXEC " Or Mid(UCase(TxString), CharStart, 6) = " JOIN " Or Mid(UCase(TxString), CharStart, 6) = " ELSE " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & Mid(TxString, CharStart)
                CharStart = CharStart + 6

            ElseIf Mid(UCase(TxString), CharStart, 6) = " FROM " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & vbTab & Mid(TxString, CharStart)
                CharStart = CharStart + 6

            ElseIf Mid(UCase(TxString), CharStart, 5) = " END " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & Mid(TxString, CharStart)
                CharStart = CharStart + 5

            ElseIf Mid(UCase(TxString), CharStart, 5) = " AND " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & vbTab & Mid(TxString, CharStart)
                CharStart = CharStart + 5

            ElseIf Mid(UCase(TxString), CharStart, 4) = " IF " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & Mid(TxString, CharStart)
                CharStart = CharStart + 4

            ElseIf Mid(UCase(TxString), CharStart, 4) = " OR " Then
                TxString = Microsoft.VisualBasic.Left(TxString, CharStart - 1) & vbCrLf & vbTab & Mid(TxString, CharStart)
                CharStart = CharStart + 4
            Else
                CharStart = CharStart + 1
            End If
            ' Keeps the length in step with the inserted breaks.
            EndChar = TxString.Length
        Next

        ' Assigning Text replaces the box's content with plain text, so the colouring calls must
        ' come after this line.
        RichTextBox1.Text = TxString

        ' Each call passes the keyword's own length as intlen, which FmtWords uses to check the
        ' character after the word and to size the selection. Blue is for statements and clauses,
        ' violet for aggregates, green for the rest.
        FmtWords("SELECT", Color.Blue, 6)
        FmtWords("UPDATE", Color.Blue, 6)
        FmtWords("INSERT", Color.Blue, 6)
        FmtWords("DELETE", Color.Blue, 6)
        FmtWords("EXECUTE", Color.Blue, 7)
        FmtWords("EXEC", Color.Blue, 4)
        FmtWords("CREATE", Color.Blue, 6)
        FmtWords("FROM", Color.Blue, 4)
        FmtWords("OR", Color.Blue, 2)
        FmtWords("AND", Color.Blue, 3)
        FmtWords("JOIN", Color.Blue, 4)
        FmtWords("LEFT", Color.Blue, 4)
        FmtWords("RIGHT", Color.Blue, 5)
        FmtWords("INNER", Color.Blue, 5)
        FmtWords("OUTER", Color.Blue, 5)
        FmtWords("GROUP BY", Color.Blue, 8)
        FmtWords("ORDER BY", Color.Blue, 8)
        FmtWords("HAVING", Color.Blue, 6)
        FmtWords("IF", Color.Blue, 2)
        FmtWords("BEGIN", Color.Blue, 5)
        FmtWords("END", Color.Blue, 3)
        FmtWords("ELSE", Color.Blue, 4)
        FmtWords("ORDER BY", Color.Blue, 8)
        FmtWords("WHERE", Color.Blue, 5)

        FmtWords("AVG", Color.Violet, 3)
        FmtWords("SUM", Color.Violet, 3)
        FmtWords("MAX", Color.Violet, 3)
        FmtWords("COUNT", Color.Violet, 5)
        FmtWords("MIN", Color.Violet, 3)

        FmtWords("DECLARE", Color.Green, 7)
        FmtWords("DATEPART", Color.Green, 8)
        FmtWords("@@ERROR", Color.Green, 7)
        FmtWords("RAISERROR", Color.Green, 9)
        FmtWords("FETCH", Color.Green, 5)
        FmtWords("WHILE", Color.Green, 5)

    End Sub

    ''' <summary>
    ''' Colours every whole-word, comment-free occurrence of strWord in RichTextBox1; strWord must
    ''' be upper case, since it is sought in the upper-cased text.
    ''' </summary>
    Private Sub FmtWords(ByVal strWord As String, ByVal strColor As System.Drawing.Color, ByVal intlen As Integer)
        Dim CharStart As Integer = 1
        Dim PrevChar As Char
        Dim NextChar As Char
        Dim intPrevCharAlpha As Integer
        Dim intNextCharAlpha As Integer
        Dim EndChar As Integer
        Dim TestChars As String
        ' A letter, "@" or "_" next to a match means it is part of a longer name; digits, spaces
        ' and punctuation count as word edges.
        TestChars = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz@_"

        EndChar = RichTextBox1.Text.Length

        Try
            'grab the word starting at the fist character being compared
            For CharStart = CharStart To EndChar - 1


                ' Jumps CharStart straight to the next match at or after it; zero means no more
                ' matches and ends the method.
                CharStart = InStr(CharStart, UCase(RichTextBox1.Text), strWord)
                If CharStart = 0 Then
                    Exit Sub
                End If

                ' At position 1 there is no preceding character, so PrevChar keeps its initial
                ' value, which is not in TestChars.
                If CharStart > 1 Then
                    PrevChar = Mid(RichTextBox1.Text, CharStart - 1, 1)
                End If

                ' The character right after the match, found with intlen; with a multi-word entry
                ' such as "GROUP BY" this is the character after "BY".
                NextChar = Mid(RichTextBox1.Text, CharStart + intlen, 1)
                intPrevCharAlpha = InStr(TestChars, PrevChar)
                intNextCharAlpha = InStr(TestChars, NextChar)

                ' For "ORDER", "OR" is found at 1 but NextChar is "D", which is in TestChars, so
                ' it stays uncoloured; in "a OR b" both neighbours are spaces and it is coloured.
                If intPrevCharAlpha = 0 And intNextCharAlpha = 0 Then
                    If InACommentLine(CharStart) = False Then
                        If InAComment(CharStart) = False Then
                            ' Select counts from zero while CharStart counts from one, hence the
                            ' minus one.
                            RichTextBox1.Select(CharStart - 1, intlen)
                            RichTextBox1.SelectionColor = strColor
                            ' Moves past the coloured word; the loop's Next then adds one more
                            ' before the following search.
                            CharStart = CharStart + intlen
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' An exception ends colouring for this word only; the caller goes on with the next
            ' keyword.
            MsgBox("Problem with FmtWords Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Tells whether the 1-based position TxLoc lies after a "--" and before the line feed that
    ''' ends it. It walks the "--" marks in order and stops at the first one whose line reaches
    ''' TxLoc. For example, in "x --ab" &amp; vbLf &amp; "y" the mark is at 3 and the line feed at
    ''' 7, so position 5 gives True and position 8 gives False. With no "--" at all, TxLocBeg
    ''' stays at the text length and the result is False.
    ''' </summary>
    Private Function InACommentLine(ByVal TxLoc As Integer) As Boolean
        Dim CommentTermLoc As Integer
        Dim TxLocBeg As Integer = RichTextBox1.Text.Length
        Dim TxLocEnd As Integer = RichTextBox1.Text.Length
        Dim FoundLoc As Integer = 0
        Dim TermSearchLoc As Integer
        Dim SearchLoc As Integer
        CommentTermLoc = 0
        TermSearchLoc = 1
        SearchLoc = 1

        ' TxLoc must not be past the end of the text. The loop stops only once CommentTermLoc reaches
        ' TxLoc, and when no "--" is left CommentTermLoc is set to the text length.
        While CommentTermLoc < TxLoc
            FoundLoc = InStr(SearchLoc, RichTextBox1.Text, "--")

            If FoundLoc <> 0 Then
                TermSearchLoc = FoundLoc
                TxLocBeg = FoundLoc
                CommentTermLoc = InStr(TermSearchLoc, RichTextBox1.Text, vbLf)
                If CommentTermLoc = 0 Then
                    CommentTermLoc = RichTextBox1.Text.Length
                    TxLocEnd = RichTextBox1.Text.Length
                Else
                    SearchLoc = CommentTermLoc + 1
                    TxLocEnd = CommentTermLoc
                End If
            Else
                CommentTermLoc = RichTextBox1.Text.Length
            End If
        End While
        If TxLoc > TxLocBeg And TxLoc < TxLocEnd Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Function InAComment(ByVal TxLoc As Integer) As Boolean
        Dim CommentTermLoc As Integer
        Dim TxLocBeg As Integer = RichTextBox1.Text.Length
        Dim TxLocEnd As Integer = RichTextBox1.Text.Length
        Dim FoundLoc As Integer = 0
        Dim TermSearchLoc As Integer
        Dim SearchLoc As Integer
        CommentTermLoc = 0
        TermSearchLoc = 1
        SearchLoc = 1

        While CommentTermLoc < TxLoc
            FoundLoc = InStr(SearchLoc, RichTextBox1.Text, "/*")

            If FoundLoc <> 0 Then
                TermSearchLoc = FoundLoc
                TxLocBeg = FoundLoc
                CommentTermLoc = InStr(TermSearchLoc, RichTextBox1.Text, "*/")
                If CommentTermLoc = 0 Then
                    CommentTermLoc = RichTextBox1.Text.Length
                    TxLocEnd = RichTextBox1.Text.Length
                Else
                    SearchLoc = CommentTermLoc + 1
                    TxLocEnd = CommentTermLoc
                End If
            Else
                CommentTermLoc = RichTextBox1.Text.Length
            End If
        End While
        If TxLoc > TxLocBeg And TxLoc < TxLocEnd Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds MSGCNString from the current instance, database and timeout, then creates and opens
    ''' MSGCN. Exceptions from Open are not caught here; the caller reports them.
    ''' </summary>
    Public Sub MsgBoxConnection()

        ' Connect Timeout is in seconds, so an empty setting becomes 10 seconds, and the shared
        ' CurrentTimeOut is changed for later callers too.
        If CurrentTimeOut = "" Then
            CurrentTimeOut = CStr(10)
        End If

        AlternateConnection = GetAlternateConnection(CurrentDBInstance)

        If AlternateConnection <> "" Then

            AltUser = GetUserFromString(AlternateConnection)
            AltPwd = GetPWDFromString(AlternateConnection)
            ' An alternate entry containing "np:" makes the data source use the named-pipes
            ' prefix; otherwise the plain instance name is used.
            If AlternateConnection.Contains("np:") Then
                MSGCNString = "Data Source=np:" & CurrentDBInstance & ";Initial Catalog=" & CurrentDatabase & ";Integrated Security=False;Connect Timeout=" & CurrentTimeOut & ";User ID = " & AltUser & ";Pwd = " & AltPwd
            Else
                MSGCNString = "Data Source=" & CurrentDBInstance & ";Initial Catalog=" & CurrentDatabase & ";Integrated Security=False;Connect Timeout=" & CurrentTimeOut & ";User ID = " & AltUser & ";Pwd = " & AltPwd
            End If

        Else
            MSGCNString = "Data Source=" & CurrentDBInstance & ";Initial Catalog=" & CurrentDatabase & ";Integrated Security=True;Connect Timeout=" & CurrentTimeOut
        End If

        MSGCN = New SqlConnection
        MSGCN.ConnectionString = MSGCNString
        MSGCN.Open()
    End Sub

    ''' <summary>
    ''' Shows the server's estimated plan for the box's text in GrdQryPlan instead of running it.
    ''' </summary>
    Private Sub CmdShowPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdShowPlan.Click


        Try
            ' A failed connection is reported and the handler ends before the cursor is changed.
            Call MsgBoxConnection()
        Catch ex As Exception
            MsgBox("There was a problem connecting to " & CurrentDBInstance & " ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End Try

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim DApt As SqlDataAdapter
        Dim DSet As DataSet
        Dim strSQL As String

        ' SET SHOWPLAN_ALL is sent as its own batch and stays on for this session, so the next
        ' batch on the same MSGCN returns plan rows instead of executing its statements.
        strSQL = "set showplan_all on; "

        Dim SCmd As New SqlCommand
        With SCmd
            .Connection = MSGCN
            .CommandText = strSQL
        End With

        Try
            SCmd.ExecuteNonQuery()

        Catch exsql As SqlException
            ' Server errors go to ErrorSQL; any other exception is shown in a message box.
            ErrorSQL(exsql)
            Exit Sub
        Catch ex As Exception
            MsgBox("Their was a problem setting showplan" & ex.ToString, MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End Try

        strSQL = RichTextBox1.Text

        ' Must use MSGCN, the session where showplan is on; on another connection the text would
        ' actually run.
        DApt = New SqlDataAdapter(strSQL, MSGCN)
        DSet = New DataSet

        Try
            ' Each statement in the text returns one plan result; Fill names the first table
            ' "QueryPlan", which is the one bound below.
            DApt.Fill(DSet, "QueryPlan")

        Catch exErr As Exception
            MessageBox.Show("ERROR: Show Plan Failed" & vbCrLf & exErr.Message.ToString, "Query Failed", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)

        End Try
        ' If Fill failed, the table does not exist, so the grid is given Nothing.
        GrdQryPlan.DataSource = DSet.Tables("QueryPlan")


        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Try
            Dim strTempCurrDir As String
            ' The file is sought in the process's current working directory, which can differ from
            ' the program's own folder.
            strTempCurrDir = System.Environment.CurrentDirectory
            ' Opens the PDF with whatever the system associates with that file type; a missing
            ' file or no associated program lands in the Catch.
            Process.Start(strTempCurrDir & "\WELVATOHelp.pdf")
        Catch ex As Exception
            MsgBox("Unable to locate WELVATOHelp.pdf ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    Private Sub WELVATOMsgBox_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' The grid is disposed while the form closes; the close itself is not stopped or changed.
        GrdQryPlan.Dispose()


    End Sub
End Class
