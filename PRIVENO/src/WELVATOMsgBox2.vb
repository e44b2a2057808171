Public Class WELVATOMsgBox2

    Private Sub WELVATOMsgBox2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The text is loaded before skinning, so it is shown whether or not a skin applies.
        RichTextBox1.Text = SQLMessage
        'Perform skinning.
        If strSkin <> "Default" Then
            Dim Ctrl As Control, CtrlType As Type
            Dim TabPageCtrl As Control, TabPageCtrlType As Type
            Dim PageCtrl As Control, PageCtrlType As Type
            Dim GroupCtrl As Control = Nothing, GroupCtrlType As Type
            ' The form itself takes the base colours; each control below is matched by its exact
            ' runtime type, since Select Case compares Type objects by equality, so a class
            ' derived from a listed control falls through and keeps its own colours.
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            ' Only the form's direct children are visited here; a top-level GroupBox or Panel gets
            ' its own colours but its children are not walked. Only a TabControl is descended
            ' into, three levels deep: its tab pages, their controls, and the children of group
            ' boxes on those pages.
            For Each Ctrl In Me.Controls()
                CtrlType = Ctrl.GetType()
                Select Case CtrlType
                    Case GetType(System.Windows.Forms.TextBox)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.Button)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.ListBox)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.ComboBox)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.RadioButton)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.GroupBox)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.CheckBox)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.Panel)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.RichTextBox)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.MenuStrip)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.Label)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.ToolStrip)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.DateTimePicker)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.TabControl)
                        ' Children of a TabControl that are not TabPage instances are skipped, and
                        ' the TabControl itself is never recoloured.
                        For Each TabPageCtrl In Ctrl.Controls
                            TabPageCtrlType = TabPageCtrl.GetType
                            Select Case TabPageCtrlType
                                Case GetType(System.Windows.Forms.TabPage)
                                    For Each PageCtrl In TabPageCtrl.Controls
                                        PageCtrlType = PageCtrl.GetType
                                        Select Case PageCtrlType
                                            Case GetType(System.Windows.Forms.TextBox)
                                                PageCtrl.BackColor = BGSkin
                                                PageCtrl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.Button)
                                                PageCtrl.BackColor = BGSkin
                                                PageCtrl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.ListBox)
                                                PageCtrl.BackColor = BGSkin
                                                PageCtrl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.ComboBox)
                                                PageCtrl.BackColor = BGSkin
                                                PageCtrl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.RadioButton)
                                                PageCtrl.BackColor = BGSkin
                                                PageCtrl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.CheckBox)
                                                PageCtrl.BackColor = BGSkin
                                                PageCtrl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.Label)
                                                PageCtrl.BackColor = BGSkin
                                                PageCtrl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.RichTextBox)
                                                PageCtrl.BackColor = BGSkin
                                                PageCtrl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.BindingNavigator)
                                                PageCtrl.BackColor = BGSkin
                                                PageCtrl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.GroupBox)
                                                For Each GroupCtrl In PageCtrl.Controls
                                                    GroupCtrlType = GroupCtrl.GetType
                                                    Select Case GroupCtrlType
                                                        Case GetType(System.Windows.Forms.TextBox)
                                                            GroupCtrl.BackColor = BGSkin
                                                            GroupCtrl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.Button)
                                                            GroupCtrl.BackColor = BGSkin
                                                            GroupCtrl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.ListBox)
                                                            GroupCtrl.BackColor = BGSkin
                                                            GroupCtrl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.ComboBox)
                                                            GroupCtrl.BackColor = BGSkin
                                                            GroupCtrl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.RadioButton)
                                                            GroupCtrl.BackColor = BGSkin
                                                            GroupCtrl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.CheckBox)
                                                            GroupCtrl.BackColor = BGSkin
                                                            GroupCtrl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.Label)
                                                            GroupCtrl.BackColor = BGSkin
                                                            GroupCtrl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.DateTimePicker)
                                                            GroupCtrl.BackColor = BGSkin
                                                            GroupCtrl.ForeColor = FGSkin
                                                        Case GetType(GroupBox)
                                                            GroupCtrl.BackColor = BGSkin
                                                            GroupCtrl.ForeColor = FGSkin
                                                    End Select
                                                Next
                                                ' This runs after the loop, so GroupCtrl is the last
                                                ' child the loop visited. That child and the group
                                                ' box itself end with the odd-row colours, not the
                                                ' base colours set above.
                                                GroupCtrl.BackColor = OddRowBGSkin
                                                GroupCtrl.ForeColor = OddRowFGSkin
                                                PageCtrl.BackColor = OddRowBGSkin
                                                PageCtrl.ForeColor = OddRowFGSkin
                                        End Select
                                    Next
                                    ' Each TabPage takes the odd-row colours once its own controls
                                    ' are done.
                                    TabPageCtrl.BackColor = OddRowBGSkin
                                    TabPageCtrl.ForeColor = OddRowFGSkin
                            End Select
                        Next
                    ' The C1 grid and 2D chart take the base colours, while the 3D chart below
                    ' takes the odd-row pair.
                    Case GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(C1.Win.C1Chart.C1Chart)
                        Ctrl.BackColor = BGSkin
                        Ctrl.ForeColor = FGSkin
                    Case GetType(C1.Win.C1Chart3D.C1Chart3D)
                        Ctrl.BackColor = OddRowBGSkin
                        Ctrl.ForeColor = OddRowFGSkin
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reformats the SQL in one left-to-right pass over a working copy, TxString, then replaces
    ''' RichTextBox1.Text with it and colours keywords. TxLoc is the 1-based scan position; each
    ''' keyword test slices the upper-cased text, so matching ignores case while the inserted slices
    ''' keep the original casing.
    ''' </summary>
    Private Sub CmdFormatSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFormatSQL.Click
        Dim TxLoc As Integer
        Dim TxString As String
        Dim I As Integer
        Dim Loc As Integer
        Dim Length As Integer

        TxLoc = 1
        Length = RichTextBox1.Text.Length
        TxString = RichTextBox1.Text

        ' VB evaluates the For bound once, so the pass runs as many steps as the original text had
        ' characters even though Length is refreshed below; every step moves TxLoc forward at
        ' least one, and Mid returns an empty string past the end, so steps beyond the text match
        ' nothing.
        For I = 1 To Length
            ' A "--" comment is skipped by jumping to its line feed, so keywords inside it get no
            ' break; the next step then moves one past the line feed. If no line feed follows,
            ' only one character is skipped and the rest of the text is scanned as ordinary SQL.
            If Mid(TxString, TxLoc, 2) = "--" Then
                'Handle a comment line
                Loc = InStr(TxLoc, TxString, vbLf)
                If Loc <> 0 Then
                    TxLoc = Loc
                Else
                    TxLoc = TxLoc + 1
                End If
            ElseIf Mid(TxString, TxLoc, 2) = "/*" Then
                'Handle a block comment
                Loc = InStr(TxLoc, TxString, "*/")
                If Loc <> 0 Then
                    TxLoc = Loc
                Else
                    TxLoc = TxLoc + 1
                End If
            ElseIf Mid(UCase(TxString), TxLoc, 18) = " RIGHT OUTER JOIN " Or Mid(UCase(TxString), TxLoc, 18) = " RIGHT INNER JOIN " Then
                ' Some keywords get vbCrLf plus vbTab and others vbCrLf alone; in both cases the
                ' leading space stays after the inserted break.
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf & vbTab + Mid(TxString, TxLoc)
                ' The advance equals the keyword length, which skips the inserted characters and
                ' the leading space and lands inside the keyword, so the same keyword is not
                ' matched again while its trailing space stays available to start the next match.
                TxLoc = TxLoc + 18
            ElseIf Mid(UCase(TxString), TxLoc, 17) = " LEFT OUTER JOIN " Or Mid(UCase(TxString), TxLoc, 17) = " LEFT INNER JOIN " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf & vbTab + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 17
            ElseIf Mid(UCase(TxString), TxLoc, 12) = " INNER JOIN " Or Mid(UCase(TxString), TxLoc, 12) = " OUTER JOIN " Or Mid(UCase(TxString), TxLoc, 12) = " RIGHT JOIN " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 12
            ElseIf Mid(UCase(TxString), TxLoc, 11) = " LEFT JOIN " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf & vbTab + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 11
            ElseIf Mid(UCase(TxString), TxLoc, 10) = " GROUP BY " Or Mid(UCase(TxString), TxLoc, 10) = " ORDER BY " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf & vbTab + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 10
            ElseIf Mid(UCase(TxString), TxLoc, 9) = " EXECUTE " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 9
            ElseIf Mid(UCase(TxString), TxLoc, 8) = " SELECT " Or Mid(UCase(TxString), TxLoc, 8) = " UPDATE " Or Mid(UCase(TxString), TxLoc, 8) = " INSERT " Or Mid(UCase(TxString), TxLoc, 8) = " DELETE " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf + Mid(TxString, TxLoc)
                ' Example: after vbCrLf is inserted before " SELECT ", TxLoc sits on the CR;
                ' moving 8 lands on the final T, and the next step starts on the space after it.
                TxLoc = TxLoc + 8
            ElseIf Mid(UCase(TxString), TxLoc, 8) = " HAVING " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf & vbTab + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 8
            ElseIf Mid(UCase(TxString), TxLoc, 7) = " BEGIN " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 7
            ElseIf Mid(UCase(TxString), TxLoc, 7) = " WHERE " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf & vbTab + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 7
            ElseIf Mid(UCase(TxString), TxLoc, 6) = " CASE " Or Mid(UCase(TxString), TxLoc, 6) = " EXEC " Or Mid(UCase(TxString), TxLoc, 6) = " JOIN " Or Mid(UCase(TxString), TxLoc, 6) = " ELSE " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 6
            ElseIf Mid(UCase(TxString), TxLoc, 6) = " FROM " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf & vbTab + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 6
            ElseIf Mid(UCase(TxString), TxLoc, 5) = " END " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 5
            ElseIf Mid(UCase(TxString), TxLoc, 5) = " AND " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf & vbTab + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 5
            ElseIf Mid(UCase(TxString), TxLoc, 4) = " IF " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 4
            ElseIf Mid(UCase(TxString), TxLoc, 4) = " OR " Then
                TxString = Strings.Left(TxString, TxLoc - 1) & vbCrLf & vbTab + Mid(TxString, TxLoc)
                TxLoc = TxLoc + 4
            Else
                ' Any other character just advances the scan by one.
                TxLoc = TxLoc + 1
            End If
            Length = TxString.Length
        Next
        ' Colouring starts only after the formatted text is written back, because FmtWords selects
        ' ranges by position in the current RichTextBox1.Text.
        RichTextBox1.Text = TxString


        ' The third argument is the word's length and sets how much is coloured and where the
        ' following character is read; words are passed in upper case because FmtWords searches an
        ' upper-cased copy.
        Call FmtWords("SELECT", Color.Blue, 6)
        Call FmtWords("UPDATE", Color.Blue, 6)
        Call FmtWords("INSERT", Color.Blue, 6)
        Call FmtWords("DELETE", Color.Blue, 6)
        Call FmtWords("EXECUTE", Color.Blue, 7)
        ' Whole-word matching keeps this call from colouring the "EXEC" inside "EXECUTE", since
        ' the next character there is the letter U.
        Call FmtWords("EXEC", Color.Blue, 4)
        Call FmtWords("CREATE", Color.Blue, 6)
        Call FmtWords("FROM", Color.Blue, 4)
        ' Likewise "OR" inside "ORDER BY" or "FOR" is skipped because a letter touches it on one
        ' side.
        Call FmtWords("OR", Color.Blue, 2)
        Call FmtWords("AND", Color.Blue, 3)
        Call FmtWords("JOIN", Color.Blue, 4)
        Call FmtWords("LEFT", Color.Blue, 4)
        Call FmtWords("RIGHT", Color.Blue, 5)
        Call FmtWords("INNER", Color.Blue, 5)
        Call FmtWords("OUTER", Color.Blue, 5)
        Call FmtWords("GROUP BY", Color.Blue, 8)
        Call FmtWords("ORDER BY", Color.Blue, 8)
        Call FmtWords("HAVING", Color.Blue, 6)
        Call FmtWords("IF", Color.Blue, 2)
        Call FmtWords("BEGIN", Color.Blue, 5)
        Call FmtWords("END", Color.Blue, 3)
        Call FmtWords("ELSE", Color.Blue, 4)
        Call FmtWords("ORDER BY", Color.Blue, 8)
        Call FmtWords("WHERE", Color.Blue, 5)


        ' Aggregate names are violet and a few procedural words green; a hit still counts as alone
        ' when a bracket follows, as in "SUM(x)", since "(" is not a word character.
        Call FmtWords("AVG", Color.Violet, 3)
        Call FmtWords("SUM", Color.Violet, 3)
        Call FmtWords("MAX", Color.Violet, 3)
        Call FmtWords("COUNT", Color.Violet, 5)
        Call FmtWords("MIN", Color.Violet, 3)
        Call FmtWords("DECLARE", Color.Green, 7)
        Call FmtWords("DATEPART", Color.Green, 8)
        Call FmtWords("@@ERROR", Color.Green, 7)
        Call FmtWords("RAISERROR", Color.Green, 9)
        Call FmtWords("FETCH", Color.Green, 5)
        Call FmtWords("WHILE", Color.Green, 5)

    End Sub


    Private Sub FmtWords(ByVal strWord As String, ByVal strColor As Color, ByVal intlen As Integer)
        Dim intPrevCharAlpha As Integer = 0
        Dim intNextCharAlpha As Integer = 0
        Dim PrevChar, NextChar As Char
        Dim TxLoc As Integer = 1
        Dim Length As Integer

        Length = RichTextBox1.Text.Length

        Try
            ' The For counter doubles as the search position: InStr moves it to the next hit, and
            ' the loop's own step adds one after each pass, so the next search starts one past a
            ' skipped hit or one past the character after a coloured word.
            For TxLoc = 1 To Length - 1
                ' Get word location
                TxLoc = InStr(TxLoc, UCase(RichTextBox1.Text), strWord)
                ' When no further hit exists the method returns; the For bound, fixed at the
                ' starting length, also ends the scan.
                If TxLoc = 0 Then
                    Return
                End If

                ' Get character on each side of found word
                If TxLoc > 1 Then
                    ' A hit at position 1 is always the first one, so PrevChar still holds the
                    ' default Char, which is not in the word-character list.
                    PrevChar = Mid(RichTextBox1.Text, TxLoc - 1, 1)
                End If
                NextChar = Mid(RichTextBox1.Text, TxLoc + intlen, 1)

                ' Is word alone or just a part of another word?
                intPrevCharAlpha = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz@_", PrevChar)
                intNextCharAlpha = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz@_", NextChar)

                ' Both neighbours must be non-word characters; the two comment checks each rescan
                ' the text from its start for every candidate.
                If intPrevCharAlpha = 0 And intNextCharAlpha = 0 Then
                    If Not InACommentLine(TxLoc) Then
                        If Not InAComment(TxLoc) Then
                            ' RichTextBox.Select takes a 0-based start, hence TxLoc - 1 for the
                            ' 1-based InStr position.
                            RichTextBox1.Select(TxLoc - 1, intlen)
                            RichTextBox1.SelectionColor = strColor
                            TxLoc = TxLoc + intlen
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' An error ends colouring for this word only; the caller goes on to its next FmtWords
            ' call.
            MsgBox("Problem with FmtWords Error = " & ex.Message.ToString, , "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Reports whether TxLoc falls strictly between the start of a "--" marker and the next line
    ''' feed. It walks markers from the start of the text, keeping the last one in TxLocBeg and its
    ''' line feed in TxLocEnd, until a line feed at or past TxLoc is reached or no marker remains.
    ''' Example: in "a -- x SUM", a line feed, then "SUM", the first SUM at 8 lies between 3 and the
    ''' line feed at 11, so it is commented; the second at 12 is past 11, so it is not.
    ''' </summary>
    Private Function InACommentLine(ByVal TxLoc As Integer) As Boolean

        Dim FoundLoc, CommentTermLoc As Integer
        Dim TxLocEnd, TxLocBeg As Integer
        Dim TermSearchLoc, SearchLoc As Integer

        ' Both bounds start at the text length so that, with no marker found, the test below fails
        ' for any position inside the text.
        TxLocBeg = RichTextBox1.Text.Length
        TxLocEnd = RichTextBox1.Text.Length

        FoundLoc = 0              'Used to denote a comment begin keyword
        CommentTermLoc = 0 'Used to denote comment terminator
        TermSearchLoc = 1
        SearchLoc = 1
        Do While CommentTermLoc < TxLoc
            FoundLoc = InStr(SearchLoc, RichTextBox1.Text, "--")
            If FoundLoc <> 0 Then
                TermSearchLoc = FoundLoc
                TxLocBeg = FoundLoc
                CommentTermLoc = InStr(TermSearchLoc, RichTextBox1.Text, vbLf)
                ' With no line feed after the marker, the comment runs to the end of the text, and
                ' the loop ends because the length is not less than any position InStr found.
                If CommentTermLoc = 0 Then
                    CommentTermLoc = RichTextBox1.Text.Length
                    TxLocEnd = RichTextBox1.Text.Length
                Else
                    ' The next marker search resumes after this line feed, so further dashes on
                    ' the same comment line are not taken as a new start.
                    SearchLoc = CommentTermLoc + 1
                    TxLocEnd = CommentTermLoc
                End If
            Else
                CommentTermLoc = RichTextBox1.Text.Length
            End If
        Loop
        ' A marker that starts after TxLoc still ends the loop, but TxLoc is then not greater than
        ' TxLocBeg, so the result is False.
        If TxLoc > TxLocBeg And TxLoc < TxLocEnd Then
            InACommentLine = True
        Else
            InACommentLine = False
        End If
    End Function
    Private Function InAComment(ByVal TxLoc As Integer) As Boolean

        Dim FoundLoc, CommentTermLoc As Integer
        Dim TxLocEnd, TxLocBeg As Integer
        Dim TermSearchLoc, SearchLoc As Integer

        TxLocBeg = RichTextBox1.Text.Length
        TxLocEnd = RichTextBox1.Text.Length

        FoundLoc = 0              'Used to denote a comment block begin keyword
        CommentTermLoc = 0 'Used to denote comment block terminator
        TermSearchLoc = 1
        SearchLoc = 1
        Do While CommentTermLoc < TxLoc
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
        Loop
        If TxLoc > TxLocBeg And TxLoc < TxLocEnd Then
            InAComment = True
        Else
            InAComment = False
        End If
    End Function

    ''' <summary>
    ''' RichTextBox1 is disposed as soon as closing begins, so nothing that runs later in the close
    ''' may use it.
    ''' </summary>
    Private Sub WELVATOMsgBox2_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RichTextBox1.Dispose()
    End Sub

End Class
