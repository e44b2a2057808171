' Shows email notification settings in a grid, saves inline grid edits back to the database, and
' opens a separate edit dialog for adding or editing rows. LoadGrid fills a DataSet through a
' stored procedure on the shared connection DlkCN and binds it to the grid. A command builder
' supplies the commands that DA.Update uses at save time. Each committed row edit records its
' server and database in strSvrArray. CmdSave test-opens a connection to each recorded pair before
' calling DA.Update, and the edit and new-record buttons set shared Hold_ values before showing
' the dialog.
Imports System.Data.OleDb
Public Class WelvatoJobFailCfgEmail
    Dim cmdbuilderSettings As OleDbCommandBuilder
    Dim MyCurrencyManager As CurrencyManager
    Dim DA As OleDbDataAdapter
    Dim DS As DataSet
    Dim CurrentRow As Short
    Dim CurPosition As Integer
    Dim prevbookmark As Integer
    Dim CurrentBookmark As Integer
    ''' <summary>
    ''' This holds the edited rows, starting with 51 (indexes 0 to 50) and growing as needed: server
    ''' in column 0, database in column 1. intSvrCnt is the next free row.
    ''' </summary>
    Dim strSvrArray(50, 2) As String
    Dim intSvrCnt As Short
    Dim AlternateConnection As String
    Dim AltUser As String
    Dim AltPwd As String
    Private Sub WelvatoJobFailCfgEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadGrid()
    End Sub
    ''' <summary>
    ''' Builds a new adapter and DataSet on each call, so any unsaved grid edits are dropped. If
    ''' Fill throws, DA and DS already refer to the new objects while the grid keeps its earlier
    ''' DataSource.
    ''' </summary>
    Private Sub LoadGrid()
        Dim DC As OleDbCommand
        DC = New OleDbCommand
        DC.CommandText = "exec JobAudit_DlkAudit_FrmConfigureEmail_GrdSelect "
        DC.Connection = DlkCN
        DA = New OleDbDataAdapter(DC)
        ' Get the data into the dataset.
        DS = New DataSet
        Try
            DA.Fill(DS, "EmailData")
        Catch ex As Exception
            MsgBox("Problem loading Dataset ServerData Error = " & ex.ToString, MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End Try
        ' The builder derives the insert, update and delete commands from the select on DA, which
        ' DA.Update in CmdSave relies on.
        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        MyCurrencyManager = BindingContext(DS.Tables("EmailData"))
        'Display the data.
        GrdEmail.DataSource = DS.Tables("EmailData")
        ' Width settings assume at least six columns, in the order CmdEdit reads them: server,
        ' database, enabled, email, confirmation, ID.
        GrdEmail.Splits(0).DisplayColumns(0).Width = 100
        GrdEmail.Splits(0).DisplayColumns(1).Width = 100
        GrdEmail.Splits(0).DisplayColumns(2).Width = 50
        GrdEmail.Splits(0).DisplayColumns(3).Width = 200
        GrdEmail.Splits(0).DisplayColumns(4).Width = 100
        GrdEmail.Splits(0).DisplayColumns(5).Width = 50
    End Sub

    Private Sub CmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdLoad.Click

        LoadGrid()
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Dim srv, DBase As String
        CmdSave.BackColor = SystemColors.Control
        ' When intSvrCnt is 0 the loop is skipped and the save goes straight to DA.Update. A pair
        ' recorded twice is tested twice.
        For cnt As Short = 0 To intSvrCnt - 1S
            Dim DC As OleDbConnection
            Try
                srv = strSvrArray(cnt, 0)
                DBase = strSvrArray(cnt, 1)
                ' In VB, comparing a string to Nothing is also true for an empty string, so both
                ' cases fall back to master.
                If DBase = Nothing Then
                    DBase = "master"
                End If
                DC = New OleDbConnection
                AlternateConnection = GetAlternateConnection(srv)
                ' Check to see if a Alternate connection needs to be used
                If AlternateConnection <> "" Then
                    AltUser = GetUserFromString(AlternateConnection)
                    AltPwd = GetPWDFromString(AlternateConnection)
                    ' Check if the network pipes are in use
                    If AlternateConnection.Contains("np:") Then
                        DC.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=" & DBase & ";Data Source=" & srv & ";User ID = " & AltUser & ";Password = " & AltPwd
                    Else
                        DC.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & DBase & ";Data Source=" & srv & ";User ID = " & AltUser & ";Password = " & AltPwd
                    End If
                Else
                    DC.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & DBase & ";Integrated Security=SSPI;Data Source=" & srv
                End If
                ' The Open call is the validity test. Any failure stops the save at the first bad
                ' pair.
                DC.Open()
            Catch ex As Exception
                MsgBox("Server " & srv & "/" & DBase & " is Invalid please check the Server/Database combination and try again", MsgBoxStyle.OkOnly, "ERROR")
                ' Reloading discards all pending grid edits, and the recorded pairs are reset so
                ' that they match the reloaded data.
                LoadGrid()
                strSvrArray = New String(50, 2) {}
                intSvrCnt = 0
                Exit Sub
            End Try
            DC.Close()
        Next
        ' The recorded pairs are cleared before the update, so if Update fails they will not be
        ' tested again on the next save.
        strSvrArray = New String(50, 2) {}
        intSvrCnt = 0
        Try
            DA.Update(DS, "EmailData")
        Catch ex As Exception
            ' Messages are matched in order and the first match wins.
            If InStr(1, ex.Message, "Concurrency") > 0 Then
                MsgBox("Data is Invalid, duplicate record violation ", MsgBoxStyle.OkOnly, "ERROR")
            ElseIf InStr(1, ex.Message, "CK__AuditFailedNotf_email") > 0 Then
                MsgBox("This does not appear to be a valid email format.", MsgBoxStyle.OkOnly, "ERROR")
            ElseIf InStr(1, ex.Message, "FOREIGN") > 0 Then
                MsgBox("Invalid server please verify the server has been setup." & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Else
                MsgBox("Data is invalid " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End If
            CmdSave.BackColor = System.Drawing.Color.Red
            Exit Sub
        End Try
        CmdSave.BackColor = SystemColors.Control
        LoadGrid()

    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

    Private Sub GrdEmail_AfterUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrdEmail.AfterUpdate
        CmdSave.BackColor = System.Drawing.Color.Yellow
        ' Moves to the row saved in BeforeUpdate so that Columns reads the committed row, then
        ' returns to the current row.
        CurrentBookmark = GrdEmail.Bookmark
        GrdEmail.Bookmark = prevbookmark
        ' At 51 entries the upper bound of 50 is exceeded and the array grows to bound 101. Both
        ' arrays have three columns, so Array.Copy's row-major flat copy of 153 elements keeps
        ' each value in place.
        If intSvrCnt > strSvrArray.GetUpperBound(0) Then
            Dim strNewArray(strSvrArray.GetUpperBound(0) * 2 + 1, 2) As String
            Array.Copy(strSvrArray, strNewArray, strSvrArray.Length)
            strSvrArray = strNewArray
        End If
        strSvrArray(intSvrCnt, 0) = CStr(GrdEmail.Columns(0).Value)
        ' A null database is recorded as master here, while CmdEdit passes it as an empty string.
        strSvrArray(intSvrCnt, 1) = CStr(IIf(IsDBNull(GrdEmail.Columns(1).Value), "master", GrdEmail.Columns(1).Value))
        intSvrCnt += CShort(1)
        GrdEmail.Bookmark = CurrentBookmark
    End Sub

    Private Sub GrdEmail_BeforeUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles GrdEmail.BeforeUpdate
        prevbookmark = GrdEmail.Bookmark
    End Sub

    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrdEmail.DoubleClick, CmdEdit.Click

        Dim EmailEdit As New WelvatoJobFailEmailEdit
        If GrdEmail.Columns(0).Value = Nothing Then
            MsgBox("No Records to Edit", MsgBoxStyle.OkOnly, "Information")    ' No Record selected/available
        Else
            ' Fills the shared Hold_ values from the current row before showing the dialog
            ' modally. The grid reloads whatever the dialog's outcome.
            Hold_UpdtSave_Flag = "UPDT"
            Hold_Server = CStr(GrdEmail.Columns(0).Value)
            Hold_Database = CStr(IIf(IsDBNull(GrdEmail.Columns(1).Value), "", GrdEmail.Columns(1).Value))
            Hold_Enabled = CBool(GrdEmail.Columns(2).Value)
            Hold_Email = CStr(GrdEmail.Columns(3).Value)
            Hold_PosConfirmation = CBool(GrdEmail.Columns(4).Value)
            Hold_IDEmail = CInt(GrdEmail.Columns(5).Value)
            EmailEdit.ShowDialog()
            LoadGrid()
        End If
        EmailEdit.Dispose()

    End Sub

    Private Sub CmdNewRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNewRecord.Click
        Dim EmailEdit As New WelvatoJobFailEmailEdit
        ' Only the flag is set here; other Hold_ values keep whatever an earlier edit left in
        ' them.
        Hold_UpdtSave_Flag = "NEW"
        EmailEdit.ShowDialog()
        EmailEdit.Dispose()
        LoadGrid()
    End Sub
End Class
