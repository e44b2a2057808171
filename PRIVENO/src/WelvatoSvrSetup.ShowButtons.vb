' Fills the server setup form's fields from the chosen server and turns the replication settings
' between their text form and an editable grid. LoadReplicationGrid parses TxtReplicationArticles
' into a four-column table bound to ReplGrid, and SaveReplicationGrid writes the grid rows back in
' the same pipe-and-comma format. The click handlers ask SQL Server, WMI or performance counters
' on the host named in TxtServer, stripped of any instance suffix after a backslash, and put the
' results into the matching text boxes. They share the form-level fields strConnection, sscn, ds
' and SQLMessage, and each handler overwrites them when it runs. Failures are reported with
' MsgBox, and the handler exits or falls back to another source, so the target text box keeps its
' old value.
Imports System.Data.Sql
Imports PRIVENO.SQLServerInstanceList
Imports System.DirectoryServices.DirectoryEntry
Imports System.DirectoryServices
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.ServiceProcess
Imports PRIVENO.WelvatoScripts
Imports System.Net.Mail
Imports Microsoft.Win32
Imports System.Threading
Imports System.Management

Partial Public Class WelvatoSvrSetup
    Inherits System.Windows.Forms.Form

#Region "Define DB|Connection|Datasets"
#End Region

#Region "Load Replication Grid"

    ''' <summary>
    ''' Parses the text as records ended by "|", each holding four comma-separated fields in the
    ''' order table, database, subscription server, tolerance. For example,
    ''' "T1,DB1,SRV1,5|T2,DB2,SRV2,10" gives two rows. The parsed table replaces ds and is bound to
    ''' ReplGrid.
    ''' </summary>
    Private Sub LoadReplicationGrid()
        Dim LastSeperator, strSeperatorType As String
        Dim Dt As DataTable
        Dim Clm1, Clm2, Clm3, Clm4 As DataColumn
        Dim dr As DataRow
        Dim t1 As DataColumn = New DataColumn("Table")
        Dim t2 As DataColumn = New DataColumn("Database")
        Dim t3 As DataColumn = New DataColumn("Subscription Server")
        Dim strReplicationTextSplit As String
        Dim T4 As DataColumn = New DataColumn("Max Tolerance")
        Dim iFound As Int16
        Try
            'First create the replication table
            Dt = New DataTable("Articles")
            ' Create first column
            t1.DataType = System.Type.GetType("System.String")
            t2.DataType = System.Type.GetType("System.String")
            t3.DataType = System.Type.GetType("System.String")
            ' Tolerance text is converted to Int16 when it is stored in the row. A non-numeric
            ' value or one outside -32768..32767 throws, and the Catch below reports it.
            T4.DataType = System.Type.GetType("System.Int16")
            'Add the column to table.
            Dt.Columns.Add(t1)
            Dt.Columns.Add(t2)
            Dt.Columns.Add(t3)
            Dt.Columns.Add(T4)


            'Seperator is what we are looking for next

            strSeperatorType = "Table"

            'Check if there is any replication data in the database.

            If TxtReplicationArticles.Text <> "" Then
                'Build string that we will use to load the grid
                strReplicationTextSplit = TxtReplicationArticles.Text & "|"

                Dim counter As Integer = 0
                Dim CountSeperator As Integer = 0
                ' Holds the 1-based start of the current field, to match Mid. With "T1,DB1,...",
                ' the first comma is at 3, so Mid(s, 1, 3 - 1) gives "T1" and the next field
                ' starts at 4.
                Dim CounterStartOfel As Integer = 1
                ' The Int16 loop counter overflows on text longer than 32767 characters, and that
                ' ends in the Catch message.
                For iFound = 1 To strReplicationTextSplit.Length
                    'look for comma
                    If Mid(strReplicationTextSplit, iFound, 1) = "," Or Mid(strReplicationTextSplit, iFound, 1) = "|" Then
                        If Mid(strReplicationTextSplit, iFound, 1) = "," And strSeperatorType = "Table" Then
                            'create new row and set the table value
                            dr = Dt.NewRow()
                            dr.Item("Table") = Mid(strReplicationTextSplit, CounterStartOfel, iFound - CounterStartOfel)
                            strSeperatorType = "Database"

                            ' restart at the end of 
                            CounterStartOfel = iFound + 1
                        ElseIf Mid(strReplicationTextSplit, iFound, 1) = "," And strSeperatorType = "Database" Then
                            dr.Item("Database") = Mid(strReplicationTextSplit, CounterStartOfel, iFound - CounterStartOfel)
                            strSeperatorType = "Server"
                            CounterStartOfel = iFound + 1
                        ElseIf Mid(strReplicationTextSplit, iFound, 1) = "," And strSeperatorType = "Server" Then
                            dr.Item("Subscription Server") = Mid(strReplicationTextSplit, CounterStartOfel, iFound - CounterStartOfel)
                            strSeperatorType = "Tolerance"
                            CounterStartOfel = iFound + 1

                        ElseIf Mid(strReplicationTextSplit, iFound, 1) = "|" And strSeperatorType = "Tolerance" Then
                            dr.Item("Max Tolerance") = Mid(strReplicationTextSplit, CounterStartOfel, iFound - CounterStartOfel)
                            strSeperatorType = "Table"

                            CounterStartOfel = iFound + 1

                            ' A row joins the table only after all four fields are set, so a
                            ' half-read record is never added.
                            Dt.Rows.Add(dr)
                        Else
                            ' Reached for a fifth comma in a record or a pipe before the fourth
                            ' field, for example "T1,DB1|". The Exit Sub skips the binding below,
                            ' so the grid keeps whatever it showed before.
                            MsgBox("Invalid Replication data, please check and try again", MsgBoxStyle.OkOnly, "ERROR")
                            Exit Sub
                        End If
                    End If
                Next
                ' A new DataSet replaces the form-level ds each time, so rows from an earlier load
                ' are not merged in.
                ds = New DataSet
                ' Add table to Dataset.
                ds.Tables.Add(Dt)

                ' Load the grid.
                ReplGrid.SetDataBinding(ds, "Articles")
            Else
                ' Empty text still binds the empty four-column Articles table, so the grid shows
                ' its headers and new rows can be entered.
                ds = New DataSet
                'Add table to Dataset.
                ds.Tables.Add(Dt)

                ' Load an empty grid.
                ReplGrid.SetDataBinding(ds, "Articles")
            End If
            ' Widens the third display column, Subscription Server.
            ReplGrid.Splits(0).DisplayColumns(2).Width = 120


        Catch ex As Exception
            MsgBox("There was a problem loading the replication grid " & "Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

#End Region

#Region "Save Articles in Grid to TextOje"
    ''' <summary>
    ''' Writes the grid rows back to TxtReplicationArticles in the text format LoadReplicationGrid
    ''' parses.
    ''' </summary>
    Private Sub SaveReplicationGrid()
        Dim replationrows As Int16
        Dim TextStringToSave As String
        Dim count As Int16
        Try

            ' After MoveLast, the bookmark is the zero-based index of the last row, so the rows to
            ' save are 0 through that value.
            ReplGrid.MoveLast()
            TextStringToSave = ""
            replationrows = CShort(ReplGrid.Bookmark)
            ' A negative bookmark leaves TxtReplicationArticles unchanged instead of clearing it.
            If replationrows > -1 Then ' If articles haven't been added yet, there is no row to save.


                ' Loop through the grid rows and build the string to save.
                For count = 0 To replationrows

                    ' Moving the bookmark makes Columns(n).Value read that row. Each row is
                    ' trimmed and written as "table,db,server,tolerance|". For example, two rows
                    ' give "T1,DB1,SRV1,5|T2,DB2,SRV2,10|" before the final pipe is cut.
                    ReplGrid.Bookmark = count

                    ' Add the grid row values to the string
                    TextStringToSave = TextStringToSave & Trim(ReplGrid.Columns(0).Value) & "," & Trim(ReplGrid.Columns(1).Value) & _
                        "," & Trim(ReplGrid.Columns(2).Value) & "," & Trim(ReplGrid.Columns(3).Value) & "|"

                Next
                'trim last character off (the final pipe)
                TxtReplicationArticles.Text = Mid(TextStringToSave, 1, TextStringToSave.Length - 1)
            End If

        Catch ex As Exception
            MsgBox("There is a problem saving the grid. Please check for missing or incorrect data." & " ERROR:" & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
#End Region
#Region "Network Interfaces"
    ''' <summary>
    ''' Lists the instance names of the "Network Interface" performance counter category on the
    ''' target host, sorted and placed under a fixed header in SQLMessage, and then opens a
    ''' WELVATOTextBox. On any error it exits before SQLMessage is changed or the box is shown.
    ''' </summary>
    Private Sub BuildNetworkInstances()
        Dim Computer As String
        Dim PerformanceCategory As String = ""
        Dim PerformanceCategoryMessage As String
        Dim TxtNetName As WELVATOTextBox
        Dim Instances() As String
        Dim iFirst As Short
        Dim ServerOnly As String = ""
        'Get the Servername only if we have an instance
        Computer = ""

        ' Keeps only the host part of the server name. "SRV01\INST1" gives "SRV01", and a name
        ' without a backslash (IndexOf = -1) is used as it is.
        iFirst = CShort(TxtServer.Text.IndexOf("\"))
        If iFirst = -1 Then
            ServerOnly = TxtServer.Text
        Else
            ServerOnly = TxtServer.Text.Substring(0, iFirst)
        End If

        'This name changes from one language to the next, so won't work in a different language.
        PerformanceCategory = "Network Interface"


        Try
            Dim pcat As PerformanceCounterCategory
            ' An empty server name uses the local-machine constructor instead of passing an empty
            ' machine name.
            If ServerOnly.Length > 0 Then
                pcat = New PerformanceCounterCategory(PerformanceCategory, ServerOnly)
            Else
                pcat = New PerformanceCounterCategory(PerformanceCategory)
            End If
            Instances = pcat.GetInstanceNames()

            PerformanceCategoryMessage = "   **************************************************** " & vbCrLf _
                                        & "   Below is a list of adapters found on this server." & vbCrLf _
                                        & "   High-light and paste the one most likely to be your" & vbCrLf _
                                        & "   specific network adapter into the network card name " & vbCrLf _
                                        & "   field. " & vbCrLf _
                                        & "   ***************************************************** " _
                                        & vbCrLf & vbCrLf 'Built from listing of instances below.
            ' With no instances, the message holds only the header lines.
            If Instances.Length > 0 Then
                'sort the array so that the parents come before child instances.
                System.Array.Sort(Instances)
                For i As Integer = 0 To Instances.Length - 1
                    PerformanceCategoryMessage = PerformanceCategoryMessage & Instances(i) & vbCrLf
                Next

            End If

        Catch ex As Exception
            MsgBox("Unable to load instances procedure = Build Instances, Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try

        ' SQLMessage is assigned before the text box form is created and shown.
        SQLMessage = PerformanceCategoryMessage
        TxtNetName = New WELVATOTextBox
        TxtNetName.Show()
    End Sub
#End Region

#Region "Show Servers Text Box Events"
    Private Sub CmdShowServers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdShowServers.Click
        ' This button lists network adapter instances through BuildNetworkInstances.
        BuildNetworkInstances()
    End Sub
#End Region
#Region "Show Full Backups Text Box Events"
    ''' <summary>
    ''' Lists databases that have at least one backupset row of type 'D' in msdb, joined by name to
    ''' master.sys.databases and excluding databases whose state is 6. The result is written to
    ''' TxtFullBkup as one comma-separated string.
    ''' </summary>
    Private Sub CmdshowFullBkups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdshowFullBkups.Click
        Dim SqlCmd As SqlCommand
        Dim FullBackups As String
        Dim BackupReader As SqlDataReader
        Dim CmmdFulBackup As SqlCommand = New SqlCommand
        Dim iLast As Integer
        Dim SqlExp As Exception

        Cursor.Current = Cursors.WaitCursor

        ' A non-empty TxtConnect is used as given. Otherwise a Windows integrated-security
        ' connection to msdb on TxtServer is built with a 15-second timeout.
        If TxtConnect.Text <> "" Then
            strConnection = TxtConnect.Text
        Else
            strConnection = "Data Source=" & TxtServer.Text & ";Initial Catalog=msdb;Integrated Security=True;Connect Timeout=15"
        End If
        sscn = New SqlConnection
        sscn.ConnectionString = strConnection
        Try

            sscn.Open()

            SqlCmd = New SqlCommand("select distinct bs.database_name  from msdb.dbo.backupset bs,master.sys.databases db " & _
            " where bs.database_name = db.name and db.state <> 6 and bs.type = 'D'  ", sscn)
            ' Execute your query
            BackupReader = SqlCmd.ExecuteReader

            If BackupReader.HasRows = True Then
                While BackupReader.Read
                    ' We know Databasename is the only column so 
                    ' Get- the string from column to add it to the list box
                    FullBackups = FullBackups + BackupReader(0) + ","
                End While
                ' Now remove the last comma
                iLast = FullBackups.LastIndexOf(",")
                ' Removes only the final comma. The list always ends in one here, so
                ' "master,Sales," becomes "master,Sales".
                If iLast > 0 Then FullBackups = FullBackups.Remove(iLast, 1)


                'Write the data to the object.
                TxtFullBkup.Text = FullBackups
            Else
                ' When no rows are found, TxtFullBkup keeps its previous contents.
                MsgBox("No Backups were found, this list is populated by the current set of backups. ", MsgBoxStyle.OkOnly, "Message")
            End If

            'close the connection
            BackupReader.Close()
            sscn.Close()
        Catch SqlExp

            MsgBox("Unable to select Full backup Information. " & vbCrLf & _
                   "This may be caused by no backups ever being taken for this server. " & _
                   vbCrLf & "Error: " & SqlExp.Message, MsgBoxStyle.OkOnly, "ERROR")
            ' The connection may have opened before the query failed, so it is closed here only if
            ' it is still open.
            If sscn.State = ConnectionState.Open Then sscn.Close()
            Cursor.Current = Cursors.Default
            Exit Sub
        End Try


        Cursor.Current = Cursors.Default

    End Sub
#End Region

#Region "Show Transaction Backups Text Box Events"
    ''' <summary>
    ''' Works the same way as the full-backup handler but selects backupset rows of type 'L' and
    ''' writes the list to TxtTranBkup.
    ''' </summary>
    Private Sub CmdShowTranBkups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdShowTranBkups.Click
        Dim SqlCmd As SqlCommand
        Dim TranBackup As String
        Dim BackupReader As SqlDataReader
        Dim CmmdTranBackup As SqlCommand = New SqlCommand
        Dim iLast As Integer
        Dim SqlExp As Exception

        Cursor.Current = Cursors.WaitCursor
        If TxtConnect.Text <> "" Then
            strConnection = TxtConnect.Text
        Else
            strConnection = "Data Source=" & TxtServer.Text & ";Initial Catalog=msdb;Integrated Security=True;Connect Timeout=15"
        End If
        sscn = New SqlConnection
        sscn.ConnectionString = strConnection
        Try

            sscn.Open()

            SqlCmd = New SqlCommand("select distinct bs.database_name  from msdb.dbo.backupset bs,master.sys.databases db " & _
            " where bs.database_name = db.name and db.state <> 6 and bs.type = 'L'  ", sscn)
            ' Execute your query
            BackupReader = SqlCmd.ExecuteReader

            If BackupReader.HasRows = True Then
                While BackupReader.Read
                    ' We know Databasename is the only column so 
                    ' Get- the string from column to add it to the list box
                    TranBackup = TranBackup + BackupReader(0) + ","
                End While
                ' Now remove the last comma
                iLast = TranBackup.LastIndexOf(",")
                ' Cuts the trailing comma that the loop leaves after the last database name.
                If iLast > 0 Then TranBackup = TranBackup.Remove(iLast, 1)


                'Write the data to the object.
                TxtTranBkup.Text = TranBackup
            Else
                ' When no rows are found, TxtTranBkup keeps its previous contents.
                MsgBox("No Backups were found, this list is populated by the current set of backups. ", MsgBoxStyle.OkOnly, "Message")
            End If

            'close the connection
            BackupReader.Close()
            sscn.Close()
        Catch SqlExp

            MsgBox("Unable to select Transaction backup Information. " & vbCrLf & _
                   "This may be caused by no backups ever being taken for this server. " & _
                   vbCrLf & "Error: " & SqlExp.Message, MsgBoxStyle.OkOnly, "ERROR")
            If sscn.State = ConnectionState.Open Then sscn.Close()
            Cursor.Current = Cursors.Default
            Exit Sub
        End Try
        Cursor.Current = Cursors.Default


    End Sub
#End Region
#Region "Show Disks Text Box Events"
    ''' <summary>
    ''' Queries WMI on the target host for logical disks with DriveType 3 and joins the first letter
    ''' of each disk name. For example, "C:" and "D:" give "CD", which goes into TxtDskToChk.
    ''' </summary>
    Private Sub CmdShowDisk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdShowDisk.Click
        Dim colDisks As Object
        Dim objDisk As Object
        Dim objWMIService As Object
        Dim strDriveList As String
        Dim Excp As Exception
        Dim iFirst As Short

        Cursor.Current = Cursors.WaitCursor
        Dim ServerOnly As String
        iFirst = CShort(TxtServer.Text.IndexOf("\"))
        If iFirst = -1 Then
            ServerOnly = TxtServer.Text
        Else
            ServerOnly = TxtServer.Text.Substring(0, iFirst)
        End If
        Try
            '(DriveType) Hard Drive -- 3
            objWMIService = GetObject("winmgmts:" & "{impersonationLevel=impersonate}!\\" & ServerOnly & "\root\cimv2")
            colDisks = objWMIService.ExecQuery _
                ("Select * from Win32_LogicalDisk Where DriveType = " & CStr(3) & "")
            For Each objDisk In colDisks
                strDriveList = strDriveList & Strings.Left(objDisk.name, 1)
            Next
        Catch Excp

            MsgBox("Unable to collect drive information, this may be a result of " & vbCrLf & _
            "permissions not being able to access WMI objects on the server " & vbCrLf & _
            "Error: " & Excp.Message, MsgBoxStyle.OkOnly, "ERROR")
            Cursor.Current = Cursors.Default
            Exit Sub

        End Try
        ' Reached only when the WMI query succeeded. If no disks matched, the list is still unset
        ' and the box becomes empty.
        TxtDskToChk.Text = strDriveList

        Cursor.Current = Cursors.Default

    End Sub
#End Region
#Region "Check Disks no events"
    Private Sub RadioChkDskNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
#End Region
#Region "CheckEmailSettings"
    'Send test email message
    Private Sub CmdTestEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTestEmail.Click
        ' Sends a fixed test message from TxtFrom to TxtRecipients through the SMTP host in
        ' TxtEmailServer. The success box appears only when Send returns without throwing.
        Try
            ' Verify Eamail settings using the send email command button
            Using Message As New System.Net.Mail.MailMessage(TxtFrom.Text, TxtRecipients.Text,
                                      "WELVATO Test Email Message", "This is a test please ignore")
                Using SmtpMail As New System.Net.Mail.SmtpClient(TxtEmailServer.Text)
                ' If Email Port and Email User are blank, try to send as current user
                If TxtEmailPort.Text = "" And TxtEmailUser.Text = "" Then
                    SmtpMail.UseDefaultCredentials = True
                    SmtpMail.Send(Message)
                Else
                    ' The port text is converted to Integer implicitly. Non-numeric text throws
                    ' and is reported by the general Exception handler.
                    If Not TxtEmailPort.Text = "" Then SmtpMail.Port = TxtEmailPort.Text

                    ' Explicit credentials are built only when a password is given. A user name
                    ' without a password falls back to default credentials, and the name is
                    ' ignored.
                    If Not TxtEmailPassword.Text = "" Then
                        SmtpMail.Credentials = New System.Net.NetworkCredential(TxtEmailUser.Text, TxtEmailPassword.Text)
                    Else
                        SmtpMail.UseDefaultCredentials = True
                    End If

                    SmtpMail.Send(Message)
                End If
                End Using
            End Using

        Catch ex As FormatException

            ' MailMessage throws FormatException for a malformed from or recipient address, so
            ' nothing is sent in that case.
            MsgBox("Formatting Exception with email " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        Catch exSMTP As SmtpException

            ' SmtpException comes from Send, for example when the host cannot be reached or
            ' rejects the message.
            MsgBox("SMTP Exception with email. You should disable sending email " & vbCrLf &
                   "until the problem is resolved. verify that the name of your smtp  " & vbCrLf &
                   "server is correct " & exSMTP.Message, MsgBoxStyle.OkOnly, "ERROR")

            Exit Sub
        Catch ex As Exception
            MsgBox("There was a problem sending Email " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try


        MsgBox("WELVATO detected no problems, an email has been sent. " & vbCrLf & _
               " Please check your in-box for a test email.", MsgBoxStyle.OkOnly, "Success")


    End Sub
#End Region

#Region "CPU Count"
    ''' <summary>
    ''' Finds the CPU count in three tiers. It first uses cpu_count from sys.dm_os_sys_info. If that
    ''' fails, it uses the larger of the WMI NumberOfProcessors and NumberOfLogicalProcessors. If
    ''' that also fails, it uses NumberOfProcessors alone. Only when all three fail does it show a
    ''' message and leave TxtCPUCnt unchanged.
    ''' </summary>
    Private Sub CmdShowCPUCnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdShowCPUCnt.Click
        Dim ErrorReturned As String
        Dim CPUCount As String
        Dim Counter As String
        Dim CMDMEM As SqlCommand = New SqlCommand
        Dim ColItems As Object
        Dim objItem As Object
        Dim objWMIService As Object
        Dim iFirst As Short
        Dim Excp2, ex3 As Exception
        Dim Excp1 As Exception
        iFirst = CShort(TxtServer.Text.IndexOf("\"))
        Dim ServerOnly As String
        If iFirst = -1 Then
            ServerOnly = TxtServer.Text
        Else
            ServerOnly = TxtServer.Text.Substring(0, iFirst)
        End If


        If TxtConnect.Text <> "" Then
            strConnection = TxtConnect.Text
        Else
            strConnection = "Data Source=" & TxtServer.Text & ";Initial Catalog=msdb;Integrated Security=True;Connect Timeout=15"
        End If
        ' This replaces the string chosen just above, so the CPU query always connects to master
        ' on TxtServer with integrated security, whatever TxtConnect holds.
        strConnection = "Data Source=" & TxtServer.Text & ";Initial Catalog=master;Integrated Security=True;Connect Timeout=15"
        sscn = New SqlConnection
        sscn.ConnectionString = strConnection
        'Get the CPU Count
        Try

            sscn.Open()
            CMDMEM = New SqlCommand("SELECT cpu_count FROM sys.dm_os_sys_info;", sscn)
            CPUCount = CMDMEM.ExecuteScalar()
            sscn.Close()

        Catch Excp1
            Try
                objWMIService = GetObject("winmgmts:" & "{impersonationLevel=impersonate}!\\" & ServerOnly & "\root\cimv2")
                'first get the logic processor count
                ' Then get the numberofprocessors and use this number unless it is higher.
                ColItems = objWMIService.ExecQuery("Select * from Win32_Computersystem")
                For Each objItem In ColItems
                    ' If the query returns several items, the values from the last one are kept.
                    CPUCount = objItem.NumberOfProcessors
                    Counter = objItem.NumberofLogicalProcessors
                Next
                'Now compare
                If Val(Counter) > Val(CPUCount) Then
                    CPUCount = Counter
                End If

            Catch Excp2
                ' Reached when anything in the first WMI attempt throws. This attempt reads only
                ' NumberOfProcessors.
                Try
                    'Just get numberofProcessors
                    objWMIService = GetObject("winmgmts:" & "{impersonationLevel=impersonate}!\\" & ServerOnly & "\root\cimv2")
                    ColItems = objWMIService.ExecQuery("Select * from Win32_Computersystem")
                    For Each objItem In ColItems
                        CPUCount = objItem.NumberOfProcessors
                    Next
                Catch ex3
                    MsgBox("Unable to collect CPU information. This may be caused " & vbCrLf & _
                           "by permissions not having access to WMI Objects. " & vbCrLf & _
                           "ERROR: " & ex3.Message, MsgBoxStyle.OkOnly, "ERROR")
                    Exit Sub

                End Try

            End Try



        End Try
        ' Closes the connection left open when the SQL query failed after Open.
        If sscn.State = ConnectionState.Open Then sscn.Close()

        TxtCPUCnt.Text = CPUCount


    End Sub
#End Region

#Region "Memory_Count"
    ''' <summary>
    ''' Reads physical memory in megabytes, first from sys.dm_os_sys_info and then from WMI
    ''' Win32_ComputerSystem. The value goes into TxtTotMem. If both fail, it asks for manual entry
    ''' and leaves the box unchanged.
    ''' </summary>
    Private Sub CmdShowMemory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdShowMemory.Click
        Dim TotalMemoryPC As Long
        Dim TotalMemory As String
        Dim Excp, ex2 As Exception
        Dim CMDMEM As SqlCommand = New SqlCommand
        Dim ColItems As Object
        Dim objItem As Object
        Dim objWMIService As Object
        Dim iFirst As Short
        iFirst = CShort(TxtServer.Text.IndexOf("\"))
        Cursor.Current = Cursors.WaitCursor
        Dim ServerOnly As String
        If iFirst = -1 Then
            ServerOnly = TxtServer.Text
        Else
            ServerOnly = TxtServer.Text.Substring(0, iFirst)
        End If
        ' Unlike the CPU handler, this uses TxtConnect when it is filled.
        If TxtConnect.Text <> "" Then
            strConnection = TxtConnect.Text
        Else
            strConnection = "Data Source=" & TxtServer.Text & ";Initial Catalog=msdb;Integrated Security=True;Connect Timeout=15"
        End If
        sscn = New SqlConnection
        sscn.ConnectionString = strConnection
        'Get the psychical memory at first, if we get an error then try with the next way
        'this works best with 2008 + SQL server (physical_memory_in_bytes).
        Try

            sscn.Open()
            ' Integer division by 1048576 turns bytes into whole megabytes. For example,
            ' 17179869184 bytes gives 16384.
            CMDMEM = New SqlCommand("SELECT physical_memory_in_bytes/1048576 AS [Physical Memory] FROM sys.dm_os_sys_info;", sscn)
            TotalMemory = CMDMEM.ExecuteScalar()
            TxtTotMem.Text = TotalMemory
            sscn.Close()

        Catch Excp
            ' Closes a connection that opened before the query failed, so the WMI fallback does
            ' not leave it open.
            If sscn.State = ConnectionState.Open Then sscn.Close()
            'Try another way of collecting memory information
            Try
                objWMIService = GetObject("winmgmts:" & "{impersonationLevel=impersonate}!\\" & ServerOnly & "\root\cimv2")
                ColItems = objWMIService.ExecQuery("Select * from Win32_Computersystem")
                For Each objItem In ColItems
                    ' The "/" here is floating-point division, and storing the result in a Long
                    ' rounds it. For example, 8589934592 / 1048576 gives 8192.
                    TotalMemoryPC = (objItem.Totalphysicalmemory / 1048576)
                Next

                TxtTotMem.Text = TotalMemoryPC.ToString

            Catch ex2
                MsgBox("Unable to collect memory information, please enter it manually. " & vbCrLf & _
                                     "ERROR: " & ex2.Message, MsgBoxStyle.OkOnly, "ERROR")
                Cursor.Current = Cursors.Default
                Exit Sub
            End Try

        End Try
        Cursor.Current = Cursors.Default
    End Sub
#End Region

#Region "Help"
    ''' <summary>
    ''' Opens WELVATOHelp.pdf, trying the working directory first and then the program folder.
    ''' </summary>
    Private Sub WELVATOHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WELVATOHelpToolStripMenuItem.Click
        Dim CurrentExPath As String

        Try
            CurrentExPath = System.Environment.CurrentDirectory
            ' The working directory can differ from the program folder, so a missing file here
            ' throws and leads to the second attempt.
            System.Diagnostics.Process.Start(CurrentExPath & "\WELVATOHelp.pdf")
        Catch Excp2 As Exception
            ' Locating files didn't work This is when we look in a different
            ' Spot for the Help file.

            Try
                CurrentExPath = AppDomain.CurrentDomain.BaseDirectory
                ' BaseDirectory ends with a path separator, so no backslash is added before the
                ' file name.
                System.Diagnostics.Process.Start(CurrentExPath & "WELVATOHelp.pdf")

            Catch ex As Exception
                MsgBox("Unable to locate or open WELVATOHelp.pdf " & _
                        "ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "Non Critical ERROR")
            End Try

        End Try
    End Sub
#End Region


End Class
