' Starts the main window: it sets the licensing and beta globals, then either runs the registry
' and trial checks or, while blnBetaVersion is True, only the beta end-date check. After that it
' fixes layout sizes from the OS version, loads the INI settings, and opens the WELVATO database
' on the configured server to read four boolean display options. Finally it applies auto-size or
' auto-scroll, restarts Timer1 and colours the form's direct child controls for the chosen skin.
' FreeTrial reads hardware details through WMI and refuses to run if any earlier trial marker
' exists. Otherwise it writes the trial values to the registry and calls SaveStartDate, which
' writes a marker file to SaveFileName and falls back to SaveFileName2. Both paths are set in Load
' before either method reads them.
Imports System.Management
Imports System.IO
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports C1.Win.C1TrueDBGrid
Imports ScintillaNET
Imports System.Security.Principal
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices
Imports System.Drawing.Text
Imports System.Drawing.Imaging

Partial Public Class WelvatoMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters: the marker paths and dates are set before any check reads them,
    ''' and GetINISettings has to run before the connection string is built. If the database cannot
    ''' be opened, Exit Sub skips everything after it, including the timer start and the skin.
    ''' </summary>
    Private Sub WELVATO_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' This instance is shown only when reading the registry throws in the licensed path; the
        ' trial path shows a separate new instance.
        Dim WELVATOConfig As New WELVATO_Wizard_Setup
        ' Source has to be set before the first WriteEntry, and every entry this method writes
        ' uses it.
        EventLog1.Source = "WELVATO"
        EventLog1.WriteEntry("WELVATO Application has started")

        'Now load all of our global variables.
        SaveFileName = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\WELVATO\sbaid-lrg.inf"
        SaveFileName2 = "C:\windows\inf\sbaid-lrg.inf"
        ' While this is True, the whole license block below is skipped and only the beta end-date
        ' test can stop startup.
        blnBetaVersion = True
        ' If these globals are typed as dates, the month-first text is converted using the current
        ' culture. When that conversion throws, the Catch assigns day-first text instead and
        ' records the matching pattern in UserDateFormat.
        Try
            DropDeadDate = "6/28/2028"
            BetaEndDate = "1/28/2028"
            UserDateFormat = "mm/dd/yyyy"
        Catch ex As Exception
            DropDeadDate = "28-6-2028"
            BetaEndDate = "28-1-2028"
            UserDateFormat = "dd-mm-yyyy"
        End Try


        ' This is reset here and set True later only when a trial is started or the INI file is
        ' missing.
        blnNoINI = False

        ' strIsValid is cleared before the checks, so VerifyWELVATO must set it True or the
        ' process ends at End below.
        If blnBetaVersion = False Then
            strIsValid = False
            'See if this is the first time the user is running the program on this system.
            Try
                ' An empty ValidKey means no license or trial has been recorded, and FreeTrial
                ' then writes "Trial" into it. If the registry read itself throws, the Catch shows
                ' both setup dialogs instead of starting a trial.
                KeyLic = GetRegistryString("ValidKey")

                If KeyLic = "" Then
                    'This is a free trial.
                    FreeTrial()
                    blnNoINI = True
                    Dim setdiab1 As New WELVATO_Wizard_Setup
                    setdiab1.ShowDialog()
                End If
            Catch ex As Exception
                WELVATOConfig.ShowDialog()
                Dim setdiab2 As New WelvatoSvrSetup
                setdiab2.ShowDialog()
            End Try

            ' VerifyWELVATO runs in both cases, including straight after a new trial has been
            ' written.
            VerifyWELVATO()

            ' End stops the whole process at once, without the normal form closing sequence.
            If strIsValid = False Then
                End
            End If
        End If


        'If we are running a beta version and today is beyond the end date, display the end of trial box.
        If blnBetaVersion = True And Now() > BetaEndDate Then
            ' This is reached only for a beta build whose end date has passed. The host
            ' information dialog is shown modally, and then End terminates the application.
            MsgBox("This is a beta version WELVATO and has exceeded it's end date for testing" & vbCrLf & "The program will now close. Please contact WELVATO at http://www.vendor.example to purchase " & vbCrLf & "the current version. We are sorry if this is an inconveniance. Thank you for trying WELVATO", MsgBoxStyle.OkOnly, "Sorry")
            Dim dhsi As New WELVATOHostSystemInformation
            dhsi.ShowDialog()
            End
        End If



        'Startup Code
        DIABDBStats_First_Start = True
        'Get the Windows version info

        OSMaj = Environment.OSVersion.Version.Major
        OSMin = Environment.OSVersion.Version.Minor

        MyScreenWidth = Screen.PrimaryScreen.Bounds.Width
        MyScreenHeight = Screen.PrimaryScreen.Bounds.Height
        ' The primary screen size is logged at Information level, which helps explain the layout
        ' sizes chosen later.
        EventLog1.WriteEntry("Screen Width = " & MyScreenWidth & " Height = " & MyScreenHeight, EventLogEntryType.Information)

        'Now let's set some defaults on some global variables and controls
        ListInAlphaOrder = False
        ShowErrorsOnly = False
        ScreenHeightChanged = False
        ' Major below 6, or 6 with Minor 0 or 1, gives "Win7"; for example 6.1 gives "Win7", while
        ' 6.2 or 10.0 gives "Win8".
        If OSMaj < 6 Then
            'Anything below this is Windows 7
            WinVer = "Win7"
        ElseIf OSMaj = 6 And OSMin < 2 Then
            WinVer = "Win7"
        Else
            WinVer = "Win8"
        End If
        ' Hyphens are removed from the machine name, so "SQL-MON-01" becomes "SQLMON01".
        GlobalUnique = Environment.MachineName
        GlobalUnique = GlobalUnique.Replace("-", "")
        ' The set* values are defaults kept separately from the current layout values assigned
        ' below.
        setBtnHeight = 20
        setBtnWidth = 36
        setFrmWidth = 38
        settxtActiveLocation = 37
        setCmdConfigureLocation = 37

        ' The Win8 frame gets a taller default height, 55 against 46; the auto-scroll branch later
        ' adds 26 to whichever value was chosen here.
        If WinVer = "Win8" Then
            setFrmHeight = 55
        Else
            setFrmHeight = 46
        End If

        setButtonLocation = 37
        setFontSize = "9"

        ' Boot everything else up
        ButtonLocation = 1
        ' Current values start apart from their defaults: FrmWidth equals setFrmWidth at 38, but
        ' CmdConfigureLocation is 18 against 37, txtActiveLocation is 2 against 37, and
        ' ButtonLocation is 1 against 37.
        FrmWidth = 38
        CmdConfigureLocation = 18
        txtActiveLocation = 2
        ' The title is "WELVATO Ver:" followed by the entry assembly's four-part version and three
        ' trailing spaces.
        Me.Text = "WELVATO Ver:" & System.Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString & "   "
        ' This default lasts only until the database setting ChkShowErrorsOnly is read below.
        ShowErrorsOnly = False
        'Initialize base settings
        InitializeGlobalVariables()

        ' The four query builders run after InitializeGlobalVariables, so any globals they depend
        ' on are already set.
        BldResourceHogQry()
        BldBlockingSpidQry()
        BldSpLock2Qry()
        BldspWho2qry()


        ' g_strINIFilePath has to be set by InitializeGlobalVariables before this check. When the
        ' file is missing, the user is warned and the server setup dialog runs modally, and then
        ' startup continues to GetINISettings either way.
        If File.Exists(g_strINIFilePath) = False Then
            Dim secondnew As New WelvatoSvrSetup
            MsgBox("You have a missing WELVATO.INI file. WELVATO cannot start properly until " & vbCrLf & "this has been created. The next screen will allow you to create a " & vbCrLf & "new file or rollback to a previous file. You will have to restart " & vbCrLf & "after adding new servers", MsgBoxStyle.OkOnly, "Warning")
            blnNoINI = True
            secondnew.ShowDialog()
        End If

        ' Get the user's selected INI file.
        Call GetINISettings()

        ' This connection is used only for the four setting reads below and is closed in the
        ' Finally block.
        Dim WelvatoCon As New SqlConnection
        Dim WELVATOComm As New SqlCommand

        ' strWELVATOServer must be set by this point, so this line has to follow GetINISettings.
        WelvatoCon.ConnectionString = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=15"

        ' The connection string sets a 15-second connect timeout; on failure the error text is
        ' shown and the rest of Load is abandoned.
        Try
            WelvatoCon.Open()
        Catch ex As Exception
            MsgBox("Unable to open the WELVATO database on " & strWELVATOServer _
            & ". " & vbCrLf _
            & "Verify that the server is running. " & vbCrLf _
            & "Also verify that the current user login has access to the database. " & vbCrLf _
            & "ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End Try

        ' This replaces the command created above and binds it to the open connection.
        WELVATOComm = New SqlCommand
        WELVATOComm.Connection = WelvatoCon
        ' The Try has Finally but no Catch, so the connection is closed whether the queries
        ' succeed or throw, while any exception still propagates out of Load.
        Try

        ' The IF EXISTS wrapper makes the query return 0 when the row is absent, so a missing
        ' ChkAutoScroll setting yields False rather than Nothing. A SettingValue that cannot be
        ' cast to bit raises a SQL error instead.
        WELVATOComm.CommandText = "if exists (select * " & _
            " from WELVATO_configuration " & _
            " where [Group] = 'WELVATOSvrSetup' " & _
            " and [setting] = 'ChkAutoScroll') " & _
            " BEGIN " & _
            " select cast(SettingValue as bit) " & _
            " from WELVATO_configuration " & _
            " where [Group] = 'WELVATOSvrSetup' " & _
            " and [setting] = 'ChkAutoScroll' END " & _
            " ELSE " & _
            " BEGIN " & _
            " select 0 " & _
            " END "
        ForceAutoScroll = WELVATOComm.ExecuteScalar

        WELVATOComm.CommandText = "if exists (select * " & _
        " from WELVATO_configuration " & _
        " where [Group] = 'WELVATOSvrSetup' " & _
        " and [setting] = 'ChkAutoSize') " & _
        " BEGIN " & _
        " select cast(SettingValue as bit) " & _
        " from WELVATO_configuration " & _
        " where [Group] = 'WELVATOSvrSetup' " & _
        " and [setting] = 'ChkAutoSize' END " & _
        " ELSE " & _
        " BEGIN " & _
        " select 0 " & _
        " END "
        ' This uses the same pattern for ChkAutoSize; a missing row gives False.
        ForceAutoSize = WELVATOComm.ExecuteScalar

        WELVATOComm.CommandText = "if exists (select * " & _
        " from WELVATO_configuration " & _
        " where [Group] = 'WELVATOSvrSetup' " & _
        " and [setting] = 'ChkShowErrorsOnly') " & _
        " BEGIN " & _
        " select cast(SettingValue as bit) " & _
        " from WELVATO_configuration " & _
        " where [Group] = 'WELVATOSvrSetup' " & _
        " and [setting] = 'ChkShowErrorsOnly' END " & _
        " ELSE " & _
        " BEGIN " & _
        " select 0 " & _
        " END "
        ' This overwrites the False default set twice earlier in Load with the stored
        ' ChkShowErrorsOnly value.
        ShowErrorsOnly = WELVATOComm.ExecuteScalar

        WELVATOComm.CommandText = "if exists (select * " & _
        " from WELVATO_configuration " & _
        " where [Group] = 'WELVATOSvrSetup' " & _
        " and [setting] = 'ChkSortAlpha') " & _
        " BEGIN " & _
        " select cast(SettingValue as bit) " & _
        " from WELVATO_configuration " & _
        " where [Group] = 'WELVATOSvrSetup' " & _
        " and [setting] = 'ChkSortAlpha' END " & _
        " ELSE " & _
        " BEGIN " & _
        " select 0 " & _
        " END "
        ' This uses the same pattern for ChkSortAlpha and replaces the earlier False default of
        ' ListInAlphaOrder.
        ListInAlphaOrder = WELVATOComm.ExecuteScalar


        Finally
        WelvatoCon.Close()
        End Try


        ' CInt rounds numeric text to a whole number and throws for empty or non-numeric text.
        IntEmailDelay = CInt(strResendDelay)

        GetDisplaySettings()
        RebuildToolStrip()

        ' Both flags can be True at once. The auto-scroll block runs afterwards and sets AutoSize
        ' back to False, so auto-scroll takes precedence.
        If ForceAutoSize = True Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
            Me.AutoSize = True
        End If

        If ForceAutoScroll = True Then
            Me.AutoSize = False
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
            Me.AutoScroll = True
            ' OrgFrmHeight keeps the height from before the expansion. For example, a Win8 default
            ' goes from 55 to 81 and a Win7 default from 46 to 72, and the form is then sized to
            ' FrmWidth 38 by that height.
            OrgFrmHeight = setFrmHeight

            setFrmHeight = setFrmHeight + 26


            Me.Size = New Size(FrmWidth, setFrmHeight)
        End If
        Load_Variables()

        ' Set Flag to Indicate that Run Log is Not Open
        DIABrunLogOpen = False

        'Set the timer interval and enable it
        Timer1.Enabled = False
        ' Timer1 stays disabled while the cycle counter, scanner flag and service status are
        ' prepared, and it is switched on only after Interval is assigned.
        CycleCount = BaseCycleCount
        BlockScannerMsg = False
        GetWELVATOServiceStatus()
        Timer1.Interval = Baseinterval
        Timer1.Enabled = True

        ' The tip form appears only when the server name is longer than two characters. TIPID
        ' selects tip 13 through a global that is assigned before Show.
        If strWELVATOServer.Length > 2 Then
            Dim WelvatoTip As New WELVATO_Tip
            TIPID = 13
            WelvatoTip.Show()
        End If

        ' An skin name that matches no Case leaves BGSkin and FGSkin at their earlier values, and
        ' those are still applied below.
        If strSkin <> "Default" Then
            'We need to set the look of this form equal to our elected theme


            Select Case strSkin
                Case "Chalkboard"
                    BGSkin = Color.Black
                    FGSkin = Color.White
                    OddRowBGSkin = Color.Gray
                    EvenRowBGSkin = Color.SlateGray
                    OddRowFGSkin = Color.White
                    EvenRowFGSkin = Color.White
                    Pcolorset = 3
                    PcolorGeneration = 9


                Case "Desert"
                    ' FromHtml parses "#RRGGBB" text into a Color; the remaining skins mix parsed
                    ' colours with named ones.
                    BGSkin = ColorTranslator.FromHtml("#C7B573")
                    FGSkin = ColorTranslator.FromHtml("#000000")
                    OddRowBGSkin = Color.Yellow
                    EvenRowBGSkin = Color.IndianRed
                    OddRowFGSkin = Color.Black
                    EvenRowFGSkin = Color.White
                    Pcolorset = 9
                    PcolorGeneration = 17

                Case "Ocean"
                    BGSkin = ColorTranslator.FromHtml("#40e0d0")
                    FGSkin = Color.Black
                    OddRowBGSkin = Color.MediumSeaGreen
                    EvenRowBGSkin = Color.SeaGreen
                    OddRowFGSkin = Color.White
                    EvenRowFGSkin = Color.White
                    Pcolorset = 5
                    PcolorGeneration = 0
                Case "GunMetal"
                    BGSkin = ColorTranslator.FromHtml("#445357")
                    FGSkin = ColorTranslator.FromHtml("#FFFFFF")
                    OddRowBGSkin = ColorTranslator.FromHtml("#003030")
                    EvenRowBGSkin = ColorTranslator.FromHtml("#000020")
                    OddRowFGSkin = ColorTranslator.FromHtml("#FFFFFF")
                    EvenRowFGSkin = ColorTranslator.FromHtml("#FFFFFF")
                    Pcolorset = 3
                    PcolorGeneration = 8
                Case "Stars And Stripes"
                    BGSkin = ColorTranslator.FromHtml("#0000C0")
                    FGSkin = ColorTranslator.FromHtml("#FFFFFF")
                    OddRowBGSkin = ColorTranslator.FromHtml("#FF0000")
                    EvenRowBGSkin = ColorTranslator.FromHtml("#FFFFFF")
                    OddRowFGSkin = ColorTranslator.FromHtml("#FFFFFF")
                    EvenRowFGSkin = ColorTranslator.FromHtml("#000000")
                    Pcolorset = 8
                    PcolorGeneration = 8
                Case "Hipster"
                    BGSkin = ColorTranslator.FromHtml("#D8F3C9")
                    FGSkin = ColorTranslator.FromHtml("#200020")
                    OddRowBGSkin = ColorTranslator.FromHtml("#FF69B4")
                    EvenRowBGSkin = ColorTranslator.FromHtml("#BAA0C6")
                    OddRowFGSkin = ColorTranslator.FromHtml("#000000")
                    EvenRowFGSkin = ColorTranslator.FromHtml("#000000")
                    Pcolorset = 1
                    PcolorGeneration = 6
                Case "High Tech"
                    BGSkin = ColorTranslator.FromHtml("#CCCCCC")
                    FGSkin = ColorTranslator.FromHtml("#000000")
                    OddRowBGSkin = Color.DarkSlateBlue
                    EvenRowBGSkin = ColorTranslator.FromHtml("#FFFFFF")
                    OddRowFGSkin = ColorTranslator.FromHtml("#FFFFFF")
                    EvenRowFGSkin = ColorTranslator.FromHtml("#000000")
                    Pcolorset = 6
                    PcolorGeneration = 8
            End Select

            ' Only the form's own colours and the controls listed below are changed; the row
            ' colours and the Pcolor values are stored only in globals here.
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin



            'Now apply the changes to all the controls on the form
            Dim ctrl As Control
            Dim type As System.Type
            ' Only Me.Controls, the direct children, are visited. Controls nested inside a Panel
            ' or GroupBox change colour only by inheriting the container's ambient BackColor and
            ' ForeColor when they have not set their own.
            For Each ctrl In Me.Controls
                ' The Is comparison checks the exact type, so a class derived from one of the
                ' listed types is not matched and keeps its colours.
                type = ctrl.GetType()
                ' All of the known controls as of commit time (some controls in Windows.Forms were not studied as they have not
                ' been used in form designer thus far
                If type Is GetType(TextBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(Button) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(ListBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(ComboBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(RadioButton) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(GroupBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(CheckBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(Panel) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(RichTextBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(C1TrueDBGrid) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
            Next
        End If

    End Sub

#Region "Free Trial Code"
    ''' <summary>
    ''' This starts a trial for this machine. It builds a hardware string and encrypts it, checks
    ''' four earlier-trial markers, derives three dates from now, and then writes the registry
    ''' values and the marker file.
    ''' </summary>
    Sub FreeTrial()
        Dim EncryptedData As String
        ' If a WMI query returns several instances, each loop keeps the values from the last one.
        Dim MyQuery As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem")
        Dim Myquery1 As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_ComputerSystem")

        Dim Manufacturer As String
        Dim Model As String
        Dim ProcCount As String
        Dim SerNum As String
        Dim DecryptionKey As String
        Dim SystemType As String

        Dim strSearchkey As String

        DecryptionKey = "ENCRYPTION_KEY_PLACEHOLDER"

        strSearchkey = "SEARCH_KEY_PLACEHOLDER"

        Dim objItem As ManagementObject

        For Each objItem In MyQuery.Get()
            SerNum = objItem("SerialNumber").ToString()
        Next

        For Each objItem In Myquery1.Get()
            Manufacturer = objItem("manufacturer").ToString()
            Model = objItem("model").ToString()
            SystemType = objItem("systemtype").ToString()
            ProcCount = objItem("NumberofLogicalProcessors").ToString()

        Next

        ' The parts are joined with no separators; for example "Maker" + "M1" + "x64-based PC" +
        ' serial + "8" becomes one continuous string.
        struserkey = Manufacturer & Model & SystemType & SerNum & ProcCount

        ' The scrambler is built with DecryptionKey, and EncryptedData holds the encrypted form of
        ' struserkey.
        Dim sISkey As New WELVATOScrambleIT(DecryptionKey)
        EncryptedData = sISkey.EncryptData(struserkey)

        'first check to see if the current user has already executed a trial version.

        Dim CurrentStoredKey As String

        ' Four markers are checked in turn: the ValidKey and ZZDate registry values, then the
        ' files at SaveFileName and SaveFileName2. Each one found produces the same message and
        ' the host information dialog.
        CurrentStoredKey = ModLocal.GetRegistryString("ValidKey")

        Dim dhsi As New WELVATOHostSystemInformation

        If CurrentStoredKey <> "" Then
            MsgBox("Sorry but you have already executed a Trial version or are currently running a registered copy", MsgBoxStyle.OkOnly, "Sorry")
            dhsi.ShowDialog()
            dhsi.Close()
            Me.Close()

        End If


        CurrentStoredKey = ModLocal.GetRegistryString("ZZDate")

        If CurrentStoredKey <> "" Then

            MsgBox("Sorry but you have already executed a Trial version or are currently running a registered copy", MsgBoxStyle.OkOnly, "Sorry")
            dhsi.ShowDialog()
            dhsi.Close()
            Me.Close()

        End If

        If File.Exists(SaveFileName) Then

            MsgBox("Sorry but you have already executed a Trial version or are currently running a registered copy", MsgBoxStyle.OkOnly, "Sorry")
            dhsi.ShowDialog()
            dhsi.Close()
            Me.Close()

        End If



        If File.Exists(SaveFileName2) Then

            MsgBox("Sorry but you have already executed a Trial version or are currently running a registered copy", MsgBoxStyle.OkOnly, "Sorry")
            dhsi.ShowDialog()
            dhsi.Close()
            Me.Close()

        End If

        Dim DayJuliDate As DateTime
        Dim BaseStartDate As Date
        Dim LastScanDate As Date
        Dim ExpirationDate As Date

        ' The offsets chain as follows: BaseStartDate is now minus 111 days, LastScanDate is that
        ' plus 93 (now minus 18), and ExpirationDate is that minus 22 (now minus 40). On day 200
        ' of a year they fall on days 89, 182 and 160.
        DayJuliDate = Now()

        BaseStartDate = DayJuliDate.AddDays(-111)
        LastScanDate = BaseStartDate.AddDays(+93)
        ExpirationDate = LastScanDate.AddDays(-22)

        ' These four strings feed both KeyValidate and the marker file. The "hh" pattern is a
        ' 12-hour clock, so 14:05:09 gives KeyTime "020509".
        KeyYear = Format(DayJuliDate, "yy")
        KeyMonth = Format(DayJuliDate, "MM")
        KeyDay = Format(DayJuliDate, "dd")
        KeyTime = Format(DayJuliDate, "hhmmss")
        Try


            ' Clears the whole WELVATO key before the trial values are written. On a first run the
            ' key is missing, and the resulting exception is ignored.
            ModLocal.DeleteRegistrySubKeyTree("SOFTWARE\WELVATO\")
        Catch ex As Exception

        End Try
        ' The registry writes run in a fixed order inside one Try. If any of them throws, the
        ' message box shows the error and SaveStartDate is never called.
        Try

            ModLocal.SetRegistryString("Manufacturer", Manufacturer)
            ModLocal.SetRegistryString("Model", Model)
            ModLocal.SetRegistryString("SystemType", SystemType)
            ModLocal.SetRegistryString("SerialNumber", SerNum)
            ModLocal.SetRegistryString("ProcessorCount", ProcCount)
            ' The Date values are passed straight to SetRegistryString, so they are stored in
            ' whatever text form that conversion produces.
            ModLocal.SetRegistryString("JKDate", BaseStartDate)
            ModLocal.SetRegistryString("ABDate", LastScanDate)
            ModLocal.SetRegistryString("ZZDate", ExpirationDate)
            ModLocal.SetRegistryString("XXDateMultiplyer", "292902.5")
            ' Storing "Trial" makes ValidKey non-empty, so on later starts Load skips FreeTrial
            ' and a new call to FreeTrial stops at its first check.
            ModLocal.SetRegistryString("ValidKey", "Trial")
            ' Five fixed eight-digit blocks alternate with month, day, time and year, giving 52
            ' characters in total: 40 fixed, plus 2 + 2 + 6 + 2.
            ModLocal.SetRegistryString("KeyValidate", "14200931" _
       & KeyMonth _
       & "09100908" _
       & KeyDay _
       & "18110216" _
       & KeyTime _
       & "60320910" _
       & KeyYear _
       & "18091728")

            ' This runs only after every registry value above has been written.
            SaveStartDate()

            MsgBox("You have 30 days to try WELVATO. Now close this window to start using WELVATO", MsgBoxStyle.OkOnly, "Free Trial")
        Catch ex As Exception

            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")

        End Try

    End Sub

    ''' <summary>
    ''' This writes the ten-line marker file. KeyMonth, KeyDay, KeyTime and KeyYear must already be
    ''' set by FreeTrial. The sixth line interleaves them with fixed blocks the same way KeyValidate
    ''' does, but with different digits.
    ''' </summary>
    Public Sub SaveStartDate()

        Try
            ' MkDir throws when the folder already exists, and that exception is ignored, so a
            ' repeat call still goes on to write the file.
            MkDir(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\WELVATO")
        Catch ex As Exception

        End Try

        ' The writer is created outside the inner Try. If SaveFileName cannot be opened, the
        ' exception leaves SaveStartDate and SaveFileName2 is not tried; the second path is used
        ' only when a write fails after the file is open.
        Using sw As StreamWriter = New StreamWriter(SaveFileName)
            Try

                sw.WriteLine("akAGAk12AGF692AmvnwQTWd1614")
                sw.WriteLine("q8u48tuq9w10845apnh98EIRQNpqoi4urnPIU18pu1984uqaiosdjeajh")
                sw.WriteLine("rytq8ybvQ8WB4Tq84ybvQ894Y19284yrbqpOEUBCaainuqQPOEUTRpqio")
                sw.WriteLine("185798767-1901-89475-7-1475-87-817457-71-748587-1-18745-7")
                sw.WriteLine("QUNIQpqniwutQ[ITqpiertpq10894oipr1084Y18471845AIDFHOIPQpi")
                sw.WriteLine("25302001" _
          & KeyMonth _
          & "37522122" _
          & KeyDay _
          & "11238823" _
          & KeyTime _
          & "32113453" _
          & KeyYear _
          & "21010113")
                sw.WriteLine("iutToiQPIUWKAV")
                sw.WriteLine("12AG;lkajdkADAG<MN")
                sw.WriteLine(";akdA;aks;lkQPOIUTqpoiakdlnoiAIOGOI10491-0189475aklvnzlak")

                sw.Close()

            Catch ex As Exception
                ' After a failed write, the first writer is closed and the same ten lines are
                ' written to SaveFileName2. If that also fails, only the installation message is
                ' shown.
                sw.Close()
                Try
                    Using sw2 As StreamWriter = New StreamWriter(SaveFileName2)

                        sw2.WriteLine("akAGAk12AGF692AmvnwQTWd1614")
                        sw2.WriteLine("q8u48tuq9w10845apnh98EIRQNpqoi4urnPIU18pu1984uqaiosdjeajh")
                        sw2.WriteLine("rytq8ybvQ8WB4Tq84ybvQ894Y19284yrbqpOEUBCaainuqQPOEUTRpqio")
                        sw2.WriteLine("185798767-1901-89475-7-1475-87-817457-71-748587-1-18745-7")
                        sw2.WriteLine("QUNIQpqniwutQ[ITqpiertpq10894oipr1084Y18471845AIDFHOIPQpi")
                        sw2.WriteLine("25302001" _
                  & KeyMonth _
                  & "37522122" _
                  & KeyDay _
                  & "11238823" _
                  & KeyTime _
                  & "32113453" _
                  & KeyYear _
                  & "21010113")
                        sw2.WriteLine("iutToiQPIUWKAV")
                        sw2.WriteLine("12AG;lkajdkADAG<MN")
                        sw2.WriteLine(";akdA;aks;lkQPOIUTqpoiakdlnoiAIOGOI10491-0189475aklvnzlak")

                        sw2.Close()
                    End Using
                Catch ex2 As Exception
                    MsgBox("Unable to install! Missing or blocked Windows Directory. Please verify you are installing as administrator. WELVATO need to verify base dll's exist in the Windows dir.", MsgBoxStyle.OkOnly, "Error")
                End Try

            End Try
        End Using


    End Sub
#End Region

End Class
