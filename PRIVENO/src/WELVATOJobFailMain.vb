Imports System.Data.Sql
Imports System.Data.SqlClient

Public Class WelvatoJobFailMain
  ''' <summary>
  ''' Created over DA on each LoadGrid, so DA.Update in CmdUpdate_Click can generate the insert,
  ''' update and delete commands from the select command that filled DS.
  ''' </summary>
  Dim cmdbuilderSettings As OleDb.OleDbCommandBuilder
  ''' <summary>
  ''' Reassigned on every LoadGrid to the BindingContext entry for the freshly loaded HistoryData
  ''' table.
  ''' </summary>
  Dim MyCurrencyManager As CurrencyManager
  ''' <summary>
  ''' Rebuilt by each LoadGrid call, so CmdUpdate_Click always pushes edits through the adapter of
  ''' the most recent load.
  ''' </summary>
  Dim DA As OleDb.OleDbDataAdapter
  ''' <summary>
  ''' Holds the HistoryData table that GrdHistory is bound to; every LoadGrid replaces it, so
  ''' in-grid edits not yet saved are discarded by any reload.
  ''' </summary>
  Dim DS As DataSet
  Dim CurrentRow As Int16
  Dim CurPosition As Integer
  'Hold Gloabls 
  Dim AlternateConnection As String
  ''' <summary>
  ''' Filled in RunAudit from the alternate connection string of the current server, and read only
  ''' in that same branch, right after being set.
  ''' </summary>
  Dim AltUser As String
  Dim AltPwd As String
  ''' <summary>
  ''' Guard for the two combo change handlers: while True they skip LoadGrid, so LoadGrid can set
  ''' CboServer or CboDatabase itself without the handler calling LoadGrid again from inside it.
  ''' </summary>
  Dim DoNotLoadGrid As Boolean

