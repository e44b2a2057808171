' Lets the user edit the resolution of one failed-job history record. On load, the form copies the
' error text, resolution text and resolved flag from values it does not set itself. It then
' recolours its controls unless the skin is "Default". Save writes the resolution and resolved
' state back to the row whose ID was held before the form opened, and Exit closes the form. The
' held values must be filled in before the form is shown, and the shared connection must be open
' before Save is clicked.
Imports System.Data.OleDb
Public Class WelvatoJobFailEdit
    ''' <summary>
    ''' Runs once when the form loads. The text boxes and check box get their starting values before
    ''' any recolouring, so the skin only changes how they look, never what they show.
    ''' </summary>
    Private Sub WelvatoJobFailEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TxtError.Text = Hold_Error
        TxtResolution.Text = Hold_Resolution
        ChkResolved.Checked = Hold_Checked
        ' With the "Default" skin every control keeps its designer colours. Any other skin value
        ' takes the Else branch and applies the BGSkin/FGSkin and OddRowBGSkin/OddRowFGSkin pairs.
        If strSkin = "Default" Then
        Else
            Dim colorSet As C1.Win.C1Chart3D.ColorSetEnum = Pcolorset
            Dim colorGeneration As C1.Win.C1Chart.ColorGeneration = PcolorGeneration
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            ' Only direct children of the form are visited here. Each check compares the exact
            ' runtime type with Is, so a control whose class derives from TextBox, Button and so
            ' on matches none of these tests and keeps its own colours.
            For Each ctrl As Control In Me.Controls
                Dim type As Type = ctrl.GetType
                If type Is GetType(TextBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(Button) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(ListBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(ComboBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(RadioButton) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                ' Only the GroupBox itself is recoloured at this level. Controls placed inside a
                ' top-level GroupBox or Panel are not walked, unlike a GroupBox that sits on a tab
                ' page.
                If type Is GetType(GroupBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(CheckBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(Panel) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(RichTextBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(MenuStrip) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(Label) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(ToolStrip) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(DateTimePicker) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                ' A TabControl is walked three levels deep: its tab pages, the controls on each
                ' page, and the controls inside any GroupBox on a page. The TabControl itself is
                ' given no colour by this loop.
                If type Is GetType(TabControl) Then
                    For Each subctrl As Control In ctrl.Controls
                        Dim subtype As Type = subctrl.GetType
                        If subtype Is GetType(TabPage) Then
                            For Each subsubctrl As Control In subctrl.Controls
                                Dim subsubtype As Type = subsubctrl.GetType
                                If subsubtype Is GetType(TextBox) Then
                                    subsubctrl.BackColor = BGSkin
                                    subsubctrl.ForeColor = FGSkin
                                End If
                                If subsubtype Is GetType(Button) Then
                                    subsubctrl.BackColor = BGSkin
                                    subsubctrl.ForeColor = FGSkin
                                End If
                                If subsubtype Is GetType(ListBox) Then
                                    subsubctrl.BackColor = BGSkin
                                    subsubctrl.ForeColor = FGSkin
                                End If
                                If subsubtype Is GetType(ComboBox) Then
                                    subsubctrl.BackColor = BGSkin
                                    subsubctrl.ForeColor = FGSkin
                                End If
                                If subsubtype Is GetType(RadioButton) Then
                                    subsubctrl.BackColor = BGSkin
                                    subsubctrl.ForeColor = FGSkin
                                End If
                                If subsubtype Is GetType(CheckBox) Then
                                    subsubctrl.BackColor = BGSkin
                                    subsubctrl.ForeColor = FGSkin
                                End If
                                If subsubtype Is GetType(Label) Then
                                    subsubctrl.BackColor = BGSkin
                                    subsubctrl.ForeColor = FGSkin
                                End If
                                If subsubtype Is GetType(RichTextBox) Then
                                    subsubctrl.BackColor = BGSkin
                                    subsubctrl.ForeColor = FGSkin
                                End If
                                ' BindingNavigator is checked only among tab page controls. At the
                                ' top level of the form it is matched by none of the type tests.
                                If subsubtype Is GetType(BindingNavigator) Then
                                    subsubctrl.BackColor = BGSkin
                                    subsubctrl.ForeColor = FGSkin
                                End If
                                ' The group box's children get the base skin first. The group box
                                ' itself then gets the odd-row pair, so it stands apart from the
                                ' controls it holds.
                                If subsubtype Is GetType(GroupBox) Then 'Group box on tab page
                                    Dim subsubsubctrl As Control
                                    For Each subsubsubctrl In subsubctrl.Controls
                                        Dim subsubsubtype As Type = subsubsubctrl.GetType
                                        If subsubsubtype Is GetType(TextBox) Then
                                            subsubsubctrl.BackColor = BGSkin
                                            subsubsubctrl.ForeColor = FGSkin
                                        End If
                                        If subsubsubtype Is GetType(Button) Then
                                            subsubsubctrl.BackColor = BGSkin
                                            subsubsubctrl.ForeColor = FGSkin
                                        End If
                                        If subsubsubtype Is GetType(ListBox) Then
                                            subsubsubctrl.BackColor = BGSkin
                                            subsubsubctrl.ForeColor = FGSkin
                                        End If
                                        If subsubsubtype Is GetType(ComboBox) Then
                                            subsubsubctrl.BackColor = BGSkin
                                            subsubsubctrl.ForeColor = FGSkin
                                        End If
                                        If subsubsubtype Is GetType(RadioButton) Then
                                            subsubsubctrl.BackColor = BGSkin
                                            subsubsubctrl.ForeColor = FGSkin
                                        End If
                                        If subsubsubtype Is GetType(CheckBox) Then
                                            subsubsubctrl.BackColor = BGSkin
                                            subsubsubctrl.ForeColor = FGSkin
                                        End If
                                        If subsubsubtype Is GetType(Label) Then
                                            subsubsubctrl.BackColor = BGSkin
                                            subsubsubctrl.ForeColor = FGSkin
                                        End If
                                        If subsubsubtype Is GetType(DateTimePicker) Then
                                            subsubsubctrl.BackColor = BGSkin
                                            subsubsubctrl.ForeColor = FGSkin
                                        End If
                                        ' A GroupBox nested inside this one is coloured but not
                                        ' walked, so its own children keep their colours.
                                        If subsubsubtype Is GetType(GroupBox) Then
                                            subsubsubctrl.BackColor = BGSkin
                                            subsubsubctrl.ForeColor = FGSkin
                                        End If
                                    Next
                                    subsubctrl.BackColor = OddRowBGSkin
                                    subsubctrl.ForeColor = OddRowFGSkin
                                End If
                            Next
                            ' Set after the page's controls are done, so the page background takes
                            ' the odd-row pair while the controls on it keep the base pair.
                            subctrl.BackColor = OddRowBGSkin
                            subctrl.ForeColor = OddRowFGSkin
                        End If
                    Next
                End If
                ' The grid and the 2D chart take the base pair like ordinary controls, while the
                ' 3D chart below takes the odd-row pair.
                If type Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(C1.Win.C1Chart.C1Chart) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctrl.BackColor = OddRowBGSkin
                    ctrl.ForeColor = OddRowFGSkin
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes only Resolution and Resolved. The error text box is shown for reference, and nothing
    ''' typed there is saved.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Dim ResolutionCmd As OleDb.OleDbCommand
        Dim strSQL As String
        Dim Apostrophy As String = "','"
        ' OleDb binds ? placeholders by position, not by the names given to AddWithValue. The
        ' three parameters must therefore stay in the same order as the placeholders: resolution,
        ' resolved flag, then the ID in the where clause.
        ResolutionCmd = New OleDbCommand("update WELVATO_failedjobshistory set Resolution = ?,Resolved = ? where ID_WELVATO_FailedJobsHistory = ?", DlkCN)
        ResolutionCmd.Parameters.AddWithValue("@Resolution", TxtResolution.Text)
        ' CheckState converts to 0 for Unchecked, 1 for Checked and 2 for Indeterminate. A check
        ' box left in the third state would store 2 in Resolved.
        ResolutionCmd.Parameters.AddWithValue("@Resolved", CInt(ChkResolved.CheckState))
        ResolutionCmd.Parameters.AddWithValue("@ID", Hold_ID_Adt_Failed_Jobs_Hist)
        Try
            ' The row count returned by ExecuteNonQuery is ignored, so the success message appears
            ' even when no row has the held ID.
            ResolutionCmd.ExecuteNonQuery()
            LblStatus.Text = "Success, record has been updated"
        Catch ex As Exception
            MsgBox("Update has failed. " + ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        Finally
            ' The command is disposed whether or not the update succeeded. The shared connection
            ' is not closed here and stays available to the rest of the program.
            ResolutionCmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form without saving. Anything typed since the last successful Save is discarded.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Close()
    End Sub
End Class
