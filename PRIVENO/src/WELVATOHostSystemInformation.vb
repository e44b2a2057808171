' Builds a machine-bound user key from WMI hardware data, checks a typed registration key against
' it, and can start a free trial instead. On load, the operating system serial number and the
' computer's manufacturer, model, system type and logical processor count are read and joined into
' strUserkey. That string is encrypted with WELVATOScrambleIT and shown in TxtUserKey, and the
' skin colors are applied. Validation and the trial button both pass these hardware values, three
' dates offset from today and a date-stamped string to SetRegistryString, then call SaveStartDate
' to write a marker file. The Key* fields are shared state: each handler sets them before
' SaveStartDate reads them, together with TxtUserPassword.
Imports System.Management
Imports System.IO
Imports System.Security.Cryptography

Public Class WELVATOHostSystemInformation

    ''' <summary>
    ''' Searchers and loop variable used only in Load; after Load, objMgmt refers to the last
    ''' instance visited by the second loop.
    ''' </summary>
    Dim objOS As System.Management.ManagementObjectSearcher
    Dim objCS As System.Management.ManagementObjectSearcher
    Dim objMgmt As System.Management.ManagementObject

    Dim m_strComputerName As String
    Dim m_strManufacturer As String
    Dim m_StrModel As String
    Dim m_strOSName As String
    Dim m_strOSVersion As String
    Dim m_strSystemType As String
    Dim m_strTPM As String
    Dim m_strWindowsDir As String
    ''' <summary>
    ''' Filled from the Win32_OperatingSystem SerialNumber property in Load; it is part of
    ''' strUserkey and is stored under SerialNumber.
    ''' </summary>
    Dim m_strSer As String
    Dim m_strCPUType As String
    Dim m_strCPUCount As String
    Dim m_strUserName As String
    Dim m_strNumProcessors As String
    ''' <summary>
    ''' The hardware values from Load joined with no separators. CmdValidate_Click compares the
    ''' decrypted key with this string, so Load must have run before validation.
    ''' </summary>
    Dim strUserkey As String
    Dim strMastKey As String
    Dim strKeyIntarray As String
    Dim values As ArrayList

    ''' <summary>
    ''' Date parts of the moment a key or trial is recorded. The button handlers set them and
    ''' SaveStartDate reads them. KeyTime uses the 12-hour hh pattern, so 14:05:09 gives 020509.
    ''' </summary>
    Dim KeyYear As String
    Dim KeyMonth As String
    Dim KeyDay As String
    Dim KeyTime As String
    ''' <summary>
    ''' Password given to WELVATOScrambleIT in Load to encrypt strUserkey for display.
    ''' </summary>
    Private Incryptpassword As String = "12ZkptK2aZl@u&gtaXL9e9o1rnU3s%Lga2n"
    ''' <summary>
    ''' Password given to WELVATOScrambleIT in CmdValidate_Click; a typed key is accepted only if
    ''' decrypting it under this value yields strUserkey exactly.
    ''' </summary>
    Private Decryptpassword As String = "88azLuL6y#&bL!oRUxIoeQ05691%8i9v6"

    Private Sub WELVATOHostSystemInformation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both queries run lazily when Get is enumerated below, so WMI errors surface inside the
        ' loops rather than here.
        objOS = New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem")
        objCS = New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_ComputerSystem")

        'process each instance of ManagementObject
        For Each objMgmt In objOS.Get

            'get the serial number
            m_strSer = objMgmt("SerialNumber").ToString


        Next


        'process each instance of ManagementObject
        For Each objMgmt In objCS.Get


            ' If the query returns more than one instance, each pass overwrites these fields and
            ' the last instance wins; the serial loop above behaves the same way.
            m_strManufacturer = objMgmt("manufacturer").ToString
            m_StrModel = objMgmt("model").ToString
            m_strSystemType = objMgmt("systemtype").ToString

            m_strNumProcessors = objMgmt("NumberofLogicalProcessors").ToString

        Next

        ' Example: manufacturer Acme, model X1, system type x64-based PC, serial 123 and processor
        ' count 8 give AcmeX1x64-based PC1238.
        strUserkey = m_strManufacturer & m_StrModel & m_strSystemType & m_strSer & m_strNumProcessors

        Dim x As WELVATOScrambleIT = New WELVATOScrambleIT(Incryptpassword)
        Dim a As String = x.EncryptData(strUserkey)

        ' The first line holds the encrypted key; after a blank line come readable copies of the
        ' five values that went into it, one per line.
        TxtUserKey.Text = a & vbCrLf & vbCrLf & m_strManufacturer & vbCrLf & m_StrModel & vbCrLf & m_strSystemType & vbCrLf & m_strSer & vbCrLf & m_strNumProcessors

        ' Skinning runs only when strSkin is not Default; otherwise the designer colors stay as
        ' they are.
        If strSkin <> "Default" Then
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            For Each ctrl As Control In Me.Controls
                ' Is GetType compares exact types, so a control derived from one of the listed
                ' classes is not matched and keeps its colors.
                Dim type As Type = ctrl.GetType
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
                If type Is GetType(MenuStrip) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(Label) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(ToolStrip) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(DateTimePicker) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                ' The TabControl itself is not recolored. Only its TabPage children are visited,
                ' then the controls on each page. GroupBoxes on a page are walked one level
                ' further.
                If type Is GetType(TabControl) Then

                    For Each cTab As Control In ctrl.Controls
                        Dim typeTab As Type = cTab.GetType
                        If typeTab Is GetType(TabPage) Then
                            For Each cTabPage As Control In cTab.Controls
                                Dim typeTabPage As Type = cTabPage.GetType
                                If typeTabPage Is GetType(TextBox) Then
                                    cTabPage.BackColor = BGSkin
                                    cTabPage.ForeColor = FGSkin
                                End If
                                If typeTabPage Is GetType(Button) Then
                                    cTabPage.BackColor = BGSkin
                                    cTabPage.ForeColor = FGSkin
                                End If
                                If typeTabPage Is GetType(ListBox) Then
                                    cTabPage.BackColor = BGSkin
                                    cTabPage.ForeColor = FGSkin
                                End If
                                If typeTabPage Is GetType(ComboBox) Then
                                    cTabPage.BackColor = BGSkin
                                    cTabPage.ForeColor = FGSkin
                                End If
                                If typeTabPage Is GetType(RadioButton) Then
                                    cTabPage.BackColor = BGSkin
                                    cTabPage.ForeColor = FGSkin
                                End If
                                If typeTabPage Is GetType(CheckBox) Then
                                    cTabPage.BackColor = BGSkin
                                    cTabPage.ForeColor = FGSkin
                                End If
                                If typeTabPage Is GetType(Label) Then
                                    cTabPage.BackColor = BGSkin
                                    cTabPage.ForeColor = FGSkin
                                End If
                                If typeTabPage Is GetType(RichTextBox) Then
                                    cTabPage.BackColor = BGSkin
                                    cTabPage.ForeColor = FGSkin
                                End If
                                If typeTabPage Is GetType(BindingNavigator) Then
                                    cTabPage.BackColor = BGSkin
                                    cTabPage.ForeColor = FGSkin
                                End If

                                ' Children of a GroupBox on a tab page get the main skin colors;
                                ' any deeper nesting is not visited.
                                If typeTabPage Is GetType(GroupBox) Then

                                    Dim cTabPageGB As Control
                                    For Each cTabPageGB In cTabPage.Controls

                                        Dim typeTabPageGB As Type = cTabPageGB.GetType
                                        If typeTabPageGB Is GetType(TextBox) Then
                                            cTabPageGB.BackColor = BGSkin
                                            cTabPageGB.ForeColor = FGSkin
                                        End If
                                        If typeTabPageGB Is GetType(Button) Then
                                            cTabPageGB.BackColor = BGSkin
                                            cTabPageGB.ForeColor = FGSkin
                                        End If
                                        If typeTabPageGB Is GetType(ListBox) Then
                                            cTabPageGB.BackColor = BGSkin
                                            cTabPageGB.ForeColor = FGSkin
                                        End If
                                        If typeTabPageGB Is GetType(ComboBox) Then
                                            cTabPageGB.BackColor = BGSkin
                                            cTabPageGB.ForeColor = FGSkin
                                        End If
                                        If typeTabPageGB Is GetType(RadioButton) Then
                                            cTabPageGB.BackColor = BGSkin
                                            cTabPageGB.ForeColor = FGSkin
                                        End If
                                        If typeTabPageGB Is GetType(CheckBox) Then
                                            cTabPageGB.BackColor = BGSkin
                                            cTabPageGB.ForeColor = FGSkin
                                        End If
                                        If typeTabPageGB Is GetType(Label) Then
                                            cTabPageGB.BackColor = BGSkin
                                            cTabPageGB.ForeColor = FGSkin
                                        End If
                                        If typeTabPageGB Is GetType(DateTimePicker) Then
                                            cTabPageGB.BackColor = BGSkin
                                            cTabPageGB.ForeColor = FGSkin
                                        End If
                                        If typeTabPageGB Is GetType(GroupBox) Then
                                            cTabPageGB.BackColor = BGSkin
                                            cTabPageGB.ForeColor = FGSkin
                                        End If
                                    Next

                                    ' The GroupBox itself takes the odd-row colors, set after its
                                    ' children, so the box stands apart from its contents.
                                    cTabPage.BackColor = OddRowBGSkin
                                    cTabPage.ForeColor = OddRowFGSkin
                                End If

                            Next
                            ' Each TabPage also takes the odd-row colors once its controls are
                            ' done.
                            cTab.BackColor = OddRowBGSkin
                            cTab.ForeColor = OddRowFGSkin
                        End If
                    Next

                End If
                If type Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If type Is GetType(C1.Win.C1Chart.C1Chart) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                ' C1Chart3D uses the odd-row colors, while the other grid and chart types use the
                ' main skin colors.
                If type Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctrl.BackColor = OddRowBGSkin
                    ctrl.ForeColor = OddRowFGSkin
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Lists the stored system fields in LblMsg; each value is shown exactly as it stands when the
    ''' button is pressed.
    ''' </summary>
    Private Sub CmdGetMyKey_Click(sender As Object, e As EventArgs) Handles CmdGetMyKey.Click
        LblMsg.Text = "Your system information is as below" & vbCrLf
        LblMsg.Text &= "Computer Name = " & m_strComputerName & vbCrLf
        LblMsg.Text &= "Computer Manufacturer = " & m_strManufacturer & vbCrLf
        LblMsg.Text &= "Computer Model = " & m_StrModel & vbCrLf
        LblMsg.Text &= "OS Name = " & m_strOSName & vbCrLf
        LblMsg.Text &= "OS Version = " & m_strOSVersion & vbCrLf
        LblMsg.Text &= "System Type = " & m_strSystemType & vbCrLf
        LblMsg.Text &= "Total Physical Memory = " & m_strTPM & vbCrLf
        LblMsg.Text &= "Windows Directory = " & m_strWindowsDir & vbCrLf
        LblMsg.Text &= "SerialNumber = " & m_strSer & vbCrLf
        LblMsg.Text &= "Number Of Processors = " & m_strNumProcessors & vbCrLf
        LblMsg.Text &= "User Name" & m_strUserName

    End Sub



    Public Sub CmdValidate_Click(sender As Object, e As EventArgs) Handles CmdValidate.Click

        ' Decryption uses Decryptpassword, while the key displayed in Load was encrypted with
        ' Incryptpassword.
        Dim DecryptionKeyObj As WELVATOScrambleIT = New WELVATOScrambleIT(Decryptpassword)
        Dim KeyString As String

        Dim CurrentDate As DateTime = Now
        ' Relative to now, JKDate falls 111 days earlier, ABDate 18 days earlier (111 minus 93)
        ' and ZZDate 40 days earlier (18 plus 22). CmdFreeTrial_Click derives the same three
        ' dates.
        Dim dtJKDate As DateTime = CurrentDate.AddDays(-111)
        Dim dtABDate As DateTime = dtJKDate.AddDays(93)
        Dim dtZZDate As DateTime = dtABDate.AddDays(-22)

        '' Start Key block
        KeyYear = Format(CurrentDate, "yy")
        KeyMonth = Format(CurrentDate, "MM")
        KeyDay = Format(CurrentDate, "dd")
        KeyTime = Format(CurrentDate, "hhmmss")

        Try

            ' An empty entry is rejected before any decryption is tried.
            If TxtUserPassword.Text.Length = 0 Then
                MsgBox("Sorry this key does not match")
                Exit Sub
            End If

            ' A wrong or malformed key may throw CryptographicException here, which the first
            ' Catch reports; any other failure in this block goes to the general Catch.
            KeyString = DecryptionKeyObj.DecryptData(TxtUserPassword.Text)

            ' Only an exact string match with the hardware concatenation from Load counts as
            ' valid, so the key is tied to this machine's values.
            If KeyString = strUserkey Then
                ' The tree is cleared first so values left by an earlier trial or registration are
                ' replaced, not mixed. If this call throws, nothing below runs and the general
                ' Catch reports it.
                DeleteRegistrySubKeyTree("SOFTWARE\WELVATO\")    'delete then recreate all dates
                SetRegistryString("ValidKey", TxtUserPassword.Text)
                ' KeyMonth, KeyDay, KeyTime and KeyYear are placed between fixed digit groups.
                ' SaveStartDate writes the same parts between different groups.
                SetRegistryString("KeyValidate", "14200931" & KeyMonth & "09100908" & KeyDay & "18110216" & KeyTime & "60320910" & KeyYear & "18091728")
                SetRegistryString("Manufacturer", m_strManufacturer)
                SetRegistryString("Model", m_StrModel)
                SetRegistryString("SystemType", m_strSystemType)
                SetRegistryString("SerialNumber", m_strSer)
                SetRegistryString("ProcessorCount", m_strNumProcessors)
                SetRegistryString("JKDate", dtJKDate)
                SetRegistryString("ABDate", dtABDate)
                SetRegistryString("ZZDate", dtZZDate)
                SetRegistryString("XXDateMultiplyer", "292902.5")
                ' SaveStartDate reads TxtUserPassword and the Key* fields set above, so it must
                ' come after them.
                SaveStartDate()

                MsgBox("Congratulations you have registered your copy of WELVATO.")
            Else
                MsgBox("Sorry this key does not match")
                Exit Sub
            End If

        Catch ex As CryptographicException
            ' A decryption failure ends with this message, and no value is written.
            MsgBox("The data could not be decrypted with the password, Error = " & ex.Message.ToString)
        Catch ex As Exception
            MsgBox("Error = " & ex.Message.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Ensures the folder under CommonApplicationData exists, then writes a nine-line marker file
    ''' to SaveFileName. If writing fails, it writes the same file to SaveFileName2.
    ''' </summary>
    Public Sub SaveStartDate()

        Try
            ' MkDir throws when the folder already exists, so the error is swallowed and the
            ' repeat run continues.
            MkDir(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\WELVATO")
        Catch ex As Exception
        End Try

        ' The fallback below covers only failures inside the Try. An exception from opening
        ' SaveFileName is raised by this Using line and goes to the calling handler's Catch.
        Using objWriter As New System.IO.StreamWriter(SaveFileName)
            Try

                objWriter.WriteLine("akAGAk12AGF692AmvnwQTWd1614")
                objWriter.WriteLine("q8u48tuq9w10845apnh98EIRQNpqoi4urnPIU18pu1984uqaiosdjeajh")
                objWriter.WriteLine("rytq8ybvQ8WB4Tq84ybvQ894Y19284yrbqpOEUBCaainuqQPOEUTRpqio")
                objWriter.WriteLine("185798767-1901-89475-7-1475-87-817457-71-748587-1-18745-7")
                objWriter.WriteLine("QUNIQpqniwutQ[ITqpiertpq10894oipr1084Y18471845AIDFHOIPQpi")
                ' Line six carries the date parts between fixed digit groups, in the same order as
                ' the KeyValidate value.
                objWriter.WriteLine("25302001" & KeyMonth & "37522122" & KeyDay & "11238823" & KeyTime & "32113453" & KeyYear & "21010113")
                ' Mid is 1-based: this takes the first 14 characters of the typed key, or fewer if
                ' it is shorter.
                objWriter.WriteLine("iutToiQPIUWKAV" & Mid(TxtUserPassword.Text, 1, 14))
                ' Mid starting at 14 returns the rest from character 14 on, so the 14th character
                ' is written on both this line and the previous one.
                objWriter.WriteLine("12AG;lkajdkADAG<MN" & Mid(TxtUserPassword.Text, 14))
                objWriter.WriteLine(";akdA;aks;lkQPOIUTqpoiakdlnoiAIOGOI10491-0189475aklvnzlak")

                objWriter.Close()
            Catch ex As Exception
                ' The first stream is closed before the second file is opened, so the first handle
                ' is released first.
                objWriter.Close()
                Try
                    Using objWriter2 As New System.IO.StreamWriter(SaveFileName2)

                        objWriter2.WriteLine("akAGAk12AGF692AmvnwQTWd1614")
                        objWriter2.WriteLine("q8u48tuq9w10845apnh98EIRQNpqoi4urnPIU18pu1984uqaiosdjeajh")
                        objWriter2.WriteLine("rytq8ybvQ8WB4Tq84ybvQ894Y19284yrbqpOEUBCaainuqQPOEUTRpqio")
                        objWriter2.WriteLine("185798767-1901-89475-7-1475-87-817457-71-748587-1-18745-7")
                        objWriter2.WriteLine("QUNIQpqniwutQ[ITqpiertpq10894oipr1084Y18471845AIDFHOIPQpi")
                        objWriter2.WriteLine("25302001" & KeyMonth & "37522122" & KeyDay & "11238823" & KeyTime & "32113453" & KeyYear & "21010113")
                        objWriter2.WriteLine("iutToiQPIUWKAV" & Mid(TxtUserPassword.Text, 1, 14))
                        objWriter2.WriteLine("12AG;lkajdkADAG<MN" & Mid(TxtUserPassword.Text, 14))
                        objWriter2.WriteLine(";akdA;aks;lkQPOIUTqpoiakdlnoiAIOGOI10491-0189475aklvnzlak")

                        objWriter2.Close()
                    End Using
                Catch ex2 As Exception

                    ' Reached only when writing both files fails; the error is reported, and the
                    ' method then returns normally.
                    MsgBox("Unable to install! Missing or blocked Windows Directory. Please verify you are installing as administrator. WELVATO need to verify base dll's exist in the Windows dir.", vbOKOnly, "Error")
                End Try
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Reads the first line of the marker file and turns chosen substrings and today's date into an
    ''' age. The application ends when that age exceeds 90.
    ''' </summary>
    Private Sub GetStartDate()
        Dim Expired As Integer
        Dim lines As String
        Dim InstallDateMonth As String
        Dim InstallDateDay As String
        Dim InstallDateYear As String
        Dim InstallDate As String
        Dim CurrentDates As String

        ' As in SaveStartDate, only read failures inside the Try fall back to SaveFileName2; an
        ' exception while opening SaveFileName is raised by this Using line.
        Using objReader As New System.IO.StreamReader(SaveFileName)

            Try
                lines = objReader.ReadLine()

                objReader.Close()
            Catch ex As Exception
                objReader.Close()
                Try
                    Using objReader2 As New System.IO.StreamReader(SaveFileName2)

                        lines = objReader2.ReadLine()

                        objReader2.Close()
                    End Using
                Catch ex2 As Exception

                    ' When neither file can be read, the message is shown and End terminates the
                    ' application at once.
                    MsgBox("Unable to install! Missing or blocked Windows Directory. Please verify you are installing as administrator. WELVATO need to verify base dll's exist in the Windows dir.", vbOKOnly, "Error")
                    End
                End Try
            End Try
        End Using


        ' Mid$ takes four characters at positions 77, 5 and 12 of that single line. Positions past
        ' its length yield an empty or shorter piece.
        InstallDateYear = Mid$(lines, 77, 4)
        InstallDateMonth = Mid$(lines, 5, 4)
        InstallDateDay = Mid$(lines, 12, 4)
        Dim Currentyy As String = Format(Now, "yy")
        Dim Currentmm As String = Format(Now, "MM")
        Dim Currentdd As String = Format(Now, "dd")

        InstallDate = InstallDateYear & InstallDateMonth & InstallDateDay

        CurrentDates = Currentyy & Currentmm & Currentdd
        ' Both strings are converted with CInt and subtracted as plain integers. Example: today 15
        ' March 2024 gives CurrentDates 240315.
        Expired = CInt(CurrentDates) - CInt(InstallDate)

        ' Any difference above 90 ends the application after the message.
        If Expired > 90 Then
            MsgBox("Sorry Your Trial Period is over", vbOKOnly, "Sorry")
            End
        End If

    End Sub

    ''' <summary>
    ''' Refuses a trial when any earlier trace exists: a ValidKey value, a ZZDate value or either
    ''' marker file. Otherwise it records trial values the same way validation records a key.
    ''' </summary>
    Public Sub CmdFreeTrial_Click(sender As Object, e As EventArgs) Handles CmdFreeTrial.Click


        ' ValidKey is Trial after a trial and the typed key after a registration, so either state
        ' blocks a new trial.
        Dim FTkeystring As String = GetRegistryString("ValidKey")

        If FTkeystring <> "" Then
            MsgBox("Sorry but you have already executed a Trial version or are currently running a registered copy", vbOKOnly, "Sorry")
            Exit Sub
        End If

        ' ZZDate is written by both validation and trial, so it is a second check in case ValidKey
        ' alone was cleared.
        FTkeystring = GetRegistryString("ZZDate")

        If FTkeystring <> "" Then
            MsgBox("Sorry but you have already executed a Trial version or are currently running a registered copy", vbOKOnly, "Sorry")
            Exit Sub
        End If

        'registry key lookup failed check some files 
        If (File.Exists(SaveFileName) = True) Then
            ' Either marker file from SaveStartDate also blocks a trial, even when the registry
            ' values are missing.
            MsgBox("Sorry but you have already executed a Trial version or are currently running a registered copy", vbOKOnly, "Sorry")
            Exit Sub
        ElseIf (File.Exists(SaveFileName2) = True) Then
            MsgBox("Sorry but you have already executed a Trial version or are currently running a registered copy", vbOKOnly, "Sorry")
            Exit Sub
        End If

        Dim CurrentDate As DateTime
        Dim dtJKDate As DateTime
        Dim dtABDate As DateTime
        Dim dtZZDate As DateTime

        ' Same offsets as in validation: JKDate 111 days earlier, ABDate 18 days earlier and
        ' ZZDate 40 days earlier than now.
        CurrentDate = Now
        dtJKDate = CurrentDate.AddDays(-111)
        dtABDate = dtJKDate.AddDays(93)
        dtZZDate = dtABDate.AddDays(-22)
        KeyYear = Format(CurrentDate, "yy")
        KeyMonth = Format(CurrentDate, "MM")
        KeyDay = Format(CurrentDate, "dd")
        ' KeyTime uses the 12-hour hh pattern here as well, so morning and afternoon times share
        ' values.
        KeyTime = Format(CurrentDate, "hhmmss")

        Try
            ' Errors from the delete are ignored, so a missing tree on a first run does not stop
            ' the trial setup.
            DeleteRegistrySubKeyTree("SOFTWARE\WELVATO\")
        Catch ex As Exception
        End Try

        Try

            SetRegistryString("Manufacturer", m_strManufacturer)
            SetRegistryString("Model", m_StrModel)
            SetRegistryString("SystemType", m_strSystemType)
            SetRegistryString("SerialNumber", m_strSer)
            SetRegistryString("ProcessorCount", m_strNumProcessors)
            SetRegistryString("JKDate", dtJKDate)
            SetRegistryString("ABDate", dtABDate)
            SetRegistryString("ZZDate", dtZZDate)
            SetRegistryString("XXDateMultiplyer", "292902.5")
            ' Trial is stored in place of a real key; its presence later makes CmdFreeTrial_Click
            ' refuse again.
            SetRegistryString("ValidKey", "Trial")
            SetRegistryString("KeyValidate", "14200931" & KeyMonth & "09100908" & KeyDay & "18110216" & KeyTime & "60320910" & KeyYear & "18091728")
            ' TxtUserPassword is normally empty here, so the two key-fragment lines of the marker
            ' file carry only their fixed prefixes.
            SaveStartDate()

            MsgBox("You have 30 days to try WELVATO. Now close these windows to start using WELVATO", vbOKOnly, "Free Trial")

        Catch ex2 As Exception
            MsgBox(ex2.Message.ToString, vbOKOnly, "ERROR")
        End Try


    End Sub

    ''' <summary>
    ''' Round-trip helper: encrypts text under a password entered by the user, shows the result, and
    ''' writes it to cipherText.txt in My Documents for TestDecoding.
    ''' </summary>
    Public Sub TestEncoding()

        Dim plainText As String
        Dim pwd As String

        ' Ask the user to enter some plain text, e.g. "This is a secret"
        plainText = InputBox("Enter the plain text:")

        ' Ask the user to choose a password
        pwd = InputBox("Enter the password:")

        Dim x As WELVATOScrambleIT = New WELVATOScrambleIT(pwd)
        ' The cipher text depends on both the text and the password entered. TestDecoding needs
        ' the same password to reverse it.
        Dim a As String = x.EncryptData(plainText)

        MsgBox("The cipher text is: " + a)

        ' Save the cipher text to a file
        My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\cipherText.txt", a, False)

    End Sub

    Public Sub TestDecoding()

        ' Read the cipher text from a file
        Dim cipherText As String
        ' Reads the file TestEncoding wrote. If the file is missing, the exception is not caught
        ' here.
        cipherText = My.Computer.FileSystem.ReadAllText(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\cipherText.txt")

        Dim pwd As String

        ' Ask the user for the password
        pwd = InputBox("Enter the password:")

        Dim x As WELVATOScrambleIT = New WELVATOScrambleIT(pwd)

        ' Only a CryptographicException from a wrong password or damaged text is handled; other
        ' exceptions propagate to the caller.
        Try
            Dim c As String = x.DecryptData(cipherText)

            MsgBox("The plain text is: " + c)
        Catch ex As CryptographicException
            MsgBox("The data could not be decrypted with the password.")
        End Try

    End Sub

End Class
