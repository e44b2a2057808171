Imports System.Data.OleDb
''' <summary>
''' Edits one failed-job e-mail recipient (a row of WELVATO_FailedJobsNotifications) as
''' WelvatoJobFailCfgEmail's grid shows it. Hold_UpdtSave_Flag "UPDT" shows the held row and saves
''' over row Hold_IDEmail; "NEW" starts empty and adds a row.
''' </summary>
Public Class WelvatoJobFailEmailEdit
    Private Sub WelvatoJobFailEmailEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The Hold_ values are read once, here. A new record ignores whatever an earlier edit left
        ' in them.
        If Hold_UpdtSave_Flag = "UPDT" Then
            TxtServer.Text = Hold_Server
            TxtDatabase.Text = Hold_Database
            ChkEnabled.Checked = Hold_Enabled
            TxtEmail.Text = Hold_Email
            ChkPosConfirmation.Checked = Hold_PosConfirmation
        End If
        If Not strSkin = "Default" Then
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            For Each c As Control In Me.Controls
                c.BackColor = BGSkin
                c.ForeColor = FGSkin
            Next
        End If
    End Sub

    ''' <summary>
    ''' A new recipient goes through WELVATO_Failed_Jobs_Add_New_Email and the form closes, so a
    ''' second click cannot add it twice; an edit stays open like WelvatoJobFailEdit.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Dim EmailCmd As OleDbCommand
        Try
            ' OleDb binds "?" by position, so the values below follow each statement's order.
            If Hold_UpdtSave_Flag = "NEW" Then
                EmailCmd = New OleDbCommand("exec WELVATO_Failed_Jobs_Add_New_Email ?, ?, ?, ?, ?", DlkCN)
            Else
                EmailCmd = New OleDbCommand("update WELVATO_FailedJobsNotifications set ServerName = ?, Email = ?, Enabled = ?, PositiveConfirmation = ?, Database_name = ? where ID_FailedJobsNotifications = ?", DlkCN)
            End If
            EmailCmd.Parameters.AddWithValue("@Server", TxtServer.Text)
            EmailCmd.Parameters.AddWithValue("@Email", TxtEmail.Text)
            EmailCmd.Parameters.AddWithValue("@Enabled", ChkEnabled.Checked)
            EmailCmd.Parameters.AddWithValue("@PositiveConfirmation", ChkPosConfirmation.Checked)
            ' A blank database is stored as NULL, as the grid shows it.
            EmailCmd.Parameters.AddWithValue("@Database_name", If(TxtDatabase.Text = "", CObj(DBNull.Value), TxtDatabase.Text))
            If Hold_UpdtSave_Flag = "UPDT" Then EmailCmd.Parameters.AddWithValue("@ID", Hold_IDEmail)
            EmailCmd.ExecuteNonQuery()
            LblStatus.Text = "Success, record has been saved"
            If Hold_UpdtSave_Flag = "NEW" Then Close()
        Catch ex As Exception
            MsgBox("Save has failed. " + ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Close()
    End Sub
End Class
