Imports System.ServiceProcess

Partial Public Class WelvatoMain
    Inherits System.Windows.Forms.Form

    Private Sub Load_Variables()
        sp_helpuser_2005 = "declare  @name_in_db   as    sysname       set @name_in_db = NULL  set nocount on   set ansi_warnings off   declare   @RetCode               int   ,@_rowcount             int   declare   @charMaxLen_UsName     varchar(11)   ,@charMaxLen_RlName     varchar(11)   ,@charMaxLen_LoName     varchar(11)   ,@charMaxLen_DbName     varchar(11)   ,@charMaxLen_ScName     varchar(11)   declare   @Name1Type             char(2)   CREATE TABLE #tb1_uga   (   zUserName        sysname        collate database_default Null   ,zRoleName        sysname        collate database_default Null   ,zLoginName       sysname        collate database_default Null   ,zDefDBName       sysname        collate database_default Null   ,zDefScName   sysname        collate database_default Null   ,zUID             int  Null   ,zSID             varbinary(85)  Null   )   select   @RetCode               = 0   ,@Name1Type             = Null   IF (@name_in_db IS Null)   begin   select @Name1Type = '-'   INSERT into  #tb1_uga   (   zUserName   ,zRoleName   ,zLoginName   ,zDefDBName   ,zDefScName   ,zUID   ,zSID   )   select   u.name   ,case when (r.principal_id is null) then 'public'   else r.name   End ,l.name   ,l.default_database_name   ,u.default_schema_name   ,u.principal_id   ,u.sid   from sys.database_principals u   left join (sys.database_role_members m join sys.database_principals r on m.role_principal_id = r.principal_id) on m.member_principal_id = u.principal_id   left join sys.server_principals l on u.sid = l.sid   where u.type <> 'R'   GOTO LABEL_25NAME1TYPEKNOWN   End INSERT   into   #tb1_uga   (   zUserName   ,zRoleName   ,zLoginName   ,zDefDBName   ,zDefScName   ,zUID   ,zSID   )   select   u.name   ,case when (r.principal_id is null) then 'public'   else r.name   End ,l.name   ,l.default_database_name   ,u.default_schema_name   ,u.principal_id   ,u.sid   from sys.database_principals u   left join (sys.database_role_members m join sys.database_principals r on m.role_principal_id = r.principal_id) on u.principal_id = m.member_principal_id   left join sys.server_principals l on u.sid = l.sid   where u.name = @name_in_db and u.type <> 'R'   select @_rowcount = @@rowcount  IF (@_rowcount > 0)   begin   select @Name1Type = 'US'   GOTO LABEL_25NAME1TYPEKNOWN   End INSERT   into   #tb1_uga   (   zUserName   ,zRoleName   ,zLoginName   ,zDefDBName   ,zDefScName   ,zUID   ,zSID   )    select   usu.name   ,case when (usg.principal_id is null) then 'public'   else usg.name   End ,lo.name   ,lo.default_database_name   ,usu.default_schema_name   ,usu.principal_id   ,usu.sid   from sys.database_principal_aliases al   join sys.database_principals usu on usu.principal_id = al.alias_principal_id   left join (sys.database_role_members mem join sys.database_principals usg on usg.principal_id = mem.role_principal_id) on mem.member_principal_id = usu.principal_id   left join sys.server_principals lo on lo.sid = usu.sid   where (usu.type = 'S' or usu.type = 'U') and   al.sid = suser_sid(@name_in_db)   select @_rowcount = @@rowcount   IF (@_rowcount > 0)   begin   select @Name1Type = 'AL'   GOTO LABEL_25NAME1TYPEKNOWN   End if exists (select * from sys.database_principals where  name = @name_in_db and type = 'R')   begin   select @Name1Type = 'RL'   select Role_name = substring(r.name, 1, 25), Role_id = r.principal_id,   Users_in_role = substring(u.name, 1, 25), Userid = u.principal_id   from sys.database_principals u, sys.database_principals r, sys.database_role_members m   where r.name = @name_in_db   and r.principal_id = m.role_principal_id   and u.principal_id = m.member_principal_id   order by 1, 2   GOTO LABEL_75FINAL   End raiserror(15198,-1,-1 ,@name_in_db)    select @RetCode = @RetCode | 1   GOTO LABEL_75FINAL   LABEL_25NAME1TYPEKNOWN:   select   @charMaxLen_UsName  = convert( varchar,   isnull( max( datalength( zUserName)),8))            ,@charMaxLen_RlName  = convert( varchar,   isnull( max( datalength( zRoleName)),9))            ,@charMaxLen_LoName  = convert( varchar,   isnull( max( datalength( zLoginName)),9))            ,@charMaxLen_DbName  = convert( varchar,   isnull( max( datalength( zDefDBName)),9))            ,@charMaxLen_ScName  = convert( varchar,   isnull( max( datalength( zDefScName)),9))   from   #tb1_uga   EXECUTE(   '   Insert into #tempuserroleaccess select   ''UserName''  =   substring(zUserName ,1,' + @charMaxLen_UsName + ')               ,''RoleName'' =   substring(zRoleName,1,' + @charMaxLen_RlName + ')               ,''LoginName'' =   substring(zLoginName,1,' + @charMaxLen_LoName + ')               ,''DefDBName'' =   substring(zDefDBName,1,' + @charMaxLen_DbName + ')               ,''DefSchemaName'' =   substring(zDefScName,1,' + @charMaxLen_ScName + ')               ,''UserID''    = convert(char(10),zUID)               ,''SID''   = zSID   from   #tb1_uga   order by   1   '   )   LABEL_75FINAL:   IF (object_id('tempdb..#tb1_uga') IS not Null)   DROP TABLE #tb1_uga   "

    End Sub

    ''' <summary>
    ''' The sixth line of the base file must hold the trial date stamp, and the seventh and eighth
    ''' lines the licence parts. strIsValid is set only on success here or in VerifyTrial. Every
    ''' failure path ends the process with End.
    ''' </summary>
    Private Sub VerifyWELVATO()
        Try
            Using sr As New System.IO.StreamReader(SaveFileName)

                ' The first five lines are read and thrown away. Only their count matters, because
                ' it puts the next reads on lines six to eight.
                LineIn = sr.ReadLine()
                LineIn = sr.ReadLine()
                LineIn = sr.ReadLine()
                LineIn = sr.ReadLine()
                LineIn = sr.ReadLine()
                LineInDateCheck = sr.ReadLine
                LineInLicCheck = sr.ReadLine
                LineInLicCheck2 = sr.ReadLine
                sr.Close()

            End Using
        Catch exBase As Exception
            ' This second file is tried only when opening or reading the first one throws. It must
            ' have the same line layout.
            Try
                Using sr2 As New System.IO.StreamReader(SaveFileName2)

                    LineIn = sr2.ReadLine()
                    LineIn = sr2.ReadLine()
                    LineIn = sr2.ReadLine()
                    LineIn = sr2.ReadLine()
                    LineIn = sr2.ReadLine()
                    LineInDateCheck = sr2.ReadLine
                    LineInLicCheck = sr2.ReadLine
                    LineInLicCheck2 = sr2.ReadLine
                    sr2.Close()

                End Using

            Catch ex2 As Exception
                ' End stops the application at once, so form closing events and Dispose are not
                ' run.
                MsgBox("WELVATO is unable to start! Missing or blocked windows file directories." & vbCrLf &
                       "Please verify you are running as administrator." & vbCrLf &
                       "WELVATO needs to verify base information files exist in the Windows System " & vbCrLf &
                       "and/or System32 directories before it can continue", MsgBoxStyle.OkOnly, "Error")

                End

            End Try

        End Try

        ' We now check if it is a trial. The trial flag is written to the registry. 
        KeyLic = GetRegistryString("ValidKey")
        ' Only the exact value "Trial" takes the trial path. Any other value, including an empty
        ' one, is checked as a licence key.
        If KeyLic = "Trial" Then
            ' We need to skip the serial number check and the HDD serial number check
            VerifyTrial()
        Else
            ' We will construct the valid License to see if it can pass as a valid key. 

            LicCheck = Mid(LineInLicCheck, 15, 14)
            LicCheck = LicCheck & Mid(LineInLicCheck2, 20)
            ' The license tells us we are validated, but we will further check it is for this particular computer.
            ' The license is encrypted and contains the manufacture, model, system type, serial number, and
            ' the number of processers. These components are unique to a given computer. 
            If Trim(KeyLic) = Trim(LicCheck) Then
                ' we decrypt and compare to the target computer
                WELVATOGetSystemInformation()
                ' The parts are joined in this fixed order. Changing the order, or any single
                ' part, changes the string and the compare below fails.
                struserkey = strManufacturer & strModel & strSystemType & strSer & strNumProcessors
                ' ValidKey is read again here. It must both equal LicCheck once trimmed and
                ' decrypt to the hardware string above.
                userpassword = ModLocal.GetRegistryString("ValidKey")
                strpassword = wrapper.DecryptData(userpassword)

                If strpassword = struserkey Then
                    ' We are validated for this particular computer. 
                    strIsValid = True
                Else
                    ' We are validated to run WELVATO but cannot migrate the license 
                    ' to this computer. If you buy another copy of WELVATO you would be validated on this compter. 
                    MsgBox("This copy of WELVATO is not valid on this computer. " & vbCrLf &
                           " this can happen if you have replaced your mainboard or " & vbCrLf &
                           " tried to install on a different computer. WELVATO license " & vbCrLf &
                           " keys are unique to a computer and cannot be migrated. ", MsgBoxStyle.OkOnly, "ERROR")
                    End
                End If
            Else
                MsgBox("This copy of WELVATO is not valid on this computer. Please contact WELVATO Support.", MsgBoxStyle.OkOnly, "ERROR")
                End
            End If
        End If
    End Sub

    ''' <summary>
    ''' The checks run in this order: the fixed DropDeadDate first, then the chain of registry
    ''' dates, then the 30-day window counted from the file's start date.
    ''' </summary>
    Private Sub VerifyTrial()
        Dim TrialDays As Int16

        ' First we test to see if the trial has already expired.
        If Now > DropDeadDate Then
            ' We are past drop dead date so we stop here

            MsgBox("We are sorry but your trial period is over." & vbCrLf &
                   "Please contact WELVATO support about purchasing a registered version.", MsgBoxStyle.OkOnly, "Error")
            ' The dialog is modal, so End runs only after the user closes it.
            Dim DiabhostInfo As New WELVATOHostSystemInformation
            DiabhostInfo.ShowDialog()
            End ' Ends the application.

        End If
        ' At this point we test the date integrity. 
        ' Has the user advanced the Date or Reset the system clock ? 
        ' We try to trap this below with a simple date check. 
        ' The registry values that keep the current trial date setting 
        ' must match each other and the start date in the file written on install
        ' or an error is shown and the app closed. 
        ' This is a simple way to set up a user trial that works fine for WELVATO
        ' It is by no means fool proof. 
        ' The values are as follows 
        '     ZZDATE  - The beginning of the trial date (setup when user installs)
        '     ABDATE  - The ZZDATE plus 22 days (used as a back up marker)
        '     JKDATE  - The ABDATE minus 93 days (used as a back up marker with Zzdate)
        '     KEYDATE - The JKDATE plus 111 days, compared with the start date in the file.


        Try
            ' The date parts sit at fixed positions: month at 9-10, day at 19-20, hours, minutes
            ' and seconds at 29-34, and a two-digit year at 43-44. With "20" prefixed, they form
            ' "20yy/MM/dd hh:mm:ss".
            StartYear = Mid(LineInDateCheck, 43, 2)
            StartMonth = Mid(LineInDateCheck, 9, 2)
            StartDay = Mid(LineInDateCheck, 19, 2)
            StartTime = Mid(LineInDateCheck, 29, 2) & ":" & Mid(LineInDateCheck, 31, 2) &
                        ":" & Mid(LineInDateCheck, 33, 2)
            DateStarted = "20" & StartYear & "/" & StartMonth & "/" & StartDay & " " & StartTime

            ' Get Registry ZZDate and convert the date plus 22 days to ABDate
            KeyIncrDate3 = GetRegistryString("ZZDate")
            ' 22 days
            KeyIncrDate2 = KeyIncrDate3.AddDays(22)

            ' The registry strings are converted to Date. A value that is not a date throws, and
            ' the Catch below ends the app.
            If KeyIncrDate2 <> CDate(GetRegistryString("ABDate")) Then

                MsgBox("WELVATO was unable to validate this version." & vbCrLf &
                       "Key registy settings have been modified since installation." & vbCrLf &
                       "It is recommended you reinstall to correct the error",
                       MsgBoxStyle.OkOnly, "Error")
                End
            Else
                ' This works out to ZZDate + 22 - 93 = ZZDate - 71, which must equal JKDate.
                KeyIncrDate = KeyIncrDate2.AddDays(-93)
                If KeyIncrDate <> CDate(GetRegistryString("JKDate")) Then

                    MsgBox("WELVATO was unable to validate this version." & vbCrLf &
                           "Key registy settings have been modified since installation." & vbCrLf &
                           "It is recommended you reinstall to correct the error",
                           MsgBoxStyle.OkOnly, "Error")
                    End
                Else
                    ' KeyDate = ZZDate - 71 + 111 = ZZDate + 40 days. It must lie within 12 hours
                    ' of the file's start date in either direction.
                    KeyDate = KeyIncrDate.AddDays(111)
                    Dim DateStarted1 As Date = CDate(DateStarted)
                    ' A gap too large for Int16 (over 32767 hours) throws on assignment and also
                    ' lands in the Catch.
                    Dim TestDateDiff As Int16 = DateAndTime.DateDiff(DateInterval.Hour, KeyDate, DateStarted1)
                    If TestDateDiff > 12 Or TestDateDiff < -12 Then

                        MsgBox("WELVATO was unable to validate this version." & vbCrLf &
                               "Key registy settings have been modified since installation." & vbCrLf &
                               "It is recommended you reinstall to correct the error",
                               MsgBoxStyle.OkOnly, "Error")
                        End
                    End If
                End If
            End If

            ' Only the exact text "mm/dd/yyyy" gives month-first with slashes. Any other value
            ' builds day-month-year with dashes. CDate then parses the result with the current
            ' culture.
            If UserDateFormat = "mm/dd/yyyy" Then
                DateStarted = StartMonth & "/" & StartDay & "/20" & StartYear

            Else
                DateStarted = StartDay & "-" & StartMonth & "-20" & StartYear

            End If
            DtDateStarted = CDate(DateStarted)

            ' The time of day is dropped from the start date, so this counts calendar-day
            ' boundaries from that date to now.
            DateDiff = DateAndTime.DateDiff(DateInterval.Day, DtDateStarted, DateAndTime.Now)
            ' See if we are still good 
            If DateDiff > 30 Then
                ' We are past drop dead date so we stop here

                MsgBox("Your Trial Period is over. You will need to validate WELVATO to continue use.",
                       MsgBoxStyle.OkOnly, "Sorry")
                Dim DiabhostInfo As New WELVATOHostSystemInformation
                DiabhostInfo.ShowDialog()
                End ' Ends the application.

            End If
            ' Time to warn the user that they only have x numbers of days left
            If DateDiff > 14 Then
                TrialDays = 30 - DateDiff
                MsgBox("You currently have " & TrialDays.ToString & " days left in your trial. ",
                       MsgBoxStyle.OkOnly, "Information")

            End If
            ' This is reached only when none of the checks above ended the process.
            strIsValid = True
        Catch ex As Exception

            ' Any parse or conversion failure in this block, including unreadable date parts, ends
            ' here.
            MsgBox("WELVATO was unable to validate this version." & vbCrLf &
                   "Key registy or file settings have been modified since installation." &
                   vbCrLf & "It is recommended you reinstall to correct the error" & ex.Message.ToString, MsgBoxStyle.OkOnly, "Error")
            End


        End Try
    End Sub

    ' This code is used to set up the screen metrics for a vertical screen layout. 
    ' It will set up new rows of buttons as needed. It uses the screen width to 
    ' establish the total number of buttons that can be placed in a single row. In our case
    ' at a text font of 11 on a standard 1920 X 1080 screen I can put in 21 buttons before 
    ' it spills into a second row. This gives us a very flexible system that will work at 
    ' 9, 10, 11, and 12 point fonts. It has a minimum screen width however. 1280 at 9 point font
    ' 1680 at font 10, and 1920 at a fornt 11. The strSelScreenWidth won't allow to select a screen
    ' resolution under these values based on font settings.

    ''' <summary>
    ''' A tick that arrives while blninprocess is True does nothing.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' This code is used to check the level of activity on the server or computer 

        If blninprocess = True Then
            Exit Sub
        End If
        ' The poll runs on the UI thread, so Refresh forces the green and white states to paint
        ' before and after the blocking work.
        TxtActive.BackColor = System.Drawing.Color.Green
        Me.Refresh()

        If rundiabasservice = True Then

            ' After the user picks Cancel, the service status check is skipped until restart, but
            ' GetDBStatusFromService still runs on every tick.
            If BlockScannerMsg = False Then
                ' The scanning service. It determines things are actually running and if so increments 
                ' the run time counter. 
                ' Our class program for setting up and running services has been used to verify the system 
                ' is running the data scan service. If the service is NOT running then the user is notified to
                ' do one of two things. Select OK to continue on where the system will present this messsage 
                ' or cancel it. Selecting cancel will disable this notice until the app is restarted. The
                ' app is not stopped, just inactivity is not reported. WELVATO will find errors until the service
                ' is started.
                controller.MachineName = "."
                ' This must match the installed service name exactly.
                controller.ServiceName = "WELVATO Database Scanner"
                ' Refresh is needed so that Status reflects the service's current state rather
                ' than values cached by the controller.
                controller.Refresh()

                ' Only Stopped raises the message. Pending or paused states pass through to the
                ' service query.
                If (controller.Status = ServiceControllerStatus.Stopped) Then
                    ' MsgBox pumps messages, so a running timer would keep firing Tick while the
                    ' box is open. Stopping it prevents re-entry.
                    Timer1.Stop()

                    Dim result As MsgBoxResult = MsgBox("WELVATO Database Scanner service is not running. " &
                                                        "Information cannot be collected" & vbCrLf &
                                                        "Select OK to continue " & vbCrLf &
                                                        "Select Cancel to block showing this message " &
                                                        vbCrLf & "It is recommended you start the service or run WELVATO as an application", MsgBoxStyle.OkCancel, "ERROR")
                    If result = MsgBoxResult.Cancel Then
                        BlockScannerMsg = True
                    End If
                    ' The timer restarts after both OK and Cancel.
                    Timer1.Start()
                End If
            End If

            ' This runs even when the service was found stopped.
            GetDBStatusFromService()

        Else
            ' Run classic version.

            GetDBStatus()

        End If

        ' The errors-only filter is reapplied after every poll, because each poll can change the
        ' buttons.
        If ShowErrorsOnly Then

            ToolBarErrorsOnly()
        End If
        TxtActive.BackColor = System.Drawing.Color.White
        Me.Refresh()

    End Sub

    Private WithEvents NewButton As Button

    ''' <summary>
    ''' Each call appends one button at (ButtonLocation, 1), widens the form by setFrmWidth and
    ''' shifts the configure button and text box right. For example, with a step of 80, the third
    ''' button lands 160 to the right of the first.
    ''' </summary>
    Private Sub BldNewButton(strAlias As String)

        ' Create A NewButton instance of a button
        NewButton = New Button
        ' New code to change the screen layout
        If strFontSize = "9" Then
            ' Any strFontSize other than "9", "10" or "11" leaves the button's default font.
            NewButton.Font = New Font("Agency FB", 9, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        ElseIf strFontSize = "10" Then
            NewButton.Font = New Font("Agency FB", 10, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        ElseIf strFontSize = "11" Then
            NewButton.Font = New Font("Agency FB", 11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        End If

        NewButton.Location = New Point(ButtonLocation, 1)
        NewButton.Size = New Size(setBtnWidth, setBtnHeight)

        'Now Add the text and the new name events to the button

        NewButton.Text = strAlias
        ' The control name is unique only if the aliases are unique.
        NewButton.Name = "CMD" & strAlias

        'and, finally, add the click event for the button

        AddHandler NewButton.Click, AddressOf Me.NewButton_Click

        ' The width grows with every button, even after the second row starts.
        FrmWidth = FrmWidth + (setFrmWidth)

        'Enlarge the screen width in rows if we exceed the screen width
        If FrmWidth >= MyScreenWidth And ScreenHeightChanged = False Then

            Me.AutoSize = False
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
            Me.AutoScroll = True
            OrgFrmHeight = setFrmHeight
            setFrmHeight = setFrmHeight + 26

            ScreenHeightChanged = True
        End If

        txtActiveLocation = txtActiveLocation + settxtActiveLocation
        CmdConfigureLocation = CmdConfigureLocation + setCmdConfigureLocation

        ' The form is resized on every call from the running width and the current height.
        Me.Size = New Size(FrmWidth, setFrmHeight)

        Me.Controls.Add(Me.NewButton)

        ButtonLocation = ButtonLocation + setButtonLocation
        ' The configure button and the text box stay on y = 1. Each advances by its own step per
        ' button, so they stay to the right of the buttons.
        CmdConfigure.Location = New Point(CmdConfigureLocation, 1)

        TxtActive.Location = New Point(txtActiveLocation, 1)


    End Sub



End Class
