Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Mail
Imports System.Net
Imports System.Threading
Imports System.Management
Imports Microsoft.Win32


Partial Public Class WelvatoMain
    Inherits System.Windows.Forms.Form

    'This is was needed so i could Resize the form I decided so save  State of
    'form prior to changing it then restoring it after it less disruptive

    Private Structure Config
        Dim ServerName As String ' Needed for user to know who's problem it is
        Dim CheckDB As String ' Check Databases
        Dim CheckFileSize As String ' Check Database File Size based on KB only
        Dim CheckFiles As String ' Check for any file with 90% or greater space
        Dim FullBackups As String ' Verify if backup necessary and then do it
        Dim TranBackups As String 'Verify if backup necessary and then do it
        Dim CPUCnt As Int16 ' Should equal number of CPUs
        Dim ServerVer As String ' Verify that server is at correct version
        Dim ConnectTimeout As String ' How long did it take to connect to Server
        Dim DriveFullPercent As Int16 ' Integer of how full drives can be
        Dim ServerAlias As String ' Used to give Informants to the server rather than the network name
        Dim CheckTableStats As String
        Dim CheckCube As String
        Dim MemTotal As String 'Total Memory in KB
        Dim BkupError As String ' True if full backup is older than retension days
        Dim ReplError As String ' True if publication database is behind 
        Dim SplitIOError As String ' True If exceedes limit 
        Dim FragmentError As String ' True if exceeds limit2
        Dim DriveAccessTimeError As String
        Dim FullBackupAge As String
        Dim TranBackupAge As String
        Dim NICName As String
        Dim NICBandwidth As String ' Bits per Second Example 100000000 for 100MBbs
        Dim ReplArticles As String ' Check for Publication Articles that do not match published objects
        Dim checkpermissions As String ' Verify Databases have permissions
        Dim PermError As String ' True if permission missing
        Dim JobError As String ' True if have any job failures in the past 24 hours
        Dim emailTime As Date ' When did Customer's last receive Email
        Dim CNError As String
        Dim CheckAgentRunnning As String ' Verify that all Agents are running on server
        Dim DBChkFileSize As String
        Dim DBChkBackups As String
        Dim DBChkReplication As String
        Dim FileFullPercent As String
        Dim CheckRam As String
        Dim CheckPaging As String
        Dim CheckCPU As String
        Dim CheckDiskQueue As String
        Dim RamFullPercent As String
        Dim PagingPerSecond As String
        Dim CPUQueue As String
        Dim DiskQueue As String
        Dim AgentError As String
        Dim DBFileError As String
        Dim RamFullError As String ' True if more than 80%
        Dim CPUError As String
        Dim DiskQueError As String
        Dim PagingPerSecondError As String
        Dim Connection As String
        Dim CheckPageSplits As String
        Dim CheckDriveAccesstime As String
        Dim CheckFragmentation As String
        Dim PageSplitMax As String
        Dim DriveAccessTimeMax As String
        Dim FragmentationPercent As String
        Dim SecondChance As String

    End Structure

    Private Structure MEMORYSTATUS
        Dim dwLength As Long
        Dim dwMemoryLoad As Long
        Dim dwTotalPhys As Long
        Dim dwAvailPhys As Long
        Dim dwTotalPageFile As Long
        Dim dwAvailPageFile As Long
        Dim dwTotalVirtual As Long
        Dim dwAvailVirtual As Long
    End Structure

    Private Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Long
        Dim dwMajorVersion As Long
        Dim dwMinorVersion As Long
        Dim dwBuildNumber As Long
        Dim dwPlatformId As Long
        Dim szCSDVersion As String
    End Structure

    Private Structure SYSTEM_INFO
        Dim OemID As Long
        Dim dwPageSize As Long
        Dim lpMinimumApplicationAddress As Long
        Dim lpMaximumApplicationAddress As Long
        Dim dwActiveProcessorMask As Long
        Dim dwNumberOrfProcessors As Long
        Dim dwProcessorType As Long
        Dim dwAllocationGranularity As Long
        Dim dwReserved As Long
    End Structure

    Public Sub SendEmail(ByVal TypeError As String)
        Try
            ' Subject and body are read from the form's mailSubject and mailbody fields, so they
            ' must be set before this is called.
            Using email_Error As New Mail.MailMessage(ModLocal.strFrom, ModLocal.strRecipients, mailSubject, mailbody)
                Using smtpmailserver As New System.Net.Mail.SmtpClient(ModLocal.strEmailServer)
                ' With neither a user nor a port configured, the client uses its default port and
                ' the logged-on Windows credentials. Otherwise a given port overrides the default,
                ' and a given user replaces the default credentials.
                If ModLocal.strEmailUser = "" And ModLocal.strEmailPort = "" Then
                    smtpmailserver.UseDefaultCredentials = True
                    smtpmailserver.Send(email_Error)


                Else
                    If ModLocal.strEmailPort <> "" Then
                        smtpmailserver.Port = CInt(ModLocal.strEmailPort)
                    End If
                    If ModLocal.strEmailUser <> "" Then
                        smtpmailserver.Credentials = New System.Net.NetworkCredential(ModLocal.strEmailUser, ModLocal.strEmailPassword)
                    Else
                        smtpmailserver.UseDefaultCredentials = True
                    End If

                    smtpmailserver.Send(email_Error)


                End If
                End Using
            End Using
        Catch FExc As FormatException
            ' Send failures are written to the event log instead of being rethrown, so a failed
            ' alert never stops the caller.
            SendErrorLog("Formatting Exception with email " & FExc.Message)

        Catch SmtpExc As Net.Mail.SmtpException
            SendErrorLog("SMTP Exception with email. You should disable sending email " & vbCrLf & "until the problem is resolved. verify that the name of your smtp  " & vbCrLf & "server is correct" & SmtpExc.Message)
        Catch Exc As Exception
            SendErrorLog("There was a problem sending Email " & Exc.Message)
        End Try
    End Sub


    Public Sub SendErrorLog(ByVal NewError As String)
        EventLog1.WriteEntry(NewError, EventLogEntryType.Error)
    End Sub

    Private Sub ErrorSQL(ByVal sqlerr As SqlException)

        Dim errstr As String = ""

        ' Every error in the collection goes into a single event log entry, each block starting
        ' with its index.
        For loopCnt As Integer = 0 To sqlerr.Errors.Count - 1
            errstr &= "Index #" & loopCnt.ToString() & vbCrLf _
                   & "Message: " & sqlerr.Errors(loopCnt).Message & vbCrLf _
                    & "LineNumber: " & sqlerr.Errors(loopCnt).LineNumber & vbCrLf _
                   & "Source: " & sqlerr.Errors(loopCnt).Source & vbCrLf _
                   & "Procedure: " & sqlerr.Errors(loopCnt).Procedure & vbCrLf
        Next

        SendErrorLog(errstr)

    End Sub
