''' <summary>
''' A form that marks many failed-job records resolved at once with a single resolution note, and
''' that recolours its controls when a skin other than "Default" is active. The save handler sends
''' the note, together with the server, database and date-range filter values, to the
''' WELVATO_Failed_Jobs_Mass_Resolve procedure over the shared DlkCN connection. The form reads
''' those filter values and the skin colours but never sets them, so they must be in place before
''' the form is used. Recolouring happens once, on load, and walks only a fixed number of container
''' levels.
''' </summary>
Public Class WELVATOJobFail_Mass_Resolve

    ''' <summary>
    ''' Validates the note, then runs WELVATO_Failed_Jobs_Mass_Resolve once for the whole filter. Any
    ''' exception is shown in a message box instead of being raised.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Dim NewSQLcmd As OleDb.OleDbCommand
        Dim Res As String

        ' The rule needs at least four characters, and spaces count toward them. For example,
        ' "abc" is rejected with a message and nothing is sent, while "abcd" passes.
        If TxtResolution.Text.Length < 4 Then
            MsgBox("Please enter a resolution for the failure, must be > 3 characters", MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End If

        Res = TxtResolution.Text
        NewSQLcmd = New OleDb.OleDbCommand


        ' DlkCN must already be open. On a closed connection ExecuteNonQuery throws, and the catch
        ' below reports that as a message box.
        NewSQLcmd.Connection = DlkCN
        ' OleDb binds each ? by position and ignores parameter names. The five AddWithValue calls
        ' below must therefore stay in this order, and any new parameter must go into the list at
        ' its matching placeholder. The sixth argument is a fixed literal, not a parameter.
        NewSQLcmd.CommandText = "exec WELVATO_Failed_Jobs_Mass_Resolve ?, ?, ?, ?, ?, 'WELVATO Mass Resolved'"
        ' AddWithValue infers each OleDb type from the runtime type of its value. The two date
        ' values therefore reach the procedure with whatever type those variables hold.
        NewSQLcmd.Parameters.AddWithValue("@Server", FailedJobs_Server)
        NewSQLcmd.Parameters.AddWithValue("@Database", FailedJobs_Database)
        NewSQLcmd.Parameters.AddWithValue("@StartDate", FailedJobs_StartDate)
        NewSQLcmd.Parameters.AddWithValue("@EndDate", FailedJobs_EndDate)
        NewSQLcmd.Parameters.AddWithValue("@Resolution", Res)
        ' Only the execution is guarded. Errors raised while building the command are not caught
        ' here.
        Try
            NewSQLcmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Error running WELVATO_Failed_Jobs_Mass_Resolve Error = " + ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            ' Disposes here because Exit Sub skips the Dispose call that runs on success.
            NewSQLcmd.Dispose()
            Exit Sub
        End Try


        ' Shown only when the procedure returns without error. The number of rows it changed is
        ' not read or reported.
        Label1.Text = "Mass Resolve of displayed records completed successfully"

        NewSQLcmd.Dispose()

    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Recolours on load and leaves every control untouched when strSkin is "Default". A skin
    ''' change made later does not reach a form that is already open.
    ''' </summary>
    Private Sub WELVATOJobFail_Mass_Resolve_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If strSkin <> "Default" Then
            Dim ChartColorSet As C1.Win.C1Chart3D.ColorSetEnum = Pcolorset '            Color Set
            Dim PcolorGen As C1.Win.C1Chart.ColorGeneration = PcolorGeneration '         Color Generation

            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            Dim ctl As Control
            Dim tabChild As Control
            Dim pageChild As Control
            ' Only the form's direct children are visited here. Nested controls are reached only
            ' inside a TabControl, down through TabPage and then GroupBox. A GroupBox or Panel
            ' placed directly on the form gets coloured itself, but its children keep their
            ' designer colours.
            For Each ctl In Me.Controls
                ' Select Case compares the exact runtime type, so a subclass, such as a control
                ' derived from TextBox, matches no case and is skipped.
                Select Case ctl.GetType
                    Case GetType(TextBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(Button)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(ListBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(ComboBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(RadioButton)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(GroupBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(CheckBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(Panel)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(RichTextBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(MenuStrip)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(Label)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(ToolStrip)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(DateTimePicker)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    ' The TabControl itself is not recoloured; only its pages and their contents
                    ' are.
                    Case GetType(TabControl)
                        For Each tabChild In ctl.Controls
                            Select Case tabChild.GetType
                                Case GetType(TabPage)
                                    For Each pageChild In tabChild.Controls
                                        Select Case pageChild.GetType
                                            Case GetType(TextBox)
                                                pageChild.BackColor = BGSkin
                                                pageChild.ForeColor = FGSkin
                                            Case GetType(Button)
                                                pageChild.BackColor = BGSkin
                                                pageChild.ForeColor = FGSkin
                                            Case GetType(ListBox)
                                                pageChild.BackColor = BGSkin
                                                pageChild.ForeColor = FGSkin
                                            Case GetType(ComboBox)
                                                pageChild.BackColor = BGSkin
                                                pageChild.ForeColor = FGSkin
                                            Case GetType(RadioButton)
                                                pageChild.BackColor = BGSkin
                                                pageChild.ForeColor = FGSkin
                                            Case GetType(CheckBox)
                                                pageChild.BackColor = BGSkin
                                                pageChild.ForeColor = FGSkin
                                            Case GetType(Label)
                                                pageChild.BackColor = BGSkin
                                                pageChild.ForeColor = FGSkin
                                            Case GetType(RichTextBox)
                                                pageChild.BackColor = BGSkin
                                                pageChild.ForeColor = FGSkin
                                            Case GetType(BindingNavigator)
                                                pageChild.BackColor = BGSkin
                                                pageChild.ForeColor = FGSkin
                                            ' Inside a tab page, a GroupBox's children take the
                                            ' base skin colours first, and then the box itself
                                            ' takes the odd-row colours.
                                            Case GetType(GroupBox)
                                                Dim groupChild As Control
                                                For Each groupChild In pageChild.Controls
                                                    Select Case groupChild.GetType
                                                        Case GetType(TextBox)
                                                            groupChild.BackColor = BGSkin
                                                            groupChild.ForeColor = FGSkin
                                                        Case GetType(Button)
                                                            groupChild.BackColor = BGSkin
                                                            groupChild.ForeColor = FGSkin
                                                        Case GetType(ListBox)
                                                            groupChild.BackColor = BGSkin
                                                            groupChild.ForeColor = FGSkin
                                                        Case GetType(ComboBox)
                                                            groupChild.BackColor = BGSkin
                                                            groupChild.ForeColor = FGSkin
                                                        Case GetType(RadioButton)
                                                            groupChild.BackColor = BGSkin
                                                            groupChild.ForeColor = FGSkin
                                                        Case GetType(CheckBox)
                                                            groupChild.BackColor = BGSkin
                                                            groupChild.ForeColor = FGSkin
                                                        Case GetType(Label)
                                                            groupChild.BackColor = BGSkin
                                                            groupChild.ForeColor = FGSkin
                                                        Case GetType(DateTimePicker)
                                                            groupChild.BackColor = BGSkin
                                                            groupChild.ForeColor = FGSkin
                                                        ' A GroupBox nested inside another group box gets
                                                        ' the base colours, but its own children are not
                                                        ' visited.
                                                        Case GetType(GroupBox)
                                                            groupChild.BackColor = BGSkin
                                                            groupChild.ForeColor = FGSkin
                                                    End Select
                                                Next

                                                ' The odd-row colours are set after the loop, which
                                                ' gives the group box a different shade from its
                                                ' children.
                                                pageChild.BackColor = OddRowBGSkin
                                                pageChild.ForeColor = OddRowFGSkin
                                        End Select
                                    Next
                                    ' Each TabPage takes the odd-row colours after its children
                                    ' are done, so pages differ in shade from the controls on
                                    ' them.
                                    tabChild.BackColor = OddRowBGSkin
                                    tabChild.ForeColor = OddRowFGSkin
                            End Select
                        Next

                    ' The grid and the 2D chart get the base skin colours.
                    Case GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(C1.Win.C1Chart.C1Chart)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    ' The 3D chart alone among top-level controls takes the odd-row colours.
                    Case GetType(C1.Win.C1Chart3D.C1Chart3D)
                        ctl.BackColor = OddRowBGSkin
                        ctl.ForeColor = OddRowFGSkin
                End Select
            Next
        End If
    End Sub
End Class
