Imports System.Data.OleDb
Imports System.Management
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports Microsoft.Win32
Partial Module ModLocal
    Public CN As SqlConnection 'SQL Database connection
    Public CNA As SqlConnection 'SQL Database connection
    Public DB01Drives As String
    Public DB02Drives As String
    Public DB03Drives As String
    Public DB04Drives As String
    Public DB05Drives As String
    Public DB06Drives As String
    Public DS01Drives As String
    Public DS02Drives As String
    Public DS03Drives As String
    Public RECTDrives As String
    Public SHPTDrives As String
    Public DB01CPUCnt As String
    Public DB02CPUCnt As String
    Public DB03CPUCnt As String
    Public DB04CPUCnt As String
    Public DB05CPUCnt As String
    Public DB06CPUCnt As String
    Public DS01CPUCnt As String
    Public DS02CPUCnt As String
    Public DS03CPUCnt As String
    Public RECTCPUCnt As String
    Public SHPTCPUCnt As String
    Public DB01SQLVer As String
    Public DB02SQLVer As String
    Public DB03SQLVer As String
    Public DB04SQLVer As String
    Public DB05SQLVer As String
    Public DB06SQLVer As String
    Public DS01SQLVer As String
    Public DS02SQLVer As String
    Public SHPTSQLVer As String
    Public CurrentUser As String
    Public CurrentDatabase As String
    Public CurrentDB As String
    Public CurrentDBInstance As String
    Public CurrentConnection As String
    Public CurrentInstance As String
    Public CurrentCPUCnt As Int16
    Public CurrentDiskCnt As Int16
    Public CurrentSQLVer As String
    Public currentDrives As String
    Public CurrentTotMem As Int64
    Public CurrentCheckTableStats As String
    Public CurrentCheckCube As String
    Public CurrentTimeOut As String
    Public CurrentNICName As String
    Public CurrentNICBandwidth As Int64
    Public CurrentTraceType As String
    Public CurrentSpid As Int16
    Public CurrentLogin As String 'Used By Alpha Milestone Chart Form
    Public CurrentApplication As String 'Used by Alpha Milestone Chart Form
    Public CurRecordName As String 'Used by Search_results form
    Public CurrentArticles As String
    ''' <summary>
    ''' Set by InitializeGlobalVariables to WELVATO.INI in the application's base directory.
    ''' </summary>
    Public g_strINIFilePath As String ' Global variable to set the ini file path
    Public Baseinterval As Long ' Global variable that stores the default interval value (timer refresh rate)
    Public BaseCycleCount As Int16 ' Global variable that stores the default cycle count (monitor time): 1 hour
    Public strConnection As String 'Connection string for this instance
    Public strWELVATOServer As String 'Name of the WELVATO server
    Public strHogs As String
    Public strBlockingSpids As String
    Public strSpLock2 As String
    Public strSpWho2 As String
    Public SQLMessage As String ' variable to assign error message
    Public strFontSize As String
    Public strResendDelay As String
    Public strDisplay As String ' variable to hold display preference
    Public strSkin As String ' variable to hold Skin preference
    Public ErrorMessage As String 'To store error messages
    Public blnNoINI As Boolean
    Public strSQLH2Server As String
    Public strSQLH2Database As String
    Public strEmailServer As String
    Public strEmailPort As String
    Public strEmailUser As String
    Public strEmailPassword As String
    Public strRecipients As String
    Public strChkServerDown As String
    Public strChkJobFailed As String
    Public strChkDriveSpace As String
    Public strChkBackups As String
    Public strChkReplication As String
    Public strChkFileSize As String
    Public strChkAgentDown As String
    Public strChkLowMemory As String
    Public strChkCPU As String
    Public strChkPaging As String
    Public strServerNames As String ' Delimted array from INI
    Public strFrom As String
    Public SaveFileName As String    ' Name of the WELVATO.INI file.
    Public SaveFileName2 As String
    Public Col1 As String
    Public Col2 As String
    Public Col3 As String
    Public Col4 As String
    Public Col5 As String
    Public Col6 As String
    Public Col7 As String
    Public Col8 As String
    Public Lbl1 As String
    Public Lbl2 As String
    Public Lbl3 As String
    Public Lbl4 As String
    Public Lbl5 As String
    Public Lbl6 As String
    Public Lbl7 As String
    Public Lbl8 As String
    Public DlkCN As OleDb.OleDbConnection 'General purpose Database connection
    Public CN_WELVATO As OleDb.OleDbConnection 'WELVATO Database connection
    Public CN_MASTER As OleDb.OleDbConnection 'MASTER Database connection
    Public Hold_ID_Adt_Failed_Jobs_Hist As Integer
    Public Hold_Resolution As String
    Public Hold_Checked As Boolean
    Public Hold_Error As String
    Public Hold_Server As String
    Public Hold_Database As String
    Public Hold_Enabled As Boolean
    Public Hold_Email As String
    Public Hold_PosConfirmation As Boolean
    Public Hold_IDEmail As Integer
    Public Hold_UpdtSave_Flag As String

    ' Holds install stored procedure scripts from the Setup Wizard. '
    Private strsqlCreate_Database As String
    Private strsqlCreate_Tables As String
    Private strsqlCreate_Constraints As String
    Private strsqlCreate_Triggers As String
    Private strsqlCreate_Functions As String
    Private strsqlCreate_Procedure As String
    Public strManufacturer As String
    Public strModel As String
    Public strSystemType As String
    Public strSer As String
    Public strNumProcessors As String
    Public DropDeadDate As Date
    Public BetaEndDate As Date
    Public KeyLic As String
    Public strIsValid As Boolean
    Public blnBetaVersion As Boolean
    Public ErrorLog As String
    Public DIABrunLogOpen As Boolean
    Public ConnectionStatus As String
    Public UserDateFormat As String
    Public FailedJobs_Server As String
    Public FailedJobs_Database As String
    Public FailedJobs_StartDate As String
    Public FailedJobs_EndDate As String
    Public Alternate_Connection As String
    Public TIPID As Integer
    Public DIABDBStats_First_Start As Boolean
    Public WizardCalled As Boolean
    Public SubReturn As Integer
    Public MyQueryServer As String
    Public MyQueryDatabase As String
    Public MyQueryScript As String
    Public ExecPlanServer As String
    Public ExecPlanDB As String
    Public ExecPlanText As String
    Public ExecPlanNodeData As String
    Public ExecPlanNodeName As String
    Public FGSkin As Color
    Public BGSkin As Color
    Public OddRowBGSkin As Color
    Public OddRowFGSkin As Color
    Public EvenRowBGSkin As Color
    Public EvenRowFGSkin As Color
    Public Pcolorset As Integer
    Public PcolorGeneration As Integer
    Public Current_Job_Filter_Instance As String
    Public Current_Job_Filter_name As String

    ''' <summary>
    ''' The ANSI entry point is used, so text in the INI file and the arguments go through the
    ''' system code page.
    ''' </summary>
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" _
    Alias "GetPrivateProfileStringA" _
    (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, _
    ByVal lpDefault As String, _
    ByVal lpReturnedString As StringBuilder, _
    ByVal nSize As Integer, _
    ByVal lpFileName As String) As Integer

    Private Incryptpassword As String = "<ENCRYPT_PASSWORD>"
    Private Decryptpassword As String = "<DECRYPT_PASSWORD>"

    Public Sub DBConnect() 'This is for the WELVATO database connectivity
        BldConnection()
    End Sub
    Public Sub BldConnection()

        ' This subroutine will connect to the database.
        ' This will check if a custom connection has been made and then connect that way with error checking.
        ' If not it will try TCP/IP instance connection and try that instance using named pipes.

        If CurrentTimeOut = "" Then CurrentTimeOut = 10
        ' Check if a custom connection has been made
        If CurrentConnection = "" Then 'No connection string made -- try connecting to SQLInstance explicitely with a TCP/IP instance name
            Try
                ' Connect Timeout is in seconds; an empty CurrentTimeOut was set to 10 above.
                ' Integrated Security uses the Windows account running the tool.
                strConnection = "Data Source=" & CurrentDBInstance & ";Initial Catalog=master;Integrated Security=True" & ";Connect Timeout=" & CurrentTimeOut
                CN = New SqlConnection
                CN.ConnectionString = strConnection
                CN.Open()
                ConnectionStatus = "OK"
            Catch ex As Exception
                ' Set before the named-pipes retry. If that retry opens, this text stays as the
                ' status instead of "OK"; only a second failure replaces it with "Failed".
                ConnectionStatus = "TCP/IP Failure using Named Pipes"
                ' Retry the instance using named pipes.
                Try
                    ' The "np:" prefix forces the named-pipes protocol for the same instance, with
                    ' the same timeout and Windows authentication.
                    strConnection = "Data Source=np:" & CurrentDBInstance & ";Initial Catalog=master;Integrated Security=True" & ";Connect Timeout=" & CurrentTimeOut
                    CN = New SqlConnection
                    CN.ConnectionString = strConnection
                    CN.Open()
                Catch ex2 As Exception
                    ' When both attempts fail, CN is still a new, unopened SqlConnection, not
                    ' Nothing, so callers must check ConnectionStatus rather than CN.
                    ConnectionStatus = "Failed"
                End Try
            End Try
        Else 'A custom connection string has been found so use it
            ' A custom connection string gets no named-pipes retry; one failure sets the status to
            ' "Failed".
            Try
                strConnection = CurrentConnection
                CN = New SqlConnection
                CN.ConnectionString = strConnection
                CN.Open()
                ConnectionStatus = "OK"
            Catch ex As Exception
                ConnectionStatus = "Failed"
            End Try
        End If

    End Sub


    Public Sub DlkConnect()
        ' Connect to the Database

        DlkCN = New OleDb.OleDbConnection()
        ' OLE DB Services = -2 turns off session pooling while leaving the other OLE DB services
        ' on, so Close really ends the session.
        DlkCN.ConnectionString =
              "Provider=SQLOLEDB.1;OLE DB Services = -2" & _
              ";Initial Catalog=WELVATO" & ";Integrated Security=SSPI" & ";Data Source=" & strWELVATOServer
        Try
            DlkCN.Open()
        Catch ex As Exception
            ' A failed open only shows a message; DlkCN remains an unopened connection.
            MessageBox.Show("Error Opening WELVATO Server Database. Error = " & (ex.Message))
        End Try


    End Sub
    Public Sub WELVATOConnect() 'This is for the WELVATO database connectivity
        CN_WELVATO = New OleDb.OleDbConnection()
        CN_WELVATO.ConnectionString =
              "Provider=SQLOLEDB.1;OLE DB Services = -2" & _
              ";Initial Catalog=WELVATO" & ";Integrated Security=SSPI" & ";Data Source=" & strWELVATOServer
        Try
            CN_WELVATO.Open()
        Catch ex As Exception
            MessageBox.Show("Error Opening WELVATO Database. Error = " & (ex.Message))
        End Try
    End Sub
    Public Sub MasterConnect()
        ' Reset first so a failure flag from an earlier call cannot make a later successful
        ' connect look failed. 0 means opened, 1 means the open failed.
        SubReturn = 0
        CN_MASTER = New OleDb.OleDbConnection()
        CN_MASTER.ConnectionString =
              "Provider=SQLOLEDB.1;OLE DB Services = -2" & _
              ";Initial Catalog=MASTER" & ";Integrated Security=SSPI" & ";Data Source=" & strWELVATOServer
        Try
            CN_MASTER.Open()
        Catch ex As Exception
            MessageBox.Show("Error Opening MASTER Database. Error = " & (ex.Message))
            SubReturn = 1
        End Try
    End Sub
    ''' <summary>
    ''' Returns "" when ServerName is empty, the section or its Connection line is absent, or
    ''' reading the INI file fails.
    ''' </summary>
    Public Function GetAlternateConnection(ByVal ServerName As String) As String
        Dim HoldLine As String
        Dim StopFound, ServerFound As Boolean
        Dim lngLoc As Short
        Dim intLineCount As Short
        GetAlternateConnection = ""
        StopFound = False
        ServerFound = False

        ' Open the INI file.
        If Not ServerName = "" Then
            Try
                Using objReader As New System.IO.StreamReader(g_strINIFilePath)
                    ' Loop while file contains data.
                    HoldLine = objReader.ReadLine

                    ' Stores the current line number.
                    intLineCount = -1
                    lngLoc = 0
                    ' ReadLine returns Nothing at end of file, and Nothing = "" is True in VB. So
                    ' the scan stops at end of file or at the first blank line, and sections after
                    ' a blank line are never searched.
                    Do While Not HoldLine = ""
                        ' A header starting "[Servers" holds the server list, not a per-server
                        ' section, so it is never matched against ServerName.
                        If HoldLine.IndexOf("[") = 0 And Not Mid(HoldLine, 2, 7) = "Servers" Then 'If name of the client install then Parse the Install Location
                            ' Strips the brackets before comparing without regard to case, e.g.
                            ' "[Sql01]" gives "Sql01", which matches "SQL01".
                            If Mid(HoldLine, 2, Len(HoldLine) - 2).ToUpper = ServerName.ToUpper Then
                                ServerFound = True
                                'If next line is the connection string then return it
                                Do
                                    HoldLine = objReader.ReadLine
                                    If HoldLine Is Nothing Then Exit Do
                                    ' The key must start at column 0 with this exact casing.
                                    ' "Connection=" is 11 characters, so Mid from 12 returns the
                                    ' value, e.g. "Connection=Data Source=X;" gives "Data
                                    ' Source=X;".
                                    If HoldLine.IndexOf("Connection") = 0 Then
                                        GetAlternateConnection = Mid(HoldLine, 12, Len(HoldLine) - 11)
                                        StopFound = True
                                        Exit Do
                                    End If
                                    ' Reaching the next section header without a Connection line
                                    ' ends the search with the result still "".
                                    If HoldLine.IndexOf("[") = 0 And Not Mid(HoldLine, 2, 7) = "Servers" Then 'Hit a different section of the ini file so exit the do loop
                                        StopFound = True
                                        Exit Do
                                    End If
                                Loop Until StopFound
                            End If
                        End If
                        ' Once the matching section has been processed, stop even if it had no
                        ' Connection line, so a later section with the same name is ignored.
                        If ServerFound = True Then Exit Do 'Check to see if the server section was found and process the connection line so that you can exit.
                        HoldLine = objReader.ReadLine ' Read next line.
                    Loop 'Next Line In INI File Section)

                    objReader.Close()
                End Using
            Catch ex As Exception
                MsgBox("There was a problem in the getalternateconnection function. " & vbCrLf & "ServerName = " & ServerName _
                       & "  FilePath = " & g_strINIFilePath & vbCrLf & "Error Message = " & ex.Message _
                       , MsgBoxStyle.OkOnly, "ERROR")
            End Try
        End If
    End Function

    Public Function GetUserFromString(ByVal connectString As String) As String
        Dim position As Integer
        Dim valueLength As Integer

        GetUserFromString = ""

        Try
            ' parse the required value
            position = connectString.IndexOf("User")
            position = connectString.IndexOf("=", position) + 1

            ' A negative length means no ";" follows the value, so the value runs to the end of
            ' the string. E.g. "Server=A;User ID=sa;Pwd=x" gives "sa", and "Server=A;User ID=sa"
            ' also gives "sa".
            valueLength = connectString.IndexOf(";", position) - position

            ' the user name is the last value, just take the rest of the string
            If valueLength < 0 Then

                position = connectString.IndexOf("User")
                position = connectString.IndexOf("=", position) + 1

                valueLength = connectString.Length - position
            End If

            ' Trim removes spaces around the value, e.g. "User ID = sa ;" gives "sa".
            GetUserFromString = connectString.Substring(position, valueLength)
            GetUserFromString = GetUserFromString.Trim
        Catch ex As Exception
            MsgBox("Function GetUserFromString failed with the following error: " + ex.Message, , "ERROR")
            GetUserFromString = ""
        End Try
    End Function

    Public Function GetPWDFromString(ByVal connectString As String) As String
        Dim position As Integer
        Dim valueLength As Integer

        GetPWDFromString = ""

        Try
            ' parse the required value
            position = connectString.IndexOf("Pwd")
            position = connectString.IndexOf("=", position) + 1

            valueLength = connectString.IndexOf(";", position) - position

            ' the password is the last value, just take the rest of the string
            If valueLength < 0 Then

                position = connectString.IndexOf("Pwd")
                position = connectString.IndexOf("=", position) + 1

                valueLength = connectString.Length - position
            End If

            GetPWDFromString = connectString.Substring(position, valueLength)
            GetPWDFromString = GetPWDFromString.Trim
        Catch ex As Exception
            MsgBox("Function GetPWDFromString failed with the following error: " + ex.Message, , "ERROR")
            GetPWDFromString = ""
        End Try
    End Function

    Public Function GetRegistryString(ByVal key As String) As String
        Try
            Dim WELVATOKey As Microsoft.Win32.RegistryKey
            ' The key is opened writable even for a read, so a process without write access to
            ' HKLM fails here. A missing WELVATO key makes WELVATOKey Nothing and the read throws, which
            ' returns "".
            WELVATOKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\WELVATO\", True)
            GetRegistryString = CStr(WELVATOKey.GetValue(key, ""))
        Catch ex As Exception
            Dim intErr As Integer
            ' This matches on message text, so the fatal branch only runs where the exception
            ' message contains this wording; IndexOf > 0 also ignores a match at position 0.
            intErr = ex.Message.IndexOf("access is not allowed")
            If intErr > 0 Then
                MsgBox("Error accessing system settings. WELVATO needs to create and maintain " & vbCrLf & _
                       "its private registry settings and will not access any settings " & vbCrLf & _
                       "outside of those it has created. This can usually be fixed by opening " & vbCrLf & _
                       "the properties for WELVATO.exe normally located at " & vbCrLf & _
                       "C:\Program Files\WELVATO\ and checking the run as administrator checkbox " & vbCrLf & _
                       "Error: " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                End
            End If
            ' Every other failure, including a missing key or value, returns "".
            GetRegistryString = ""
        End Try
    End Function
    ''' <summary>
    ''' Writes a fixed marker line to Loader.inf under the common application data WELVATO folder. It
    ''' falls back to SaveFileName2 only when writing or closing the first file throws.
    ''' </summary>
    Public Function GetSettingString(ByVal Key As String, ByVal KeyData As String) As String
        Dim InfFile As String = Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\WELVATO\Loader.inf"
        Using sw As StreamWriter = New StreamWriter(InfFile)
            Try
                sw.WriteLine("akAGAk12AGF692AmvnwQTWd1614")
                sw.Close()
            Catch ex As Exception
                sw.Close()
                Try
                    Using sw2 As StreamWriter = New StreamWriter(SaveFileName2)
                        sw2.WriteLine("akAGAk12AGF692AmvnwQTWd1614")
                    End Using
                Catch exx As Exception
                    MsgBox("Unable to install! Missing or blocked Windows Directory. Please verify you are installing as administrator. WELVATO need to verify base dll's exist in the Windows dir.", MsgBoxStyle.OkOnly, "Error")
                End Try
            End Try
        End Using
    End Function
    Public Sub SetRegistryString(ByVal key As String, ByVal value As String)
        Try
            Dim WELVATOKey As Microsoft.Win32.RegistryKey
            WELVATOKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\WELVATO", True)
            ' OpenSubKey returns Nothing when the key does not exist, so it is created and then
            ' reopened writable before the value is set.
            If WELVATOKey Is Nothing Then
                Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\WELVATO")
                WELVATOKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\WELVATO", True)
            End If
            WELVATOKey.SetValue(key, value)
        Catch ex As Exception
            MsgBox("Error saving system settings. WELVATO needs to create and maintain " & vbCrLf & _
                  "it's private registry settings and will not access any settings " & vbCrLf & _
                  "outside of those it has created. This can usually be fixed by " & vbCrLf & _
                  "opening the properties for WELVATO.exe normally located at " & vbCrLf & _
                  "C:\Program Files\WELVATO\ and checking the run as " & vbCrLf & _
                  "administrator checkbox. Error: " & ex.Message.ToString(), _
                  MsgBoxStyle.OkOnly, "ERROR")
            End
        End Try
    End Sub
    'Note: this is recursive. Beware when using!
    Public Function DeleteRegistrySubKeyTree(ByVal key As String) As String
        Try
            ' The key is relative to HKEY_LOCAL_MACHINE, and every subkey and value beneath it is
            ' removed. The result is the string "TRUE" or "FALSE", not a Boolean.
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(key)
            DeleteRegistrySubKeyTree = "TRUE"
        Catch ex As Exception
            DeleteRegistrySubKeyTree = "FALSE"
        End Try
    End Function
    Public Sub ErrorSQL(ByVal sqlerr As SqlException)
        Dim str As String
        str = ""
        Dim errIndex As Integer
        ' One SqlException can carry several server messages, so every entry is listed, not just
        ' the first.
        For errIndex = 0 To sqlerr.Errors.Count - 1
            str &= "Index #" & errIndex.ToString() & vbCrLf & _
            "Message: " & sqlerr.Errors(errIndex).Message & vbCrLf & _
            "LineNumber: " & sqlerr.Errors(errIndex).LineNumber & vbCrLf & _
            "Source: " & sqlerr.Errors(errIndex).Source & vbCrLf & _
            "Procedure: " & sqlerr.Errors(errIndex).Procedure & vbCrLf
        Next
        MsgBox("SQL Error: This could be because you are running a version of SQL that is not supported." & vbCrLf & "WELVATO currently supports Microsoft SQL Server 2000, 2005, 2008, 2012, 2014, 2016 and 2017." & vbCrLf & "SQL Server 2005 SP1 can also have compatibility problems with some functions." & vbCrLf & str, MsgBoxStyle.OkOnly, "ERROR")
    End Sub

    Public Function strGetINI(ByVal strFileName As String, ByVal strSection As String, _
    ByVal strKey As String, ByVal strDefault As String) As String

        ' This function will return the value of a key in the ini file. If the value
        ' is not found, strDefault will be returned.

        Dim lngCharsCopied As Integer
        ' nSize includes the terminating null, so values longer than 254 characters come back cut
        ' to 254.
        Dim bufRetVal As New System.Text.StringBuilder(255)

        ' If the API call fails, lngCharsCopied stays 0 and an empty string is returned.
        On Error Resume Next

        lngCharsCopied = GetPrivateProfileString(strSection, strKey, _
         strDefault, bufRetVal, bufRetVal.Capacity, strFileName)

        ' The API returns the count of characters copied without the null; Left trims the buffer
        ' to exactly that length. A missing key yields strDefault from the API itself.
        strGetINI = Left(bufRetVal.ToString, lngCharsCopied)
    End Function


    Public Sub InitializeGlobalVariables()
        ' Set the IniFilePath
        g_strINIFilePath = AppDomain.CurrentDomain.BaseDirectory & "WELVATO.INI"
        ' Keep in step with BaseCycleCount: 120 cycles × 30000 ms gives the one-hour monitor time.
        Baseinterval = 30000 ' Set the Base Timer Interval to 30 seconds
        BaseCycleCount = 120 ' Set the Base Cycle Count = 1 hour/30 seconds = 120
    End Sub
    Public Sub WELVATOGetSystemInformation()
        Dim wmiOS As New ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem")
        Dim wmiChas As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_ComputerSystem")
        Dim MOS As ManagementObject

        ' Both WMI classes return a single instance for the local machine, so each loop runs once.
        ' strSer is the operating system serial number, not a hardware serial.
        For Each MOS In wmiOS.Get
            strSer = MOS("SerialNumber").ToString
        Next
        For Each MOS In wmiChas.Get
            strManufacturer = MOS("manufacturer").ToString
            strModel = MOS("model").ToString
            strSystemType = MOS("systemtype").ToString
            strNumProcessors = MOS("NumberofLogicalProcessors").ToString
        Next
    End Sub
    'Function to count how many times CharString appears in OrigString
    ' Chars - the substring to look for
    ' OrigString - the string to search in
    ' CaseSensitive - Whether to do a Binary compare instead of a Textual compare
    Public Function CharCount(ByVal OrigString As String, ByVal Chars As String, Optional ByVal CaseSensitive As Boolean = False) As Long
        Dim CharLen As Long, StringLen As Long, SearchLimit As Long
        Dim i As Long, j As Long, Count As Long
        Dim SearchStr As String
        Dim CompType As Byte

        Select Case OrigString
            Case "" 'do nothing
            Case Else
                StringLen = Len(OrigString)
                CharLen = Len(Chars)
                SearchLimit = StringLen - CharLen + 1

                ' vbTextCompare makes "A" and "a" equal; vbBinaryCompare compares character codes.
                CompType = IIf(CaseSensitive, vbBinaryCompare, vbTextCompare)

                For i = 1 To SearchLimit
                    SearchStr = Mid$(OrigString, i, CharLen)

                    If StrComp(SearchStr, Chars, CompType) = 0 Then
                        j = j + 1
                    End If
                Next i

                CharCount = j
        End Select
    End Function
    'A function to extract the contents of a codeblock80
    Public Function Block80(instring As String) As String
        ' On any exception the result is a single space, not the input text.
        Try
            Dim xCount As Integer
            Dim EndPlace As Integer
            Dim Goback As Integer
            Dim OutString As String = ""
            For xCount = 0 To instring.Length
                If xCount + 80 >= instring.Length Then
                    OutString = OutString & instring.Substring(xCount, instring.Length - xCount)
                    Exit For
                End If
                OutString = OutString & instring.Substring(xCount, 80)
                xCount = xCount + 80
                ' Only the next 80 characters are searched for a space to break the line on.
                Dim LastPlace As Integer = Math.Min(xCount + 80, instring.Length - 1)
                For EndPlace = xCount + 1 To LastPlace
                    If instring.Substring(EndPlace, 1) = " " Then
                        Goback = EndPlace - xCount
                        OutString = OutString & instring.Substring(xCount, Goback) & " " & vbCrLf
                        xCount = xCount + Goback
                        Exit For
                    End If
                Next
                If EndPlace > LastPlace Then xCount = xCount - 1
            Next
            Block80 = OutString
        Catch exx As Exception
            MsgBox("Problem with Block80 function ERROR:" & exx.Message, MsgBoxStyle.OkOnly, "ERROR")
            Block80 = " "
        End Try
    End Function


    ' Install/update WELVATO SQL Database
    Public Sub Create_WELVATO_Database_And_Objects()
        Dim btn As MsgBoxResult
        btn = MsgBox("You are about to create the WELVATO Database. If this " & vbCrLf & _
        "database already exists it will be updated " & vbCrLf & _
        "to the current version. ", MsgBoxStyle.OkCancel, "Are You Sure")
        If btn = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        ' Cancel above exits before the wait cursor is set, so nothing is changed on the server.
        Cursor.Current = Cursors.WaitCursor

        Try
            ' Connect to MASTER DB and create WELVATO DB
            MasterConnect()
            ' Stop before creating anything when MASTER could not be opened; the error has already
            ' been shown by MasterConnect.
            If SubReturn = 1 Then
                Exit Sub
            End If
            Create_WELVATO_Database()
            ' MASTER is closed before the WELVATO connection is opened, and CN_WELVATO is a separate
            ' connection to the newly created database.
            CN_MASTER.Close()
            ' Connect to WELVATO DB and create tables, constraints and triggers
            WELVATOConnect()
            ' Tables must exist before their constraints and triggers are added, so these three
            ' calls keep this order.
            Create_WELVATO_Tables()

            Create_WELVATO_Table_Constraints()
            Create_WELVATO_Triggers()

            'Create All Functions
            Create_Function_WELVATO_TimeFromInt()
            Create_Function_WELVATO_DateTimefromInt()

            'Create all the Stored Procedures
            Create_Procedure_WELVATO_Failed_Jobs_ArchiveFailedJobs()
            Create_Procedure_WELVATO_Failed_Jobs_Select()
            Create_Procedure_WELVATO_Failed_Jobs_Configure_Server_Select()
            Create_Procedure_WELVATO_Failed_Jobs_List_Databases()
            Create_Procedure_WELVATO_Failed_Jobs_List_Servers()
            Create_Procedure_WELVATO_Failed_Jobs_Process_Failed_Jobs()

            Create_Procedure_WELVATO_Failed_Jobs_Merge_Duplicates()
            Create_Procedure_WELVATO_Failed_Jobs_Mass_Merge_Duplicates()
            Create_Procedure_WELVATO_Failed_Jobs_Mass_Resolve()

            CN_WELVATO.Close()

            Cursor.Current = Cursors.Default
            MsgBox("WELVATO database successfully updated/created. If you are not in the setup wizard, " & vbCrLf & _
            "you will need to save the configuration file and reboot WELVATO to apply changes. ", MsgBoxStyle.OkOnly, "Success")
        Catch ex As Exception
            ' Any exception from these steps ends the run with SubReturn = 1 and no success
            ' message.
            SubReturn = 1
            Cursor.Current = Cursors.Default
            If CN_MASTER IsNot Nothing Then CN_MASTER.Close()
            If CN_WELVATO IsNot Nothing Then CN_WELVATO.Close()
            MsgBox("Error creating/updating WELVATO database. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ' Update ONLY WELVATO SQL Procedures
    Public Sub Update_Procedures_Only()
        Dim btn As MsgBoxResult
        btn = MsgBox("You are about to update all WELVATO procedures to the current version. ", MsgBoxStyle.OkCancel, "Are You Sure")
        If btn = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        ' The wait cursor is reset only after every step has finished.
        Cursor.Current = Cursors.WaitCursor

        'Connect to WELVATO DB and update constraints
        WELVATOConnect()
        Update_WELVATO_Table_Constraints()

        'Create All Functions
        Create_Function_WELVATO_TimeFromInt()
        Create_Function_WELVATO_DateTimefromInt()

        'Create all the Stored Procedures
        Create_Procedure_WELVATO_Failed_Jobs_ArchiveFailedJobs()
        Create_Procedure_WELVATO_Failed_Jobs_Select()
        Create_Procedure_WELVATO_Failed_Jobs_Configure_Server_Select()
        Create_Procedure_WELVATO_Failed_Jobs_List_Databases()
        Create_Procedure_WELVATO_Failed_Jobs_List_Servers()
        Create_Procedure_WELVATO_Failed_Jobs_Process_Failed_Jobs()

        Create_Procedure_WELVATO_Failed_Jobs_Merge_Duplicates()
        Create_Procedure_WELVATO_Failed_Jobs_Mass_Merge_Duplicates()
        Create_Procedure_WELVATO_Failed_Jobs_Mass_Resolve()

        CN_WELVATO.Close()

        Cursor.Current = Cursors.Default
        MsgBox("WELVATO procedures successfully updated/created.", MsgBoxStyle.OkOnly, "Success")
    End Sub

    ''' <summary>
    ''' Disposes the counters a monitor window made, for its FormClosing. Unused slots are Nothing.
    ''' </summary>
    Public Sub DisposeCounters(ByVal counters() As PerformanceCounter)
        For Each pc As PerformanceCounter In counters
            If pc IsNot Nothing Then pc.Dispose()
        Next
    End Sub

End Module
