' Runs a four-page setup wizard for WELVATO. Page 0 builds the WELVATO database on a chosen SQL
' Server. Page 1 fills GrdServers with SQL Server hosts, found by the SQL browser enumerator, by
' an Active Directory sweep, or typed in by hand. Page 2 sets the Windows account for the WELVATO
' Database Scanner and WELVATO History Collector services and can grant it db_owner, and page 3
' writes WELVATO.INI. PageNumber decides which controls CmdNext_Click and CmdBack_Click show, and
' each page's action button enables Next once its step succeeds. While the INI is written, each
' enabled grid row goes through LoadDBtoINI, which leaves the shared connection sscn open and
' fills form fields that the caller then writes out as that server's section.
Imports System
Imports C1.Win.C1Report
Imports System.Management
Imports System.IO
Imports System.DirectoryServices 'required for the active directory code
Imports System.Threading
''' <summary>
''' This wizard walks through four pages: building the WELVATO database, choosing servers, setting the
''' service account, and writing WELVATO.INI. LoadDBtoINI gathers per-server details into the fields
''' below.
''' </summary>
Public Class WELVATO_Wizard_Setup

    ''' <summary>
    ''' Not the writer that CmdBuildIniFile_Click uses, because its Using block declares its own
    ''' local sw.
    ''' </summary>
    Dim sw As StreamWriter
    ''' <summary>
    ''' Counts the servers handed to LoadDBtoINI during one INI write. It is reset to 0 before the
    ''' grid loop and raised on every call, including calls whose server then fails, so ServerAlias
    ''' suffixes can skip numbers.
    ''' </summary>
    Dim Servercount As Integer
    ''' <summary>
    ''' Shared connection. LoadDBtoINI leaves it open to master on the scanned server and the caller
    ''' closes it. CmdBuildIniFile_Click and CmdCreateServiceAccount_Click then reuse the same field
    ''' for connections to the WELVATO database.
    ''' </summary>
    Dim sscn As SqlClient.SqlConnection ' Sql Connection string
    ''' <summary>
    ''' Position of the backslash in the instance name, or -1 for a default instance. Set in
    ''' LoadDBtoINI.
    ''' </summary>
    Dim intstart As Integer
    ''' <summary>
    ''' Machine part of the instance name, for example HOST for HOST\SALES. WMI and the performance
    ''' counters address the machine, not the SQL instance.
    ''' </summary>
    Dim Strsvrname As String
    ''' <summary>
    ''' Drive letters of the scanned server's local fixed disks run together, such as CD, or C when
    ''' WMI can't be read. Written as CheckFiles.
    ''' </summary>
    Dim strdisk As String
    ''' <summary>
    ''' Replaced by a new command for each query in LoadDBtoINI.
    ''' </summary>
    Dim sqlcmd As New SqlClient.SqlCommand
    ''' <summary>
    ''' Holds the raw SERVERPROPERTY('productversion') text until LoadDBtoINI maps it to a release
    ''' year such as 2008. The year is written as ServerVer and sent as ServerType.
    ''' </summary>
    Dim ProdVersion As String
    ''' <summary>
    ''' Parenthesised, quoted list of databases that have full backups, such as ('master','model').
    ''' It is an empty string when none are found and the plain text master,msdb when the query
    ''' fails.
    ''' </summary>
    Dim FullBackupList As String
    ''' <summary>
    ''' Same form as FullBackupList, built from log backups. Empty when there are none or the query
    ''' fails.
    ''' </summary>
    Dim TranBackupList As String
    ''' <summary>
    ''' CPU count written as CPUCnt, copied from strProcessors at the end of the CPU step.
    ''' </summary>
    Dim Processors As String
    ''' <summary>
    ''' Working value of the CPU step: filled from cpu_count or WMI, with 1 as the last fallback.
    ''' </summary>
    Dim strProcessors As String
    ''' <summary>
    ''' Memory as text. It holds a megabyte count that LoadDBtoINI then multiplies by 1000000, so
    ''' 4096 becomes 4096000000.
    ''' </summary>
    Dim TotMemory As String
    ''' <summary>
    ''' Name of the Network Interface counter instance with the highest Current Bandwidth, or empty.
    ''' </summary>
    Dim NetworkInterface As String
    ''' <summary>
    ''' Current Bandwidth of that instance, or empty.
    ''' </summary>
    Dim Bandwidth As String
    ''' <summary>
    ''' Wizard page, 0 to 3. CmdNext_Click and CmdBack_Click move it by one and show the controls
    ''' for the new page.
    ''' </summary>
    Dim PageNumber As Int16
    ''' <summary>
    ''' The INI loop sets this True before each LoadDBtoINI call. LoadDBtoINI clears it when the
    ''' server can't be reached or its version isn't recognised, and the loop then writes no section
    ''' for that server.
    ''' </summary>
    Dim InstanceOK As Boolean
    ''' <summary>
    ''' True once setgrid has added the two grid columns, so later scans don't add them a second
    ''' time.
    ''' </summary>
    Dim gridenabled As Boolean
    ''' <summary>
    ''' Set by the second Cancel handler. The scan loops check it after each DoEvents.
    ''' </summary>
    Dim blnCancel As Boolean
    ' True while the full scan loop runs, so its DoEvents calls cannot start another scan.
    Dim blnScanning As Boolean
  
    Private Sub WELVATO_Wizard_Setup_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
       
    End Sub
    ''' <summary>
    ''' Every step control starts hidden, so page 0 shows only the database name and its button. The
    ''' name is prefilled from strWELVATOServer.
    ''' </summary>
    Private Sub WELVATO_Wizard_Setup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' initialize file
        PageNumber = 0
        ' The grid columns are added only when the first scan runs; see setgrid.
        gridenabled = False
        ' Starts cleared so a new form is not already cancelled before any scan.
        blnCancel = False
        ' Prefilled from the global strWELVATOServer. CmdBldDatabase_Click writes the edited name
        ' back to that global.
        TxtWELVATOServer.Text = strWELVATOServer
        LblMessage.Text = "Welcome to the WELVATO Quick Setup Wizard. The wizard will" & Chr(13) & Chr(10) & _
                   "get you up and running in just a few short easy steps." & Chr(13) & Chr(10) & _
                   "First we have to create a new database where WELVATO can" & Chr(13) & Chr(10) & _
                   "save configuration information. Type the name of the SQL " & Chr(13) & Chr(10) & _
                   "server instance where WELVATO can create a database, then select " & Chr(13) & Chr(10) & _
                   """Create WELVATO Database"". NOTE: WELVATO will use your current" & Chr(13) & Chr(10) & _
                   "login credentials to create the database, so make sure" & Chr(13) & Chr(10) & _
                   "that on the server selected, you are a SQL Administrator."

        ' Set Visibility for neeeded fields
        GrdServers.Visible = False
        ' Next stays disabled until the database build succeeds, so page 1 can't be reached
        ' without it.
        CmdNext.Enabled = False
        CmdBack.Enabled = False
        CmdScanForServers.Visible = False
        CmdFullScanForServers.Visible = False
        ChkAllComputers.Visible = False
        CmdBuildIniFile.Visible = False
        CmdAddServer.Visible = False
        LblNewServer.Visible = False
        TxtNewServer.Visible = False
        CmdCreateServiceAccount.Visible = False
        TxtScanHistAcct.Visible = False
        TxtScanHistPwd.Visible = False
        LblSrvAct.Visible = False
        LblSrvPwd.Visible = False


        '---------------------------------------------------------------------------------------------
        ' Set the skin for the form
        '---------------------------------------------------------------------------------------------
        Dim Gp As Control = Nothing

        ' Skinning runs only for a non-Default skin. BGSkin and FGSkin colour most controls, while
        ' tab pages, group boxes on them and 3D charts get the odd-row colours.
        If strSkin <> "Default" Then
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            ' Only top-level controls are walked, plus the tab pages of each TabControl and the
            ' group boxes on those pages. Controls inside a top-level GroupBox or Panel keep their
            ' colours; only the box itself is recoloured.
            For Each ctl As Control In Me.Controls

                ' The Is GetType tests match exact types only, so a class derived from TextBox or
                ' Button is not recoloured.
                Dim [ctype] As Type = ctl.GetType()
                'Puts a check on the control to change
                If [ctype] Is GetType(TextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If [ctype] Is GetType(Button) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If [ctype] Is GetType(ListBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If [ctype] Is GetType(ComboBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If [ctype] Is GetType(RadioButton) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If [ctype] Is GetType(GroupBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If [ctype] Is GetType(CheckBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If [ctype] Is GetType(Panel) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If [ctype] Is GetType(RichTextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If [ctype] Is GetType(MenuStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If [ctype] Is GetType(Label) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If [ctype] Is GetType(ToolStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If

                If [ctype] Is GetType(DateTimePicker) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If

                ' The TabControl itself is not recoloured. Each TabPage child gets the odd-row
                ' colours after its own children are handled.
                If [ctype] Is GetType(TabControl) Then
                    For Each tc As Control In ctl.Controls
                        Dim ctypet As Type = tc.GetType()
                        'Puts a check on the control to change
                        If ctypet Is GetType(TabPage) Then
                            For Each tp As Control In tc.Controls
                                Dim ctypeTp As Type = tp.GetType()
                                If ctypeTp Is GetType(TextBox) Then
                                    tp.BackColor = BGSkin
                                    tp.ForeColor = FGSkin
                                End If
                                If ctypeTp Is GetType(Button) Then
                                    tp.BackColor = BGSkin
                                    tp.ForeColor = FGSkin
                                End If
                                If ctypeTp Is GetType(ListBox) Then
                                    tp.BackColor = BGSkin
                                    tp.ForeColor = FGSkin
                                End If
                                If ctypeTp Is GetType(ComboBox) Then
                                    tp.BackColor = BGSkin
                                    tp.ForeColor = FGSkin
                                End If
                                If ctypeTp Is GetType(RadioButton) Then
                                    tp.BackColor = BGSkin
                                    tp.ForeColor = FGSkin
                                End If
                                If ctypeTp Is GetType(CheckBox) Then
                                    tp.BackColor = BGSkin
                                    tp.ForeColor = FGSkin
                                End If
                                If ctypeTp Is GetType(Label) Then
                                    tp.BackColor = BGSkin
                                    tp.ForeColor = FGSkin
                                End If
                                If ctypeTp Is GetType(RichTextBox) Then
                                    tp.BackColor = BGSkin
                                    tp.ForeColor = FGSkin
                                End If
                                If ctypeTp Is GetType(BindingNavigator) Then
                                    tp.BackColor = BGSkin
                                    tp.ForeColor = FGSkin
                                End If
                                ' A GroupBox on a tab page has its direct children recoloured one
                                ' level down, then takes the odd-row colours itself.
                                If ctypeTp Is GetType(GroupBox) Then
                                    ' Gp is the Control declared before the skin check, reused
                                    ' here as the loop variable.
                                    For Each Gp In tp.Controls
                                        Dim ctypeGP As Type = Gp.GetType()
                                        'Puts a check on the control to change
                                        If ctypeGP Is GetType(TextBox) Then
                                            Gp.BackColor = BGSkin
                                            Gp.ForeColor = FGSkin
                                        End If
                                        If ctypeGP Is GetType(Button) Then
                                            Gp.BackColor = BGSkin
                                            Gp.ForeColor = FGSkin
                                        End If
                                        If ctypeGP Is GetType(ListBox) Then
                                            Gp.BackColor = BGSkin
                                            Gp.ForeColor = FGSkin
                                        End If
                                        If ctypeGP Is GetType(ComboBox) Then
                                            Gp.BackColor = BGSkin
                                            Gp.ForeColor = FGSkin
                                        End If
                                        If ctypeGP Is GetType(RadioButton) Then
                                            Gp.BackColor = BGSkin
                                            Gp.ForeColor = FGSkin
                                        End If
                                        If ctypeGP Is GetType(CheckBox) Then
                                            Gp.BackColor = BGSkin
                                            Gp.ForeColor = FGSkin
                                        End If
                                        If ctypeGP Is GetType(Label) Then
                                            Gp.BackColor = BGSkin
                                            Gp.ForeColor = FGSkin
                                        End If
                                        If ctypeGP Is GetType(DateTimePicker) Then
                                            Gp.BackColor = BGSkin
                                            Gp.ForeColor = FGSkin
                                        End If
                                        If ctypeGP Is GetType(GroupBox) Then
                                            Gp.BackColor = BGSkin
                                            Gp.ForeColor = FGSkin
                                        End If
                                    Next

                                    tp.BackColor = OddRowBGSkin
                                    tp.ForeColor = OddRowFGSkin
                                End If
                            Next
                            tc.BackColor = OddRowBGSkin
                            tc.ForeColor = OddRowFGSkin
                        End If
                    Next
                End If
                ' Any C1TrueDBGrid found on the form styles GrdServers' odd and even rows, so the
                ' server grid alternates between the two skin row colour pairs.
                If [ctype] Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                    GrdServers.OddRowStyle.BackColor = OddRowBGSkin
                    GrdServers.OddRowStyle.ForeColor = OddRowFGSkin
                    GrdServers.EvenRowStyle.BackColor = EvenRowBGSkin
                    GrdServers.EvenRowStyle.ForeColor = EvenRowFGSkin
                End If
                If [ctype] Is GetType(C1.Win.C1Chart.C1Chart) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                ' 3D charts take the odd-row colours rather than the base skin.
                If [ctype] Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctl.BackColor = OddRowBGSkin
                    ctl.ForeColor = OddRowFGSkin
                End If
            Next
        End If

    End Sub
   
    Private Sub CmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNext.Click
        ' There is no upper bound check here. Page 3 disables Next, so PageNumber stops at 3 in
        ' normal use.
        PageNumber = PageNumber + 1
        '
        ' The wizard will configure use in 4 clicks, 
        ' first we will scan for Servers, and collect information about that server
        ' second we will create a service account this is the account that WELVATO will 
        ' use to remotely collect information. 
        ' Third we will create the WELVATO database on the server where WELVATO will hold its
        ' config settings.
        ' Forth we will create the WELVATO.ini file
        '
        If PageNumber = 1 Then
            LblMessage.Text = "Select servers for monitoring. WELVATO scans active directory for" & Chr(13) & Chr(10) & _
                             "SQL servers and list them in the grid. Only servers that are" & Chr(13) & Chr(10) & _
                             "findable (SQL service browser enabled is running) will be" & Chr(13) & Chr(10) & _
                             "identified. Use the ""Best Scan for Servers Option"" to find" & Chr(13) & Chr(10) & _
                             "servers that would otherwise go undetected. NOTE: this option" & Chr(13) & Chr(10) & _
                             "will search every server listed and may take a while to " & Chr(13) & Chr(10) & _
                             "complete. Check the search desktop option to include desktops" & Chr(13) & Chr(10) & _
                             "in your search."
            ' Next is enabled on page 1 only when the grid already has rows, for example after
            ' returning from a later page. Otherwise Next and the Add Server controls stay hidden
            ' or disabled until a scan finishes, because the scan handlers enable both.
            If GrdServers.RowCount > 0 Then
                GrdServers.Visible = True
                CmdNext.Enabled = True
                CmdBack.Enabled = True
                CmdScanForServers.Visible = True
                CmdFullScanForServers.Visible = True
                ChkAllComputers.Visible = True
                CmdBuildIniFile.Visible = False
                ' The database button is hidden from page 1 on. Only going Back to page 0 shows it
                ' again.
                CmdBldDatabase.Visible = False
                TxtNewServer.Visible = True
                LblNewServer.Visible = True
                CmdAddServer.Visible = True
                CmdCreateServiceAccount.Visible = False
                TxtScanHistAcct.Visible = False
                TxtScanHistPwd.Visible = False
                LblSrvAct.Visible = False
                LblSrvPwd.Visible = False
            Else
                GrdServers.Visible = True
                CmdNext.Enabled = False
                CmdBack.Enabled = True
                CmdScanForServers.Visible = True
                CmdFullScanForServers.Visible = True
                ChkAllComputers.Visible = True
                CmdBuildIniFile.Visible = False
                CmdBldDatabase.Visible = False
                TxtNewServer.Visible = False
                LblNewServer.Visible = False
                CmdAddServer.Visible = False
                CmdCreateServiceAccount.Visible = False
                TxtScanHistAcct.Visible = False
                TxtScanHistPwd.Visible = False
                LblSrvAct.Visible = False
                LblSrvPwd.Visible = False
            End If
        End If
        ' Page 2 keeps Next disabled until CmdCreateServiceAccount_Click has set both services and
        ' updated the configuration table.
        If PageNumber = 2 Then
            LblMessage.Text = "Please create a windows account to be used by the WELVATO " & Chr(13) & Chr(10) & _
                           "services. Two services will run on the client for the " & Chr(13) & Chr(10) & _
                           "purpose of collecting performance data from your servers. " & Chr(13) & Chr(10) & _
                           "This account will need to have sysadmin rights on the servers " & Chr(13) & Chr(10) & _
                           "being monitored. These services only collect data and can not" & Chr(13) & Chr(10) & _
                           "Update or send information. The data collected comes from " & Chr(13) & Chr(10) & _
                           "SQL Queries and Performance data. "
            ' The grid stays visible from page 1 on, so the chosen servers remain in view while
            ' the later steps run.
            GrdServers.Visible = True
            CmdNext.Enabled = False
            CmdBack.Enabled = True
            CmdScanForServers.Visible = False
            CmdFullScanForServers.Visible = False
            ChkAllComputers.Visible = False
            CmdBuildIniFile.Visible = False
            CmdBldDatabase.Visible = False
            TxtNewServer.Visible = False
            LblNewServer.Visible = False
            CmdAddServer.Visible = False
            CmdCreateServiceAccount.Visible = True
            TxtScanHistAcct.Visible = True
            TxtScanHistPwd.Visible = True
            LblSrvAct.Visible = True
            LblSrvPwd.Visible = True
        End If

        ' Page 3 is the last page. Next stays disabled, and the Write Setup File button finishes
        ' the wizard.
        If PageNumber = 3 Then
            LblMessage.Text = "WELVATO requires a configuration file. This file contains" & Chr(13) & Chr(10) & _
                                "information about how WELVATO will start. It is located in" & Chr(13) & Chr(10) & _
                                "the directory where you installed WELVATO and is named WELVATO.ini." & Chr(13) & Chr(10) & _
                                "Select the ""Write Setup File"" button to create the file " & Chr(13) & Chr(10) & _
                                "and complete the WELVATO initial setup. " & Chr(13) & Chr(10) & _
                                "NOTE: it is common to get error messages in this process. WELVATO" & Chr(13) & Chr(10) & _
                                "will attempt to connect to each server and collect information." & Chr(13) & Chr(10) & _
                                "Make note of any errors for future correction but you do not " & Chr(13) & Chr(10) & _
                                "need to cancel the process. You can monitor its progress by " & Chr(13) & Chr(10) & _
                                "watching the arrow in the grid on the left hand side. "

            GrdServers.Visible = True
            CmdNext.Enabled = False
            CmdBack.Enabled = True
            CmdScanForServers.Visible = False
            CmdFullScanForServers.Visible = False
            ChkAllComputers.Visible = False
            CmdBuildIniFile.Visible = True
            CmdBldDatabase.Visible = False
            TxtNewServer.Visible = False
            LblNewServer.Visible = False
            CmdAddServer.Visible = False
            CmdCreateServiceAccount.Visible = False
            TxtScanHistAcct.Visible = False
            TxtScanHistPwd.Visible = False
            LblSrvAct.Visible = False
            LblSrvPwd.Visible = False
        End If
    End Sub

    Private Sub CmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBack.Click
        ' Going back enables Next on every page it lands on, because each of those steps was
        ' already passed once.
        PageNumber = PageNumber - 1
        If PageNumber = 0 Then
            LblMessage.Text = "Welcome to the WELVATO Quick Setup Wizard. The wizard will" & Chr(13) & Chr(10) & _
                       "get you up and running in just a few short easy steps." & Chr(13) & Chr(10) & _
                       "First we have to create a new database where WELVATO can" & Chr(13) & Chr(10) & _
                       "save configuration information. Type the name of the SQL " & Chr(13) & Chr(10) & _
                       "server instance that WELVATO can create a database, then select " & Chr(13) & Chr(10) & _
                       """Create WELVATO Database"". NOTE: WELVATO will use your current" & Chr(13) & Chr(10) & _
                       "login credentials to create the database, so make sure" & Chr(13) & Chr(10) & _
                       "that on the server selected, you are a SQL Administrator."
            GrdServers.Visible = False
            CmdNext.Enabled = True
            CmdBack.Enabled = False
            CmdScanForServers.Visible = False
            CmdFullScanForServers.Visible = False
            ChkAllComputers.Visible = False
            CmdBuildIniFile.Visible = False
            ' The database button reappears on page 0, so the build can be run again, for example
            ' against a different server name.
            CmdBldDatabase.Visible = True
            TxtNewServer.Visible = False
            LblNewServer.Visible = False
            CmdAddServer.Visible = False
            CmdCreateServiceAccount.Visible = False
            TxtScanHistAcct.Visible = False
            TxtScanHistPwd.Visible = False
            LblSrvAct.Visible = False
            LblSrvPwd.Visible = False
        End If
        If PageNumber = 1 Then
            LblMessage.Text = "Select servers for monitoring. WELVATO scans active directory for" & Chr(13) & Chr(10) & _
                             "SQL servers and list them in the grid. Only servers that are" & Chr(13) & Chr(10) & _
                             "findable (SQL service browser enabled is running) will be" & Chr(13) & Chr(10) & _
                             "identified. Use the ""Best Scan for Servers Option"" to find" & Chr(13) & Chr(10) & _
                             "servers that would otherwise go undetected. NOTE: this option" & Chr(13) & Chr(10) & _
                             "will search every server listed and may take a while to " & Chr(13) & Chr(10) & _
                             "complete. Check the search desktop option to include desktops" & Chr(13) & Chr(10) & _
                             "in your search."
            GrdServers.Visible = True
            CmdNext.Enabled = True
            CmdBack.Enabled = True
            CmdScanForServers.Visible = True
            CmdFullScanForServers.Visible = True
            ChkAllComputers.Visible = True
            CmdBuildIniFile.Visible = False
            CmdBldDatabase.Visible = False
            TxtNewServer.Visible = True
            LblNewServer.Visible = True
            CmdAddServer.Visible = True
            CmdCreateServiceAccount.Visible = False
            TxtScanHistAcct.Visible = False
            TxtScanHistPwd.Visible = False
            LblSrvAct.Visible = False
            LblSrvPwd.Visible = False

        End If
        If PageNumber = 2 Then
            LblMessage.Text = "Please create a windows account to be used by the WELVATO " & Chr(13) & Chr(10) & _
              "services. Two services will run on the client for the " & Chr(13) & Chr(10) & _
              "purpose of collecting performance data from your servers. " & Chr(13) & Chr(10) & _
              "This account will need to have sysadmin rights on the servers " & Chr(13) & Chr(10) & _
              "being monitored. These services only collect data and can not" & Chr(13) & Chr(10) & _
              "Update or send information. The data collected comes from " & Chr(13) & Chr(10) & _
              "SQL Queries and Performance data. "
            GrdServers.Visible = True
            CmdNext.Enabled = True
            CmdBack.Enabled = True
            CmdScanForServers.Visible = False
            CmdFullScanForServers.Visible = False
            ChkAllComputers.Visible = False
            CmdBuildIniFile.Visible = False
            CmdBldDatabase.Visible = False
            TxtNewServer.Visible = False
            LblNewServer.Visible = False
            CmdAddServer.Visible = False
            CmdCreateServiceAccount.Visible = True
            TxtScanHistAcct.Visible = True
            TxtScanHistPwd.Visible = True
            LblSrvAct.Visible = True
            LblSrvPwd.Visible = True
        End If

        If PageNumber = 3 Then
            LblMessage.Text = "WELVATO requires a configuration file. This file contains" & Chr(13) & Chr(10) & _
                               "information about how WELVATO will start. It is located in" & Chr(13) & Chr(10) & _
                               "the directory where you installed WELVATO and is named WELVATO.ini." & Chr(13) & Chr(10) & _
                               "Select the ""Write Setup File"" button to create the file " & Chr(13) & Chr(10) & _
                               "and complete the WELVATO initial setup. "
            GrdServers.Visible = True
            CmdNext.Enabled = True
            CmdBack.Enabled = True
            CmdScanForServers.Visible = False
            CmdFullScanForServers.Visible = False
            ChkAllComputers.Visible = False
            CmdBuildIniFile.Enabled = True
            CmdBldDatabase.Visible = False
            TxtNewServer.Visible = False
            LblNewServer.Visible = False
            CmdAddServer.Visible = False
            CmdCreateServiceAccount.Visible = False
            TxtScanHistAcct.Visible = False
            TxtScanHistPwd.Visible = False
            LblSrvAct.Visible = False
            LblSrvPwd.Visible = False
        End If
        ' Keeps Back disabled on page 0 and below.
        If PageNumber < 1 Then CmdBack.Enabled = False
    End Sub

    Private Sub CmdBldDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBldDatabase.Click
        ' An empty name stops here without touching strWELVATOServer.
        If String.IsNullOrEmpty(TxtWELVATOServer.Text) Then
            MsgBox("Please enter a server name", MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If
        Try
            ' The typed name is stored in the global before the build runs.
            strWELVATOServer = TxtWELVATOServer.Text
            Create_WELVATO_Database_And_Objects()
            ' SubReturn = 1 is the failure value this code checks. On failure, Next stays disabled
            ' and the message explains what to verify.
            If SubReturn = 1 Then
                ' Failed to build 
                LblMessage.Text = "WELVATO Database failed to initialize. Please validate " & Chr(13) & Chr(10) & _
                                "the server name was entered correctly, and that your " & Chr(13) & Chr(10) & _
                                "credentials allow for you to create a database on the " & Chr(13) & Chr(10) & _
                                "server being referenced. "
                Exit Sub
            End If
        Catch ex As Exception
            ' Any exception from the build also leaves Next disabled and points the user to the
            ' configuration menu.
            MsgBox("The Wizard was unable to build the database Please use the configuration " & Chr(13) & Chr(10) & "Menu to complete your setup. ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try
        LblMessage.Text = "WELVATO Database created Successfully. "
        ' Only a successful build unlocks Next to the server page.
        CmdNext.Enabled = True

    End Sub

    Private Sub CmdBuildIniFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBuildIniFile.Click
        '
        ' Adopted from CmdSaveScanFiles_Click
        ' save in generation of the initial build of the WELVATO.ini file
        '
        Dim CmdInsert(30) As String
        Dim strinstance As String
        Dim bnlinstance As Boolean
        Dim review As SqlClient.SqlCommand
        Dim FBackupName As String
        Dim ReturnVal As Short
        review = New SqlClient.SqlCommand
        LblMessage.Text = "Writing the WELVATO.INI File. Please stand-by. "
        Cursor.Current = Cursors.WaitCursor
        ' The INI path is kept in the global g_strINIFilePath: WELVATO.INI in the program's base
        ' directory, which the writer below replaces.
        g_strINIFilePath = AppDomain.CurrentDomain.BaseDirectory & "WELVATO.INI"
        Try
            ' An existing INI is first copied to WELVATO_INI_ plus the current time as
            ' yyyyMMdd_HHmmss, with a .bkp extension. A failed copy only warns, and the file is
            ' still overwritten.
            If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "WELVATO.INI") Then
                FBackupName = AppDomain.CurrentDomain.BaseDirectory & "WELVATO_INI_" & Format(Now(), "yyyyMMdd_HHmmss") & ".bkp"
                File.Copy(AppDomain.CurrentDomain.BaseDirectory & "WELVATO.INI", FBackupName)
            End If
        Catch ex As Exception
            MsgBox("The Wizard was unable to backup the Current WELVATO.INI file " & Chr(13) & Chr(10) & " ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
        Try
            ' A StreamWriter built from just a path creates or truncates the file, so the new INI
            ' fully replaces the old one.
            Using sw As StreamWriter = New StreamWriter(g_strINIFilePath)
                sw.WriteLine("[Servers]")
                ' These globals are set in memory alongside the file's fixed Polling Interval
                ' line.
                Baseinterval = 3000
                BaseCycleCount = 20
                ' The file starts with a [Servers] section of global settings. One [instance]
                ' section follows for each enabled server that passes LoadDBtoINI.
                sw.WriteLine("Polling Interval=30")
                ' WELVATO Server is the only value here taken from the form. The email, SQLH2 and
                ' ServerNames entries are written blank or with fixed defaults.
                sw.WriteLine("WELVATO Server=" & TxtWELVATOServer.Text)
                sw.WriteLine("Font=9")
                sw.WriteLine("Display=XPStyles")
                sw.WriteLine("Email Server=")
                sw.WriteLine("Email User=")
                sw.WriteLine("Email Password=")
                sw.WriteLine("Email Port=")
                sw.WriteLine("Email Recipients=")
                sw.WriteLine("Email From=")
                sw.WriteLine("Email Resend Delay=240")
                sw.WriteLine("Email Check Server=N")
                sw.WriteLine("Email Check Job Failed=N")
                sw.WriteLine("Email Check Drive Space=N")
                sw.WriteLine("Email Check Agent=N")
                sw.WriteLine("Email Check Memory=N")
                sw.WriteLine("Email Check CPU=N")
                sw.WriteLine("Email Check Paging=N")
                sw.WriteLine("Email Check File Size=N")
                sw.WriteLine("Email Check Backups=N")
                sw.WriteLine("Email Check Replication=N")
                sw.WriteLine("SQLH2 Server=")
                sw.WriteLine("SQLH2 Database=")
                sw.WriteLine("ServerNames=")
                ' Reset so that aliases count from 1 within this file. LoadDBtoINI raises it
                ' before any of its checks.
                Servercount = 0
                'use the entire grid not just the selected items.
                Try
                    Dim intTotalRows As Short
                    ' The grid is walked by bookmark from 0 to the last row's bookmark, disabled
                    ' rows included, so unchecking Enabled is what drops a server.
                    GrdServers.MoveLast()
                    intTotalRows = GrdServers.Bookmark  ' Assumes GrdServers is presented by row number
                    If intTotalRows > -1 Then
                        For i As Short = 0 To intTotalRows
                            GrdServers.Bookmark = i
                            strinstance = GrdServers.Columns(0).Value
                            bnlinstance = GrdServers.Columns(1).Value
                            ' Enabled is the grid's second column. Unchecked rows get no
                            ' LoadDBtoINI call and no section.
                            If bnlinstance Then
                                InstanceOK = True
                                Try
                                    ' LoadDBtoINI fills the form fields read below. The Finally
                                    ' closes the master connection it leaves open, even when it
                                    ' throws.
                                    LoadDBtoINI(strinstance)
                                Finally
                                    If sscn IsNot Nothing Then sscn.Close()
                                End Try
                                ' InstanceOK is False after a failed connect or an unrecognised
                                ' SQL version, so that server is left out of the file.
                                If InstanceOK Then
                                    sw.WriteLine("[" + strinstance + "]")
                                    ' The alias is the first two characters of the instance plus
                                    ' the running count. For example, a first server named
                                    ' SQLPROD01 gives SQ1. The count includes failed servers, so a
                                    ' failed first server makes the next one SQ2.
                                    sw.WriteLine("ServerAlias=" & strinstance.Substring(0, 2) & Servercount.ToString)
                                    sw.WriteLine("CheckDB=Y")
                                    sw.WriteLine("SecondChance=N")
                                    sw.WriteLine("CheckFileSize=Y")
                                    ' strdisk and the other field values written below are what
                                    ' LoadDBtoINI just set for this server.
                                    sw.WriteLine("CheckFiles=" & strdisk)
                                    sw.WriteLine("FullBackups=" & FullBackupList)
                                    sw.WriteLine("TranBackups=" & TranBackupList)
                                    ' The backup age values here are fixed defaults, not read from
                                    ' the server.
                                    sw.WriteLine("FullBackupAge=24")
                                    sw.WriteLine("TranBackupAge=4")
                                    sw.WriteLine("CPUCnt=" & Processors)
                                    sw.WriteLine("ServerVer=" & ProdVersion)
                                    sw.WriteLine("ConnectTimeout=10")
                                    ' The thresholds from here on are the same for every server.
                                    ' Only the lines built from LoadDBtoINI's fields differ
                                    ' between sections.
                                    sw.WriteLine("DriveFullPercent=90")
                                    sw.WriteLine("CheckTableStats=")
                                    sw.WriteLine("CheckCube=N")
                                    sw.WriteLine("MemTotal=" & TotMemory)
                                    sw.WriteLine("NICName=" & NetworkInterface)
                                    sw.WriteLine("NICBandwidth=" & Bandwidth)
                                    sw.WriteLine("CheckPermissions=N")
                                    sw.WriteLine("ReplArticles=")
                                    sw.WriteLine("CheckAgentRunning=" + "Y")
                                    sw.WriteLine("DBChkFileSize=" & "Y")
                                    sw.WriteLine("DBChkFailedJobs=" & "Y")
                                    ' When a WELVATO server is named, each written server is also
                                    ' registered in WELVATO_FailedJobsClientConfig. A missing row
                                    ' is inserted with Enabled = 1 and an existing row is set to
                                    ' Enabled = 1, so rerunning the wizard re-enables servers
                                    ' instead of adding duplicate rows.
                                    If TxtWELVATOServer.Text <> "" Then
                                        strConnection = "Data Source=" & TxtWELVATOServer.Text & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"
                                        sscn = New SqlClient.SqlConnection
                                        sscn.ConnectionString = strConnection
                                        ' Opened only after this server's master connection was
                                        ' closed, because both connections share sscn.
                                        sscn.Open()
                                        Try

                                        review = New SqlClient.SqlCommand
                                        ' Set connection for review.
                                        review.Connection = sscn
                                        ' Create a review command.
                                        review.CommandText = "if not exists(select * from WELVATO_FailedJobsClientConfig " & " where ServerName = @ServerName) " + _
                                                    "BEGIN " + _
                                                    " insert into  WELVATO_FailedJobsClientConfig  " + _
                                                    " (ServerName,ServerType,Enabled) " + _
                                                    " values (@ServerName,@ServerType,1) " & _
                                                    "END Else " + _
                                                    " BEGIN  " + _
                                                    "  Update WELVATO_FailedJobsClientConfig " + _
                                                    " set [Enabled] = 1 where ServerName = @ServerName " + _
                                                    " END"
                                        review.Parameters.AddWithValue("@ServerName", strinstance)
                                        ' ServerType gets the release year from ProdVersion, such
                                        ' as 2008, not the raw version number.
                                        review.Parameters.AddWithValue("@ServerType", ProdVersion)
                                        review.ExecuteNonQuery()
                                        Finally
                                            sscn.Close()
                                        End Try

                                    End If
                                    sw.WriteLine("DBChkBackups=" & "Y")
                                    sw.WriteLine("DBChkReplication=" & "N")
                                    sw.WriteLine("CheckRam=" & "Y")
                                    sw.WriteLine("CheckPaging=" & "Y")
                                    sw.WriteLine("CheckCPU=" & "Y")
                                    sw.WriteLine("CheckDiskQueue=" & "Y")
                                    sw.WriteLine("FileFullPercent=" & "90")
                                    sw.WriteLine("RamFullPercent=" & "90")
                                    sw.WriteLine("CPUQueue=" & "20")
                                    sw.WriteLine("DiskQueue=" & "5")
                                    sw.WriteLine("PagingPerSecond=" & "20")
                                    sw.WriteLine("Connection=")
                                    sw.WriteLine("CheckSplitIO=" & "Y")
                                    sw.WriteLine("CheckDriveAccessTime=" & "Y")
                                    sw.WriteLine("CheckFragmentation=" & "Y")
                                    sw.WriteLine("SplitMax=" & "20")
                                    sw.WriteLine("DriveAccessTime=" & "20")
                                    sw.WriteLine("FragmentationPercent=" & "15")

                                End If
                            End If
                        Next

                    End If
                Catch ex As Exception
                    ' An exception here stops the remaining rows. Sections already written stay in
                    ' the file, and the completion text below is still shown.
                    MsgBox("There is a problem writing the WELVATO.INI file. ERROR:" & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                    Cursor.Current = Cursors.Default
                End Try
                sw.Close()
            End Using
        Catch ex As Exception
            ' Reached when the INI file itself can't be opened. The cursor is reset and the
            ' completion text is not shown.
            MsgBox("The Wizard could not create the configuration file. Please use the configuration " & Chr(13) & Chr(10) & "Menu to complete your setup. ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Cursor.Current = Cursors.Default
            Exit Sub

        End Try
        Cursor.Current = Cursors.Default
        LblMessage.Text = "The Wizard is complete. You will need to restart WELVATO " & Chr(13) & Chr(10) & _
                            "for settings to take affect. After restart you may " & Chr(13) & Chr(10) & _
                            "wish to use the Server Setup to fine tune your settings." & Chr(13) & Chr(10) & _
                            "You can now exit this form. "
    End Sub

    ''' <summary>
    ''' Collects one server's details into the form fields for CmdBuildIniFile_Click. It connects to
    ''' master with Windows authentication, then reads the disks over WMI, the version, the backup
    ''' lists, the CPU count, the memory and the fastest network counter. Each step has its own
    ''' fallback; only a failed connect or an unknown version clears InstanceOK and stops early. It
    ''' leaves sscn open, so the caller must close it.
    ''' </summary>
    Sub LoadDBtoINI(ByVal Instance As String)
        Dim prcount As Long
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim strdbname As String
        Dim x As String
        Dim arrInstances() As String

        Dim g As Integer
        Dim idx As Integer
        Dim nam As String
        Dim osname As String
        Dim objSWbemServices As Object
        Dim colsysdisk As Object
        Dim disk As Object
        Dim colsys As Object
        Dim objItem As Object
        Dim lngMemory As Long = 0
        Dim dblist As String = Nothing

        Dim BandwidthReadError As String
        Dim perfCount As PerformanceCounter
        Dim instancename() As String
        Dim instance2 As String = Nothing
        Dim objCategory As PerformanceCounterCategory
        ' Raised before any check, so failed servers also use up a number.
        Servercount = Servercount + 1
        ' A backslash separates the machine from a named instance: HOST\SALES gives HOST, while a
        ' plain HOST is used as it is.
        intstart = Instance.IndexOf("\")
        If intstart = -1 Then
            'Instance not included
            Strsvrname = Instance
        Else
            Strsvrname = Instance.Substring(0, intstart)
        End If
        '
        ' This first section validates we can log into the server
        ' and determines what version of SQL Server we are dealing with.
        '
        Try
            ' Integrated Security uses the wizard user's own Windows login. master is the starting
            ' catalog; the queries below name msdb and master explicitly or read server-wide
            ' views.
            strConnection = "Data Source=" & Instance & ";Initial Catalog=master;Integrated Security=True;Connect Timeout=15"
            sscn = New SqlClient.SqlConnection
            sscn.ConnectionString = strConnection
            sscn.Open()
        Catch ex As Exception
            MsgBox("The Wizard was unable to connect to server " & Instance & ". Check that the" & Chr(13) & Chr(10) & _
            "name has been spelled correctly, and that your credentials on this " & Chr(13) & Chr(10) & _
            "server are system administrator" & ex.Message, MsgBoxStyle.OkOnly, "Warning")
            ' Clearing InstanceOK makes the caller skip this server's section.
            InstanceOK = False
            Exit Sub
        End Try
        '
        'Attempt to get information from wmi so we do not have a heavy local load and so that 
        'This will not impact the statistics being measured.  
        strdisk = ""
        Try
            ' The WMI moniker with impersonate connects to root\cimv2 on the machine part only,
            ' because WMI has no notion of SQL instances.
            objSWbemServices = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & Strsvrname & "\root\cimv2")
            ' DriveType 3 is a local fixed disk in Win32_LogicalDisk, so removable, network and
            ' optical drives are left out.
            colsysdisk = objSWbemServices.ExecQuery("Select * from Win32_LogicalDisk Where DriveType = " & 3 & "")
            For Each disk In colsysdisk
                ' Only the drive letter is kept, so disks C: and E: give CE.
                strdisk = strdisk & Strings.Left(disk.name, 1)
            Next
        Catch ex As Exception
            MsgBox("WELVATO was unable to collect drive information, for server: " & Instance & " this may be a result " & Chr(13) & Chr(10) & "of permissions not being able to read WMI objects on the server " & Chr(13) & Chr(10) & "Defaulting to the ""C"" drive " & Chr(13) & Chr(10) & "Error: " & ex.Message, MsgBoxStyle.OkOnly, "Information")
            strdisk = "C"
        End Try
        '
        'Gather SQL Version
        '
        Try
            ' productversion is text such as 10.50.1600.1, and its leading major number picks the
            ' year.
            sqlcmd = New SqlClient.SqlCommand("SELECT SERVERPROPERTY('productversion')", sscn)
            ProdVersion = sqlcmd.ExecuteScalar()

            ' Each major version maps to a release year. For example, 10.50.1600.1 starts with 10
            ' and gives 2008, and 12.0.2000.8 gives 2014. A major outside 8 to 14 falls to the
            ' Else, and the server is dropped.
            If ProdVersion.StartsWith("8") Then
                ProdVersion = "2000"
            ElseIf ProdVersion.StartsWith("9") Then
                ProdVersion = "2005"
            ElseIf ProdVersion.StartsWith("10") Then
                ProdVersion = "2008"
            ElseIf ProdVersion.StartsWith("11") Then
                ProdVersion = "2012"
            ElseIf ProdVersion.StartsWith("12") Then
                ProdVersion = "2014"
            ElseIf ProdVersion.StartsWith("13") Then
                ProdVersion = "2016"
            ElseIf ProdVersion.StartsWith("14") Then
                ProdVersion = "2017"
            Else
                MsgBox("WELVATO was unable to determine the SQL version for server: " & Instance & Chr(13) & Chr(10) & "Check that the server name is valid and that SQL server is version 2000 thru 2012. ", MsgBoxStyle.OkOnly, "ERROR")
                InstanceOK = False
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("WELVATO was unable to determine the SQL version for server: " & Instance & Chr(13) & Chr(10) & "Check that the server name is valid and that SQL server is running. " & Chr(13) & Chr(10) & "ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            InstanceOK = False
            Exit Sub
        End Try
        '
        'Gather a List of databases that require a full backup
        '

        Try
            ' Finds databases that have at least one full backup (type D) recorded in msdb and
            ' still exist in sysdatabases. Distinct removes repeats from multiple backups.
            sqlcmd = New SqlClient.SqlCommand("select distinct bs.database_name  from msdb.dbo.backupset bs,master.dbo.sysdatabases db " & _
                     " where bs.database_name = db.name and bs.type = 'D' " & _
                      " ", sscn)
            reader = sqlcmd.ExecuteReader()
            ' Names are joined with a trailing comma, such as master,model, and the last comma is
            ' removed next.
            While reader.Read()
                dblist = dblist + reader(0) + ","
            End While
            ' Trace: master,model, has its last comma at index 12, which is removed. The remaining
            ' commas become ',' and the text is wrapped, giving ('master','model'). A single name,
            ' tempdb, gives ('tempdb').
            g = dblist.LastIndexOf(",")
            If g > 0 Then
                dblist = dblist.Remove(g, 1)
                dblist = dblist.Replace(",", "','")
                dblist = "('" & dblist & "')"

            Else
                dblist = ""
            End If
            FullBackupList = dblist
            reader.Close()
        Catch ex As Exception
            ' Any failure in this step falls back to the plain text master,msdb, which is not in
            ' the parenthesised form.
            FullBackupList = "master,msdb"
            If reader IsNot Nothing Then reader.Close()
        End Try
        '
        'Gather a List of databases that require a tran log backup
        '
        dblist = ""
        ' Same query with type L, the log backups recorded in msdb.
        sqlcmd = New SqlClient.SqlCommand("select distinct bs.database_name  from msdb.dbo.backupset bs,master.dbo.sysdatabases db " & _
                     " where bs.database_name = db.name and bs.type = 'L' " & _
                      " ", sscn)
        Try
            reader = sqlcmd.ExecuteReader()
            While reader.Read()
                dblist = dblist + reader(0) + ","

            End While
            g = dblist.LastIndexOf(",")
            If g > 0 Then
                dblist = dblist.Remove(g, 1)
                dblist = dblist.Replace(",", "','")
                dblist = "('" & dblist & "')"

            Else
                dblist = ""
            End If
            TranBackupList = dblist
            reader.Close()

        Catch ex As Exception
            ' A failure leaves the log list empty rather than naming any default databases.
            TranBackupList = ""
            If reader IsNot Nothing Then reader.Close()
        End Try
        '
        'Gather a Processor count using the SQL Server and if that fails the WMI data call
        '
        Try
            ' sys.dm_os_sys_info exists from SQL Server 2005 on. On 2000 this query throws, and
            ' the WMI fallbacks run.
            sqlcmd = New SqlClient.SqlCommand("SELECT cpu_count FROM sys.dm_os_sys_info;", sscn)
            strProcessors = sqlcmd.ExecuteScalar()

            If IsDBNull(Processors) Then
                Processors = 1
            End If

        Catch ex As Exception
            Try
                ' The first fallback reads both the physical and the logical processor counts from
                ' Win32_ComputerSystem and keeps the larger. For example, 2 processors with 8
                ' logical processors gives 8.
                objSWbemServices = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & Strsvrname & "\root\cimv2")
                colsys = objSWbemServices.ExecQuery("Select * from Win32_Computersystem")
                For Each objItem In colsys
                    strProcessors = objItem.NumberOfProcessors
                    instance2 = objItem.NumberofLogicalProcessors
                Next
                If Val(instance2) > Val(strProcessors) Then
                    strProcessors = instance2
                End If
            Catch
                ' The second fallback, reached if reading the logical count fails, uses only
                ' NumberOfProcessors.
                Try
                    objSWbemServices = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & Strsvrname & "\root\cimv2")
                    colsys = objSWbemServices.ExecQuery("Select * from Win32_Computersystem")
                    For Each objItem In colsys
                        strProcessors = objItem.NumberOfProcessors
                    Next

                Catch
                    ' The last resort is one processor.
                    strProcessors = 1
                End Try
            End Try
        End Try
        ' Processors gets the final count from whichever step succeeded.
        Processors = strProcessors
        '
        'Gather Total Memory usage from SQL and if sql fails try the WMI calls.
        '
        Try
            ' physical_memory_in_bytes / 1048576 is megabytes, so 8589934592 bytes gives 8192. The
            ' column has this name only in SQL Server 2005 through 2008 R2. On other versions the
            ' query fails and WMI is used.
            sqlcmd = New SqlClient.SqlCommand("SELECT physical_memory_in_bytes/1048576 AS [Physical Memory] FROM sys.dm_os_sys_info;", sscn)
            x = sqlcmd.ExecuteScalar()
            TotMemory = x
        Catch ex As Exception
            Try
                objSWbemServices = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & Strsvrname & "\root\cimv2")
                colsys = objSWbemServices.ExecQuery("Select * from Win32_Computersystem")
                For Each objItem In colsys
                    ' TotalPhysicalMemory is in bytes. Dividing by 1048576 gives megabytes,
                    ' rounded when stored in the Long, and the last item enumerated wins.
                    lngMemory = objItem.Totalphysicalmemory / 1048576
                Next
                TotMemory = lngMemory.ToString

            Catch
                ' 512 megabytes is the default when both sources fail.
                TotMemory = 512
            End Try
        End Try
        ' The megabyte text is converted and multiplied by 1000000, so 8192 becomes 8192000000 in
        ' MemTotal.
        TotMemory = TotMemory * 1000000
        '
        ' Identify the primary network in use and its bandwidth so we can use this 
        ' in our transfer speed calculations.
        '
        nam = ""
        osname = ""
        strdbname = ""
        x = ""
        ' Get the list of items on this computer and capture the one with the highest bandwidth

        nam = "Network Interface"
        Try
            ' Uses the remote machine's counters when a name is present, and the local computer's
            ' counters otherwise.
            If Strsvrname.Length > 0 Then
                objCategory = New PerformanceCounterCategory(nam, Strsvrname)
            Else
                objCategory = New PerformanceCounterCategory(nam)
            End If
            ' Each instance of the Network Interface category is one adapter.
            instancename = objCategory.GetInstanceNames
            prcount = 0
            If instancename.Length > 0 Then
                ' Sorting by name means a tie goes to the alphabetically first adapter, because
                ' only a strictly higher bandwidth replaces the current pick.
                Array.Sort(instancename)
                For idx = 0 To instancename.Length - 1
                    x = instancename(idx)
                    If x <> "" Then
                        perfCount = New PerformanceCounter()
                        perfCount.MachineName = Strsvrname
                        perfCount.CategoryName = "Network Interface"
                        perfCount.CounterName = "Current Bandwidth"
                        perfCount.InstanceName = x

                        Try
                            ' Current Bandwidth is in bits per second. Adapters at 100000000 and
                            ' 1000000000 leave the second one as NetworkInterface, with Bandwidth
                            ' 1000000000. NextValue is read a second time for the stored value.
                            If perfCount.NextValue > prcount Then
                                prcount = perfCount.NextValue
                                NetworkInterface = x        ' set nic
                                Bandwidth = prcount         ' set  bandwidth
                            End If
                        Catch ex As Exception
                            ' A counter that can't be read is skipped. Its message is kept only in
                            ' a local variable.
                            BandwidthReadError = ex.Message
                        End Try
                    End If
                Next
                ' if the network card is empty then set set the port and throuhput to blank
                If prcount < 1 Then
                    NetworkInterface = ""
                    Bandwidth = ""
                End If
            End If
        Catch ex As Exception
            NetworkInterface = ""
            Bandwidth = ""
            MsgBox("Unable to locate Network card for server: " & Instance & ", The network data " & Chr(13) & Chr(10) & "will not be included for this server. Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            ' This exit leaves InstanceOK True, so the server is still written, only with blank
            ' NIC entries.
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Both this handler and CmdCancel_Click_1 handle the Cancel click. This one closes the wizard
    ''' when WizardCalled is set, and otherwise opens a new WelvatoSvrSetup form while the wizard
    ''' stays open.
    ''' </summary>
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        If WizardCalled Then
            Me.Close()
        Else
            Dim WelvatoConfigChanger As New WelvatoSvrSetup()
            WelvatoConfigChanger.Show()
        End If
    End Sub

    Private Sub CmdAddServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAddServer.Click
        If String.IsNullOrEmpty(TxtNewServer.Text) Then
            MsgBox("Missing Server name?", MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If
        ' Rows are passed as text, with ; between the Instance and Enabled values, so a manually
        ' added server starts enabled.
        GrdServers.AddRow(TxtNewServer.Text & ";true")

    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click

        Me.Close()
    End Sub
    ''' <summary>
    ''' Adds the Instance (text) and Enabled (Boolean) columns to the grid once per form. The INI
    ''' writer reads them as Columns(0) and Columns(1).
    ''' </summary>
    Sub setgrid()
        If gridenabled = False Then
            Me.GrdServers.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn("Instance", GetType(String)))
            Me.GrdServers.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn("Enabled", GetType(Boolean)))
            GrdServers.SetDataBinding()
        End If
        gridenabled = True
    End Sub
    ''' <summary>
    ''' Adds the rows of the SQL browser enumeration to the grid as enabled servers. An error is
    ''' reported, and the rows added so far stay in the grid.
    ''' </summary>
    Sub DisplayData(ByVal table As DataTable)
        Dim instance As String
        Try
            setgrid()
            For Each row As DataRow In table.Rows
                ' DoEvents lets a Cancel click run mid-loop. blnCancel is set back to False when
                ' each scan starts.
                Application.DoEvents()
                If blnCancel Then
                    LblMessage.Text = "Process Cancelled."
                    Exit Sub
                End If
                ' Column 0 is ServerName and column 1 is InstanceName. A DBNull instance is the
                ' default instance, so DB1 stays DB1, while DB1 with SALES becomes DB1\SALES.
                If IsDBNull(row.Item(1)) Then instance = row.Item(0) Else instance = row.Item(0) + "\" + (row.Item(1))

                instance = instance + ";true"
                GrdServers.AddRow(instance)
            Next
        Catch ex As Exception
            MsgBox("The Wizard was unable to load the grid. Please use the configuration " & Chr(13) & Chr(10) & "Menu to complete your setup. ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Quick scan: SqlDataSourceEnumerator lists the servers that answer the SQL Server Browser
    ''' broadcast, and DisplayData adds each one as an enabled row.
    ''' </summary>
    Private Sub CmdScanForServers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdScanForServers.Click
        ' Declines to start while a full scan runs. This handler does not set blnScanning itself.
        If blnScanning Then Exit Sub
        blnCancel = False
        LblMessage.Text = "Searching for servers. Please stand by."

        ' Clears earlier results, manual additions included, before a new scan.
        GrdServers.Delete(0, GrdServers.RowCount)
        ' Refresh repaints the label before GetDataSources holds the UI thread.
        Me.Refresh()
        Cursor.Current = Cursors.WaitCursor
        Dim instance As System.Data.Sql.SqlDataSourceEnumerator = System.Data.Sql.SqlDataSourceEnumerator.Instance
        ' GetDataSources blocks until the broadcast finishes and offers no way to cancel. Only the
        ' grid fill that follows can be cancelled.
        Dim table As DataTable = instance.GetDataSources
        DisplayData(table)
        ' A cancelled fill keeps the Process Cancelled text set by DisplayData.
        If Not blnCancel Then LblMessage.Text = "Scan complete. If WELVATO found any servers they will be listed in the" & Chr(13) & Chr(10) & _
                          "grid. Un-check the enabled flag for servers that should not be" & Chr(13) & Chr(10) & _
                          "monitored. You may also enter any server manually by entering the" & Chr(13) & Chr(10) & _
                          """New Server Name"" and selecting ""Add Server"". "

        ' Next is enabled even when the scan found nothing or was cancelled.
        CmdNext.Enabled = True
        CmdBack.Enabled = True

        ' The manual-add controls appear after any scan, even an empty one, so servers can still
        ' be typed in.
        CmdAddServer.Visible = True
        LblNewServer.Visible = True
        TxtNewServer.Visible = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Full scan: searches Active Directory for computer objects and asks each one's service
    ''' manager whether any service name starts with MSSQL, adding matches as enabled rows. It can
    ''' find servers the quick scan misses, but it contacts every computer, so it is slow.
    ''' </summary>
    Private Sub CmdFullScanForServers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFullScanForServers.Click
        ' blnScanning blocks a second scan, which the DoEvents call below would otherwise let
        ' start. The Finally clears the flag on every exit from the Try.
        If blnScanning Then Exit Sub
        blnScanning = True
        blnCancel = False
        ' this is meant to check all servers for sql service state
        GrdServers.Delete(0, GrdServers.RowCount)
        ' Columns must exist before AddRow, and setgrid adds them only the first time.
        setgrid()
        LblMessage.Text = "Searching for servers. Please stand by."
        Me.Refresh()
        Cursor.Current = Cursors.WaitCursor
        Dim strObjectCategory As String = "computer"
        Dim ComputerName As String
        Dim entry As DirectoryEntry
        Dim search As DirectorySearcher
        Dim result As SearchResult
        Try
            'this will find the local domain active directory ldap soruce
            entry = New DirectoryEntry
            search = New DirectorySearcher
            search.SearchRoot = entry
            ' Unchecked, the LDAP filter keeps only computers whose operatingSystem attribute
            ' contains server. Checked, desktops are included.
            If ChkAllComputers.Checked Then
                search.Filter = "ObjectCategory=computer"
            Else
                search.Filter = "(&(ObjectCategory=computer)((operatingSystem=*server*)))"
            End If
            ' Using disposes the result collection even when Cancel exits early.
            Using results As SearchResultCollection = search.FindAll()
            For Each result In results
                ' DirectoryEntry.Name is the relative name, such as CN=HOST. Stripping CN= leaves
                ' the host name used to reach the machine.
                ComputerName = result.GetDirectoryEntry().Name
                ComputerName = ComputerName.Replace("CN=", "")
                LblMessage.Text = "searching for servers. Please stand by." & Chr(13) & Chr(10) & _
                                        "Scanning Computer: " + ComputerName
                ' DoEvents repaints the label and lets a Cancel click through between computers.
                Application.DoEvents()
                If blnCancel Then
                    LblMessage.Text = "Process Cancelled."
                    ' Exiting here still runs the Finally, so blnScanning is cleared.
                    Exit Sub
                End If

                Try
                    ' GetServices contacts the remote service manager. Machines that are off or
                    ' deny access throw, and the empty Catch skips them.
                    Dim services() = System.ServiceProcess.ServiceController.GetServices(ComputerName)
                    Dim service As System.ServiceProcess.ServiceController

                    For Each service In services
                        ' Both MSSQLSERVER and MSSQL$name services match. The machine is added
                        ' once, by name only, because the loop exits on the first match.
                        If service.ServiceName.StartsWith("MSSQL") Then
                            GrdServers.AddRow(ComputerName + ";true")
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
            Next result
            End Using
        Catch ex As Exception
            ' Reached when the domain directory itself can't be bound or searched. No rows are
            ' added, and Next is not enabled by this path.
            MsgBox("There was a problem, possibly with identifying your network. " & Chr(13) & Chr(10) & "Try the quick scan as an alternative. " & Chr(13) & Chr(10) & "ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        Finally
            blnScanning = False
        End Try

        LblMessage.Text = "Scan complete. If WELVATO found any servers they will be listed in the" & Chr(13) & Chr(10) & _
                          "grid. Un-check the enabled flag for servers that should not be" & Chr(13) & Chr(10) & _
                          "monitored. You may also enter any server manually by entering the" & Chr(13) & Chr(10) & _
                          """New Server Name"" and selecting ""Add Server"". " & Chr(13) & Chr(10) & _
                          "IMPORTANT, The server names presented only show the default instances." & Chr(13) & Chr(10) & _
                          "If you have named instances you should make those changes now prior" & Chr(13) & Chr(10) & _
                          "to saving the file in the next step. "
        CmdNext.Enabled = True
        CmdBack.Enabled = True

        CmdAddServer.Visible = True
        LblNewServer.Visible = True
        TxtNewServer.Visible = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only sets the flag. A running scan loop sees it at its next DoEvents check and stops.
    ''' </summary>
    Private Sub CmdCancel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        blnCancel = True
    End Sub

    Private Sub QuickSetupHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuickSetupHelpToolStripMenuItem.Click
        Dim helppath As String
        Try
            ' The current directory may differ from the install folder, so the base directory is
            ' tried next, and that fallback opens WELVATOHelp.pdf.
            helppath = Environment.CurrentDirectory
            ' Process.Start opens the PDF with its associated viewer. It throws when the file or a
            ' viewer is missing, which triggers the fallback.
            System.Diagnostics.Process.Start(helppath & "\Quick Setup Wizard.pdf")
        Catch ex As Exception
            Try
                helppath = AppDomain.CurrentDomain.BaseDirectory
                System.Diagnostics.Process.Start(helppath + "WELVATOHelp.pdf")
            Catch ex2 As Exception
                MsgBox("Unable to locate or open Quick Setup Wizard.pdf ERROR: " & ex2.Message, MsgBoxStyle.OkOnly, "Non Critical ERROR")
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Same two-step lookup as the quick setup help, for WELVATOHelp.pdf: the current directory
    ''' first, then the base directory.
    ''' </summary>
    Private Sub WELVATOAdministratorsGuideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WELVATOAdministratorsGuideToolStripMenuItem.Click
        Dim helppath As String
        Try
            helppath = Environment.CurrentDirectory
            System.Diagnostics.Process.Start(helppath & "\WELVATOHelp.pdf")
        Catch ex As Exception
            Try
                helppath = AppDomain.CurrentDomain.BaseDirectory
                System.Diagnostics.Process.Start(helppath + "WELVATOHelp.pdf")
            Catch ex2 As Exception
                MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " & ex2.Message, MsgBoxStyle.OkOnly, "Non Critical ERROR")
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Sets the log-on account of the WELVATO Database Scanner and WELVATO History Collector
    ''' services through WMI. It can also create the Windows login with db_owner in the WELVATO
    ''' database, and it writes service timer settings to CalroZo_Configuration. Next is enabled
    ''' only when every step succeeds.
    ''' </summary>
    Private Sub CmdCreateServiceAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCreateServiceAccount.Click

        Dim review As SqlClient.SqlCommand
        review = New SqlClient.SqlCommand

        Try
            ' Win32_Service.Change takes its arguments by position. Indexes 6 and 7 are StartName
            ' and StartPassword, and Nothing leaves the other settings unchanged. The same array
            ' is reused for the second service.
            Dim inparams As Object() = New Object(7) {Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, TxtScanHistAcct.Text, TxtScanHistPwd.Text}
            Dim mgObj As ManagementObject

            ' Binds the local service by name. A missing service throws, and the outer Catch
            ' handles it.
            mgObj = New ManagementObject("Win32_Service.Name='WELVATO Database Scanner'")
            Dim result As Long = mgObj.InvokeMethod("Change", inparams)
            ' Change returns 0 on success. Any other code stops here before any database work, and
            ' Next stays disabled.
            If result <> 0 Then
                MsgBox("This account for WELVATO Database Scanner is either invalid or lacks the permissions to run the service." & Chr(13) & Chr(10) & _
                        "Check that the user/password is correct. " & Chr(13) & Chr(10) & _
                        "Check that you have included the domain name with your user account as in DOMAIN\user. " & Chr(13) & Chr(10) & _
                        "Check that the WELVATO service account has at a minimum database owner access to the WELVATO database. " & Chr(13) & Chr(10) & _
                      "Check that if using a local account you have prefixed the account with .\ " & Chr(13) & Chr(10) & _
                        "Check that the user account in local security policy has ""log on as a service"" privledges allowed. " & Chr(13) & Chr(10) & _
                        "Check that the password is not null " & Chr(13) & Chr(10) & _
                        "ERROR: " & result, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub


            End If

            ' Answering No skips login creation and goes straight to the configuration update.
            Dim rtn As MsgBoxResult
            rtn = MsgBox("Would you like to add this login/user to the WELVATO database DBO role." & Chr(13) & Chr(10) & _
                         "It is required by the service to execute properly. Select ""YES"" to " & Chr(13) & Chr(10) & _
                         "add this role or ""NO"" if the acount already exists.", MsgBoxStyle.YesNo, "Create a Login")
            If rtn = MsgBoxResult.Yes Then
                ' Doubling ] keeps the name inside the bracket-quoted identifiers, so a]b becomes
                ' a]]b.
                Dim acctName As String = TxtScanHistAcct.Text.Replace("]", "]]")
                Try
                    ' This uses Initial Catalog WELVATO, so the database created on page 0 must
                    ' already exist.
                    strConnection = "Data Source=" & TxtWELVATOServer.Text & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"
                    sscn = New SqlClient.SqlConnection
                    sscn.ConnectionString = strConnection
                    sscn.Open()

                    review = New SqlClient.SqlCommand
                    ' Set connection for review.
                    review.Connection = sscn
                    ' Create a review command.
                    review.CommandText = "USE [master]; CREATE LOGIN [" & acctName & "] FROM WINDOWS WITH DEFAULT_DATABASE=[master]; " & _
                        "USE [WELVATO];  CREATE USER [" & acctName & "] FOR LOGIN [" & acctName & "]  ALTER ROLE [db_owner] ADD MEMBER [" & acctName & "]"
                    ' One batch creates the login from Windows, then the database user, then the
                    ' db_owner membership through ALTER ROLE ADD MEMBER, a form SQL Server accepts
                    ' from 2012 on.
                    review.ExecuteNonQuery()
                    sscn.Close()
                Catch ex As Exception
                    Try
                        ' The retry uses sp_addrolemember, which older versions accept. If the
                        ' login or user already exists, this fails too, the warning below is
                        ' shown, and the method carries on.
                        review.CommandText = "USE [master]; CREATE LOGIN [" & acctName & "] FROM WINDOWS WITH DEFAULT_DATABASE=[master]; " & _
                        "USE [WELVATO];  CREATE USER [" & acctName & "] FOR LOGIN [" & acctName & "];  EXEC sp_addrolemember [db_owner], [" & acctName & "]; "

                        review.ExecuteNonQuery()
                        sscn.Close()
                    Catch ex2 As Exception
                        sscn.Close()
                        MsgBox("This Login may already exists see error details:" & ex2.Message, MsgBoxStyle.OkOnly, "Warning")
                    End Try
                End Try
            End If

            ' The flag is joined into the SQL as text, so the column gets 'True'.
            Dim bnlperms As Boolean = True
            strConnection = "Data Source=" & TxtWELVATOServer.Text & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"
            sscn = New SqlClient.SqlConnection
            sscn.ConnectionString = strConnection
            sscn.Open()

            review = New SqlClient.SqlCommand
            ' Set connection for review.
            review.Connection = sscn
            ' Create a review command.
            review.CommandText = "update CalroZo_Configuration set TimerShortInterval = 2 " & _
                "  , TimerLongInterval = 10 , RunWELVATOAsService = '" & bnlperms & "'"
            ' With no WHERE clause, every row of CalroZo_Configuration gets TimerShortInterval 2,
            ' TimerLongInterval 10 and the service flag.
            review.ExecuteNonQuery()

            Dim mgObj2 As ManagementObject
            mgObj2 = New ManagementObject("Win32_Service.Name='WELVATO History Collector'")
            Dim result2 As Long = mgObj2.InvokeMethod("Change", inparams)
            If result2 <> 0 Then
                ' 22 is the Win32_Service return code for an invalid service account. Other
                ' non-zero codes get a generic message, and both paths keep Next disabled.
                If result2 = 22 Then
                    MsgBox("This account for WELVATO History collector is either invalid or lacks the permissions to run the service.", MsgBoxStyle.OkOnly, "Warning")
                    sscn.Close()
                    Exit Sub
                End If
                MsgBox("Unable to set these permissions for WELVATO History collector Error = " & result2, MsgBoxStyle.OkOnly, "Warning")
                sscn.Close()
                Exit Sub
            End If

            sscn.Close()
            ' Reached only after both services accepted the account and the configuration update
            ' ran.
            CmdNext.Enabled = True
            CmdBack.Enabled = True
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            ' Any exception, including a WMI bind or connection failure, ends here and leaves Next
            ' unchanged.
            If sscn IsNot Nothing Then sscn.Close()
            MsgBox("Unable to save WELVATO Performance Configuration Data Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try

    End Sub

    Private Sub CmdSaveScanHist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