#Region " Sub WELVATOJobFailMain_Load "
  ''' <summary>
  ''' Startup order matters: the connection is opened first because LoadDropDowns and LoadGrid both
  ''' query through DlkCN; the grid is loaded before skinning so the grid's row styles are set on a
  ''' bound grid.
  ''' </summary>
  Private Sub WelvatoJobFailMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim cmdLoadJobs As New SqlCommand
    Dim paramNTLegacyID As New SqlParameter("@ID", SqlDbType.VarChar, 100)
    Dim paramReturn As New SqlParameter("@Return", SqlDbType.Int, 4)
    Dim cFrm As Control
    Dim cFrmType As Type
    Dim nCtrl As Control
    Dim cCtrlType As Type
    Dim nDCtrl As Control
    Dim cDCtrlType As Type
    Dim ngCtrl As Control
    Dim cgCtrlType As Type

    DlkConnect()
    LoadDropDowns()
    ' If the text matches a list item, CboServer_SelectedIndexChanged may run here, refilling the
    ' database list and, with the guard at its default False, loading the grid before the explicit
    ' call below.
    CboServer.Text = CurrentDBInstance
    ' Moves the start picker seven days back from its initial value, so if both pickers start on
    ' the same day the first query covers the last week.
    FromDate.Value = FromDate.Value.AddDays(-7)
    DoNotLoadGrid = False
    LoadGrid()
    '----------------------SKIN BLOCK START------------------------
    If strSkin <> "Default" Then
      Me.BackColor = BGSkin
      Me.ForeColor = FGSkin
      ' Only top-level controls are visited, and types are matched exactly with Is, so a subclass
      ' of a listed control is not painted; nested controls are reached only through the
      ' TabControl, TabPage and GroupBox path below.
      For Each cFrm In Controls
        cFrmType = cFrm.GetType

        If cFrmType Is GetType(System.Windows.Forms.TextBox) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If
        If cFrmType Is GetType(System.Windows.Forms.Button) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If
        If cFrmType Is GetType(System.Windows.Forms.ListBox) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If
        If cFrmType Is GetType(System.Windows.Forms.ComboBox) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If
        If cFrmType Is GetType(System.Windows.Forms.RadioButton) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If
        If cFrmType Is GetType(System.Windows.Forms.GroupBox) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If
        If cFrmType Is GetType(System.Windows.Forms.CheckBox) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If
        If cFrmType Is GetType(System.Windows.Forms.Panel) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If
        If cFrmType Is GetType(System.Windows.Forms.RichTextBox) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If
        If cFrmType Is GetType(System.Windows.Forms.MenuStrip) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If
        If cFrmType Is GetType(System.Windows.Forms.Label) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If
        If cFrmType Is GetType(System.Windows.Forms.ToolStrip) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If

        If cFrmType Is GetType(System.Windows.Forms.DateTimePicker) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If

        ' Children of each tab page take the normal skin and the page itself takes the odd-row
        ' colours, so pages stand out from their contents.
        If cFrmType Is GetType(System.Windows.Forms.TabControl) Then
          For Each nCtrl In cFrm.Controls
            cCtrlType = nCtrl.GetType
            If cCtrlType Is GetType(System.Windows.Forms.TabPage) Then
              For Each nDCtrl In nCtrl.Controls
                cDCtrlType = nDCtrl.GetType
                If cDCtrlType Is GetType(System.Windows.Forms.TextBox) Then
                  nDCtrl.BackColor = BGSkin
                  nDCtrl.ForeColor = FGSkin
                End If
                If cDCtrlType Is GetType(System.Windows.Forms.Button) Then
                  nDCtrl.BackColor = BGSkin
                  nDCtrl.ForeColor = FGSkin
                End If
                If cDCtrlType Is GetType(System.Windows.Forms.ListBox) Then
                  nDCtrl.BackColor = BGSkin
                  nDCtrl.ForeColor = FGSkin
                End If
                If cDCtrlType Is GetType(System.Windows.Forms.ComboBox) Then
                  nDCtrl.BackColor = BGSkin
                  nDCtrl.ForeColor = FGSkin
                End If
                If cDCtrlType Is GetType(System.Windows.Forms.RadioButton) Then
                  nDCtrl.BackColor = BGSkin
                  nDCtrl.ForeColor = FGSkin
                End If
                If cDCtrlType Is GetType(System.Windows.Forms.CheckBox) Then
                  nDCtrl.BackColor = BGSkin
                  nDCtrl.ForeColor = FGSkin
                End If
                If cDCtrlType Is GetType(System.Windows.Forms.Label) Then
                  nDCtrl.BackColor = BGSkin
                  nDCtrl.ForeColor = FGSkin
                End If
                If cDCtrlType Is GetType(System.Windows.Forms.RichTextBox) Then
                  nDCtrl.BackColor = BGSkin
                  nDCtrl.ForeColor = FGSkin
                End If
                If cDCtrlType Is GetType(System.Windows.Forms.BindingNavigator) Then
                  nDCtrl.BackColor = BGSkin
                  nDCtrl.ForeColor = FGSkin
                End If
                If cDCtrlType Is GetType(System.Windows.Forms.GroupBox) Then
                  ' One more level is walked here: a GroupBox nested inside this GroupBox is
                  ' painted, but its own children are not visited.
                  For Each ngCtrl In nDCtrl.Controls
                    cgCtrlType = ngCtrl.GetType
                    If cgCtrlType Is GetType(System.Windows.Forms.TextBox) Then
                      ngCtrl.BackColor = BGSkin
                      ngCtrl.ForeColor = FGSkin
                    End If
                    If cgCtrlType Is GetType(System.Windows.Forms.Button) Then
                      ngCtrl.BackColor = BGSkin
                      ngCtrl.ForeColor = FGSkin
                    End If
                    If cgCtrlType Is GetType(System.Windows.Forms.ListBox) Then
                      ngCtrl.BackColor = BGSkin
                      ngCtrl.ForeColor = FGSkin
                    End If
                    If cgCtrlType Is GetType(System.Windows.Forms.ComboBox) Then
                      ngCtrl.BackColor = BGSkin
                      ngCtrl.ForeColor = FGSkin
                    End If
                    If cgCtrlType Is GetType(System.Windows.Forms.RadioButton) Then
                      ngCtrl.BackColor = BGSkin
                      ngCtrl.ForeColor = FGSkin
                    End If
                    If cgCtrlType Is GetType(System.Windows.Forms.CheckBox) Then
                      ngCtrl.BackColor = BGSkin
                      ngCtrl.ForeColor = FGSkin
                    End If
                    If cgCtrlType Is GetType(System.Windows.Forms.Label) Then
                      ngCtrl.BackColor = BGSkin
                      ngCtrl.ForeColor = FGSkin
                    End If

                    If cgCtrlType Is GetType(System.Windows.Forms.DateTimePicker) Then
                      ngCtrl.BackColor = BGSkin
                      ngCtrl.ForeColor = FGSkin
                    End If

                    If cgCtrlType Is GetType(System.Windows.Forms.GroupBox) Then
                      ngCtrl.BackColor = BGSkin
                      ngCtrl.ForeColor = FGSkin
                    End If

                  Next
                  ' Set after the children so the group box uses the odd-row colours while its
                  ' contents keep the normal skin.
                  nDCtrl.BackColor = OddRowBGSkin
                  nDCtrl.ForeColor = OddRowFGSkin
                End If

              Next
              nCtrl.BackColor = OddRowBGSkin
              nCtrl.ForeColor = OddRowFGSkin
            End If
          Next
        End If

        If cFrmType Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
          ' Row styles are set on GrdHistory directly, giving alternating odd and even row colours
          ' whatever grid control the loop matched.
          GrdHistory.OddRowStyle.BackColor = OddRowBGSkin
          GrdHistory.OddRowStyle.ForeColor = OddRowFGSkin
          GrdHistory.EvenRowStyle.BackColor = EvenRowBGSkin
          GrdHistory.EvenRowStyle.ForeColor = EvenRowFGSkin
        End If

        If cFrmType Is GetType(C1.Win.C1Chart.C1Chart) Then
          cFrm.BackColor = BGSkin
          cFrm.ForeColor = FGSkin
        End If

        If cFrmType Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
          ' The 3D chart uses the odd-row pair instead of the main background and foreground
          ' colours.
          cFrm.BackColor = OddRowBGSkin
          cFrm.ForeColor = OddRowFGSkin
        End If
      Next
    End If

  End Sub
#End Region
#Region " Sub LoaDropDowns "
  ''' <summary>
  ''' Rebuilds the server filter list: "ALL" always sits first, followed by one entry per row the
  ''' list procedure returns.
  ''' </summary>
  Private Sub LoadDropDowns()
    Dim i As Integer
    Dim ssql As String
    Dim adp As OleDb.OleDbDataAdapter
    Dim ds As DataSet
    Dim myView As DataView

    CboServer.Items.Clear()
    ' "ALL" is the value LoadGrid forces when the box is blank and the one for which
    ' CboServer_SelectedIndexChanged skips the database lookup.
    CboServer.Items.Add("ALL")
    ssql = "exec WELVATO_Failed_Jobs_List_Servers "
    '' build dataset 
    adp = New OleDb.OleDbDataAdapter(ssql, DlkCN)
    ds = New DataSet
    adp.Fill(ds, "ServerNameList")
    ' populate dropdown list
    myView = New DataView(ds.Tables("ServerNameList"))
    For i = 0 To myView.Count - 1
      CboServer.Items.Add(myView(i)("serverName"))
    Next
    ' The combo items hold the values taken from the rows, so the view, dataset and adapter can be
    ' disposed once the loop ends.
    myView.Dispose()
    ds.Dispose()
    adp.Dispose()
  End Sub
#End Region
#Region " Sub LoadGrid"
  ''' <summary>
  ''' Reads every filter control, rejects invalid combinations with a message, queries the
  ''' failed-jobs procedure, binds the result to GrdHistory, then sets fixed column widths and
  ''' locks.
  ''' </summary>
  Private Sub LoadGrid()
    Dim myCommand As New OleDb.OleDbCommand
    '--------------------------------------------------------------------
    Dim sFromDate As String = Space(10)
    Dim sToDate As String = Space(10)
    Dim myCheck As Integer
    ' determine Resolved =false and Pending = true, get pending
    If ChKResolved.Checked = True And ChkUnResolved.Checked = True Then
      ' Mapping used by the select procedure: both boxes give 2, only the unresolved box gives 0,
      ' only the resolved box gives 1; with neither checked the grid is left as it was.
      myCheck = 2
    ElseIf ChKResolved.Checked = False And ChkUnResolved.Checked = True Then
      myCheck = 0
    ElseIf ChKResolved.Checked = True And ChkUnResolved.Checked = False Then
      myCheck = 1
    Else
      MsgBox("You must select a check box.", MsgBoxStyle.OkOnly, "Invalid Request")
      Exit Sub
    End If
    ' The yyyyMMdd form runs from year down to day, so string order equals date order; times are
    ' dropped, so a start and end on the same day pass the check below.
    sFromDate = Format(FromDate.Value, "yyyyMMdd")
    sToDate = Format(ToDate.Value, "yyyyMMdd")
    If sFromDate > sToDate Then
      MsgBox("StartDate is Greater Than EndDate", MsgBoxStyle.OkOnly, "ERROR")
      Exit Sub
    End If
    ' check if intitial loading for ComBo, and force ALL
    If CboServer.Text = "" Then
      ' The guard is raised only around the assignment, so the change event it fires refills lists
      ' without starting a nested LoadGrid.
      DoNotLoadGrid = True
      CboServer.Text = "ALL"
      DoNotLoadGrid = False
    End If
    If CboDatabase.Text = "" Then
      DoNotLoadGrid = True
      ' Index 0 exists only once CboServer_SelectedIndexChanged has filled the box, where it is
      ' "ALL"; an empty list would make this assignment throw.
      CboDatabase.SelectedIndex = 0
      DoNotLoadGrid = False
    End If

    ' OleDb binds ? placeholders by position, not by name, so the AddWithValue calls below must
    ' stay in the procedure's parameter order; the names are labels only.
    myCommand.CommandText = "exec WELVATO_Failed_Jobs_Select ?,?,?,?,?,?"
    myCommand.Parameters.AddWithValue("@Server", CboServer.Text)
    myCommand.Parameters.AddWithValue("@Database", CboDatabase.Text)
    myCommand.Parameters.AddWithValue("@Check", myCheck)
    myCommand.Parameters.AddWithValue("@FromDate", sFromDate)
    myCommand.Parameters.AddWithValue("@ToDate", sToDate)
    ' The message filter is wrapped in % wildcards so it matches anywhere in the text; an empty
    ' box gives "%%", which matches every message.
    myCommand.Parameters.AddWithValue("@Message", "%" & TxtMessage.Text & "%")
    myCommand.Connection = DlkCN
    ' DA and DS are replaced before Fill runs, so if Fill fails the method exits with the grid
    ' still showing the earlier table while DA and DS already refer to the new, empty objects.
    DA = New OleDb.OleDbDataAdapter(myCommand)
    DS = New DataSet

    ' Load the data 
    Try
      DA.Fill(DS, "HistoryData")
    Catch ex As Exception
      MsgBox("Problem loading Dataset HistoryData Error = " & ex.ToString, MsgBoxStyle.OkOnly, "Error")
      Exit Sub
    End Try
    cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)
    MyCurrencyManager = BindingContext.Item(DS.Tables("HistoryData"))
    ' Populate Grid 
    GrdHistory.DataSource = DS.Tables("HistoryData")
    ' resize columns
    GrdHistory.Splits.Item(0).DisplayColumns(0).Width = 50
    GrdHistory.Splits.Item(0).DisplayColumns(1).Width = 80
    GrdHistory.Splits.Item(0).DisplayColumns(2).Width = 200
    GrdHistory.Splits.Item(0).DisplayColumns(3).Width = 50
    GrdHistory.Splits.Item(0).DisplayColumns(4).Width = 70
    GrdHistory.Splits.Item(0).DisplayColumns(5).Width = 70
    GrdHistory.Splits.Item(0).DisplayColumns(6).Width = 140
    GrdHistory.Splits.Item(0).DisplayColumns(7).Width = 180
    GrdHistory.Splits.Item(0).DisplayColumns(8).Width = 70
    GrdHistory.Splits.Item(0).DisplayColumns(9).Width = 100
    GrdHistory.Splits.Item(0).DisplayColumns(10).Width = 100
    GrdHistory.Splits.Item(0).DisplayColumns(11).Width = 80
    GrdHistory.Splits.Item(0).DisplayColumns(12).Width = 80
    GrdHistory.Splits.Item(0).DisplayColumns(13).Width = 50
    'make Columns Readonly    
    GrdHistory.Splits.Item(0).DisplayColumns(0).Locked = True
    GrdHistory.Splits.Item(0).DisplayColumns(1).Locked = True
    GrdHistory.Splits.Item(0).DisplayColumns(2).Locked = True
    GrdHistory.Splits.Item(0).DisplayColumns(3).Locked = True
    GrdHistory.Splits.Item(0).DisplayColumns(4).Locked = True
    GrdHistory.Splits.Item(0).DisplayColumns(5).Locked = True
    GrdHistory.Splits.Item(0).DisplayColumns(6).Locked = True
    GrdHistory.Splits.Item(0).DisplayColumns(7).Locked = True
    GrdHistory.Splits.Item(0).DisplayColumns(9).Locked = True
    GrdHistory.Splits.Item(0).DisplayColumns(10).Locked = True
    GrdHistory.Splits.Item(0).DisplayColumns(12).Locked = True
    ' A fresh load has no pending edits, so the yellow or red marker set by GrdHistory_AfterUpdate
    ' or CmdUpdate_Click is cleared.
    CmdUpdate.BackColor = SystemColors.Control
    CmdUpdate.UseVisualStyleBackColor = True
  End Sub
