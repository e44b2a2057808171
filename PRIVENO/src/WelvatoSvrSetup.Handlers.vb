' Event handlers for a setup form that edits per-server settings, email settings, help and tips,
' and a Windows service that scans databases. Most handlers only mark work as pending: each sets a
' shared flag (blnChangesPending, blnUpdatePending or ScanHistAcctChanged) and paints the matching
' save button yellow on black, leaving the actual save to other handlers. The scan-service part
' shares one ServiceController, controller. ChkScanhistService points it at the local service and
' sets the button caption, and CmdStartService_Click reads that caption to decide whether to start
' or stop. Each database action opens a new SqlConnection into the shared sscn field, using the
' server typed in TxtWelvatoServer, Windows authentication and the WELVATO catalog.
Imports System.IO.File
Imports C1.Win.C1TrueDBGrid
Imports System.Data.SqlClient
Imports System.Data.DataRowView
Imports System.IO
Imports System.Data.SqlTypes
Imports ScintillaNET
Imports System.ServiceProcess
Imports System.Management

Partial Public Class WelvatoSvrSetup
    Inherits System.Windows.Forms.Form


    Private Sub CmdBuildConnection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdBuildConnection.Click
        ' ShowDialog blocks until the connection form closes, so Alternate_Connection is read only
        ' after the user is done there. An empty value leaves the current text as it is.
        Dim connForm As New WELVATOSvrSetup_Connection
        connForm.ShowDialog()
        '-- Replace Connection with returned connection information

        If Alternate_Connection <> "" Then
            ' Writing the text raises TxtConnect_TextChanged, so a returned connection also marks
            ' server changes pending and highlights CmdSaveNewServer.
            TxtConnect.Text = Alternate_Connection
        End If
    End Sub

    ''' <summary>
    ''' Checks the email fields as a pair: user and password must be both filled or both empty, and
    ''' a port, if given, must pass IsNumeric. For example, user "" with password "x" hits the first
    ''' branch, and port "25a" hits the third. Only when every check passes does the save button
    ''' turn yellow and blnUpdatePending become True.
    ''' </summary>
    Private Sub SaveEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveEmail.Click
        ' Save is enabled first and each failing branch disables it again, so a failed check
        ' leaves CmdSave disabled until a later action enables it.
        CmdSave.Enabled = True
        If TxtEmailUser.Text = "" And TxtEmailPassword.Text <> "" Then
            ' Each error message reads ServerName from strArray at strArrayCurrentKey, so that
            ' index must point at a filled entry whenever a check can fail.
            MsgBox("You must supply a valid Email user account whenever a password is supplied." + strArray(strArrayCurrentKey).ServerName + " Please check and try again", , "Error")
            CmdSave.Enabled = False
        ElseIf TxtEmailUser.Text <> "" And TxtEmailPassword.Text = "" Then
            MsgBox("You must supply a valid Email password whenever a user is supplied." + strArray(strArrayCurrentKey).ServerName + " Please check and try again", , "Error")
            CmdSave.Enabled = False
        ElseIf TxtEmailPort.Text <> "" And IsNumeric(TxtEmailPort.Text) = False Then
            MsgBox("If supplying a port it must be numeric." + strArray(strArrayCurrentKey).ServerName + " Please check and try again", , "Error")
            CmdSave.Enabled = False
        Else
            CmdSave.BackColor = Color.Yellow
            CmdSave.ForeColor = Color.Black
            blnUpdatePending = True
        End If
    End Sub

    ''' <summary>
    ''' Marks setup changes pending with no checks at all, unlike SaveEmail_Click.
    ''' </summary>
    Private Sub CmdSaveSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSaveSetup.Click
        CmdSave.Enabled = True
        CmdSave.BackColor = Color.Yellow
        CmdSave.ForeColor = Color.Black
        blnUpdatePending = True
    End Sub

    Private Sub ConfigurationSetypHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigurationSetypHelpToolStripMenuItem.Click
        '----Open the help file
        Dim strDir As String
        Try
            ' Looks for the PDF first in the process's current directory, which can differ from
            ' the program folder when the program is started from elsewhere. Process.Start opens
            ' the file with whatever viewer is associated with PDF files.
            strDir = Environment.CurrentDirectory
            System.Diagnostics.Process.Start(strDir + "\Configuring WELVATO.pdf")
        Catch ex As Exception
            Try
                ' BaseDirectory already ends with a separator, so no backslash is added before the
                ' file name here, unlike the first attempt.
                strDir = System.AppDomain.CurrentDomain.BaseDirectory()
                System.Diagnostics.Process.Start(strDir + "Configuring WELVATO.pdf")
            Catch exc As Exception
                ' Reached only when both attempts throw; the message reports the second exception.
                MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " + exc.Message, MsgBoxStyle.OkOnly, "Non Critical ERROR")
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Every handler from here to TxtConnect_TextChanged does the same two things: set
    ''' blnChangesPending and paint CmdSaveNewServer yellow on black. WinForms raises TextChanged
    ''' and CheckedChanged for changes made from code too, so loading a server's values into these
    ''' controls also marks changes pending unless the caller resets the flag afterwards.
    ''' </summary>
    Private Sub TxtServerAlias_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtServerAlias.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' A combo box raises SelectedIndexChanged when its index is set from code as well as by the
    ''' user.
    ''' </summary>
    Private Sub CboSvrTyp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSvrTyp.SelectedIndexChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' All of these check boxes share one pending flag, so the flag alone cannot tell the save
    ''' which control changed.
    ''' </summary>
    Private Sub DBChkServer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkServer.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkProblemServer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkProblemServer.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkAgent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkAgent.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkDiskSize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkDiskSize.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkFileSize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkFileSize.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkPageSplits_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkPageSplits.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkDrvAccess_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkDrvAccess.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' The handler name differs in case from the control in the Handles clause; VB identifiers are
    ''' case-insensitive, so it still binds to DBChkFailedJobs.
    ''' </summary>
    Private Sub DBChkFailedjobs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkFailedJobs.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkCube_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkCube.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkBackups_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkBackups.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkSecurity_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkSecurity.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkReplication_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkReplication.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkPaging_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkPaging.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkRam_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkRam.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkCPU_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkCPU.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub DBChkDiskQueue_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBChkDiskQueue.CheckedChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' None of the text-box handlers below checks its value, so any text, numeric or not, marks
    ''' changes pending.
    ''' </summary>
    Private Sub TxtDskToChk_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDskToChk.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtFullBkup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFullBkup.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtTranBkup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTranBkup.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtCPUCnt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCPUCnt.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtConnectionTimeout_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConnectionTimeout.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtTotMem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTotMem.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' A cleared box still counts as a change and highlights the save button.
    ''' </summary>
    Private Sub TxtDriveFullPct_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDriveFullPct.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtFulBkpChkTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFulBkpChkTime.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtTranBkpChkTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTranBkpChkTime.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtFilePctFull_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFilePctFull.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtSplitMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSplitMax.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtDriveAccessTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDriveAccessTime.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtFragmentation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFragmentation.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtRamPctFull_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRamPctFull.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtPagingPerSecond_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPagingPerSecond.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtCPUQueue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCPUQueue.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtDiskQueue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDiskQueue.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtNetworkInterface_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNetworkInterface.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtBandwidth_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBandwidth.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub TxtReplicationArticles_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReplicationArticles.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Also fires when CmdBuildConnection_Click copies a returned connection into this box.
    ''' </summary>
    Private Sub TxtConnect_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConnect.TextChanged
        blnChangesPending = True
        CmdSaveNewServer.BackColor = Color.Yellow
        CmdSaveNewServer.ForeColor = Color.Black
    End Sub

    Private Sub CmdUpdtProcedures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdUpdtProcedures.Click
        ' Update_Procedures_Only takes no arguments, so the server typed now is copied into the
        ' shared strWELVATOServer before the call. Any server that call relies on must already be
        ' in shared state.
        strWELVATOServer = TxtWelvatoServer.Text
        Update_Procedures_Only()

    End Sub

    ''' <summary>
    ''' This handler is empty, so typing an email user marks nothing pending. Email changes are
    ''' flagged only through SaveEmail_Click.
    ''' </summary>
    Private Sub TxtEmailUser_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtEmailUser.TextChanged

    End Sub

    Private Sub TabManageServers_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabManageServers.Enter
        ' Runs each time the tab receives focus and replaces whatever tip text another tab left in
        ' LblTips.
        LblTips.Text = "Need to create a new server? Just select the" & vbCrLf & "Add New Server button to get started."

    End Sub

    ''' <summary>
    ''' Nothing happens, and no message appears, when no WELVATO server is entered.
    ''' </summary>
    Private Sub CmdBlockTips_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBlockTips.Click
        Dim cmd_scan As New SqlCommand
        If TxtWelvatoServer.Text <> "" Then
            Try
                ' Uses Windows authentication with a 15-second connect timeout. A wrong server
                ' name fails in Open and lands in the Catch.
                strConnection = "Data Source=" & TxtWelvatoServer.Text & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"
                sscn = New SqlConnection
                sscn.ConnectionString = strConnection
                sscn.Open()
                cmd_scan = New SqlCommand
                With cmd_scan
                    .Connection = sscn

                    ' There is no WHERE clause, so every row in WELVATO_Tips is switched off,
                    ' which is what the message after it states.
                    .CommandText = " Update WELVATO_Tips set [Enabled] = " & CStr(0) '-- Disable
                    .ExecuteNonQuery()
                    LblSetupMsg.Text = "All Tips have been disabled and will not show."
                End With
            Catch ex As Exception
                MsgBox("There was a problem updating the WELVATO_Tips database, ERROR:", , "ERROR")
            End Try
            ' Runs whether or not the update succeeded; closing a SqlConnection that never opened
            ' does nothing.
            sscn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as CmdBlockTips_Click but sets Enabled to 1 on every tip row. An empty
    ''' server box likewise does nothing and shows no message.
    ''' </summary>
    Private Sub CmdShowTips_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdShowTips.Click
        Dim cmd_scan As New SqlCommand
        If TxtWelvatoServer.Text <> "" Then
            Try
                strConnection = "Data Source=" & TxtWelvatoServer.Text & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"
                sscn = New SqlConnection
                sscn.ConnectionString = strConnection
                sscn.Open()
                cmd_scan = New SqlCommand
                With cmd_scan
                    .Connection = sscn
                    .CommandText = " Update WELVATO_Tips set [Enabled] = " & CStr(1) '-- Enable
                    .ExecuteNonQuery()
                    LblSetupMsg.Text = "All Tips have been enabled and will show."
                End With
            Catch ex As Exception
                MsgBox("There was a problem updating the WELVATO_Tips database, ERROR:", , "ERROR")
            End Try
            ' After closing, the connection stays in the shared sscn field; the next database
            ' handler replaces it with a new one instead of reusing it.
            sscn.Close()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Wizard As New WELVATO_Wizard_Setup
        ' WizardCalled is set before ShowDialog, so it is already True while the wizard runs, and
        ' nothing here resets it afterwards.
        WizardCalled = True
        Wizard.ShowDialog()
        ' ShowDialog returns only after the wizard closes. Dispose is still needed, because a form
        ' shown modally is not disposed when it closes.
        Wizard.Close()
        Wizard.Dispose()

    End Sub

    Private Sub FindSQLServersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindSQLServersToolStripMenuItem.Click
        Dim ServerFinder As New WELVATO_SQL_Server_Finder
        ' Show is non-modal, so the finder runs alongside this form and this handler returns at
        ' once without disposing it.
        ServerFinder.Show()
    End Sub


    Private Sub TxtScanHistAcct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtScanHistAcct.TextChanged
        ' Sets ScanHistAcctChanged, which CmdSaveScanHist_Click requires before it pushes the
        ' account to the service.
        ScanHistAcctChanged = True
        CmdSaveScanHist.BackColor = Color.Yellow
        CmdSaveScanHist.ForeColor = Color.Black
    End Sub

    Private Sub TxtScanHistPwd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtScanHistPwd.TextChanged
        ' A password change alone sets the flag too, but the save applies it only when
        ' TxtScanHistAcct is not empty.
        ScanHistAcctChanged = True
        CmdSaveScanHist.BackColor = Color.Yellow
        CmdSaveScanHist.ForeColor = Color.Black
    End Sub

    Private Sub ChkScanhistService()
        ' "." means the local machine. Refresh then discards any cached state, so the Status read
        ' below is current.
        controller.MachineName = "."
        controller.ServiceName = "WELVATO Database Scanner"
        controller.Refresh()
        '----Check if service is running
        '----Fill in status of service
        If controller.Status = ServiceProcess.ServiceControllerStatus.Running Then
            LblServiceStatus.Text = "Service is Running"
            RdoCollectAsService.Checked = True
            ' This caption is the state CmdStartService_Click checks: "Stop Service" means the
            ' next click stops the service.
            CmdStartService.Text = "Stop Service"
        Else
            LblServiceStatus.Text = "Service is Stopped"
            RdoCollectAsApplication.Checked = True
            CmdStartService.Text = "Start Service"
        End If
    End Sub

    ''' <summary>
    ''' Saves scan settings in up to three stages. If the account changed, it reconfigures the
    ''' service through WMI; on success it can grant that account database ownership; then it writes
    ''' the intervals and run mode to the configuration table. An exception outside the inner login
    ''' Try closes the connection and reports one error.
    ''' </summary>
    Private Sub CmdSaveScanHist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSaveScanHist.Click
        Dim IsRunAsService As Boolean
        Dim i As Integer
        Dim scanhistsqlcmd As New SqlCommand
        Try
            '----If changes have been made save them.
            If ScanHistAcctChanged = True And TxtScanHistAcct.Text <> "" Then
                ' The flag is cleared before the WMI call, so a failed change is not retried on
                ' the next save unless the account or password is edited again.
                ScanHistAcctChanged = False
                ' These are the arguments for Win32_Service.Change, in order. Nothing leaves a
                ' setting unchanged; positions 6 and 7 are the start account and its password.
                Dim aPara(7)
                aPara(0) = Nothing
                aPara(1) = Nothing
                aPara(2) = Nothing
                aPara(3) = Nothing
                aPara(4) = Nothing
                aPara(5) = Nothing
                aPara(6) = TxtScanHistAcct.Text
                aPara(7) = TxtScanHistPwd.Text
                ' The WMI path must name the same service as ChkScanhistService uses (WELVATO
                ' Database Scanner), or the account change and the start/stop buttons act on
                ' different services.
                Dim objScanService As New ManagementObject("Win32_Service.Name='WELVATO Database Scanner'")
                Dim Result As Long
                ' Change returns a numeric code, and 0 means success. The code gives 22 its own
                ' message about account and permissions and uses a generic message for every other
                ' non-zero value.
                Result = (objScanService.InvokeMethod("Change", aPara))
                If Result <> 0 Then
                    If Result = 22 Then
                        MsgBox("This user/password is either invalid or lacks the permissions to run the service. " + vbCrLf + "Check that the user/password is correct. " + vbCrLf + "Check that the user account in local security policy has ""log on as a service"" privledges allowed. " + vbCrLf + "Check that the password is not null " + vbCrLf + " ERROR: " & CStr(Result), , "ERROR")
                    Else
                        MsgBox("Unable to set these permissions Error = " + CStr(Result), , "ERROR")
                    End If
                Else

                    '----If the username is not present in the database as a dbo than the service will not run.
                    '----Add the login, user and dbo permissions on the WELVATO database.
                    Dim answer As MsgBoxResult = MsgBox("Would you like to add this login/user to the WELVATO database DBO role." & vbCrLf & "It is required by the service to execute properly. Select ""YES"" to " & vbCrLf & "add this role or ""NO"" if the acount already exists.", MsgBoxStyle.YesNo, "Create a Login")
                    ' Answering No skips straight to saving the intervals and leaves the database
                    ' untouched.
                    If answer = MsgBoxResult.Yes Then
                        ' Doubling each ] keeps the account name inside the bracketed identifiers
                        ' below; for example, a name containing "a]b" becomes "a]]b".
                        Dim strScanAcct As String = Microsoft.VisualBasic.Strings.Replace(TxtScanHistAcct.Text, "]", "]]")
                        Try
                            strConnection = "Data Source=" & TxtWelvatoServer.Text & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"
                            sscn = New SqlConnection
                            sscn.ConnectionString = strConnection
                            sscn.Open()
                            scanhistsqlcmd = New SqlCommand
                            scanhistsqlcmd.Connection = sscn
                            ' A single batch creates a Windows login in master, creates a user for
                            ' it in WELVATO, and adds that user to db_owner with ALTER ROLE ...
                            ' ADD MEMBER.
                            scanhistsqlcmd.CommandText = "USE [master]; " & _
                                     "CREATE LOGIN [" & strScanAcct & _
                                      "] FROM WINDOWS WITH DEFAULT_DATABASE=[master]; " & _
                                         "USE [WELVATO];  CREATE USER [" & strScanAcct & _
                                       "] FOR LOGIN [" & strScanAcct & _
                                       "]  ALTER ROLE [db_owner] ADD MEMBER [" & strScanAcct & "]"
                            scanhistsqlcmd.ExecuteNonQuery()
                            sscn.Close()

                        Catch ex As Exception
                            Try
                                ' On any failure, the same command and connection are reused with
                                ' sp_addrolemember in place of ALTER ROLE for the role membership.
                                ' If this also throws, the error is shown as a warning and the
                                ' save goes on to the configuration update.
                                scanhistsqlcmd.CommandText = "USE [master]; " & _
                                         "CREATE LOGIN [" & strScanAcct & _
                                          "] FROM WINDOWS WITH DEFAULT_DATABASE=[master]; " & _
                                             "USE [WELVATO];  CREATE USER [" & strScanAcct & _
                                           "] FOR LOGIN [" & strScanAcct & _
                                           "];  EXEC sp_addrolemember [db_owner], [" & strScanAcct & "]; "
                                scanhistsqlcmd.ExecuteNonQuery()
                                sscn.Close()

                            Catch exc As Exception

                                MsgBox("This Login may already exists see error details:" + exc.Message, , "Warning")
                                sscn.Close()
                            End Try
                        End Try
                    End If


                End If

            End If

            If RdoCollectAsService.Checked = True Then
                ' Assigning 1 or 0 to the Boolean stores True or False, so the @RunAsService
                ' parameter below carries the text "True" or "False".
                IsRunAsService = 1
            Else
                IsRunAsService = 0
            End If
            ' Converting the combo text to Integer throws for non-numeric text, which sends
            ' control to the outer Catch before the configuration update runs.
            i = CboScanShortInterval.Text

            strConnection = "Data Source=" & TxtWelvatoServer.Text & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"
            sscn = New SqlConnection
            sscn.ConnectionString = strConnection
            sscn.Open()
            scanhistsqlcmd = New SqlCommand
            scanhistsqlcmd.Connection = sscn
            ' There is no WHERE clause, so the intervals and run mode are set on every row of the
            ' configuration table. Both intervals are passed as the combo boxes' text.
            scanhistsqlcmd.CommandText = "update CalroZo_Configuration set TimerShortInterval = @ShortInterval, TimerLongInterval = @LongInterval, RunWELVATOAsService = @RunAsService"
            scanhistsqlcmd.Parameters.AddWithValue("@ShortInterval", CboScanShortInterval.Text)
            scanhistsqlcmd.Parameters.AddWithValue("@LongInterval", CboScanLongInterval.Text)
            scanhistsqlcmd.Parameters.AddWithValue("@RunAsService", CStr(IsRunAsService))
            scanhistsqlcmd.ExecuteNonQuery()

            sscn.Close()
            ' Restoring the skin colors clears the yellow pending marker. This line is reached
            ' only after the update succeeds.
            CmdSaveScanHist.BackColor = BGSkin
            CmdSaveScanHist.ForeColor = FGSkin
        Catch ex As Exception
            ' The Nothing test covers the case where no handler has yet created a connection in
            ' sscn.
            If sscn IsNot Nothing Then sscn.Close()
            MsgBox("Unable to save WELVATO Performance Configuration Data Error: " + ex.Message, , "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Starts or stops the service according to the button caption and waits up to 10 seconds for
    ''' the target status. It then refreshes the label, radio buttons and caption from the status
    ''' actually reached. It needs controller to have been set up by ChkScanhistService first.
    ''' </summary>
    Private Sub CmdStartService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStartService.Click
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            If CmdStartService.Text = "Start Service" Then
                LblServiceStatus.Text = "Service is Starting"
                ' Repaints so that "Service is Starting" is visible before the blocking Start and
                ' wait.
                Me.Refresh()
                controller.Start()
                ' WaitForStatus throws a timeout exception if the service is not Running within 10
                ' seconds, which sends control to the Catch.
                controller.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(10))

            Else
                LblServiceStatus.Text = "Service is Stopping"
                Me.Refresh()
                controller.Stop()

                ' Stopping uses the same 10-second limit and the same timeout behaviour as
                ' starting.
                controller.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(10))
            End If
            ' Refresh re-reads the status, so the display follows what the service actually
            ' reached, not what was requested.
            controller.Refresh()
            '----Check if service is running
            '----Fill in status of service
            If controller.Status = ServiceProcess.ServiceControllerStatus.Running Then
                LblServiceStatus.Text = "Service is Running"
                RdoCollectAsService.Checked = True
                CmdStartService.Text = "Stop Service"
            Else
                LblServiceStatus.Text = "Service is Stopped"
                RdoCollectAsApplication.Checked = True
                CmdStartService.Text = "Start Service"
            End If
            Me.Refresh()

        Catch ex As Exception
            '----Check if service is running
            '----Fill in status of service
            If controller.Status = ServiceProcess.ServiceControllerStatus.Running Then
                LblServiceStatus.Text = "Service is Running"
                CmdStartService.Text = "Stop Service"
            Else
                LblServiceStatus.Text = "Service is Stopped"
                CmdStartService.Text = "Start Service"
            End If
            MsgBox("Unable to start the WELVATO Database Scanner Service. " + vbCrLf + "Check that the user/password is correct. " + vbCrLf + "Check that you have prefixed the domain in you user name as in Domain\user. " + vbCrLf + "Check that if using a local account you have prefixed the account with .\ " + vbCrLf + "Check that the WELVATO service account has database owner access to the WELVATO database. " + vbCrLf + "Check that the WELVATO configuration for the service is set to ""run as a service"". " + vbCrLf + "Check that the user account in local security policy has ""log on as a service"" privledges allowed. " + vbCrLf + "Check that the password is not null " + vbCrLf + "ERROR: " + ex.Message, , "ERROR")
            Me.Refresh()
        End Try
        ' Reached on both paths, because the Catch does not rethrow.
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub SetupWizardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupWizardToolStripMenuItem.Click
        ' Unlike Button1_Click, this does not set WizardCalled.
        Dim Wizard As New WELVATO_Wizard_Setup
        ' ShowDialog blocks until the wizard closes; Dispose then frees it.
        Wizard.ShowDialog()
        Wizard.Dispose()
    End Sub

    Private Sub TabManageServers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabManageServers.Click
    End Sub

    Private Sub RdoCollectAsService_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoCollectAsService.CheckedChanged
        ' Radio and interval changes only highlight CmdSaveScanHist and do not set
        ' ScanHistAcctChanged. A save after these changes writes the configuration without
        ' touching the service account.
        CmdSaveScanHist.BackColor = Color.Yellow
        CmdSaveScanHist.ForeColor = Color.Black
    End Sub

    Private Sub RdoCollectAsApplication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoCollectAsApplication.CheckedChanged
        CmdSaveScanHist.BackColor = Color.Yellow
        CmdSaveScanHist.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' The value chosen here must convert to Integer in CmdSaveScanHist_Click, or the whole save is
    ''' reported as failed.
    ''' </summary>
    Private Sub CboScanShortInterval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboScanShortInterval.SelectedIndexChanged
        CmdSaveScanHist.BackColor = Color.Yellow
        CmdSaveScanHist.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' The long interval is passed to the update as text, without the Integer conversion the short
    ''' interval goes through.
    ''' </summary>
    Private Sub CboScanLongInterval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboScanLongInterval.SelectedIndexChanged
        CmdSaveScanHist.BackColor = Color.Yellow
        CmdSaveScanHist.ForeColor = Color.Black
    End Sub


End Class