#Region "Action Items"
    'Allows You to Compare tables contents between two servers it pops up a form for you to chose server and Database and Table
    Private Sub CompareServersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CompareServersToolStripMenuItem.Click
        Dim CompareServers As New WELVATOServerCompare
        ' Polling is paused while the modal dialog is open and resumes with the base interval once
        ' it closes.
        Timer1.Enabled = False
        CompareServers.ShowDialog()
        Timer1.Interval = ModLocal.Baseinterval
        Timer1.Enabled = True
        ' A form shown with ShowDialog is hidden rather than disposed when it closes, so it is
        ' disposed here.
        CompareServers.Dispose() 'no longer need so releae resources
    End Sub

#End Region

    Private Sub ViewWELVATOLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewWELVATOLogToolStripMenuItem.Click
        Dim LogViewer As New WELVATO_Event_Log
        ' Same pause, resume and dispose sequence as the compare dialog.
        Timer1.Enabled = False
        LogViewer.ShowDialog()
        Timer1.Interval = ModLocal.Baseinterval
        Timer1.Enabled = True
        LogViewer.Dispose() 'no longer need so releae resources
    End Sub

    Private Sub AutoScrollOnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OnToolStripMenuItem.Click
        AutoSize = False
        ForceAutoSize = False
        FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
        AutoScroll = True
        ' Off restores the height saved when auto scroll was turned on.
        If Not ForceAutoScroll Then
            OrgFrmHeight = setFrmHeight ' save current setting
            setFrmHeight = setFrmHeight + 26 ' increase it by enough to span screen taskbar)
        End If
        ForceAutoScroll = True
        Me.Size = New System.Drawing.Size(FrmWidth, setFrmHeight)
    End Sub

    Private Sub AutoScrollOffToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OffToolStripMenuItem.Click
        AutoScroll = False
        ForceAutoScroll = False
        setFrmHeight = OrgFrmHeight ' Restore back to original Height
        Me.Size = New System.Drawing.Size(FrmWidth, setFrmHeight)
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
    End Sub

    Private Sub AutoSizeOn_Click(sender As Object, e As EventArgs) Handles OnToolStripMenuItem1.Click
        FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
        ' Auto size and auto scroll are kept exclusive, so turning auto size on also turns auto
        ' scroll off.
        AutoScroll = False
        ForceAutoScroll = False
        AutoSize = True
        ForceAutoSize = True

    End Sub

    Private Sub AutoSizeOff_Click(sender As Object, e As EventArgs) Handles OffToolStripMenuItem1.Click
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        AutoSize = False
        ForceAutoSize = False

    End Sub

    Private Sub AutoScaleFont_Click(sender As Object, e As EventArgs)
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
    End Sub

    Private Sub AutoScaleDPI_Click(sender As Object, e As EventArgs)
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Dpi
    End Sub

    Private Sub TrueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TrueToolStripMenuItem.Click
        ' The flag is set before the layout so that ToolBarShowAll and ToolBarAlphaOnly also route
        ' to the errors-only layout until False is chosen.
        ShowErrorsOnly = True
        saveAutoScroll = AutoScroll
        saveAutosize = AutoSize
        saveAutoSizeMode = AutoSizeMode
        saveWidth = Me.Width
        saveHeight = Me.Height

        ToolBarErrorsOnly()

    End Sub

    Private Sub FalseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FalseToolStripMenuItem.Click
        ' This is cleared first, otherwise ToolBarShowAll would route straight back to the
        ' errors-only layout.
        ShowErrorsOnly = False
        ToolBarShowAll()

    End Sub

    Private Sub ToolBarShowAll()
        ' Errors-only takes precedence over alphabetical order, which takes precedence over the
        ' plain layout. Only the plain layout is built in this method.
        If ShowErrorsOnly Then
            ToolBarErrorsOnly()
        ElseIf ListInAlphaOrder Then
            ToolBarAlphaOnly()
        Else

            Dim AllControls As Control
            Dim ctrlType As Type
            ' This local ButtonLocation hides the field of the same name. ToolBarErrorsOnly works
            ' on the field, so this path leaves the field unchanged.
            Dim ButtonLocation As Integer
            Dim NewButton As Button

            ErrorsOnly = False

            'This restores the frame to original default width
            Width = 70
            ButtonLocation = 0 ' This determines where to record next button
            AutoScroll = False
            ContextMenuStrip1.Items.Item("AutoScrollToolStripMenuItem").Enabled = True
            ContextMenuStrip1.Items.Item("AutoSizeToolStripMenuItem").Enabled = True

            ' Width starts at 70 and grows by setBtnWidth for each button other than CFG. For
            ' example, 5 server buttons with setBtnWidth 60 give 70 + 300 = 370.
            For Each AllControls In Controls
                ctrlType = AllControls.GetType

                ' GetType(Button) matches only the exact Button type, while the layout loop below
                ' uses OfType(Of Button), which also yields derived types. Width and layout count
                ' the same buttons only while every server button is a plain Button.
                If (ctrlType Is GetType(Button) And AllControls.Text <> "CFG") Then ' select all Controls that are buttons except the CFG button and disable button

                    'Width is updated to new calucluated width so Me.Autoscroll Feature will work correctly
                    Width = Width + setBtnWidth
                End If
            Next
            ButtonLocation = 1
            ' setFontSize is a String compared with the number 11, so only that font size gets the
            ' wider scroll range of Width + 500. Every other size gets Width + 100.
            If setFontSize = 11 Then
                HorizontalScroll.Maximum = Width + 500
            Else
                HorizontalScroll.Maximum = Width + 100
            End If
            ' Buttons are placed left to right from x = 1 in steps of setButtonLocation, followed
            ' by TxtActive and then the CFG button. With three buttons and a step of 60 they sit
            ' at 1, 61 and 121, TxtActive at 181 and CFG at 198.
            For Each NewButton In Controls.OfType(Of Button)()
                If NewButton.Text <> "CFG" Then
                    NewButton.Visible = True
                    NewButton.Location = (New Point(ButtonLocation, 1))
                    ButtonLocation = ButtonLocation + setButtonLocation
                End If
            Next
            TxtActive.Location = New Point(ButtonLocation, 1)
            ButtonLocation = ButtonLocation + 17
            Me.CmdConfigure.Location = (New Point(ButtonLocation, 1))
            'The autoscroll feature only works if the bar is not extended to the top.  
            'This happens if the width of the bar is larger than the screen
            If Me.Width >= MyScreenWidth Then
                ' Once the bar is at least as wide as the screen it switches from auto size to a
                ' sizable, scrolling window and grows 26 pixels taller. ScreenHeightChanged is set
                ' true only here and in the two other layout methods.
                AutoSize = False
                FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
                AutoScroll = True
                'I change the height because i need to hide the taskbar or you cant see scroll bar
                Height = setFrmHeight + 26
                ScreenHeightChanged = True
            Else

            End If


        End If

    End Sub

    Private Sub ToolBarErrorsOnly()
        Dim AllControls As Control
        Dim ctrlType As Type
        Dim NewButton As Button
        Dim ButtonWithError As Button


        ' A toolbar pushed off the left edge is moved back to (10, 10) before it is resized.
        If Me.Location.X < 1 Then
            Location = New Point(10, 10)
        Else
        End If

        ' Both menu items stay disabled while only errors are shown. ToolBarShowAll and
        ' ToolBarAlphaOnly enable them again.
        ContextMenuStrip1.Items.Item("AutoScrollToolStripMenuItem").Enabled = False
        ContextMenuStrip1.Items.Item("AutoSizeToolStripMenuItem").Enabled = False ' When autosize on does not resize correctly
        'This is rePopulating toolbar so all buttons will be empty that have errors and Gaps would   occur if previous Errors were cured

        Width = 70
        AutoScroll = False
        ' Scroll all buttons on toolbar to see if they have an error 
        For Each AllControls In Controls

            ctrlType = AllControls.GetType

            ' A button counts as in error when its back colour is neither the skin colour nor the
            ' system control colour. The same three tests are repeated in both layout loops below
            ' and must stay in step with this one.
            If ctrlType Is GetType(Button) AndAlso
       AllControls.BackColor <> BGSkin AndAlso
       AllControls.BackColor <> SystemColors.Control AndAlso
     AllControls.Text <> "CFG" Then ' select all Controls that are greater than minimum and disable button

                'Width is updated to new calucluated width so AutoScroll Feature will work correctly
                Width = Width + setBtnWidth

            End If
        Next

        'Show all buttons or show in alphabetical order 

        If Not ListInAlphaOrder Then
            ' Positions restart from 1 on every call, so buttons whose errors cleared since the
            ' last layout leave no gap. Buttons without an error are hidden, and the CFG button is
            ' never moved or hidden here.
            ButtonLocation = 1 ' reset button location rather buttons were turned off for errors
            For Each NewButton In Controls.OfType(Of Button)()
                If NewButton.BackColor <> BGSkin AndAlso
                   NewButton.BackColor <> SystemColors.Control AndAlso
                   NewButton.Text <> "CFG" Then
                    NewButton.Visible = True
                    NewButton.Location = (New Point(ButtonLocation, 1))
                    ButtonLocation = ButtonLocation + setButtonLocation
                ElseIf NewButton.Text <> "CFG" Then
                    NewButton.Visible = False
                End If
            Next
        Else
            ButtonLocation = 1 ' reset button location rather buttons were turned off for errors
            ' OrderBy sorts by button text with the default culture-aware string comparer. CFG
            ' takes part in the sort but is skipped below.
            For Each ButtonWithError In Controls.OfType(Of Button)().OrderBy(Function(x) x.Text)
                If ButtonWithError.BackColor <> BGSkin AndAlso
                   ButtonWithError.BackColor <> SystemColors.Control AndAlso
                   ButtonWithError.Text <> "CFG" Then
                    ButtonWithError.Visible = True
                    ButtonWithError.Location = New Point(ButtonLocation, 1)
                    ButtonLocation = ButtonLocation + setButtonLocation
                ElseIf ButtonWithError.Text <> "CFG" Then
                    ButtonWithError.Visible = False
                End If
            Next
        End If

        TxtActive.Location = New Point(ButtonLocation, 1)
        ButtonLocation = ButtonLocation + 17
        Me.CmdConfigure.Location = (New Point(ButtonLocation, 1))
        'Discovered screensize is only correct after setting width so this must be the last item set
        If Me.Width >= MyScreenWidth Then
            AutoSize = False
            FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
            AutoScroll = True
            Height = setFrmHeight + 26
            ScreenHeightChanged = True
        End If

    End Sub
    Private Sub ToolBarAlphaOnly()
        ' The flag is set before the errors-only check so ToolBarErrorsOnly also sorts. It stays
        ' set until the Default menu item clears it.
        ListInAlphaOrder = True
        If ShowErrorsOnly Then
            ToolBarErrorsOnly()

        Else

            Dim AllControls As Control
            Dim ctrlType As Type
            Dim ButtonLocation As Integer
            Dim NewButton As Button

            ErrorsOnly = False

            'This restores the frame to original default width
            Width = 70
            ButtonLocation = 0 ' This determines where to record next button
            AutoScroll = False
            ContextMenuStrip1.Items.Item("AutoScrollToolStripMenuItem").Enabled = True
            ContextMenuStrip1.Items.Item("AutoSizeToolStripMenuItem").Enabled = True

            For Each AllControls In Controls
                ctrlType = AllControls.GetType

                If (ctrlType Is GetType(Button) And AllControls.Text <> "CFG") Then ' select all Controls that are buttons except the CFG button and disable button

                    'Width is updated to new calucluated width so Me.Autoscroll Feature will work correctly
                    Width = Width + setBtnWidth
                End If
            Next
            ButtonLocation = 1
            If setFontSize = 11 Then
                HorizontalScroll.Maximum = Width + 500
            Else
                HorizontalScroll.Maximum = Width + 100
            End If
            For Each NewButton In Controls.OfType(Of Button).OrderBy(Function(x) x.Text)
                If NewButton.Text <> "CFG" Then
                    NewButton.Visible = True
                    NewButton.Location = (New Point(ButtonLocation, 1))
                    ButtonLocation = ButtonLocation + setButtonLocation
                End If
            Next
            TxtActive.Location = New Point(ButtonLocation, 1)
            ButtonLocation = ButtonLocation + 17
            Me.CmdConfigure.Location = (New Point(ButtonLocation, 1))
            'The autoscroll feature only works if the bar is not extended to the top.  
            'This happens if the width of the bar is larger than the screen
            If Me.Width >= MyScreenWidth Then
                AutoSize = False
                FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
                AutoScroll = True
                'I change the height because i need to hide the taskbar or you cant see scroll bar
                Height = setFrmHeight + 26
                ScreenHeightChanged = True
            Else

            End If
        End If
    End Sub


    Private Sub AlphabeticalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlphabeticalToolStripMenuItem.Click
        ToolBarAlphaOnly()
    End Sub

    Private Sub DefaultToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DefaultToolStripMenuItem.Click
        saveAutoScroll = AutoScroll
        saveAutosize = AutoSize
        saveAutoSizeMode = AutoSizeMode
        saveWidth = Me.Width
        saveHeight = Me.Height
        ' Clearing the flag before redrawing makes both layout paths fall back to control order.
        ListInAlphaOrder = False
        If ShowErrorsOnly Then
            ToolBarErrorsOnly()
        Else
            ToolBarShowAll()
        End If

    End Sub

    Private Sub AutoScrollToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutoScrollToolStripMenuItem.Click

    End Sub

    Private Sub ToolTip1_Popup(sender As Object, e As PopupEventArgs) Handles ToolTip1.Popup

    End Sub

End Class
