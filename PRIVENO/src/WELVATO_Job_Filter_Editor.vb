Imports System.Data.OleDb
''' <summary>
''' Edits one row of WELVATO_Job_Filters, the one keyed by Current_Job_Filter_Instance and
''' Current_Job_Filter_name as they are when the form loads. A pair with no row is saved as a new
''' filter. The work goes through DlkCN, which the caller has opened.
''' </summary>
Public Class WELVATO_Job_Filter_Editor
    ' The key of the row in the table, or "" and "" while the filter is new.
    Private strInstance As String = ""
    Private strJobName As String = ""
    Private blnExists As Boolean

    Private Sub WELVATO_Job_Filter_Editor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TxtInstance.Text = Current_Job_Filter_Instance
        TxtJobName.Text = Current_Job_Filter_name

        If Not strSkin = "Default" Then
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            For Each c As Control In Me.Controls
                c.BackColor = BGSkin
                c.ForeColor = FGSkin
            Next
        End If

        Try
            Dim cm As New OleDbCommand("select ignore_until_date, ignore_always, ignore_if_recent_success, recent_success_difference from WELVATO_Job_Filters where instance_name = ? and job_name = ?", DlkCN)
            ' OleDb binds "?" by position: instance first, then job.
            cm.Parameters.AddWithValue("@instance_name", Current_Job_Filter_Instance & "")
            cm.Parameters.AddWithValue("@job_name", Current_Job_Filter_name & "")
            Dim dr As OleDbDataReader = cm.ExecuteReader()
            blnExists = dr.Read()
            If blnExists Then
                strInstance = Current_Job_Filter_Instance
                strJobName = Current_Job_Filter_name
                ' A NULL date leaves the picker unchecked, and a NULL flag leaves its box clear.
                DtpIgnoreUntil.Checked = Not IsDBNull(dr(0))
                If DtpIgnoreUntil.Checked Then DtpIgnoreUntil.Value = CDate(dr(0))
                ChkIgnoreAlways.Checked = Not IsDBNull(dr(1)) AndAlso CBool(dr(1))
                ChkIgnoreIfRecentSuccess.Checked = Not IsDBNull(dr(2)) AndAlso CBool(dr(2))
                If Not IsDBNull(dr(3)) Then NudDifference.Value = CInt(dr(3))
            End If
            dr.Close()
        Catch ex As Exception
            LblMessage.Text = "Problem loading the filter Error: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Updates the row loaded, keys included, or inserts a new one. Saving again updates the row
    ''' just saved.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' Instance and job are the table's key, so neither may be left empty.
        If TxtInstance.Text = "" Or TxtJobName.Text = "" Then
            LblMessage.Text = "Enter the instance and the job name of the filter."
            Exit Sub
        End If
        Try
            Dim cm As New OleDbCommand
            cm.Connection = DlkCN
            If blnExists Then
                cm.CommandText = "update WELVATO_Job_Filters set instance_name = ?, job_name = ?, ignore_until_date = ?, ignore_always = ?, ignore_if_recent_success = ?, recent_success_difference = ? where instance_name = ? and job_name = ?"
            Else
                cm.CommandText = "insert into WELVATO_Job_Filters (instance_name, job_name, ignore_until_date, ignore_always, ignore_if_recent_success, recent_success_difference) values (?, ?, ?, ?, ?, ?)"
            End If
            ' The values must stay in the order of the "?" marks above.
            cm.Parameters.AddWithValue("@instance_name", TxtInstance.Text)
            cm.Parameters.AddWithValue("@job_name", TxtJobName.Text)
            cm.Parameters.AddWithValue("@ignore_until_date", If(DtpIgnoreUntil.Checked, CObj(DtpIgnoreUntil.Value), DBNull.Value))
            cm.Parameters.AddWithValue("@ignore_always", ChkIgnoreAlways.Checked)
            cm.Parameters.AddWithValue("@ignore_if_recent_success", ChkIgnoreIfRecentSuccess.Checked)
            cm.Parameters.AddWithValue("@recent_success_difference", CInt(NudDifference.Value))
            If blnExists Then
                cm.Parameters.AddWithValue("@old_instance_name", strInstance)
                cm.Parameters.AddWithValue("@old_job_name", strJobName)
            End If
            cm.ExecuteNonQuery()
            blnExists = True
            strInstance = TxtInstance.Text
            strJobName = TxtJobName.Text
            LblMessage.Text = "Record Saved Successfully."
        Catch ex As Exception
            MsgBox("Problems saving Record Error: " & ex.Message, , "ERROR")
        End Try
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Close()
    End Sub
End Class
