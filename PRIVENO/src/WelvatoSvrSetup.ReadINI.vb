' Lets the setup form load the monitor's INI file, show its settings, and step through its
' per-server records. Load_INI_into_Array reads the file in one pass. Lines up to "SQLH2
' Database=" fill the global controls. Each later "[name]" header starts a new element of the
' shared strArray, and the key lines after it fill that element. The four navigation handlers
' share strArrayCurrentKey and blnChangesPending. Each one offers to save pending edits, moves the
' index within the array's bounds, calls LoadNewRecord, then clears the pending state.
Partial Public Class WelvatoSvrSetup
    Inherits System.Windows.Forms.Form

    Private Sub Load_INI_into_Array()

        Dim Line As String
        ' Splits the file into two parts. While False, lines are matched against the global keys.
        ' Once "SQLH2 Database=" has been read, lines are matched only against server headers and
        ' per-server keys, so a global key that appears later is ignored.
        Dim blnDBNameRead As Boolean = False

        Using sr As New IO.StreamReader(g_strINIFilePath)
            ' Starts one below the first index so the first server header raises it to 0. With no
            ' server headers it stays -1 and nothing is added to strArray.
            intArrayCnt = -1

            ' The read happens before the test at the bottom, so the final Nothing from ReadLine
            ' still runs through the comparisons once before the loop ends.
            Do
                Line = sr.ReadLine()

                If blnDBNameRead = False Then
                    ' Each key is matched by its exact prefix length, and the value is taken from
                    ' one past that length. For example, "Polling Interval=5" matches the
                    ' 17-character prefix, and Mid from 18 gives "5".
                    If Strings.Left(Line, 17) = "Polling Interval=" Then
                        CboInterval.Text = Strings.Mid(Line, 18)
                    ElseIf Strings.Left(Line, 15) = "WELVATO Server=" Then
                        TxtWelvatoServer.Text = Strings.Mid(Line, 16)
                    ElseIf Strings.Left(Line, 5) = "Font=" Then
                        ' A font size already held in strFontSize wins over the file, and the
                        ' combo shows whichever is kept. Display, Skin and Resend Delay below
                        ' follow the same rule.
                        If strFontSize = "" Then strFontSize = Strings.Mid(Line, 6)
                        CboFont.Text = strFontSize
                    ElseIf Strings.Left(Line, 8) = "Display=" Then
                        If strDisplay = "" Then strDisplay = Strings.Mid(Line, 9)
                        CboDisplay.Text = strDisplay
                    ElseIf Strings.Left(Line, 5) = "Skin=" Then
                        If strSkin = "" Then strSkin = Strings.Mid(Line, 6)
                        CboSkins.Text = strSkin
                    ElseIf Strings.Left(Line, 13) = "SQLH2 Server=" Then
                        TxtSQLH2Server.Text = Strings.Mid(Line, 14)
                    ElseIf Strings.Left(Line, 15) = "SQLH2 Database=" Then
                        TxtSQLH2Database.Text = Strings.Mid(Line, 16)
                        ' Reading the database name ends the global part of the file, so this key
                        ' must come after every other global key.
                        blnDBNameRead = True
                    ElseIf Strings.Left(Line, 13) = "Email Server=" Then
                        TxtEmailServer.Text = Strings.Mid(Line, 14)
                    ElseIf Strings.Left(Line, 11) = "Email User=" Then
                        TxtEmailUser.Text = Strings.Mid(Line, 12)
                    ElseIf Strings.Left(Line, 15) = "Email Password=" Then
                        TxtEmailPassword.Text = Strings.Mid(Line, 16)
                    ElseIf Strings.Left(Line, 11) = "Email Port=" Then
                        TxtEmailPort.Text = Strings.Mid(Line, 12)
                    ElseIf Strings.Left(Line, 17) = "Email Recipients=" Then
                        TxtRecipients.Text = Strings.Mid(Line, 18)
                    ElseIf Strings.Left(Line, 19) = "Email Resend Delay=" Then
                        If strResendDelay = "" Then strResendDelay = Strings.Mid(Line, 20)
                        CboResendDelay.Text = strResendDelay
                    ElseIf Strings.Left(Line, 11) = "Email From=" Then
                        TxtFrom.Text = Strings.Mid(Line, 12)
                    ElseIf Strings.Left(Line, 19) = "Email Check Server=" Then
                        ' Only "Y" changes the box, and only to checked. Any other value leaves
                        ' the box as it was, so a box checked before this load stays checked. The
                        ' same holds for the other Email Check flags.
                        If (Strings.Mid(Line, 20) = "Y") Then ChkServerDown.Checked = True
                    ElseIf Strings.Left(Line, 23) = "Email Check Job Failed=" Then
                        If Strings.Mid(Line, 24) = "Y" Then ChkJobFailed.Checked = True
                    ElseIf Strings.Left(Line, 24) = "Email Check Drive Space=" Then
                        If Strings.Mid(Line, 25) = "Y" Then ChkDriveSpace.Checked = True
                    ElseIf Strings.Left(Line, 22) = "Email Check File Size=" Then
                        If Strings.Mid(Line, 23) = "Y" Then ChkFileSize.Checked = True
                    ElseIf Strings.Left(Line, 18) = "Email Check Agent=" Then
                        If Strings.Mid(Line, 19) = "Y" Then ChkAgentDown.Checked = True
                    ElseIf Strings.Left(Line, 19) = "Email Check Memory=" Then
                        If Strings.Mid(Line, 20) = "Y" Then ChkLowMemory.Checked = True
                    ElseIf Strings.Left(Line, 16) = "Email Check CPU=" Then
                        If Strings.Mid(Line, 17) = "Y" Then ChkHighCPU.Checked = True
                    ElseIf Strings.Left(Line, 19) = "Email Check Paging=" Then
                        If Strings.Mid(Line, 20) = "Y" Then ChkPaging.Checked = True
                    ElseIf Strings.Left(Line, 20) = "Email Check Backups=" Then
                        If Strings.Mid(Line, 21) = "Y" Then ChkBackups.Checked = True
                    ElseIf Strings.Left(Line, 24) = "Email Check Replication=" Then
                        If Strings.Mid(Line, 25) = "Y" Then ChkReplication.Checked = True
                    End If
                ElseIf (Strings.Left(Line, 1) = "[") And (Not Strings.Mid(Line, 2, 7) = "Servers") Then
                    ' Grows the array by one and keeps the records already filled, so later key
                    ' lines write to the newest element.
                    intArrayCnt += 1
                    ReDim Preserve strArray(intArrayCnt)
                    ' Drops the brackets. For "[SQL01]", Len is 7, so Mid(Line, 2, 5) gives
                    ' "SQL01". The same name goes into the list control and into ServerName, so
                    ' list positions line up with array indexes.
                    TxtServer.Items.Add((Strings.Mid(Line, 2, Len(Line) - 2)))
                    strArray(intArrayCnt).ServerName = Strings.Mid(Line, 2, Len(Line) - 2)
                ElseIf Strings.Left(Line, 7) = "CheckDB" Then
                    ' Skips the key and its "=" and keeps a single character. "CheckDB=Y" gives
                    ' "Y", and any characters after it are dropped. CheckFileSize below does the
                    ' same.
                    strArray(intArrayCnt).CheckDB = Strings.Mid(Line, 9, 1)
                ElseIf Strings.Left(Line, 13) = "CheckFileSize" Then
                    strArray(intArrayCnt).CheckFileSize = Strings.Mid(Line, 15, 1)
                ElseIf Strings.Left(Line, 10) = "CheckFiles" Then
                    ' "CheckFileSize" is tested before "CheckFiles", so a line for one key is not
                    ' taken by the other's shorter prefix.
                    strArray(intArrayCnt).CheckFiles = Strings.Mid(Line, 12)
                ElseIf Strings.Left(Line, 13) = "DBChkFileSize" Then
                    strArray(intArrayCnt).DBChkFileSize = Strings.Mid(Line, 15)
                ElseIf Strings.Left(Line, 15) = "DBChkFailedJobs" Then
                    strArray(intArrayCnt).DBChkFailedJobs = Strings.Mid(Line, 17)
                ElseIf Strings.Left(Line, 16) = "DBChkReplication" Then
                    strArray(intArrayCnt).DBChkReplication = Strings.Mid(Line, 18)
                ElseIf Strings.Left(Line, 12) = "DBChkBackups" Then
                    strArray(intArrayCnt).DBChkBackups = Strings.Mid(Line, 14)
                ElseIf Strings.Left(Line, 15) = "FileFullPercent" Then
                    strArray(intArrayCnt).FileFullPercent = Strings.Mid(Line, 17)
                ElseIf Strings.Left(Line, 14) = "RamFullPercent" Then
                    strArray(intArrayCnt).RamFullPercent = Strings.Mid(Line, 16)
                ElseIf Strings.Left(Line, 15) = "PagingPerSecond" Then
                    strArray(intArrayCnt).PagingPerSecond = Strings.Mid(Line, 17)
                ElseIf Strings.Left(Line, 8) = "CPUQueue" Then
                    strArray(intArrayCnt).CPUQueue = Strings.Mid(Line, 10)
                ElseIf Strings.Left(Line, 9) = "DiskQueue" Then
                    strArray(intArrayCnt).DiskQueue = Strings.Mid(Line, 11)
                ElseIf Strings.Left(Line, 17) = "CheckAgentRunning" Then
                    ' Key names and field names do not always match. CheckAgentRunning goes to
                    ' CheckAgentRunnning, CheckSplitIO to CheckPageSplits, SplitMax to
                    ' PageSplitMax, and DriveAccessTime to DriveAccessTimeMax.
                    strArray(intArrayCnt).CheckAgentRunnning = Strings.Mid(Line, 19)
                ElseIf Strings.Left(Line, 11) = "FullBackups" Then
                    strArray(intArrayCnt).FullBackups = Strings.Mid(Line, 13)
                ElseIf Strings.Left(Line, 11) = "TranBackups" Then
                    strArray(intArrayCnt).TranBackups = Strings.Mid(Line, 13)
                ElseIf Strings.Left(Line, 13) = "FullBackupAge" Then
                    strArray(intArrayCnt).FullBackupAge = Strings.Mid(Line, 15)
                ElseIf Strings.Left(Line, 13) = "TranBackupAge" Then
                    strArray(intArrayCnt).TranBackupAge = Strings.Mid(Line, 15)
                ElseIf Strings.Left(Line, 6) = "CPUCnt" Then
                    strArray(intArrayCnt).CPUCnt = Strings.Mid(Line, 8)
                ElseIf Strings.Left(Line, 9) = "ServerVer" Then
                    strArray(intArrayCnt).ServerVer = Strings.Mid(Line, 11)
                ElseIf Strings.Left(Line, 14) = "ConnectTimeout" Then
                    strArray(intArrayCnt).ConnectTimeout = Strings.Mid(Line, 16)
                ElseIf Strings.Left(Line, 16) = "DriveFullPercent" Then
                    strArray(intArrayCnt).DriveFullPercent = Strings.Mid(Line, 18)
                ElseIf Strings.Left(Line, 8) = "MemTotal" Then
                    strArray(intArrayCnt).MemTotal = Strings.Mid(Line, 10)
                ElseIf Strings.Left(Line, 7) = "NICName" Then
                    strArray(intArrayCnt).NICName = Strings.Mid(Line, 9)
                ElseIf Strings.Left(Line, 12) = "NICBandwidth" Then
                    strArray(intArrayCnt).NICBandwidth = Strings.Mid(Line, 14)
                ElseIf Strings.Left(Line, 11) = "ServerAlias" Then
                    strArray(intArrayCnt).ServerAlias = Strings.Mid(Line, 13)
                ElseIf Strings.Left(Line, 15) = "CheckTableStats" Then
                    strArray(intArrayCnt).CheckTableStats = Strings.Mid(Line, 17)
                ElseIf Strings.Left(Line, 12) = "ReplArticles" Then
                    strArray(intArrayCnt).ReplArticles = Strings.Mid(Line, 14)
                ElseIf Strings.Left(Line, 10) = "Connection" Then
                    strArray(intArrayCnt).Connection = Strings.Mid(Line, 12)
                ElseIf Strings.Left(Line, 16) = "CheckPermissions" Then
                    strArray(intArrayCnt).CheckPermissions = Strings.Mid(Line, 18)
                ElseIf Strings.Left(Line, 8) = "CheckCPU" Then
                    strArray(intArrayCnt).CheckCPU = Strings.Mid(Line, 10)
                ElseIf Strings.Left(Line, 14) = "CheckDiskQueue" Then
                    strArray(intArrayCnt).CheckDiskQueue = Strings.Mid(Line, 16)
                ElseIf Strings.Left(Line, 8) = "CheckRam" Then
                    strArray(intArrayCnt).CheckRam = Strings.Mid(Line, 10)
                ElseIf Strings.Left(Line, 11) = "CheckPaging" Then
                    strArray(intArrayCnt).CheckPaging = Strings.Mid(Line, 13)
                ElseIf Strings.Left(Line, 12) = "CheckSplitIO" Then
                    strArray(intArrayCnt).CheckPageSplits = Strings.Mid(Line, 14)
                ElseIf Strings.Left(Line, 20) = "CheckDriveAccessTime" Then
                    strArray(intArrayCnt).CheckDriveAccesstime = Strings.Mid(Line, 22)
                ElseIf Strings.Left(Line, 18) = "CheckFragmentation" Then
                    strArray(intArrayCnt).CheckFragmentation = Strings.Mid(Line, 20)
                ElseIf Strings.Left(Line, 20) = "FragmentationPercent" Then
                    strArray(intArrayCnt).FragmentationPercent = Strings.Mid(Line, 22)
                ElseIf Strings.Left(Line, 8) = "SplitMax" Then
                    strArray(intArrayCnt).PageSplitMax = Strings.Mid(Line, 10)
                ElseIf Strings.Left(Line, 15) = "DriveAccessTime" Then
                    strArray(intArrayCnt).DriveAccessTimeMax = Strings.Mid(Line, 17)
                ElseIf Strings.Left(Line, 12) = "SecondChance" Then
                    strArray(intArrayCnt).SecondChance = Strings.Mid(Line, 14)
                ElseIf Strings.Left(Line, 9) = "CheckCube" Then
                    strArray(intArrayCnt).CheckCube = Strings.Mid(Line, 11)
                End If
            Loop Until Line Is Nothing
            ' Closes the reader before the Using block ends; the Using block would dispose it on
            ' leaving anyway.
            sr.Close()
        End Using

    End Sub

    Private Sub Load_First_Record()
        ' Sets the shared index to the first element before LoadNewRecord runs.
        strArrayCurrentKey = 0
        Call LoadNewRecord()
    End Sub

    Private Sub CmdFirstRecord_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles CmdFirstRecord.Click
        ' Only offers a save when an edit has been recorded. Answering No moves on, and the
        ' unsaved edits are not written.
        If blnChangesPending = True Then
            Dim res As MsgBoxResult = MsgBox("You have changes pending would you like to save?", MsgBoxStyle.YesNo, "Warning")
            If (res = MsgBoxResult.Yes) Then
                ' Runs before the index changes, so strArrayCurrentKey still points at the record
                ' being edited while the save happens.
                Call SaveNewServer()
            End If
        End If
        Call Load_First_Record()
        ' Cleared after the load, so the record just shown starts with no pending changes whatever
        ' ran during LoadNewRecord.
        blnChangesPending = False
        ' Resets the save button to the skin colours, the same reset each navigation handler
        ' performs.
        CmdSaveNewServer.BackColor = BGSkin
        CmdSaveNewServer.ForeColor = FGSkin
    End Sub

    Private Sub CmdPrevRecord_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles CmdPrevRecord.Click
        If blnChangesPending = True Then
            Dim res As MsgBoxResult = MsgBox("You have changes pending would you like to save?", MsgBoxStyle.YesNo, "Warning")
            If (res = MsgBoxResult.Yes) Then
                Call SaveNewServer()
            End If
        End If

        ' Steps back one and then clamps. From index 0 the key becomes -1, which is below LBound
        ' 0, so it is reset to 0 and the first record is shown again.
        strArrayCurrentKey -= 1
        If strArrayCurrentKey < LBound(strArray) Then
            strArrayCurrentKey = LBound(strArray)
        End If
        Call LoadNewRecord()
        blnChangesPending = False
        CmdSaveNewServer.BackColor = BGSkin
        CmdSaveNewServer.ForeColor = FGSkin
    End Sub

    Private Sub CmdNextRecord_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles CmdNextRecord.Click
        If blnChangesPending = True Then
            Dim res As MsgBoxResult = MsgBox("You have changes pending would you like to save?", MsgBoxStyle.YesNo, "Warning")
            If (res = MsgBoxResult.Yes) Then
                Call SaveNewServer()
            End If
        End If

        ' Steps forward one and then clamps. With three servers, UBound is 2, so pressing Next on
        ' index 2 gives 3, which is set back to 2.
        strArrayCurrentKey += 1
        If strArrayCurrentKey > UBound(strArray) Then
            strArrayCurrentKey = UBound(strArray)
        End If
        Call LoadNewRecord()
        blnChangesPending = False
        CmdSaveNewServer.BackColor = BGSkin
        CmdSaveNewServer.ForeColor = FGSkin
    End Sub

    Private Sub CmdLastRecord_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles CmdLastRecord.Click
        If blnChangesPending = True Then
            Dim res As MsgBoxResult = MsgBox("You have changes pending would you like to save?", MsgBoxStyle.YesNo, "Warning")
            If (res = MsgBoxResult.Yes) Then
                Call SaveNewServer()
            End If
        End If

        ' Jumps straight to the last filled element. intArrayCnt and UBound agree once records are
        ' loaded, because each header grows the array to that count.
        strArrayCurrentKey = UBound(strArray)
        Call LoadNewRecord()
        blnChangesPending = False
        CmdSaveNewServer.BackColor = BGSkin
        CmdSaveNewServer.ForeColor = FGSkin
    End Sub
End Class
