''' <summary>
''' Fills the form's text box with the SQLMessage string and then, unless strSkin is "Default",
''' recolours the form and its controls with the skin colours. Direct children of the form are
''' matched by exact type and given BGSkin/FGSkin. The walk descends only along one path, TabControl
''' to TabPage to GroupBox. Tab pages, the group boxes on them and a 3D chart take the odd-row
''' colours instead, so they stand apart from the base skin.
''' </summary>
Public Class WELVATOTextBox
    Private Sub WELVATOTextBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The text is set before any skin check, so the message is shown whether or not a skin is
        ' active.
        TextBox1.Text = SQLMessage
        Dim ctlX As Control
        Dim typeX As Type
        ' Declared here rather than in the inner loop because it is reused across every group box
        ' visited inside the tab pages.
        Dim ctlW As Control


        ' With the "Default" skin the whole block is skipped, so the form keeps the colours it was
        ' designed with and no control is touched.
        If strSkin <> "Default" Then
            ' The form is coloured first; the loop below then sets each matched child explicitly,
            ' so they do not depend on inheriting the form's colours.
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            For Each ctlX In Me.Controls
                ' Each test below compares the exact runtime type with Is, so a class derived from
                ' a listed control does not match and is left uncoloured unless its own type is
                ' listed.
                typeX = ctlX.[GetType]

                'Carry the skin colours through
                If typeX Is GetType(TextBox) Then
                    ' Each matched control gets both background and foreground, so text stays
                    ' readable against the skin background.
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                If typeX Is GetType(Button) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                If typeX Is GetType(ListBox) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                If typeX Is GetType(CheckedListBox) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                If typeX Is GetType(ComboBox) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                If typeX Is GetType(RadioButton) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                If typeX Is GetType(GroupBox) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                If typeX Is GetType(CheckBox) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If


                ' Only the panel itself is recoloured here; the loop does not walk into a panel's
                ' own children, and the same holds for a top-level GroupBox.
                If typeX Is GetType(Panel) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                If typeX Is GetType(RichTextBox) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                ' MenuStrip derives from ToolStrip, but with exact type matching it is caught only
                ' by this test and not by the ToolStrip one below.
                If typeX Is GetType(MenuStrip) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                If typeX Is GetType(Label) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                If typeX Is GetType(ToolStrip) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                If typeX Is GetType(DateTimePicker) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                ' The only container whose contents are walked: each tab page, then each group box
                ' on a page, are visited one level further down.
                If typeX Is GetType(TabControl) Then
                    For Each ctly As Control In ctlX.Controls
                        Dim typeY As Type
                        typeY = ctly.[GetType]
                        ' Only TabPage children are handled; anything else sitting directly in the
                        ' tab control keeps its colours.
                        If typeY Is GetType(TabPage) Then
                            ' The controls on a tab page are checked against a shorter list than
                            ' the top level, so types such as Panel or DateTimePicker placed
                            ' straight on a page are not recoloured.
                            For Each ctlz As Control In ctly.Controls
                                Dim typeZ As Type
                                typeZ = ctlz.[GetType]


                                'Carry the skin colours through
                                If typeZ Is GetType(TextBox) Then
                                    ctlz.BackColor = BGSkin
                                    ctlz.ForeColor = FGSkin
                                End If

                                If typeZ Is GetType(Button) Then
                                    ctlz.BackColor = BGSkin
                                    ctlz.ForeColor = FGSkin
                                End If

                                If typeZ Is GetType(ListBox) Then
                                    ctlz.BackColor = BGSkin
                                    ctlz.ForeColor = FGSkin
                                End If

                                If typeZ Is GetType(ComboBox) Then
                                    ctlz.BackColor = BGSkin
                                    ctlz.ForeColor = FGSkin
                                End If
                                If typeZ Is GetType(RadioButton) Then
                                    ctlz.BackColor = BGSkin
                                    ctlz.ForeColor = FGSkin
                                End If

                                If typeZ Is GetType(CheckBox) Then
                                    ctlz.BackColor = BGSkin
                                    ctlz.ForeColor = FGSkin
                                End If

                                If typeZ Is GetType(Label) Then
                                    ctlz.BackColor = BGSkin
                                    ctlz.ForeColor = FGSkin
                                End If


                                If typeZ Is GetType(RichTextBox) Then
                                    ctlz.BackColor = BGSkin
                                    ctlz.ForeColor = FGSkin
                                End If

                                ' BindingNavigator is tested only at this level, for controls
                                ' placed straight on a tab page.
                                If typeZ Is GetType(BindingNavigator) Then
                                    ctlz.BackColor = BGSkin
                                    ctlz.ForeColor = FGSkin
                                End If

                                ' For a group box on a tab page, its children are coloured first
                                ' and the box itself afterwards with the odd-row colours.
                                If typeZ Is GetType(GroupBox) Then
                                    ' Only the direct children of the group box are visited;
                                    ' deeper nesting is not followed.
                                    For Each ctlW In ctlz.Controls
                                        Dim typeW As Type
                                        typeW = ctlW.[GetType]


                                        'Carry the skin colours through
                                        If typeW Is GetType(TextBox) Then
                                            ctlW.BackColor = BGSkin
                                            ctlW.ForeColor = FGSkin
                                        End If

                                        If typeW Is GetType(Button) Then
                                            ctlW.BackColor = BGSkin
                                            ctlW.ForeColor = FGSkin
                                        End If

                                        If typeW Is GetType(ListBox) Then
                                            ctlW.BackColor = BGSkin
                                            ctlW.ForeColor = FGSkin
                                        End If

                                        If typeW Is GetType(ComboBox) Then
                                            ctlW.BackColor = BGSkin
                                            ctlW.ForeColor = FGSkin
                                        End If
                                        If typeW Is GetType(RadioButton) Then
                                            ctlW.BackColor = BGSkin
                                            ctlW.ForeColor = FGSkin
                                        End If

                                        If typeW Is GetType(CheckBox) Then
                                            ctlW.BackColor = BGSkin
                                            ctlW.ForeColor = FGSkin
                                        End If

                                        If typeW Is GetType(Label) Then
                                            ctlW.BackColor = BGSkin
                                            ctlW.ForeColor = FGSkin
                                        End If

                                        If typeW Is GetType(DateTimePicker) Then
                                            ctlW.BackColor = BGSkin
                                            ctlW.ForeColor = FGSkin
                                        End If

                                        ' A group box nested inside this one gets the base skin
                                        ' rather than the odd-row colours, and its own children
                                        ' are not visited.
                                        If typeW Is GetType(GroupBox) Then
                                            ctlW.BackColor = BGSkin
                                            ctlW.ForeColor = FGSkin
                                        End If
                                    Next
                                    '************* HIGH **************
                                    ' The group box takes the odd-row colours, so it stands out
                                    ' from the tab page background.
                                    ctlz.BackColor = OddRowBGSkin
                                    ctlz.ForeColor = OddRowFGSkin
                                    '************* HIGH **************
                                End If
                            Next
                            '************* HIGH **************
                            ctly.BackColor = OddRowBGSkin
                            ' Set after the page's children are processed, so each tab page ends
                            ' up in the odd-row colours while most of its matched controls carry
                            ' the base skin.
                            ctly.ForeColor = OddRowFGSkin
                            '************* HIGH **************
                        End If
                    Next
                End If

                ' The third-party grid and 2D chart are matched only as direct children of the
                ' form, not inside tab pages.
                If typeX Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                If typeX Is GetType(C1.Win.C1Chart.C1Chart) Then
                    ctlX.BackColor = BGSkin
                    ctlX.ForeColor = FGSkin
                End If

                ' The 3D chart takes the odd-row colours, like tab pages, rather than the base
                ' skin.
                If typeX Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctlX.BackColor = OddRowBGSkin
                    ctlX.ForeColor = OddRowFGSkin
                End If
            Next
        End If
    End Sub
End Class
