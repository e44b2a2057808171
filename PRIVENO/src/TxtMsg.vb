''' <summary>
''' Shows a block of text with a caption in a small form and recolors the form to match the
''' application's current skin. On load, the rich text box and label are filled from the shared
''' values ExecPlanNodeData and ExecPlanNodeName, so these must be set before the form is shown. If
''' the skin is anything other than "Default", the form and its controls are given the base skin
''' colors BGSkin/FGSkin. Some containers get the alternate OddRowBGSkin/OddRowFGSkin colors
''' instead. The close button closes the form and then disposes the rich text box.
''' </summary>
Public Class TxtMsg

    Private Sub TxtMsg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The text and caption are read only once, at load time, so changing ExecPlanNodeData or
        ' ExecPlanNodeName afterwards does not update an open form.
        Me.RichTextBox1.Text = ExecPlanNodeData
        Label1.Text = ExecPlanNodeName

        Dim Pcolorset As C1.Win.C1Chart3D.ColorSetEnum
        Dim PcolorGeneration As C1.Win.C1Chart.ColorGeneration

        ' Only the exact string "Default" keeps the designer colors; any other skin name,
        ' including an empty one, takes this branch and recolors everything below.
        If strSkin <> "Default" Then
            ' These two chart palette values are copied from ModLocal only when a custom skin is
            ' active; with the default skin they keep their type's default value.
            Pcolorset = ModLocal.Pcolorset
            PcolorGeneration = ModLocal.PcolorGeneration
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            ' changes all controls background and foreground 
            For Each oControl As Control In Me.Controls
                ' Select Case compares the exact runtime type, so a control derived from one of
                ' these types, such as a subclass of TextBox, matches no case and keeps its
                ' colors. Only the form's direct children are visited here. A top-level Panel or
                ' GroupBox is recolored, but its own children are not, unlike the TabControl
                ' branch.
                Select Case oControl.GetType
                    Case GetType(TextBox)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(Button)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(ListBox)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(CheckedListBox)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(ComboBox)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(RadioButton)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(GroupBox)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(CheckBox)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(Panel)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(RichTextBox)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(MenuStrip)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(Label)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(ToolStrip)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    Case GetType(DateTimePicker)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    ' The TabControl itself is not recolored. Only its TabPage children are
                    ' visited, and through them the controls on each page, which gives up to three
                    ' nested levels.
                    Case GetType(TabControl)
                        Dim ctlTab As Control
                        For Each ctlTab In oControl.Controls
                            Select Case ctlTab.GetType
                                Case GetType(TabPage)
                                    Dim ctl As Control
                                    For Each ctl In ctlTab.Controls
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
                                            Case GetType(CheckBox)
                                                ctl.BackColor = BGSkin
                                                ctl.ForeColor = FGSkin
                                            Case GetType(Label)
                                                ctl.BackColor = BGSkin
                                                ctl.ForeColor = FGSkin
                                            Case GetType(RichTextBox)
                                                ctl.BackColor = BGSkin
                                                ctl.ForeColor = FGSkin
                                            ' BindingNavigator is handled only on tab pages; at
                                            ' the top level it would match no case and keep its
                                            ' colors.
                                            Case GetType(BindingNavigator)
                                                ctl.BackColor = BGSkin
                                                ctl.ForeColor = FGSkin
                                            Case GetType(GroupBox)
                                                ' A GroupBox on a tab page is walked one level
                                                ' further. Its children get the base skin colors,
                                                ' and the box itself is set afterwards to the
                                                ' alternate colors so it stands out from its
                                                ' contents.
                                                Dim ctl2 As Control
                                                For Each ctl2 In ctl.Controls
                                                    Select Case ctl2.GetType
                                                        Case GetType(TextBox)
                                                            ctl2.BackColor = BGSkin
                                                            ctl2.ForeColor = FGSkin
                                                        Case GetType(Button)
                                                            ctl2.BackColor = BGSkin
                                                            ctl2.ForeColor = FGSkin
                                                        Case GetType(ListBox)
                                                            ctl2.BackColor = BGSkin
                                                            ctl2.ForeColor = FGSkin
                                                        Case GetType(ComboBox)
                                                            ctl2.BackColor = BGSkin
                                                            ctl2.ForeColor = FGSkin
                                                        Case GetType(RadioButton)
                                                            ctl2.BackColor = BGSkin
                                                            ctl2.ForeColor = FGSkin
                                                        Case GetType(CheckBox)
                                                            ctl2.BackColor = BGSkin
                                                            ctl2.ForeColor = FGSkin
                                                        Case GetType(Label)
                                                            ctl2.BackColor = BGSkin
                                                            ctl2.ForeColor = FGSkin
                                                        Case GetType(DateTimePicker)
                                                            ctl2.BackColor = BGSkin
                                                            ctl2.ForeColor = FGSkin
                                                        ' A GroupBox nested inside another GroupBox gets the
                                                        ' base colors, but its own children are not visited,
                                                        ' so they keep their designer colors.
                                                        Case GetType(GroupBox)
                                                            ctl2.BackColor = BGSkin
                                                            ctl2.ForeColor = FGSkin
                                                    End Select
                                                Next
                                                ' These are set after the loop over the box's
                                                ' children. Controls that inherit their parent's
                                                ' colors instead of having them set explicitly would
                                                ' pick up the alternate colors as well.
                                                ctl.BackColor = OddRowBGSkin
                                                ctl.ForeColor = OddRowFGSkin
                                        End Select
                                    Next
                                    ' Each TabPage gets the alternate colors after its children
                                    ' are handled, so the page background differs from the
                                    ' base-colored controls placed on it.
                                    ctlTab.BackColor = OddRowBGSkin
                                    ctlTab.ForeColor = OddRowFGSkin
                            End Select
                        Next
                    Case GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    ' The 2D chart takes the base colors, like the grid above.
                    Case GetType(C1.Win.C1Chart.C1Chart)
                        oControl.BackColor = BGSkin
                        oControl.ForeColor = FGSkin
                    ' The 3D chart is the only top-level control given the alternate colors rather
                    ' than the base skin.
                    Case GetType(C1.Win.C1Chart3D.C1Chart3D)
                        oControl.BackColor = OddRowBGSkin
                        oControl.ForeColor = OddRowFGSkin
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Close runs first, so any closing events still see the rich text box intact. Only after that
    ''' is the rich text box disposed.
    ''' </summary>
    Private Sub CmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClose.Click
        Me.Close()
        Me.RichTextBox1.Dispose()
    End Sub
End Class
