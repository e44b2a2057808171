Imports System.IO

Partial Public Class WelvatoSvrSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes WELVATO.INI from the form: the global settings, "SQLH2 Database=" last of them (the
    ''' line after which Load_INI_into_Array reads server sections), "ServerNames=" (after which
    ''' GetINISettings and the services read them), then one section per named server. The old file
    ''' is kept first as WELVATO_INI_*.bkp, as the setup wizard does.
    ''' </summary>
    Private Sub Save_INI()
        Try
            BackupINI()
            Using sw As New StreamWriter(g_strINIFilePath)
                sw.WriteLine("[Servers]")
                sw.WriteLine("Polling Interval=" & CboInterval.Text)
                sw.WriteLine("WELVATO Server=" & TxtWelvatoServer.Text)
                sw.WriteLine("Font=" & CboFont.Text)
                sw.WriteLine("Display=" & CboDisplay.Text)
                sw.WriteLine("Skin=" & CboSkins.Text)
                sw.WriteLine("Email Server=" & TxtEmailServer.Text)
                sw.WriteLine("Email User=" & TxtEmailUser.Text)
                sw.WriteLine("Email Password=" & TxtEmailPassword.Text)
                sw.WriteLine("Email Port=" & TxtEmailPort.Text)
                sw.WriteLine("Email Recipients=" & TxtRecipients.Text)
                sw.WriteLine("Email From=" & TxtFrom.Text)
                sw.WriteLine("Email Resend Delay=" & CboResendDelay.Text)
                sw.WriteLine("Email Check Server=" & IIf(ChkServerDown.Checked, "Y", "N"))
                sw.WriteLine("Email Check Job Failed=" & IIf(ChkJobFailed.Checked, "Y", "N"))
                sw.WriteLine("Email Check Drive Space=" & IIf(ChkDriveSpace.Checked, "Y", "N"))
                sw.WriteLine("Email Check Agent=" & IIf(ChkAgentDown.Checked, "Y", "N"))
                sw.WriteLine("Email Check Memory=" & IIf(ChkLowMemory.Checked, "Y", "N"))
                sw.WriteLine("Email Check CPU=" & IIf(ChkHighCPU.Checked, "Y", "N"))
                sw.WriteLine("Email Check Paging=" & IIf(ChkPaging.Checked, "Y", "N"))
                sw.WriteLine("Email Check File Size=" & IIf(ChkFileSize.Checked, "Y", "N"))
                sw.WriteLine("Email Check Backups=" & IIf(ChkBackups.Checked, "Y", "N"))
                sw.WriteLine("Email Check Replication=" & IIf(ChkReplication.Checked, "Y", "N"))
                sw.WriteLine("SQLH2 Server=" & TxtSQLH2Server.Text)
                sw.WriteLine("SQLH2 Database=" & TxtSQLH2Database.Text)
                sw.WriteLine("ServerNames=")
                For i As Integer = 0 To intArrayCnt
                    With strArray(i)
                        ' A record added but never saved has no name and is left out.
                        If .ServerName <> "" Then
                            sw.WriteLine("[" & .ServerName & "]")
                            ' ServerAlias comes first: GetINISettings greys the alias's button on
                            ' CheckDB=N.
                            sw.WriteLine("ServerAlias=" & .ServerAlias)
                            sw.WriteLine("CheckDB=" & .CheckDB)
                            sw.WriteLine("SecondChance=" & .SecondChance)
                            sw.WriteLine("CheckFileSize=" & .CheckFileSize)
                            sw.WriteLine("CheckFiles=" & .CheckFiles)
                            sw.WriteLine("FullBackups=" & .FullBackups)
                            sw.WriteLine("TranBackups=" & .TranBackups)
                            sw.WriteLine("FullBackupAge=" & .FullBackupAge)
                            sw.WriteLine("TranBackupAge=" & .TranBackupAge)
                            sw.WriteLine("CPUCnt=" & .CPUCnt)
                            sw.WriteLine("ServerVer=" & .ServerVer)
                            sw.WriteLine("ConnectTimeout=" & .ConnectTimeout)
                            sw.WriteLine("DriveFullPercent=" & .DriveFullPercent)
                            sw.WriteLine("CheckTableStats=" & .CheckTableStats)
                            sw.WriteLine("CheckCube=" & .CheckCube)
                            sw.WriteLine("MemTotal=" & .MemTotal)
                            sw.WriteLine("NICName=" & .NICName)
                            sw.WriteLine("NICBandwidth=" & .NICBandwidth)
                            sw.WriteLine("CheckPermissions=" & .CheckPermissions)
                            sw.WriteLine("ReplArticles=" & .ReplArticles)
                            sw.WriteLine("CheckAgentRunning=" & .CheckAgentRunnning)
                            sw.WriteLine("DBChkFileSize=" & .DBChkFileSize)
                            sw.WriteLine("DBChkFailedJobs=" & .DBChkFailedJobs)
                            sw.WriteLine("DBChkBackups=" & .DBChkBackups)
                            sw.WriteLine("DBChkReplication=" & .DBChkReplication)
                            sw.WriteLine("CheckRam=" & .CheckRam)
                            sw.WriteLine("CheckPaging=" & .CheckPaging)
                            sw.WriteLine("CheckCPU=" & .CheckCPU)
                            sw.WriteLine("CheckDiskQueue=" & .CheckDiskQueue)
                            sw.WriteLine("FileFullPercent=" & .FileFullPercent)
                            sw.WriteLine("RamFullPercent=" & .RamFullPercent)
                            sw.WriteLine("CPUQueue=" & .CPUQueue)
                            sw.WriteLine("DiskQueue=" & .DiskQueue)
                            sw.WriteLine("PagingPerSecond=" & .PagingPerSecond)
                            sw.WriteLine("Connection=" & .Connection)
                            sw.WriteLine("CheckSplitIO=" & .CheckPageSplits)
                            sw.WriteLine("CheckDriveAccessTime=" & .CheckDriveAccesstime)
                            sw.WriteLine("CheckFragmentation=" & .CheckFragmentation)
                            sw.WriteLine("SplitMax=" & .PageSplitMax)
                            sw.WriteLine("DriveAccessTime=" & .DriveAccessTimeMax)
                            sw.WriteLine("FragmentationPercent=" & .FragmentationPercent)
                        End If
                    End With
                Next
            End Using
            blnUpdatePending = False
            CmdSave.BackColor = BGSkin
            CmdSave.ForeColor = FGSkin
        Catch ex As Exception
            MsgBox("There is a problem writing the WELVATO.INI file. ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the current WELVATO.INI as WELVATO_INI_yyyyMMdd_HHmmss.bkp beside it, the name the
    ''' setup wizard gives its backups; CmdRollBack goes back to the newest of them.
    ''' </summary>
    Private Sub BackupINI()
        If File.Exists(g_strINIFilePath) Then
            File.Copy(g_strINIFilePath, AppDomain.CurrentDomain.BaseDirectory & "WELVATO_INI_" & Format(Now(), "yyyyMMdd_HHmmss") & ".bkp", True)
        End If
    End Sub

    ''' <summary>
    ''' Puts the fields on screen into the current record, the reverse of LoadNewRecord, and marks
    ''' WELVATO.INI as needing a save. A record made by CmdAddNewServer takes its name from TxtServer
    ''' and joins the server list; a loaded record keeps its name, because the callers may already
    ''' show the next server's name in TxtServer.
    ''' </summary>
    Private Sub SaveNewServer()
        If TxtServer.Text = "" Then
            MsgBox("Missing Server name?", MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If
        ' With no record yet (no WELVATO.INI, or all deleted) the first one is made here.
        If intArrayCnt < 0 Then
            intArrayCnt = 0
            strArrayCurrentKey = 0
            ReDim strArray(0)
        End If
        If ReplGrid.Visible Then SaveReplicationGrid()
        With strArray(strArrayCurrentKey)
            If .ServerName = "" Then .ServerName = TxtServer.Text
            .CheckDB = IIf(DBChkServer.Checked, "Y", "N")
            .SecondChance = IIf(DBChkProblemServer.Checked, "Y", "N")
            .CheckFileSize = IIf(DBChkDiskSize.Checked, "Y", "N")
            .DBChkFileSize = IIf(DBChkFileSize.Checked, "Y", "N")
            .DBChkFailedJobs = IIf(DBChkFailedJobs.Checked, "Y", "N")
            .DBChkBackups = IIf(DBChkBackups.Checked, "Y", "N")
            .DBChkReplication = IIf(DBChkReplication.Checked, "Y", "N")
            .CheckRam = IIf(DBChkRam.Checked, "Y", "N")
            .CheckPaging = IIf(DBChkPaging.Checked, "Y", "N")
            .CheckCPU = IIf(DBChkCPU.Checked, "Y", "N")
            .CheckDiskQueue = IIf(DBChkDiskQueue.Checked, "Y", "N")
            .CheckPageSplits = IIf(DBChkPageSplits.Checked, "Y", "N")
            .CheckDriveAccesstime = IIf(DBChkDrvAccess.Checked, "Y", "N")
            .CheckFragmentation = IIf(DBChkFragmentation.Checked, "Y", "N")
            .CheckAgentRunnning = IIf(DBChkAgent.Checked, "Y", "N")
            .CheckCube = IIf(DBChkCube.Checked, "Y", "N")
            .CheckPermissions = IIf(DBChkSecurity.Checked, "Y", "N")
            .CheckFiles = TxtDskToChk.Text
            ' The backup lists go back to the quoted SQL IN form: master,msdb gives ('master','msdb').
            .FullBackups = IIf(TxtFullBkup.Text = "", "", "('" & TxtFullBkup.Text.Replace(",", "','") & "')")
            .TranBackups = IIf(TxtTranBkup.Text = "", "", "('" & TxtTranBkup.Text.Replace(",", "','") & "')")
            .FullBackupAge = TxtFulBkpChkTime.Text
            .TranBackupAge = TxtTranBkpChkTime.Text
            .CPUCnt = TxtCPUCnt.Text
            .ServerVer = CboSvrTyp.Text
            .ConnectTimeout = TxtConnectionTimeout.Text
            .DriveFullPercent = TxtDriveFullPct.Text
            .FileFullPercent = TxtFilePctFull.Text
            .PageSplitMax = TxtSplitMax.Text
            .DriveAccessTimeMax = TxtDriveAccessTime.Text
            .FragmentationPercent = TxtFragmentation.Text
            .RamFullPercent = TxtRamPctFull.Text
            .PagingPerSecond = TxtPagingPerSecond.Text
            .CPUQueue = TxtCPUQueue.Text
            .DiskQueue = TxtDiskQueue.Text
            .ServerAlias = TxtServerAlias.Text
            ' Memory and bandwidth are shown in millions, as LoadNewRecord divides them.
            .MemTotal = CStr(CDbl(TxtTotMem.Text) * 1000000)
            .Connection = TxtConnect.Text
            .NICName = TxtNetworkInterface.Text
            .NICBandwidth = If(TxtBandwidth.Text = "", "", CStr(CDbl(TxtBandwidth.Text) * 1000000))
            .ReplArticles = TxtReplicationArticles.Text
        End With
        If strArrayCurrentKey >= TxtServer.Items.Count Then TxtServer.Items.Add(TxtServer.Text)
        blnChangesPending = False
        CmdSaveNewServer.BackColor = BGSkin
        CmdSaveNewServer.ForeColor = FGSkin
        CmdSaveSetup_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Starts a new, empty record at the end of the list with the default settings on screen.
    ''' </summary>
    Private Sub CmdAddNewServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAddNewServer.Click
        intArrayCnt += 1
        ReDim Preserve strArray(intArrayCnt)
        strArrayCurrentKey = intArrayCnt
        ClearFields()
    End Sub

    Private Sub CmdSaveNewServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSaveNewServer.Click
        SaveNewServer()
    End Sub

    ''' <summary>
    ''' Takes the current server out of the list; WELVATO.INI loses it on the next save.
    ''' </summary>
    Private Sub CmdDltServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDltServer.Click
        If intArrayCnt < 0 Then Exit Sub
        If MsgBox("Remove server " & TxtServer.Text & " from WELVATO.INI?", MsgBoxStyle.YesNo, "Warning") = MsgBoxResult.No Then Exit Sub
        For i As Integer = strArrayCurrentKey To intArrayCnt - 1
            strArray(i) = strArray(i + 1)
        Next
        intArrayCnt -= 1
        ReDim Preserve strArray(intArrayCnt)
        ' LoadComplete off keeps TxtServer_SelectedIndexChanged from looking up the removed name.
        LoadComplete = False
        If strArrayCurrentKey < TxtServer.Items.Count Then TxtServer.Items.RemoveAt(strArrayCurrentKey)
        If intArrayCnt >= 0 Then Load_First_Record()
        LoadComplete = True
        blnChangesPending = False
        CmdSaveSetup_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Creates (or brings up to date) the WELVATO database on the WELVATO server, as the setup
    ''' wizard's Build Database step does; the server name then wants saving in WELVATO.INI.
    ''' </summary>
    Private Sub CmdCreateServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCreateServer.Click
        If TxtWelvatoServer.Text = "" Then
            MsgBox("Please enter a server name", MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If
        strWELVATOServer = TxtWelvatoServer.Text
        SubReturn = 0
        Create_WELVATO_Database_And_Objects()
        If SubReturn = 0 Then CmdSaveSetup_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Goes back to the newest WELVATO.INI kept as WELVATO_INI_*.bkp (by Save_INI, the INI editor
    ''' or the setup wizard) and shows it.
    ''' </summary>
    Private Sub CmdRollBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRollBack.Click
        ' The backups are named BaseDirectory & "WELVATO_INI_..." as BackupINI and the wizard write them.
        Dim Prefix As String = AppDomain.CurrentDomain.BaseDirectory & "WELVATO_INI_"
        Dim Backups() As String = Directory.GetFiles(Path.GetDirectoryName(Prefix), Path.GetFileName(Prefix) & "*.bkp")
        If Backups.Length = 0 Then
            MsgBox("There is no saved WELVATO.INI (WELVATO_INI_*.bkp) to roll back to.", MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If
        ' The names carry the date and time they were kept, so the last in order is the newest.
        Array.Sort(Backups)
        If MsgBox("Replace WELVATO.INI with " & Path.GetFileName(Backups(Backups.Length - 1)) & "?", MsgBoxStyle.YesNo, "Roll Back") = MsgBoxResult.No Then Exit Sub
        File.Copy(Backups(Backups.Length - 1), g_strINIFilePath, True)
        ReloadINI()
    End Sub

    ''' <summary>
    ''' Opens WELVATO.INI as text; changed text is written back (the old file kept first) and shown.
    ''' </summary>
    Private Sub CmdINIEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdINIEdit.Click
        Dim Editor As New WELVATOTextBox
        SQLMessage = ""
        If File.Exists(g_strINIFilePath) Then SQLMessage = File.ReadAllText(g_strINIFilePath)
        Editor.Text = g_strINIFilePath
        Editor.ShowDialog()
        If Editor.TextBox1.Text <> SQLMessage AndAlso MsgBox("Save your changes to WELVATO.INI?", MsgBoxStyle.YesNo, "WELVATO.INI") = MsgBoxResult.Yes Then
            BackupINI()
            File.WriteAllText(g_strINIFilePath, Editor.TextBox1.Text)
            ReloadINI()
        End If
        Editor.Dispose()
    End Sub

    ''' <summary>
    ''' Shows WELVATO.INI again after it was replaced on disk.
    ''' </summary>
    Private Sub ReloadINI()
        LoadComplete = False
        TxtServer.Items.Clear()
        strArray = Nothing
        ' Load_INI_into_Array only ticks the e-mail boxes whose key is Y.
        For Each chk As CheckBox In GroupBox1.Controls
            chk.Checked = False
        Next
        Load_INI_into_Array()
        If intArrayCnt >= 0 Then Load_First_Record()
        LoadComplete = True
        blnChangesPending = False
        blnUpdatePending = False
        CmdSaveNewServer.BackColor = BGSkin
        CmdSaveNewServer.ForeColor = FGSkin
    End Sub

    ''' <summary>
    ''' Switches the replication articles between the text and the grid, carrying the edits across.
    ''' </summary>
    Private Sub CmdSeeReplGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSeeReplGrid.Click
        If ReplGrid.Visible Then
            SaveReplicationGrid()
        Else
            LoadReplicationGrid()
        End If
        ReplGrid.Visible = Not ReplGrid.Visible
        TxtReplicationArticles.Visible = Not ReplGrid.Visible
    End Sub
End Class
