' Prepares the server setup form when it opens by reading four sources in a fixed order. It first
' reads the scanner service's run state and logon account, then the INI file, then the run mode,
' scan intervals and toolbar check boxes from the WELVATO database. It then handles the tip window
' and finally recolours controls with the skin colours. Each stage has its own Try block, so a
' failed service or database read shows a message and loading goes on. A failure while loading the
' INI file ends the whole program. The shared connection sscn is opened and closed within this one
' handler, and LoadComplete turns True only after every stage has run.
Imports System.Management
Imports System.IO
Imports System.Data.SqlClient
Imports System.ServiceProcess

Partial Public Class WelvatoSvrSetup
    Inherits System.Windows.Forms.Form

#Region "Declares"

#End Region


    ''' <summary>
    ''' Fills the form when it opens: service state and logon account, INI values, the scan settings
    ''' and toolbar options from the WELVATO database, then the tip and the colour theme. LoadComplete
    ''' stays False until the last step.
    ''' </summary>
    Private Sub FrmConfigure_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim scmScanHist As New SqlCommand
        LoadComplete = False
        Call InitializeGlobalVariables()
        blnDeleteFlag = False
        ScanHistAcctChanged = False
        strDeletedServer = ""

        'check to see if the service is running.
        Try
            ' "." names the local computer, so the service is always looked up on the machine
            ' running this form. Refresh is needed because Status returns a cached value until it
            ' is called.
            controller.MachineName = "."
            controller.ServiceName = "WELVATO Database Scanner"
            controller.Refresh()
            ' Only the Running state counts as running. Start pending, stop pending and paused are
            ' all shown as stopped, and the button then offers to start the service.
            If controller.Status = ServiceControllerStatus.Running Then
                LblServiceStatus.Text = "Service is Running"
                CmdStartService.Text = "Stop Service"
            Else
                LblServiceStatus.Text = "Service is Stopped"
                CmdStartService.Text = "Start Service"
            End If
            ' This is a WMI query for the same service by name. Its StartName property holds the
            ' account the service logs on as, for example LocalSystem or a domain account, and
            ' that account is shown as the scan history account.
            Dim classInstance As New System.Management.ManagementObject("Win32_Service.Name='WELVATO Database Scanner'")
            TxtScanHistAcct.Text = classInstance.Properties("StartName").Value.ToString

        Catch ex As Exception
            ' This catches failures from both the service controller and WMI, such as a service
            ' that is not installed or a StartName with no value. The button caption keeps
            ' whatever it had before the failure.
            MsgBox("There was an error checking the run status of the WELVATO Database Scanner service ERROR:" & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            LblServiceStatus.Text = "Service is Unknown"
        End Try


        Try
            ' If the INI file is missing, neither loader runs. The form then keeps whatever values
            ' it already had, and loading continues.
            If File.Exists(g_strINIFilePath) = True Then
                Call Load_INI_into_Array()

                Call Load_First_Record()
            End If
        Catch ioex As IOException
            ' After either message, End terminates the whole application at once. LoadComplete is
            ' never set to True, and none of the later stages run.
            MsgBox("There is an IO error establing the WELVATO.INI file Error:" & ioex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            End
        Catch ex As Exception
            MsgBox("There is an error establing the WELVATO.INI file Error:" & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            End
        End Try

        ' This flag is cleared after the INI values have been placed into the form, so the form
        ' starts with no pending changes.
        blnChangesPending = False

        ' These colours are applied whatever strSkin holds, including "Default", unlike the skin
        ' loop further down.
        CmdSaveNewServer.BackColor = BGSkin
        CmdSaveNewServer.ForeColor = FGSkin

        Try
            ' Exit Try jumps straight past every database read, including the run-mode radio
            ' buttons and the interval boxes. With no server name, those controls keep their
            ' designer values.
            If TxtWelvatoServer.Text = "" Then Exit Try
            ' The connection uses the WELVATO catalog on the server typed in the text box, with
            ' Windows authentication and a 15-second connect timeout. It is stored in the shared
            ' field sscn.
            strConnection = "Data Source=" + TxtWelvatoServer.Text + ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"

            sscn = New SqlConnection
            sscn.ConnectionString = strConnection
            sscn.Open()
            scmScanHist = New SqlCommand
            scmScanHist.Connection = sscn
            scmScanHist.CommandText = "select RunWELVATOAsService from CalroZo_Configuration "

            ' ExecuteScalar returns the first column of the first row as Object, and VB converts
            ' it to Boolean here. If the table has no rows, the result is Nothing, which becomes
            ' False, so the application option is selected.
            Dim RunAsSVC As Boolean = scmScanHist.ExecuteScalar

            If RunAsSVC = True Then
                RdoCollectAsService.Checked = True
            Else
                RdoCollectAsApplication.Checked = True
            End If

            ' The interval is cast to varchar on the server so the combo box receives text. For
            ' example, a stored 300 arrives as "300".
            scmScanHist.CommandText = "select cast(TimerLongInterval as varchar(10)) from CalroZo_Configuration "
            CboScanLongInterval.Text = scmScanHist.ExecuteScalar

            scmScanHist.CommandText = "select cast(TimerShortInterval as varchar(10)) from CalroZo_Configuration "
            CboScanShortInterval.Text = scmScanHist.ExecuteScalar

            ChkAutoSize.Enabled = False
            ChkAutoScroll.Enabled = False
            ChkShowErrorsOnly.Enabled = False
            ChkSortAlpha.Enabled = False

            Try
                ' Each query returns the stored value when a row for the setting exists, and
                ' otherwise returns 0. For example, a database with no ChkAutoScroll row gives 0,
                ' which converts to False and leaves the box unchecked. Only this first query
                ' casts SettingValue to bit. The other three return SettingValue as stored and
                ' rely on VB's conversion to Boolean.
                scmScanHist.CommandText = "if exists (select * " & _
                                            " from WELVATO_configuration " & _
                                            " where [Group] = 'WELVATOSvrSetup' " & _
                                            " and [setting] = 'ChkAutoScroll') " & _
                                            " BEGIN " & _
                                            " select cast(SettingValue as bit) " & _
                                            " from WELVATO_configuration " & _
                                            " where [Group] = 'WELVATOSvrSetup' " & _
                                            " and [setting] = 'ChkAutoScroll'" & _
                                            " END " & _
                                            " ELSE " & _
                                            " BEGIN " & _
                                            " select 0 " & _
                                            " END "


                ' The four settings are read one after another on the same command object by
                ' swapping CommandText. The order matters only for failures, as the next comment
                ' on the catch explains.
                ChkAutoScroll.Checked = scmScanHist.ExecuteScalar

                scmScanHist.CommandText = "if exists (select * " & _
                                        " from WELVATO_configuration " & _
                                        " where [Group] = 'WELVATOSvrSetup' " & _
                                        " and [setting] = 'ChkAutoSize') " & _
                                        " BEGIN " & _
                                        " select SettingValue  " & _
                                        " from WELVATO_configuration " & _
                                        " where [Group] = 'WELVATOSvrSetup' " & _
                                        " and [setting] = 'ChkAutoSize'" & _
                                        " END " & _
                                        " ELSE " & _
                                        " BEGIN " & _
                                        " select 0 " & _
                                        " END "

                ChkAutoSize.Checked = scmScanHist.ExecuteScalar

                scmScanHist.CommandText = "if exists (select * " & _
                                        " from WELVATO_configuration " & _
                                        " where [Group] = 'WELVATOSvrSetup' " & _
                                        " and [setting] = 'ChkShowErrorsOnly') " & _
                                        " BEGIN " & _
                                        " select SettingValue  " & _
                                        " from WELVATO_configuration " & _
                                        " where [Group] = 'WELVATOSvrSetup' " & _
                                        " and [setting] = 'ChkShowErrorsOnly'" & _
                                        " END " & _
                                        " ELSE " & _
                                        " BEGIN " & _
                                        " select 0 " & _
                                        " END "

                ChkShowErrorsOnly.Checked = scmScanHist.ExecuteScalar

                scmScanHist.CommandText = "if exists (select * " & _
                                        " from WELVATO_configuration " & _
                                        " where [Group] = 'WELVATOSvrSetup' " & _
                                        " and [setting] = 'ChkSortAlpha') " & _
                                        " BEGIN " & _
                                        " select SettingValue  " & _
                                        " from WELVATO_configuration " & _
                                        " where [Group] = 'WELVATOSvrSetup' " & _
                                        " and [setting] = 'ChkSortAlpha'" & _
                                        " END " & _
                                        " ELSE " & _
                                        " BEGIN " & _
                                        " select 0 " & _
                                        " END "

                ChkSortAlpha.Checked = scmScanHist.ExecuteScalar

            Catch ex As Exception
                ' A failure in any one read skips the reads after it. For example, if the
                ' ChkAutoSize read throws, ChkShowErrorsOnly and ChkSortAlpha keep their designer
                ' values. The outer block still goes on to close the connection.
                MsgBox("Unable to update toolbar options, ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
            sscn.Close()
        Catch ex As Exception
            If sscn IsNot Nothing Then sscn.Close()
            MsgBox("Unable to collect service setting on startup Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try

        ' Enabled unconditionally, including when the database was skipped because the server name
        ' was empty.
        ChkAutoSize.Enabled = True
        ChkAutoScroll.Enabled = True
        ChkSortAlpha.Enabled = True
        ChkShowErrorsOnly.Enabled = True


        ' An empty server name means no WELVATO database exists, so the options that need it are
        ' disabled and the reason is shown.
        If TxtWelvatoServer.Text = "" Then

            ' This test reads the text box, while the tip test below reads strWELVATOServer, so
            ' the two conditions can differ.
            DBChkSecurity.Enabled = False
            DBChkFailedJobs.Enabled = False
            DBChkReplication.Enabled = False
            CmdBlockTips.Enabled = False
            CmdShowTips.Enabled = False
            LblSetupMsg.Text = "Some options may be disabled due to the fact that no WELVATO database has been created."

        End If

        ' The tip appears only when strWELVATOServer has more than two characters, so a name such as
        ' "AB" shows none.
        If strWELVATOServer <> String.Empty AndAlso strWELVATOServer.Length > 2 Then
            ' TIPID is assigned before Show, so any code the tip window runs during its own load
            ' sees 14. The tip window is modeless, so this handler carries on without waiting for
            ' it.
            Dim frm As New WELVATO_Tip
            TIPID = 14
            frm.Show()
        End If


        ' Cleared a second time after all the fields have been filled, so any value set while
        ' loading is discarded.
        ScanHistAcctChanged = False
        CmdSaveScanHist.BackColor = BGSkin
        CmdSaveScanHist.ForeColor = FGSkin

        Dim ctl4 As Control = Nothing

        'skin form
        If strSkin <> "Default" Then
            ' Matching uses exact types (GetType() Is GetType(X)), so a control of a class derived
            ' from, say, TextBox is not recoloured. Only the top-level controls are visited, plus
            ' the chain TabControl to TabPage to control to GroupBox to control. Children of a
            ' top-level GroupBox or Panel keep their own colours, although the container itself is
            ' recoloured.
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            For Each ctl1 As Control In Me.Controls
                If ctl1.GetType() Is GetType(TextBox) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If ctl1.GetType() Is GetType(Button) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If ctl1.GetType() Is GetType(ListBox) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If (ctl1.GetType() Is GetType(ComboBox)) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If ctl1.GetType() Is GetType(RadioButton) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If ctl1.GetType() Is GetType(GroupBox) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If ctl1.GetType() Is GetType(CheckBox) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If ctl1.GetType() Is GetType(Panel) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If ctl1.GetType() Is GetType(RichTextBox) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If ctl1.GetType() Is GetType(MenuStrip) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If ctl1.GetType() Is GetType(Label) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If ctl1.GetType() Is GetType(ToolStrip) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If ctl1.GetType() Is GetType(DateTimePicker) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                ' The TabControl itself gets no colour; only its TabPages and their contents are
                ' recoloured.
                If ctl1.GetType() Is GetType(TabControl) Then

                    For Each ctl2 As Control In ctl1.Controls
                        If ctl2.GetType() Is GetType(TabPage) Then
                            For Each ctl3 As Control In ctl2.Controls
                                If ctl3.GetType() Is GetType(TextBox) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If
                                If ctl3.GetType() Is GetType(Button) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If
                                If ctl3.GetType() Is GetType(ListBox) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If
                                If (ctl3.GetType() Is GetType(ComboBox)) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If
                                If ctl3.GetType() Is GetType(RadioButton) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If
                                If ctl3.GetType() Is GetType(CheckBox) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If
                                If ctl3.GetType() Is GetType(Label) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If
                                If ctl3.GetType() Is GetType(RichTextBox) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If
                                If ctl3.GetType() Is GetType(BindingNavigator) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If
                                If ctl3.GetType() Is GetType(GroupBox) Then

                                    ' One level below a GroupBox on a tab page, a nested GroupBox
                                    ' is recoloured, but its children are not visited.
                                    For Each ctl4 In ctl3.Controls
                                        If ctl4.GetType() Is GetType(TextBox) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If
                                        If ctl4.GetType() Is GetType(Button) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If
                                        If ctl4.GetType() Is GetType(ListBox) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If
                                        If (ctl4.GetType() Is GetType(ComboBox)) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If
                                        If ctl4.GetType() Is GetType(RadioButton) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If
                                        If ctl4.GetType() Is GetType(CheckBox) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If
                                        If ctl4.GetType() Is GetType(Label) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If
                                        If ctl4.GetType() Is GetType(DateTimePicker) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If
                                        If ctl4.GetType() Is GetType(GroupBox) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If
                                    Next

                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If
                            Next
                            ctl2.BackColor = BGSkin
                            ctl2.ForeColor = FGSkin
                        End If
                    Next
                End If
                If (ctl1.GetType() Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid)) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin

                End If
                If (ctl1.GetType() Is GetType(C1.Win.C1Chart.C1Chart)) Then
                    ctl1.BackColor = BGSkin
                    ctl1.ForeColor = FGSkin
                End If
                If (ctl1.GetType() Is GetType(C1.Win.C1Chart3D.C1Chart3D)) Then
                    ' The 3D chart takes the odd-row skin colours rather than BGSkin and FGSkin.
                    ctl1.BackColor = OddRowBGSkin
                    ctl1.ForeColor = OddRowFGSkin
                End If
            Next
        End If

        ' This is reached only if the INI stage did not end the program. Any failures in the
        ' service or database stages have already been reported by then.
        LoadComplete = True
    End Sub

End Class