#End Region
#Region " Sub CmdLoad_Click "
  Private Sub CmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdLoad.Click
    ' Reloads with whatever filter values are currently on screen; validation messages come from
    ' LoadGrid.
    LoadGrid()
  End Sub
#End Region
#Region " Sub CboServer_SelectedIndexChanged "
  ''' <summary>
  ''' Refills the database filter for the chosen server and then reloads the grid unless LoadGrid
  ''' itself caused this change.
  ''' </summary>
  Private Sub CboServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboServer.SelectedIndexChanged
    Dim sSQL As String = ""
    Dim ds As New DataSet
    Dim adp As OleDb.OleDbDataAdapter
    Dim myView As DataView
    Dim i As Integer
    ' populate Database table from server
    CboDatabase.Items.Clear()
    CboDatabase.Items.Add("ALL")
    If CboServer.Text <> "ALL" Then
      ' The server name is placed in square brackets in the exec text, so choosing SRV1 sends
      ' "exec WELVATO_Failed_Jobs_List_Databases [SRV1]".
      sSQL = "exec WELVATO_Failed_Jobs_List_Databases " & "[" & CboServer.Text & "]"
      '' build dataset 
      adp = New OleDb.OleDbDataAdapter(sSQL, DlkCN)
      adp.Fill(ds, "DatabaseList")
      ' populate dropdown list
      myView = New DataView(ds.Tables("DatabaseList"))
      For i = 0 To myView.Count - 1
        CboDatabase.Items.Add(myView(i)("Database_name"))
      Next

      myView.Dispose()
      ds.Dispose()
      adp.Dispose()
    End If
    ' Also runs while LoadDropDowns or Load changes the list, so a reload can follow any of them
    ' while the guard is False.
    If DoNotLoadGrid = False Then LoadGrid()
  End Sub
