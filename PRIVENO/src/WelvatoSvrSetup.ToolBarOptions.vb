' Saves four toolbar preferences for the server setup form as rows in the WELVATO_Configuration
' table, and switches the form to another monitored server when one is picked from TxtServer. Each
' checkbox handler builds a new connection in the shared sscn field, sends one batch that updates
' the row for its setting or inserts it when missing, and reports the result in LblSetupMsg or a
' message box. The server-list handler does nothing until LoadComplete is set. It offers to save
' pending edits, finds the chosen name in strArray, loads that record and clears the
' pending-changes state.
Partial Public Class WelvatoSvrSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Groups per-server settings, and every member is declared As String, including counts,
    ''' percentages, ages and timeouts, so any arithmetic or comparison on them needs an explicit
    ''' conversion first.
    ''' </summary>
    Private Structure Config
        Dim ServerName As String
        Dim CheckDB, CheckFileSize, CheckFiles As String
        Dim FullBackups, TranBackups, FullBackupAge, TranBackupAge As String
        Dim CPUCnt, ServerVer, ConnectTimeout, DriveFullPercent As String
        Dim ServerAlias, CheckTableStats, CheckCube, MemTotal As String
        Dim NICName, NICBandwidth, ReplArticles, CheckPermissions As String
        Dim CheckAgentRunnning, DBChkFileSize, DBChkFailedJobs, DBChkBackups As String
        Dim DBChkReplication, FileFullPercent, CheckRam, CheckPaging As String
        Dim CheckCPU, CheckDiskQueue, RamFullPercent, PagingPerSecond As String
        Dim CPUQueue, DiskQueue, Connection, CheckPageSplits As String
        Dim CheckDriveAccesstime, CheckFragmentation, FragmentationPercent As String
        Dim PageSplitMax, DriveAccessTimeMax, SecondChance As String
    End Structure


    ''' <summary>
    ''' Runs whenever ChkAutoScroll.Checked changes, whether the user clicks it or code sets it, so
    ''' setting the box while loading stored values also writes the value back to the table.
    ''' </summary>
    Private Sub ChkAutoScroll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAutoScroll.CheckedChanged
        Dim sscm As New SqlClient.SqlCommand
        ' These preferences live in the WELVATO database on the server typed in TxtWelvatoServer, not on
        ' the monitored server chosen in TxtServer. The connection uses Windows authentication and
        ' waits up to 15 seconds to connect.
        strConnection = "Data Source=" & TxtWelvatoServer.Text & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"
        ' sscn is a class field shared with the other handlers here, not a local, so each call
        ' replaces whatever connection it held with a new, unopened one built from strConnection.
        sscn = New SqlClient.SqlConnection
        sscn.ConnectionString = strConnection
        sscm = New SqlClient.SqlCommand
        sscm.Connection = sscn

        'updated Group scheme to key sped up processing
        If ChkAutoScroll.Checked = True Then
            ' One batch does an upsert keyed on [Group] and [setting]. For example, the first time
            ' the box is checked no row exists, so the ELSE branch inserts
            ' ('WELVATOSvrSetup','ChkAutoScroll','1', description). A later uncheck finds that row
            ' and only updates SettingValue to '0', leaving Description as it was.
            sscm.CommandText = "if exists (select *  from WELVATO_configuration  where [Group] = 'WELVATOSvrSetup' " & _
                                " and [setting] = 'ChkAutoScroll') " & _
                               " BEGIN " & _
                               " Update WELVATO_Configuration " & _
                               " set [SettingValue] = '1' " & _
                               " where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkAutoScroll' " & _
                               " End " & _
                               " ELSE " & _
                               " BEGIN " & _
                               " Insert into WELVATO_Configuration " & _
                               " ([Group],[Setting],[SettingValue],[Description]) " & _
                               " values('WELVATOSvrSetup','ChkAutoScroll','1','Toolbar auto scroll option') " & _
                               " END "
        Else
            ' Same upsert as above with '0', so the row exists after either branch has run once.
            sscm.CommandText = "if exists (select *  from WELVATO_configuration  where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkAutoScroll') " & _
                               " BEGIN " & _
                               " Update WELVATO_Configuration " & _
                               " set [SettingValue] = '0' " & _
                               " where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkAutoScroll' " & _
                               " End " & _
                               " ELSE " & _
                               " BEGIN " & _
                               " Insert into WELVATO_Configuration " & _
                               " ([Group],[Setting],[SettingValue],[Description]) " & _
                               " values('WELVATOSvrSetup','ChkAutoScroll','0','Toolbar auto scroll option') " & _
                               " END "
        End If
        ' If Open fails, for example when the server does not answer within the 15-second timeout,
        ' or if the batch fails, the catch shows the error. The checkbox keeps its new state on
        ' screen while the stored value stays as it was.
        Try
            sscn.Open()
            sscm.ExecuteNonQuery()
            sscn.Close()
            LblSetupMsg.Text = "Auto Scroll has been updated successfully."

        Catch ex As Exception
            MsgBox("There was a problem updating the Auto Scroll option, ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            LblSetupMsg.Text = "Auto Scroll update failed."
        Finally
            ' Runs on both paths, so the connection is closed after an error too. Closing a
            ' SqlConnection that is already closed has no effect, so the second close after a
            ' success is harmless.
            sscn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as ChkAutoScroll_CheckedChanged, writing the 'ChkAutoSize' setting in the
    ''' 'WELVATOSvrSetup' group. It also fires when code changes ChkAutoSize.Checked.
    ''' </summary>
    Private Sub ChkAutoSize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAutoSize.CheckedChanged
        Dim sscm As New SqlClient.SqlCommand
        ' Rebuilds the connection string from TxtWelvatoServer on every call, so editing that box
        ' between clicks sends the next write to the newly typed server.
        strConnection = "Data Source=" & TxtWelvatoServer.Text & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"
        sscn = New SqlClient.SqlConnection
        sscn.ConnectionString = strConnection
        sscm = New SqlClient.SqlCommand
        sscm.Connection = sscn

        'updated Group scheme to key sped up processing
        If ChkAutoSize.Checked = True Then
            ' Upsert of '1' for ChkAutoSize. An existing row is updated in place, and a missing
            ' one is inserted with its description.
            sscm.CommandText = "if exists (select *  from WELVATO_configuration  where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkAutoSize') " & _
                               " BEGIN " & _
                               " Update WELVATO_Configuration " & _
                               " set [SettingValue] = '1' " & _
                               " where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkAutoSize' " & _
                               " End " & _
                               " ELSE " & _
                               " BEGIN " & _
                               " Insert into WELVATO_Configuration " & _
                               " ([Group],[Setting],[SettingValue],[Description]) " & _
                               " values('WELVATOSvrSetup','ChkAutoSize','1','Toolbar auto size option') " & _
                               " END "
        Else
            ' Upsert of '0' for ChkAutoSize, mirroring the checked branch so either state leaves
            ' exactly one updated or inserted row per batch.
            sscm.CommandText = "if exists (select *  from WELVATO_configuration  " & _
                               " where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkAutoSize') " & _
                               " BEGIN " & _
                               " Update WELVATO_Configuration " & _
                               " set [SettingValue] = '0' " & _
                               " where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkAutoSize' " & _
                               " End " & _
                               " ELSE " & _
                               " BEGIN " & _
                               " Insert into WELVATO_Configuration " & _
                               " ([Group],[Setting],[SettingValue],[Description]) " & _
                               " values('WELVATOSvrSetup','ChkAutoSize','0','Toolbar auto size option') " & _
                               " END "
        End If
        ' Any failure to open or execute lands in the catch, and the Finally below closes the
        ' connection either way.
        Try
            sscn.Open()
            sscm.ExecuteNonQuery()
            sscn.Close()
            LblSetupMsg.Text = "Auto Scroll has been updated successfully."
        Catch ex As Exception
            MsgBox("There was a problem updating the Auto Scroll option, ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            LblSetupMsg.Text = "Auto Scroll update failed."
        Finally
            sscn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same upsert pattern for the 'ChkShowErrorsOnly' setting. Unlike the auto scroll and auto
    ''' size handlers, it calls Refresh after a successful write.
    ''' </summary>
    Private Sub ChkShowErrorsOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkShowErrorsOnly.CheckedChanged
        Dim sscm As New SqlClient.SqlCommand
        strConnection = "Data Source=" & TxtWelvatoServer.Text & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"
        sscn = New SqlClient.SqlConnection
        sscn.ConnectionString = strConnection
        sscm = New SqlClient.SqlCommand
        sscm.Connection = sscn
        'updated Group scheme to key sped up processing
        If ChkShowErrorsOnly.Checked = True Then
            ' Writes '1' when the box is checked, inserting the row with its description the first
            ' time.
            sscm.CommandText = "if exists (select *  from WELVATO_configuration  where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkShowErrorsOnly') " & _
                               " BEGIN " & _
                               " Update WELVATO_Configuration " & _
                               " set [SettingValue] = '1' " & _
                               " where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkShowErrorsOnly' " & _
                               " End " & _
                               " ELSE " & _
                               " BEGIN " & _
                               " Insert into WELVATO_Configuration " & _
                               " ([Group],[Setting],[SettingValue],[Description]) " & _
                               " values('WELVATOSvrSetup','ChkShowErrorsOnly','1','Toolbar Show Errors only option') " & _
                               " END "
        Else
            ' Writes '0' when unchecked. The IF EXISTS test is the same as in the checked branch,
            ' so the batch never inserts a second row once one exists for this group and setting.
            sscm.CommandText = "if exists (select *  from WELVATO_configuration  " & _
                                " where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkShowErrorsOnly') " & _
                               " BEGIN " & _
                               " Update WELVATO_Configuration " & _
                               " set [SettingValue] = '0' " & _
                               " where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkShowErrorsOnly' " & _
                               " End " & _
                               " ELSE " & _
                               " BEGIN " & _
                               " Insert into WELVATO_Configuration " & _
                               " ([Group],[Setting],[SettingValue],[Description]) " & _
                               " values('WELVATOSvrSetup','ChkShowErrorsOnly','0','Toolbar Show Errors only option') " & _
                               " END "
        End If
        Try
            sscn.Open()
            sscm.ExecuteNonQuery()
            sscn.Close()
            LblSetupMsg.Text = "Show Errors Only has been updated successfully."
            ' Called only after the write succeeds, so on a failure the catch runs instead and
            ' this refresh step is skipped.
            Refresh()

        Catch ex As Exception
            MsgBox("There was a problem updating the Show Errors Only option, ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            LblSetupMsg.Text = "Show Errors only update failed."
        Finally
            sscn.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Same upsert pattern for the 'ChkSortAlpha' setting, again followed by Refresh on success.
    ''' </summary>
    Private Sub ChkSortAlpha_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSortAlpha.CheckedChanged
        Dim sscm As New SqlClient.SqlCommand
        strConnection = "Data Source=" & TxtWelvatoServer.Text & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"
        sscn = New SqlClient.SqlConnection
        sscn.ConnectionString = strConnection
        sscm = New SqlClient.SqlCommand
        sscm.Connection = sscn

        'updated Group scheme to key sped up processing
        If ChkSortAlpha.Checked = True Then
            ' Stores '1' for checked, updating the existing row or inserting a new one.
            sscm.CommandText = "if exists (select *  from WELVATO_configuration  where [Group] = 'WELVATOSvrSetup' " & _
                                " and [setting] = 'ChkSortAlpha') " & _
                               " BEGIN " & _
                               " Update WELVATO_Configuration " & _
                               " set [SettingValue] = '1' " & _
                               " where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkSortAlpha' " & _
                               " End " & _
                               " ELSE " & _
                               " BEGIN " & _
                               " Insert into WELVATO_Configuration " & _
                               " ([Group],[Setting],[SettingValue],[Description]) " & _
                               " values('WELVATOSvrSetup','ChkSortAlpha','1','Toolbar Sort Buttons by name option') " & _
                               " END "
        Else
            ' Stores '0' for unchecked, with the same exists test as the checked branch.
            sscm.CommandText = "if exists (select *  from WELVATO_configuration  " & _
                                " where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkSortAlpha') " & _
                               " BEGIN " & _
                               " Update WELVATO_Configuration " & _
                               " set [SettingValue] = '0' " & _
                               " where [Group] = 'WELVATOSvrSetup' " & _
                               " and [setting] = 'ChkSortAlpha' " & _
                               " End " & _
                               " ELSE " & _
                               " BEGIN " & _
                               " Insert into WELVATO_Configuration " & _
                               " ([Group],[Setting],[SettingValue],[Description]) " & _
                               " values('WELVATOSvrSetup','ChkSortAlpha','0','Toolbar Sort Buttons by name option') " & _
                               " END "
        End If
        Try
            sscn.Open()
            sscm.ExecuteNonQuery()
            sscn.Close()
            LblSetupMsg.Text = "Sort by namel has been updated successfully."
            ' Like the Show Errors Only handler, this only runs when the batch succeeded.
            Refresh()
        Catch ex As Exception
            MsgBox("There was a problem updating the Sort Alpha option, ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            LblSetupMsg.Text = "Sort Alpha update failed."
        Finally
            sscn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Switches the form to the server picked in TxtServer: it offers to save pending edits, finds
    ''' the matching entry in strArray, then loads it.
    ''' </summary>
    Private Sub TxtServer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtServer.SelectedIndexChanged
        ' Selection changes raised before LoadComplete is set, for example while the list is being
        ' filled, are ignored so no record is loaded half-way through setup.
        If Not LoadComplete Then Exit Sub
        If blnChangesPending = True Then
            Dim intPopUpResponse As MsgBoxResult = MsgBox("You have changes pending would you like to save?", MsgBoxStyle.YesNo, "Warning")
            If intPopUpResponse = MsgBoxResult.Yes Then
                ' Only a Yes answer saves, and it saves before the search below moves
                ' strArrayCurrentKey. On No nothing is saved, and the flag is cleared further down
                ' once the new record is loaded.
                SaveNewServer()
            End If
        End If

        ' Linear search from index 0 for the entry whose ServerName equals the selected text. It
        ' stops at the first match, so with duplicate names the earliest one wins.
        strArrayCurrentKey = 0
        While Not TxtServer.Text = strArray(strArrayCurrentKey).ServerName
            strArrayCurrentKey += 1
            ' Checked right after each increment, before the next comparison, so the loop never
            ' reads past the array. For example, with UBound 2 and no match, indexes 0, 1 and 2
            ' are compared, the key becomes 3, and it is clamped back to 2. The handler then exits
            ' without loading a record and leaves blnChangesPending as it was.
            If strArrayCurrentKey > UBound(strArray) Then
                strArrayCurrentKey = UBound(strArray)
                MsgBox("Could not locate this record", MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End If
        End While
        TxtServer.Text = strArray(strArrayCurrentKey).ServerName
        ' LoadNewRecord loads the entry now pointed to by strArrayCurrentKey, so the search above
        ' must finish first.
        LoadNewRecord()
        ' Cleared after the load, so the freshly shown record counts as unchanged whatever the
        ' load did to the flag.
        blnChangesPending = False
        ' Restores the save button to the skin colors, replacing any other colors it had while
        ' edits were pending.
        CmdSaveNewServer.BackColor = BGSkin
        CmdSaveNewServer.ForeColor = FGSkin


    End Sub


End Class
