' Loads the service's settings from the ini file at g_strINIFilePath into class-level fields that
' the rest of the partial class shares. The file is read line by line in two modes. Until a
' "ServerNames=" line appears, each line is matched by key prefix against global polling, display
' and email settings. After that, each bracketed header other than "[Servers...]" appends a Config
' entry to strArray, and the key lines that follow fill fields of that latest entry. After a
' successful read, the server count, the array and several email values are copied into their T3_
' counterparts, while any failure is written to the event log instead of being rethrown.
Imports System
Imports System.IO
Imports System.Diagnostics
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Math
Imports System.Runtime.InteropServices


Partial Public Class CalroZo
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Holds one monitored server's settings as read from its ini section, mostly as the raw text
    ''' after the "=". A field whose key never appears in the section keeps its default, Nothing for
    ''' strings and 0 for numbers. Several ini keys fill fields with different names: CheckFileSize
    ''' fills CheckDiskSize, CheckSplitIO fills CheckPageSplits, SplitMax fills PageSplitMax and
    ''' DriveAccessTime fills DriveAccessTimeMax.
    ''' </summary>
    Private Structure Config
        Dim ServerName As String
        Dim FullBackups As String
        Dim TranBackups As String
        ''' <summary>
        ''' CPUCnt and DriveFullPercent are the only fields converted to numbers while loading, so a
        ''' bad value in either one aborts the read.
        ''' </summary>
        Dim CPUCnt As Int16
        Dim ServerVer As String
        Dim ConnectTimeout As String
        Dim DriveFullPercent As Int16
        Dim ServerAlias As String
        Dim MemTotal As String

        'Add this variable to load alert properties
        Dim CNError As String
        Dim BkupError As String
        Dim TranBkupError As String
        Dim ReplError As String
        Dim BlockingError As String
        Dim PermError As String
        Dim JobError As String
        Dim AgentError As String
        Dim DBFileError As String
        Dim RamFullError As String
        Dim CPUError As String
        Dim DiskQueError As String
        Dim PagingPerSecondError As String
        Dim DiskSpaceError As String
        Dim SplitIOError As String
        Dim FragmentError As String
        Dim DriveAccessTimeError As String
        Dim ConnectionTypeError As String
        Dim FullBackupAge As String
        Dim TranBackupAge As String
        Dim NICName As String
        Dim NICBandwidth As String
        Dim ReplArticles As String
        Dim checkpermissions As String
        Dim CheckRam As String
        Dim CheckPaging As String
        Dim CheckCPU As String
        Dim CheckDiskQueue As String
        Dim CheckTableStats As String
        Dim CheckCube As String
        Dim CheckDB As String
        Dim CheckDiskSize As String
        Dim CheckFiles As String
        Dim CheckAgentRunnning As String
        Dim DBChkFileSize As String
        Dim DBChkFailedJobs As String
        Dim DBChkBackups As String
        Dim DBChkReplication As String
        Dim FileFullPercent As String
        Dim emailTime As Date
        Dim RamFullPercent As String
        Dim PagingPerSecond As String
        Dim CPUQueue As String
        Dim DiskQueue As String
        Dim Connection As String
        Dim CheckPageSplits As String
        Dim CheckDriveAccesstime As String
        Dim CheckFragmentation As String
        Dim PageSplitMax As String
        Dim DriveAccessTimeMax As String
        Dim FragmentationPercent As String
        Dim SecondChance As String

    End Structure
    ''' <summary>
    ''' Fills strArray, SvrCnt, the global settings and the T3_ copies, so code that reads those
    ''' fields depends on this having run first.
    ''' </summary>
    Private Sub GetINISettings()

        'Procedure populates variables with settings from welvato.ini.

        Dim strRecord As String                     ' one line of text
        ' Stays False while global keys are read and is set once by the "ServerNames=" line, never
        ' cleared, so a global key placed after that line does not set its global field.
        Dim blnServers As Boolean


        blnServers = False
        Try

            ' The Using block closes the file even when a conversion below throws and control
            ' jumps to the Catch.
            Using objReader As New StreamReader(g_strINIFilePath)
                ' These are reset on each call so a second call rebuilds the list rather than
                ' appending to it. intArrayCnt starts at -1 so the first header makes index 0, and
                ' T3_SvrCnt stays 0 if the read fails before the copy below.
                intArrayCnt = -1
                SvrCnt = 0
                T3_SvrCnt = 0

                'Read through the ini, storing the Monitored servers as we go
                Do
                    ' ReadLine returns Nothing at end of file, and Left of Nothing yields an empty
                    ' string in the VB runtime. So on that last pass no branch matches and the
                    ' Loop Until test ends the loop.
                    strRecord = objReader.ReadLine()
                    If blnServers = False Then

                        ' Each global value is the text after the key's "=", so Mid starts at the
                        ' key length plus one. For example, "Polling Interval=30" matches the
                        ' 17-character prefix, Mid from 18 gives "30", and CLng makes it 30. A
                        ' non-numeric value throws and ends the whole read.
                        If Left(strRecord, 17) = "Polling Interval=" Then
                            Interval = CLng(Mid(strRecord, 18))
                        ElseIf Left(strRecord, 15) = "WELVATO Server=" Then
                            strWELVATOServer = Mid(strRecord, 16)
                        ElseIf Left(strRecord, 5) = "Font=" Then
                            'this should get overloaded by another font size. So first time in we store it.
                            If strFontSize = "" Then
                                ' Only the first Font line is kept because the value is stored
                                ' only while strFontSize is empty. Since this method never clears
                                ' it, a later call also keeps the earlier value, and Display below
                                ' works the same way.
                                strFontSize = Mid(strRecord, 6)
                            End If
                        ElseIf Left(strRecord, 12) = "ServerNames=" Then
                            ' The rest of this line is kept as the server name list, and every
                            ' following line is parsed as server data.
                            blnServers = True
                            strServerNames = Mid(strRecord, 13)
                        ElseIf Left(strRecord, 8) = "Display=" Then
                            If strDisplay = "" Then
                                strDisplay = Mid(strRecord, 9)
                            End If

                        ElseIf Left(strRecord, 13) = "Email Server=" Then
                            strEmailServer = Mid(strRecord, 14)

                        ElseIf Left(strRecord, 11) = "Email Port=" Then
                            strEmailPort = Mid(strRecord, 12)

                        ElseIf Left(strRecord, 11) = "Email User=" Then
                            strEmailUser = Mid(strRecord, 12)

                        ElseIf Left(strRecord, 15) = "Email Password=" Then
                            strEmailPassword = Mid(strRecord, 16)

                        ElseIf Left(strRecord, 17) = "Email Recipients=" Then
                            strRecipients = Mid(strRecord, 18)

                        ElseIf Left(strRecord, 11) = "Email From=" Then
                            strFrom = Mid(strRecord, 12)
                        ElseIf Left(strRecord, 19) = "Email Resend Delay=" Then
                            strResendDelay = Mid(strRecord, 20)

                            'Stuff for sending email alerts

                        ElseIf Left(strRecord, 19) = "Email Check Server=" Then
                            EmailServerDown = Mid(strRecord, 20)

                        ElseIf Left(strRecord, 23) = "Email Check Job Failed=" Then
                            EmailJobFailed = Mid(strRecord, 24)

                        ElseIf Left(strRecord, 24) = "Email Check Drive Space=" Then
                            EmailDriveSpace = Mid(strRecord, 25)

                        ElseIf Left(strRecord, 20) = "Email Check Backups=" Then
                            EmailBackups = Mid(strRecord, 21)

                        ElseIf Left(strRecord, 22) = "Email Check File Size=" Then
                            EmailFileSize = Mid(strRecord, 23)

                        ElseIf Left(strRecord, 18) = "Email Check Agent=" Then
                            EmailAgentDown = Mid(strRecord, 19)

                        ElseIf Left(strRecord, 19) = "Email Check Memory=" Then
                            EmailLowMemory = Mid(strRecord, 20)

                        ElseIf Left(strRecord, 16) = "Email Check CPU=" Then
                            EmailCPU = Mid(strRecord, 17)

                        ElseIf Left(strRecord, 19) = "Email Check Paging=" Then
                            EmailPaging = Mid(strRecord, 20)

                        ElseIf Left(strRecord, 24) = "Email Check Replication=" Then
                            EmailReplication = Mid(strRecord, 25)

                        ElseIf Left(strRecord, 13) = "SQLH2 Server=" Then
                            strSQLH2Server = Mid(strRecord, 14)

                        ElseIf Left(strRecord, 15) = "SQLH2 Database=" Then
                            strSQLH2Database = Mid(strRecord, 16)

                        End If
                    ElseIf Left(strRecord, 1) = "[" And Mid(strRecord, 2, 7) <> "Servers" Then

                        'Populate the server array
                        intArrayCnt = intArrayCnt + 1S
                        ' The array grows by one element per header, and ReDim Preserve keeps the
                        ' earlier entries. A header must start with "[" and its next seven
                        ' characters must not be "Servers". Any matched key line before the first
                        ' header would index strArray(-1) and throw.
                        ReDim Preserve strArray(intArrayCnt)
                        ' SvrCnt stays equal to intArrayCnt + 1. The name drops the first and last
                        ' characters, so "[SQL01]" (length 7) gives Mid from 2 for 5 characters,
                        ' which is "SQL01".
                        SvrCnt = SvrCnt + 1S
                        'Insert Server name into array; Remove brackets
                        strArray(intArrayCnt).ServerName = Mid(strRecord, 2, Len(strRecord) - 2)
                    ElseIf Left(strRecord, 7) = "CheckDB" Then
                        ' Server keys skip one character more than their own length, which assumes
                        ' the "Key=value" form. CheckDB and CheckFileSize keep only one character,
                        ' so "CheckDB=Yes" stores "Y".
                        strArray(intArrayCnt).CheckDB = Mid(strRecord, 9, 1)
                    ElseIf Left(strRecord, 13) = "CheckFileSize" Then
                        ' Prefixes are tested top to bottom and the first match wins. A new key
                        ' must therefore go above any existing key that is a prefix of it, or its
                        ' lines will be taken by that shorter key.
                        strArray(intArrayCnt).CheckDiskSize = Mid(strRecord, 15, 1)
                    ElseIf Left(strRecord, 10) = "CheckFiles" Then
                        strArray(intArrayCnt).CheckFiles = Mid(strRecord, 12)
                    ElseIf Left(strRecord, 17) = "CheckAgentRunning" Then
                        strArray(intArrayCnt).CheckAgentRunnning = Mid(strRecord, 19)
                    ElseIf Left(strRecord, 13) = "DBChkFileSize" Then
                        strArray(intArrayCnt).DBChkFileSize = Mid(strRecord, 15)
                    ElseIf Left(strRecord, 15) = "DBChkFailedJobs" Then
                        strArray(intArrayCnt).DBChkFailedJobs = Mid(strRecord, 17)
                    ElseIf Left(strRecord, 15) = "FileFullPercent" Then
                        strArray(intArrayCnt).FileFullPercent = Mid(strRecord, 17)
                    ElseIf Left(strRecord, 14) = "RamFullPercent" Then
                        strArray(intArrayCnt).RamFullPercent = Mid(strRecord, 16)
                    ElseIf Left(strRecord, 15) = "PagingPerSecond" Then
                        strArray(intArrayCnt).PagingPerSecond = Mid(strRecord, 17)
                    ElseIf Left(strRecord, 8) = "CPUQueue" Then
                        strArray(intArrayCnt).CPUQueue = Mid(strRecord, 10)
                    ElseIf Left(strRecord, 9) = "DiskQueue" Then
                        strArray(intArrayCnt).DiskQueue = Mid(strRecord, 11)
                    ElseIf Left(strRecord, 12) = "DBChkBackups" Then
                        strArray(intArrayCnt).DBChkBackups = Mid(strRecord, 14)
                    ElseIf Left(strRecord, 16) = "DBChkReplication" Then
                        strArray(intArrayCnt).DBChkReplication = Mid(strRecord, 18)

                    ElseIf Left(strRecord, 11) = "FullBackups" Then
                        strArray(intArrayCnt).FullBackups = Mid(strRecord, 13)
                    ElseIf Left(strRecord, 11) = "TranBackups" Then
                        strArray(intArrayCnt).TranBackups = Mid(strRecord, 13)
                    ElseIf Left(strRecord, 13) = "FullBackupAge" Then
                        strArray(intArrayCnt).FullBackupAge = Mid(strRecord, 15)
                    ElseIf Left(strRecord, 13) = "TranBackupAge" Then
                        strArray(intArrayCnt).TranBackupAge = Mid(strRecord, 15)
                    ElseIf Left(strRecord, 6) = "CPUCnt" Then
                        ' CShort throws on an empty value, a non-numeric value or one outside the
                        ' Int16 range. That aborts the read and skips the T3_ copies below, though
                        ' the Using block still closes the file.
                        strArray(intArrayCnt).CPUCnt = CShort(Mid(strRecord, 8))
                    ElseIf Left(strRecord, 9) = "ServerVer" Then
                        strArray(intArrayCnt).ServerVer = Mid(strRecord, 11)
                    ElseIf Left(strRecord, 14) = "ConnectTimeout" Then
                        strArray(intArrayCnt).ConnectTimeout = Mid(strRecord, 16)
                    ElseIf Left(strRecord, 16) = "DriveFullPercent" Then
                        ' Follows the same conversion rules as CPUCnt, so "DriveFullPercent=85"
                        ' stores 85.
                        strArray(intArrayCnt).DriveFullPercent = CShort(Mid(strRecord, 18))
                    ElseIf Left(strRecord, 8) = "MemTotal" Then
                        strArray(intArrayCnt).MemTotal = Mid(strRecord, 10)
                    ElseIf Left(strRecord, 7) = "NICName" Then
                        strArray(intArrayCnt).NICName = Mid(strRecord, 9)
                    ElseIf Left(strRecord, 12) = "NICBandwidth" Then
                        strArray(intArrayCnt).NICBandwidth = Mid(strRecord, 14)
                    ElseIf Left(strRecord, 15) = "CheckTableStats" Then
                        strArray(intArrayCnt).CheckTableStats = Mid(strRecord, 17)
                    ElseIf Left(strRecord, 9) = "CheckCube" Then
                        strArray(intArrayCnt).CheckCube = Mid(strRecord, 11)
                    ElseIf Left(strRecord, 12) = "ReplArticles" Then
                        strArray(intArrayCnt).ReplArticles = Mid(strRecord, 14)
                    ElseIf Left(strRecord, 8) = "CheckRam" Then
                        strArray(intArrayCnt).CheckRam = Mid(strRecord, 10)
                    ElseIf Left(strRecord, 11) = "CheckPaging" Then
                        strArray(intArrayCnt).CheckPaging = Mid(strRecord, 13)
                    ElseIf Left(strRecord, 12) = "CheckSplitIO" Then
                        ' The ini key is CheckSplitIO, but the value is stored in CheckPageSplits.
                        strArray(intArrayCnt).CheckPageSplits = Mid(strRecord, 14)
                    ElseIf Left(strRecord, 20) = "CheckDriveAccessTime" Then
                        strArray(intArrayCnt).CheckDriveAccesstime = Mid(strRecord, 22)
                    ElseIf Left(strRecord, 8) = "SplitMax" Then
                        ' The SplitMax key fills PageSplitMax. The DriveAccessTime key below fills
                        ' DriveAccessTimeMax, and the CheckDriveAccessTime test above cannot take
                        ' its lines because that prefix begins with "Check".
                        strArray(intArrayCnt).PageSplitMax = Mid(strRecord, 10)
                    ElseIf Left(strRecord, 15) = "DriveAccessTime" Then
                        strArray(intArrayCnt).DriveAccessTimeMax = Mid(strRecord, 17)
                    ElseIf Left(strRecord, 18) = "CheckFragmentation" Then
                        strArray(intArrayCnt).CheckFragmentation = Mid(strRecord, 20)
                    ElseIf Left(strRecord, 20) = "FragmentationPercent" Then
                        strArray(intArrayCnt).FragmentationPercent = Mid(strRecord, 22)
                    ElseIf Left(strRecord, 8) = "CheckCPU" Then
                        strArray(intArrayCnt).CheckCPU = Mid(strRecord, 10)
                    ElseIf Left(strRecord, 14) = "CheckDiskQueue" Then
                        strArray(intArrayCnt).CheckDiskQueue = Mid(strRecord, 16)

                    ElseIf Left(strRecord, 16) = "CheckPermissions" Then
                        strArray(intArrayCnt).checkpermissions = Mid(strRecord, 18)
                    ElseIf Left(strRecord, 10) = "Connection" Then
                        strArray(intArrayCnt).Connection = Mid(strRecord, 12)
                    ElseIf Left(strRecord, 11) = "ServerAlias" Then
                        strArray(intArrayCnt).ServerAlias = Mid(strRecord, 13)
                    ElseIf Left(strRecord, 12) = "SecondChance" Then
                        ' Any line in a server section that matches none of these prefixes,
                        ' including comments and blank lines, is skipped.
                        strArray(intArrayCnt).SecondChance = Mid(strRecord, 14)
                    End If
                Loop Until strRecord Is Nothing
                objReader.Close()
            End Using
            ' Runs only when the whole file was read without an exception. On failure, the T3_
            ' fields keep the values from the previous successful call or their defaults, except
            ' T3_SvrCnt, which was reset to 0 above.
            T3_SvrCnt = SvrCnt

            'Sending email variables 
            T3_strFrom = strFrom
            T3_strRecipients = strRecipients
            ' mailSubject and mailbody are not set by this method, so their current values are
            ' copied as they stand.
            T3_mailSubject = mailSubject
            T3_mailbody = mailbody
            ' Arrays are reference types, so this shares the same array object rather than copying
            ' the Config entries. A later ReDim Preserve on strArray creates a new array and
            ' leaves T3_strArray pointing at the old one.
            T3_strArray = strArray
            T3_strEmailServer = strEmailServer
            T3_strEmailPort = strEmailPort
            T3_strEmailUser = strEmailUser
            T3_strEmailPassword = strEmailPassword
            T3_EmailServerDown = EmailServerDown
            T3_strWELVATOServer = strWELVATOServer
        Catch ex As Exception
            ' The failure is logged as an Error entry and not rethrown. The caller then carries on
            ' with whatever fields were set before the failure, which can include a partly rebuilt
            ' strArray.
            EventLog1.WriteEntry("WELVATO had a problem reading the WELVATO.INI file in CalroZo. Error = " & ex.Message, EventLogEntryType.Error)
        End Try


    End Sub

End Class