#End Region
#Region " Sub CmdUpdate_Click "
  ''' <summary>
  ''' Saves in-grid edits held in DS through DA inside a read-committed transaction on DlkCN, which
  ''' must already be open for BeginTransaction to succeed.
  ''' </summary>
  Private Sub CmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdUpdate.Click
    Dim t As OleDb.OleDbTransaction
    CmdUpdate.BackColor = SystemColors.Control
    t = DlkCN.BeginTransaction(IsolationLevel.ReadCommitted)
    DA.SelectCommand.Transaction = t
    Try
      DA.Update(DS, "HistoryData")
      t.Commit()
    Catch ex As Exception
      ' An error whose message contains "Concurrency" gets the duplicate-record message; any other
      ' error shows its own text.
      If InStr(1, ex.Message, "Concurrency") > 0 Then
        MsgBox("Data is Invalid, duplicate record violation ", MsgBoxStyle.OkOnly, "ERROR")
      Else
        MsgBox("Data is invalid " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
      End If
      'roll back
      t.Rollback()
      CmdUpdate.BackColor = Color.Red
      ' Reloading after the rollback discards the rejected edits, because LoadGrid builds a new
      ' DataSet from the database.
      LoadGrid()
      Exit Sub
    End Try
    CmdUpdate.BackColor = SystemColors.Control
    LoadGrid()
    ' The server list is refreshed after a successful save as well as the grid.
    LoadDropDowns()

  End Sub
#End Region
#Region " Sub CmdEdit_Click "
  ''' <summary>
  ''' Also bound to double-click on the grid; the current row is handed to the edit dialog through
  ''' the shared Hold_ globals, which must be set before ShowDialog because the dialog has no other
  ''' input.
  ''' </summary>
  Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click, GrdHistory.DoubleClick
    Dim frmEditRun As New WelvatoJobFailEdit
    ' Column 13 is the record ID; an empty value here means there is no current row to edit.
    If GrdHistory.Columns(13).Value = Nothing Then
      MsgBox("No Records to Edit", MsgBoxStyle.OkOnly, "Information")
      Exit Sub
    End If
    'store record ID for use in form creation
    Hold_ID_Adt_Failed_Jobs_Hist = GrdHistory.Columns(13).Value
    ' Column 8 is converted with CBool and column 7 with CStr, while column 11 alone is tested for
    ' DBNull and defaults to an empty resolution.
    Hold_Checked = CBool(GrdHistory.Columns(8).Value)
    Hold_Error = CStr(GrdHistory.Columns(7).Value)
    Hold_Resolution = ""
    If Not IsDBNull(GrdHistory.Columns(11).Value) Then Hold_Resolution = GrdHistory.Columns(11).Value
    frmEditRun.ShowDialog()
    frmEditRun.Dispose()
    ' Reloads after the modal dialog closes so changes it saved show in the grid.
    LoadGrid()
  End Sub

#End Region
#Region " Sub GrdHistory_AfterUpdate "
  Private Sub GrdHistory_AfterUpdate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrdHistory.AfterUpdate

    ' Yellow marks unsaved in-grid edits until CmdUpdate_Click saves them or any LoadGrid resets
    ' the colour.
    CmdUpdate.BackColor = Color.Yellow
  End Sub
#End Region
#Region " Sub MnuConfigureServer_Click "
  Private Sub MnuConfigureServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuConfigureServer.Click
    Dim frmCfgServer As New WelvatoJobFailCfgServer
    frmCfgServer.ShowDialog()
    frmCfgServer.Dispose()
    ' Reloads after the modal dialog so server configuration changes take effect in the grid.
    LoadGrid()
  End Sub
#End Region
#Region " Sub MnuConfigureEmail_Click "
  Private Sub MnuConfigureEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuConfigureEmail.Click
    Dim frmCfgEmail As New WelvatoJobFailCfgEmail
    frmCfgEmail.ShowDialog()
    frmCfgEmail.Dispose()
    ' Same pattern as the server dialog: modal, disposed, then the grid is reloaded.
    LoadGrid()
  End Sub
#End Region
#Region " SUB RunAudit "
  ''' <summary>
  ''' For each enabled server in the client config table, finds the latest failure already stored
  ''' for it, reads newer failed job-history rows from that server's msdb, and inserts them one by
  ''' one into WELVATO_FailedJobsHistory through DlkCN.
  ''' </summary>
  Private Sub RunAudit()
    'Pull back last audit run to prevent drawing entire 7 days required.
    Dim adp As OleDb.OleDbDataAdapter
    Dim adpCommit As OleDb.OleDbDataAdapter
    Dim NCX As New OleDb.OleDbConnection
    Dim i As Int16
    Dim ii As Int16
    Dim ds As DataSet
    Dim dsCommit As DataSet
    Dim MyView As DataView
    Dim MyViewCommit As DataView
    Dim AuditDate As DateTime
    Dim CurrentServer As String
    Dim cmdGetLast As New OleDb.OleDbCommand
    Dim cmdCommit As New OleDb.OleDbCommand
    Dim sSQL As String
    Dim sTemp As String
    Dim sTemp2 As String

    ' The wait cursor is reset in both the success path and the Catch path.
    Cursor.Current = Cursors.WaitCursor
    ' Get a List of Servers to search
    sSQL = "select ServerName from WELVATO_FailedJobsclientconfig where Enabled = 1 "
    adp = New OleDb.OleDbDataAdapter(sSQL, DlkCN)
    ds = New DataSet
    Try
      adp.Fill(ds, "ServerNameList")
      MyView = New DataView(ds.Tables("ServerNameList"))
      For i = 0 To MyView.Count - 1
        CurrentServer = MyView(i)("serverName")
        cmdGetLast.Connection = DlkCN
        ' Takes the newest stored run time for this server as the cut-off; when the server has no
        ' stored rows, isnull supplies a point a fixed number of days before the database's
        ' current time.
        cmdGetLast.CommandText = " Select isnull(max([dbo].WELVATO_DateTimeFromInt(run_date, run_time)),getdate() - 607)  " & _
                           " from WELVATO_FailedJobsHistory " & _
                           " where ServerName = ?; "
        ' The same command object is reused for every server, so its parameters are cleared before
        ' adding this server's name.
        cmdGetLast.Parameters.Clear()
        cmdGetLast.Parameters.AddWithValue("@ServerName", CurrentServer)
        AuditDate = cmdGetLast.ExecuteScalar
        If Len(AuditDate) < 2 Then
          AuditDate = Now.AddDays(-7)
        End If
        ' An empty result means the server is reached with integrated Windows security; otherwise
        ' user and password are parsed from that string, and a string containing "np:" selects the
        ' named-pipe library.
        AlternateConnection = GetAlternateConnection(CurrentServer)
        If AlternateConnection <> "" Then
          AltUser = GetUserFromString(AlternateConnection)
          AltPwd = GetPWDFromString(AlternateConnection)
          '   Is it a Named Pipe Connection
          If AlternateConnection.Contains("np:") Then
            'seems w/ ms ole db provider Named Pipe is already specified.
            NCX.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=msdb;Data Source=" & CurrentServer & ";User ID = " & AltUser & ";Password = " & AltPwd

          Else
            'Assume TCP for now if net lib not specified
            NCX.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=msdb;Data Source=" & CurrentServer & ";User ID = " & AltUser & ";Password = " & AltPwd

          End If

        Else
          ' NCX is one connection object reused for every server; it must be closed before its
          ' ConnectionString is set again.
          NCX.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=msdb;Integrated Security=SSPI;Data Source=" & CurrentServer
        End If
        ' A failed open jumps to the Catch below, which ends the whole audit, so servers later in
        ' the list are not read on that run.
        NCX.Open()

        ' Only failed rows (run_status 0) newer than the cut-off are fetched, and the strict >
        ' keeps the row at exactly the cut-off from being fetched again. run_time is zero-padded
        ' to six digits and split into hours, minutes and seconds, so 93015 becomes "093015" and
        ' then "09:30:15". The cut-off is sent in ISO form with the invariant culture so the
        ' server parses it the same under any locale. The join to sysjobsteps keeps only rows with
        ' a matching step, and the server name goes in as a literal first column.
        sSQL = " select        '" & CurrentServer & "', sj.name as [Job_Name],       " & _
               "Case sj.enabled" & _
               "  when 0 then 'Disabled'" & _
               "      when 1 then 'Enabled'" & _
               "      end as [Enabled]," & _
               "       Case sjh.run_status " & _
               " when 0 then 'Failed'" & _
               "      when 1 then 'Succeeded'" & _
               "     when 2 then 'Retry'" & _
               "      when 3 then 'Canceled'" & _
               "      when 4 then 'In progress'" & _
               "      end as [Status]," & _
               "       run_date," & _
               "       run_time," & _
               "       run_duration," & _
               "      convert(varchar(4000), " & _
               "message)" & _
               " as [message]," & _
               "       instance_id, sjs.database_name, sjh.step_id " & _
               " FROM sysjobs as sj" & _
                "       JOIN sysjobhistory as sjh ON sj.job_id = sjh.job_id  " & _
                "  JOIN sysjobsteps as sjs ON sjs.job_id = sjh.job_id and sjs.step_id = sjh.step_id" & _
                "       where Cast(Cast(run_date as varchar) + ' ' +  left(right('000000' + cast(run_time as varchar),6),2) + ':' +  substring(right('000000' + cast(run_time as varchar),6),3,2) + ':' +  Right(right('000000' + cast(run_time as varchar),6),2)as datetime) > '" & AuditDate.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' " & _
          " and sjh.run_status = 0 " & _
                "   order by run_date desc, run_time desc, sjh.step_id   "

        ' The read runs against the remote server's msdb through NCX, while the inserts below go
        ' through DlkCN.
        adpCommit = New OleDb.OleDbDataAdapter(sSQL, NCX)

        dsCommit = New DataSet
        adpCommit.Fill(dsCommit, "HistoryRecords")
        MyViewCommit = New DataView(dsCommit.Tables("HistoryRecords"))
        cmdCommit.Connection = DlkCN
        For ii = 0 To MyViewCommit.Count - 1
          ' Commas in the message and job name are doubled before insert, so "a,b" is stored as
          ' "a,,b".
          sTemp = MyViewCommit(ii)("message").ToString.Replace(",", ",,")
          sTemp2 = MyViewCommit(ii)("Job_Name").ToString.Replace(",", ",,")

          ' Eleven positional placeholders matched in order by the AddWithValue calls below; the
          ' message is cast to varchar(3999) on the way in.
          cmdCommit.CommandText = " insert into WELVATO_FailedJobsHistory  " & _
            " ( [ServerName], [Job_Name], [Enabled], [Status],  " & _
            " [run_date], [run_time], [run_duration], [message],  " & _
            " [instance_id], [database_name], [step_id] )  values (?,?,?,?,?,?,?,cast(? as varchar(3999)),?,?,?)"
          cmdCommit.Parameters.Clear()
          cmdCommit.Parameters.AddWithValue("@ServerName", CurrentServer)
          cmdCommit.Parameters.AddWithValue("@Job_Name", sTemp2)
          ' The lookups "enabled" and "status" find the [Enabled] and [Status] aliases because
          ' DataTable column names match case-insensitively when no two columns differ only by
          ' case.
          cmdCommit.Parameters.AddWithValue("@Enabled", MyViewCommit(ii)("enabled").ToString)
          cmdCommit.Parameters.AddWithValue("@Status", MyViewCommit(ii)("status").ToString)
          cmdCommit.Parameters.AddWithValue("@run_date", MyViewCommit(ii)("run_date"))
          cmdCommit.Parameters.AddWithValue("@run_time", MyViewCommit(ii)("run_time"))
          cmdCommit.Parameters.AddWithValue("@run_duration", MyViewCommit(ii)("run_duration"))
          cmdCommit.Parameters.AddWithValue("@message", sTemp)
          cmdCommit.Parameters.AddWithValue("@instance_id", MyViewCommit(ii)("instance_id"))
          cmdCommit.Parameters.AddWithValue("@database_name", MyViewCommit(ii)("database_name").ToString)
          cmdCommit.Parameters.AddWithValue("@step_id", MyViewCommit(ii)("step_id"))
          cmdCommit.ExecuteNonQuery()
        Next

        ' Closed here so the next iteration may assign a new ConnectionString.
        NCX.Close()
        adpCommit.Dispose()
        dsCommit.Dispose()
        MyViewCommit.Dispose()
      Next
      MyView.Dispose()
    Catch ex As Exception
      ' adpCommit and dsCommit are still Nothing if the failure came before the first remote
      ' query, hence the checks; CurrentServer names the server being processed when the error
      ' occurred.
      NCX.Close()
      If adpCommit IsNot Nothing Then adpCommit.Dispose()
      If dsCommit IsNot Nothing Then dsCommit.Dispose()
      adp.Dispose()
      ds.Dispose()
      cmdGetLast.Dispose()
      cmdCommit.Dispose()
      Cursor.Current = Cursors.Default
      MsgBox("There was a problem extracting failed history records server: " & CurrentServer & "  error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
      Exit Sub
    End Try
    adp.Dispose()
    ds.Dispose()
    NCX.Close()
    cmdGetLast.Dispose()
    cmdCommit.Dispose()
    Cursor.Current = Cursors.Default
    ' Reached only when every enabled server was read and inserted without an exception.
    Lblmsg.Text = "Run Audit completed successfully"
  End Sub
#End Region

#Region " Sub CmdRunAudit_Click "
  Private Sub CmdRunAudit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRunAudit.Click
    ' Runs the audit only; the grid is not reloaded afterwards.
    RunAudit()

  End Sub
#End Region
#Region " Sub CmdRefreshList_Click "
  Private Sub CmdRefreshList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRefreshList.Click
    ' Refills the server list only, without reloading the grid.
    LoadDropDowns()
  End Sub
#End Region
#Region " Sub CboDatabase_SelectedIndexChanged "
  Private Sub CboDatabase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboDatabase.SelectedIndexChanged
    ' Same guard as the server handler, so LoadGrid's own assignment of index 0 does not start a
    ' nested load.
    If DoNotLoadGrid = False Then LoadGrid()
  End Sub
#End Region
#Region "Sub ExportToExcel"
  ''' <summary>
  ''' Writes the grid to a caret-delimited temp file in the current directory, then starts Excel
  ''' through late binding and opens that file with "^" as the delimiter.
  ''' </summary>
  Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click, ExportToExcelToolStripMenuItem1.Click
    Dim currdir As String = Environment.CurrentDirectory
    Dim ExcelApp As Microsoft.Office.Interop.Excel.Application
    Try
      If FileIO.FileSystem.FileExists(currdir & "\WELVATO_Temp.txt") Then
        ' A leftover file from the previous export is deleted first; if it is still open elsewhere
        ' the delete throws and the Catch reports it.
        FileIO.FileSystem.DeleteFile(currdir & "\WELVATO_Temp.txt")
      End If
      GrdHistory.ExportToDelimitedFile(currdir & "\WELVATO_Temp.txt", C1.Win.C1TrueDBGrid.RowSelectorEnum.None, "^", "", "", True)
      '   Instantiate the Excel object.
      ExcelApp = CreateObject("Excel.Application")

      ExcelApp.Workbooks.Open(currdir & "\WELVATO_Temp.txt", , , 6, , , , , "^")
      ' Excel is left visible and running for the user; this method does not close it.
      ExcelApp.Visible = True

    Catch ex As Exception
      MsgBox("There was a problem exporting to excel, ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
    End Try
  End Sub
#End Region
#Region " Sub ExportToFile "
  Private Sub ExportToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToFileToolStripMenuItem.Click, ExportToFileToolStripMenuItem1.Click
    GrdHistory.ExportTo()
  End Sub
#End Region
#Region " Sub CopyData "
  Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click, CopyToolStripMenuItem1.Click
    CopyData()
  End Sub

  ''' <summary>
  ''' Builds tab-delimited text from the selected rows and columns: each cell is followed by a tab
  ''' and each row ends with CrLf, so 2 rows by 3 columns gives two lines of three cells, each
  ''' ending in a tab.
  ''' </summary>
  Private Sub CopyData()
    Dim r As Integer
    Dim c As C1.Win.C1TrueDBGrid.C1DataColumn
    Dim strData As String

    ' Selected rows are required; selecting only columns shows the prompt instead, and with rows
    ' but no columns selected the text is just line breaks.
    If GrdHistory.SelectedRows.Count > 0 Then
      ' iterate thru all rows of the selection
      For Each r In GrdHistory.SelectedRows
        ' iterate thru all columns of the selection
        For Each c In GrdHistory.SelectedCols
          ' append date to temporary string variable
          strData &= c.CellText(r) & ControlChars.Tab
        Next
        strData &= ControlChars.CrLf   ' new line at the end of each row
      Next

      ' copy grid data to clipboard
      Clipboard.SetDataObject(strData, False)

      ' show message box confirmation
      MessageBox.Show("Range of " &
        GrdHistory.SelectedCols.Count & " x " &
        GrdHistory.SelectedRows.Count &
        " cells have been copied to the clipboard in TAB " &
        "delimited format")
    Else
      ' display error if selection is empty
      MessageBox.Show("Please select a range of cells")
    End If
  End Sub
#End Region
#Region " Form Closing "
  ''' <summary>
  ''' Closes and clears the shared DlkCN only when it is open, then disposes the adapter objects
  ''' this form created and the grid.
  ''' </summary>
  Private Sub WelvatoJobFailMain_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    If DlkCN.State = ConnectionState.Open Then
      DlkCN.Close()
      DlkCN = Nothing
    End If
    If cmdbuilderSettings IsNot Nothing Then cmdbuilderSettings.Dispose()
    If DA IsNot Nothing Then DA.Dispose()
    If DS IsNot Nothing Then DS.Dispose()
    GrdHistory.Dispose()
  End Sub

#End Region
#Region " Sub MergeDuplicates "
  Private Sub CmdMergeDuplicates_Click(sender As System.Object, e As System.EventArgs)
    MergeDuplicates()
  End Sub
  Private Sub MergeDuplicatesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MergeDuplicatesToolStripMenuItem.Click
    MergeDuplicates()
  End Sub
  ''' <summary>
  ''' Acts on the grid's current row: column 0 is the server, 1 the database, 2 the job name and 13
  ''' the record ID, all passed positionally to the merge procedure after the user confirms.
  ''' </summary>
  Private Sub MergeDuplicates()
    Dim mycmd As New OleDb.OleDbCommand
    Dim sResponse As MsgBoxResult
    Dim sTemp As String
    ' An empty column 0 means there is no current row; whichever button is pressed, the method
    ' exits.
    If GrdHistory.Columns(0).Value = Nothing Then
      MsgBox("No records were found to merge. Please select a record that has duplicate values in other rows", MsgBoxStyle.OkCancel, "Warning")
      Exit Sub
    End If

    sResponse = MsgBox("This will delete all duplicates of the high Lighted record. Continue?", MsgBoxStyle.YesNo, "Information")
    ' With the Yes/No box only Yes continues.
    If sResponse = MsgBoxResult.No Then
      Exit Sub
    End If
    mycmd.Connection = DlkCN
    ' The job name is taken from the cell's display text, while the other three arguments use the
    ' cell values.
    sTemp = GrdHistory.Columns(2).Text
    mycmd.CommandText = "exec WELVATO_Failed_Jobs_Merge_Duplicates ?,?,?,?"
    mycmd.Parameters.AddWithValue("@Server", GrdHistory.Columns(0).Value)
    mycmd.Parameters.AddWithValue("@Database", GrdHistory.Columns(1).Value)
    mycmd.Parameters.AddWithValue("@JobName", sTemp)
    mycmd.Parameters.AddWithValue("@ID", GrdHistory.Columns(13).Value)
    Try
      mycmd.ExecuteNonQuery()
    Catch ex As Exception
      MsgBox("Error running WELVATO_Failed_Jobs_Merge_Duplicates Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
      mycmd.Dispose()
      Exit Sub
    End Try
    ' Reloads only on success; on error the command is disposed and the grid is left unchanged.
    LoadGrid()
    mycmd.Dispose()
    Lblmsg.Text = "Merge was successful"
  End Sub
#End Region
#Region " Sub Mass Merge Duplicates "
  ''' <summary>
  ''' Merges by the current filters rather than by grid rows: the server and database combo text and
  ''' the yyyyMMdd date range go to the procedure, so the checkbox and message filters play no part.
  ''' </summary>
  Private Sub CmdMassMergeAllDuplicates_Click(sender As System.Object, e As System.EventArgs) Handles CmdMassMergeAllDuplicates.Click
    Dim mycmd As New OleDb.OleDbCommand
    Dim sResponse As MsgBoxResult
    Dim sTemp As String
    Dim sFromDate As String = Space(10)
    Dim sToDate As String = Space(10)
    sFromDate = Format(FromDate.Value, "yyyyMMdd")
    sToDate = Format(ToDate.Value, "yyyyMMdd")
    sResponse = MsgBox("This will merge all duplicates displayed in the grid . Continue?", MsgBoxStyle.YesNo, "Information")
    If sResponse = MsgBoxResult.No Then
      Exit Sub
    End If
    mycmd.Connection = DlkCN
    sTemp = Replace(GrdHistory.Columns(2).Text, "'", "''")
    mycmd.CommandText = "exec WELVATO_Failed_Jobs_Mass_Merge_Duplicates ?,?,?,? "
    mycmd.Parameters.AddWithValue("@Server", CboServer.Text)
    mycmd.Parameters.AddWithValue("@Database", CboDatabase.Text)
    mycmd.Parameters.AddWithValue("@FromDate", sFromDate)
    mycmd.Parameters.AddWithValue("@ToDate", sToDate)
    Try
      mycmd.ExecuteNonQuery()
    Catch ex As Exception
      MsgBox("Error running WELVATO_Failed_Jobs_Merge_Mass_Duplicates Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
      mycmd.Dispose()
      Exit Sub
    End Try
    LoadGrid()
    mycmd.Dispose()
    Lblmsg.Text = "Records updated Successfully."
  End Sub
#End Region
#Region " SUB Mass Resolve "
  Private Sub CmdMassResolve_Click(sender As System.Object, e As System.EventArgs) Handles CmdMassResolve.Click
    ' The mass-resolve dialog takes its filters from these shared globals, so they must be set
    ' before ShowDialog.
    FailedJobs_Server = CboServer.Text
    FailedJobs_Database = CboDatabase.Text
    FailedJobs_StartDate = Space(10)
    FailedJobs_EndDate = Space(10)
    FailedJobs_StartDate = Format(FromDate.Value, "yyyyMMdd")
    FailedJobs_EndDate = Format(ToDate.Value, "yyyyMMdd")

    Dim frmMassResolve As New WELVATOJobFail_Mass_Resolve
    frmMassResolve.ShowDialog()
    frmMassResolve.Dispose()
    ' Reloads after the dialog so resolved rows move according to the checkbox filters.
    LoadGrid()
  End Sub

#End Region
#Region " Manual Guide "
  ''' <summary>
  ''' Tries the PDF in the current directory first, then in the application base directory, which
  ''' already ends with a separator, hence no backslash; Process.Start opens it with the associated
  ''' viewer.
  ''' </summary>
  Private Sub AdministratorsGuideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdministratorsGuideToolStripMenuItem.Click
    Dim sPath As String
    Try
      sPath = System.Environment.CurrentDirectory
      System.Diagnostics.Process.Start(sPath & "\WELVATOHelp.pdf")
    Catch ex As Exception
      Try
        sPath = AppDomain.CurrentDomain.BaseDirectory
        Process.Start(sPath & "WELVATOHelp.pdf")
      Catch ex2 As Exception
        MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " & ex2.Message, MsgBoxStyle.OkOnly, "Non Critical ERROR")
      End Try
    End Try

  End Sub
  ''' <summary>
  ''' Same two-location lookup as the administrator's guide, for the failed-jobs guide.
  ''' </summary>
  Private Sub HelpWithJobFailuresToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HelpWithJobFailuresToolStripMenuItem.Click
    Dim sPath As String
    Try
      sPath = System.Environment.CurrentDirectory
      System.Diagnostics.Process.Start(sPath & "\WELVATO Failed Jobs.pdf")
    Catch ex As Exception
      Try
        sPath = AppDomain.CurrentDomain.BaseDirectory
        Process.Start(sPath & "WELVATO Failed Jobs.pdf")
      Catch ex2 As Exception
        MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " & ex2.Message, MsgBoxStyle.OkOnly, "Non Critical ERROR")
      End Try
    End Try

  End Sub
#End Region

  Private Sub GrdHistory_Click(sender As System.Object, e As System.EventArgs) Handles GrdHistory.Click

  End Sub

  ''' <summary>
  ''' The job filters dialog is shown modally; unlike the configuration dialogs, no grid reload
  ''' follows.
  ''' </summary>
  Private Sub JobFiltersToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles JobFiltersToolStripMenuItem.Click
    Dim frmJobFilters As New WELVATO_Job_Filters
    frmJobFilters.ShowDialog()
    frmJobFilters.Dispose()

  End Sub

  ''' <summary>
  ''' Passes the current row's server (column 0) and job name (column 2) to the filter editor
  ''' through shared globals; an empty column 13 means no current row.
  ''' </summary>
  Private Sub SetFilterForThisJobToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SetFilterForThisJobToolStripMenuItem.Click
    Try
      If GrdHistory.Columns(13).Value = Nothing Then
        MsgBox("No Records to Edit", MsgBoxStyle.OkOnly, "Information")
      Else
        Dim frmJobFilterEditor As New WELVATO_Job_Filter_Editor
        Current_Job_Filter_Instance = CStr(GrdHistory.Columns(0).Value)
        Current_Job_Filter_name = CStr(GrdHistory.Columns(2).Value)
        frmJobFilterEditor.ShowDialog()
        frmJobFilterEditor.Dispose()
      End If
    Catch ex As Exception
      MsgBox("Problem opening WELVATO_Job_Filter_Editor Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
    End Try

  End Sub

  ''' <summary>
  ''' Opens the same server dialog as MnuConfigureServer_Click, but does not reload the grid
  ''' afterwards.
  ''' </summary>
  Private Sub ManageServersToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ManageServersToolStripMenuItem.Click
    Dim frmCfgServer As New WelvatoJobFailCfgServer
    frmCfgServer.ShowDialog()
    frmCfgServer.Dispose()
  End Sub
End Class
