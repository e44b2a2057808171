Imports System.Data.SqlClient
''' <summary>
''' The window a server button opens (NewButton_Click sets the Current* globals first): one button
''' per tool of the current server, and the resource hogs, blocking, locks and sessions of that
''' server in GrdStats. The SQL text, plan, code check and trace buttons take the spid, login,
''' program, database and command of the grid's current row.
''' </summary>
Public Class WelvatoDBStats

    Private Sub WelvatoDBStats_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = CurrentDBInstance
        CmdCube.Visible = CurrentCheckCube = "Y"
        CmdTableStats.Visible = CurrentCheckTableStats = "Y"
        CmdReplication.Visible = CurrentArticles <> ""
        CboTraceType.SelectedIndex = 0
    End Sub

    Private Sub Tool_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCPU.Click, CmdMemory.Click, CmdSQL.Click, CmdDisk.Click, CmdCube.Click, CmdDiagnostics.Click, CmdTop10.Click, CmdReplication.Click, CmdTableStats.Click, CmdJobs.Click, CmdMyQuery.Click, CmdCodeCheck.Click, CmdSearch.Click, CmdBaseline.Click, CmdPerfHist.Click, CmdVMWare.Click, CmdServiceTest.Click, CmdSQLText.Click, CmdExecPlan.Click, CmdTrace.Click
        Dim frm As Form = Nothing

        ' The query text and its database come from the current row (the Command of a resource hog).
        SQLMessage = RowValue("Command")
        CurrentDatabase = RowValue("Database", "DBName", "dbname")

        Select Case sender.Name
            Case "CmdCPU" : frm = New WelvatoCPUMonitor
            Case "CmdMemory" : frm = New WelvatoMemMonitor
            Case "CmdSQL" : frm = New WelvatoSQLMonitor
            Case "CmdDisk" : frm = New DiabdiskMonitor
            Case "CmdCube" : frm = New WelvatoCubeMonitor
            Case "CmdDiagnostics" : frm = New WELVATOQkDiagnostics2
            Case "CmdTop10" : frm = New WELVATOTop10Dash
            Case "CmdReplication" : frm = New WELVATOReplication
            Case "CmdTableStats" : frm = New WelvatoTableStatistics
            Case "CmdJobs" : frm = New WelvatoJobFailMain
            Case "CmdMyQuery" : frm = New WELVATO_MyQuery_Editor
            Case "CmdCodeCheck"
                MyQueryServer = CurrentDBInstance
                MyQueryDatabase = CurrentDatabase
                MyQueryScript = SQLMessage
                frm = New DIABSQLCodeCheck
            Case "CmdSearch" : frm = New WELVATOSearch
            Case "CmdBaseline" : frm = New WELVATOBaseline
            Case "CmdPerfHist" : frm = New WELVATO_Perf_Hist_Cnfg
            Case "CmdVMWare" : frm = New WELVATO_VMWare_Performance
            Case "CmdServiceTest" : frm = New PerfHist_Service_Test
            Case "CmdSQLText" : frm = New WELVATOMsgBox
            Case "CmdExecPlan"
                If SQLMessage = "" Then LblStatus.Text = "Exec. Plan: pick a Resource Hogs row with a Command first" : Exit Sub
                ExecPlanServer = CurrentDBInstance
                ExecPlanDB = CurrentDatabase
                ExecPlanText = SQLMessage
                frm = New ExecutionPlan
            Case "CmdTrace"
                ' "spid", "user" and "application" filter on the current row; any other type traces all.
                CurrentTraceType = CboTraceType.Text
                CurrentSpid = Val(RowValue("spid"))
                CurrentLogin = RowValue("Login", "User", "loginname")
                CurrentApplication = RowValue("ProgramName", "program_name", "Application")
                frm = New WelvatoTrcit
        End Select
        frm.Show()
    End Sub

    ''' <summary>
    ''' Runs one of the four query texts built at start-up on the current server through DBConnect
    ''' and shows its first result set in GrdStats; a failed connection or query shows in LblStatus.
    ''' </summary>
    Private Sub Query_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdHogs.Click, CmdBlocking.Click, CmdLocks.Click, CmdWho.Click
        Dim strSQL As String
        Dim DA As SqlDataAdapter
        Dim DT As New DataTable

        Select Case sender.Name
            Case "CmdHogs" : strSQL = strHogs
            Case "CmdBlocking" : strSQL = strBlockingSpids
            Case "CmdLocks" : strSQL = strSpLock2
            Case Else : strSQL = strSpWho2
        End Select

        DBConnect()
        If ConnectionStatus = "Failed" Then
            LblStatus.Text = CurrentDBInstance & ": Connection Failed"
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor
        Try
            DA = New SqlDataAdapter(strSQL, CN)
            ' The resource hog query waits three seconds between its two samples.
            DA.SelectCommand.CommandTimeout = 120
            DA.Fill(DT)
            GrdStats.DataSource = DT
            LblStatus.Text = sender.Text & ": " & DT.Rows.Count & " rows"
        Catch ex As Exception
            LblStatus.Text = sender.Text & " ERROR: " & ex.Message
        End Try
        CN.Close()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>The first of the named columns the grid's current row has, as text; "" if none.</summary>
    Private Function RowValue(ByVal ParamArray Names() As String) As String
        Dim DT As DataTable = TryCast(GrdStats.DataSource, DataTable)
        If DT Is Nothing OrElse GrdStats.Row < 0 OrElse GrdStats.Row >= DT.Rows.Count Then Return ""
        For Each Name As String In Names
            If DT.Columns.Contains(Name) Then Return Trim(DT.Rows(GrdStats.Row)(Name).ToString)
        Next
        Return ""
    End Function

End Class
