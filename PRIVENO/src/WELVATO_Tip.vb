Imports System.Data.SqlClient
Friend Class WELVATO_Tip
    Dim cmd As New SqlCommand
    Dim CN_TIP As SqlConnection
    Dim CN_Connection As String
    ''' <summary>
    ''' Set wherever the form closes after its own cleanup, so the FormClosing handler knows not to
    ''' run Update_Tips again.
    ''' </summary>
    Dim Close_complete As Boolean

    Private Sub WELVATO_Tip_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        EventLog1.Source = "WELVATO"
        Close_complete = False
        Dim strsqlserver As String
        strsqlserver = strWELVATOServer
        ' Uses Windows authentication against the WELVATO database and gives up connecting after
        ' 10 seconds.
        CN_Connection = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=10"
        CN_TIP = New SqlConnection
        CN_TIP.ConnectionString = CN_Connection
        Try
            CN_TIP.Open()
        Catch ex As Exception
            SendErrorLog(ex.Message)
            Close_complete = True
            Dispose()
            Close()
            Exit Sub
        End Try

        cmd.Connection = CN_TIP
        cmd.CommandTimeout = 10
        ' A TIPID below 1 means no tip is chosen yet, so the row flagged nextup = 1 is read; if no
        ' row matches, CInt of the empty result gives 0.
        If TIPID < 1 Then
            cmd.CommandText = "select WELVATO_Tips_ID from WELVATO_Tips where nextup = 1"
            Try
                TIPID = CInt(cmd.ExecuteScalar)
            Catch ex As Exception
                SendErrorLog("Unable to retrieve the WELVATO_Tips_ID, Error = " & ex.Message)
                ' Close_complete is still False here, so the FormClosing handler will run
                ' Update_Tips.
                Me.Close()
            End Try
        End If
        cmd.CommandText = "select message from WELVATO_Tips where WELVATO_Tips_ID =" & CStr(TIPID) & " and enabled = 1"
        Try
            Label_tip.Text = CStr(cmd.ExecuteScalar)
            ' A missing or disabled row leaves the label empty. That text, like any message under
            ' 20 characters, closes the form without advancing the rotation.
            If Label_tip.Text.Length < 20 Then
                CN_TIP.Close()
                CN_TIP.Dispose()
                cmd.Dispose()
                Close_complete = True
                Me.Close()
            End If
        Catch ex As System.SystemException
            SendErrorLog("Error selecting TIP message from WELVATO Database. Error = " & ex.Message)
            Me.Close()
        End Try
    End Sub
    Sub SendErrorLog(ByVal NewError As String)
        EventLog1.WriteEntry(NewError, EventLogEntryType.Error)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Update_Tips()
    End Sub

    ''' <summary>
    ''' Optionally disables the current tip, clears its nextup flag, then flags the next ID. Any
    ''' failed step logs, exits and leaves the form open.
    ''' </summary>
    Private Sub Update_Tips()
        If CheckBox1.Checked = True Then
            Dim cmd_checkbox As New SqlCommand
            cmd_checkbox.Connection = CN_TIP
            cmd_checkbox.CommandTimeout = 10
            cmd_checkbox.CommandText = "update WELVATO_Tips set enabled = 0 where WELVATO_Tips_ID = " & CStr(TIPID)
            Try
                cmd_checkbox.ExecuteNonQuery()
            Catch ex As System.Exception
                SendErrorLog("Error Updating WELVATO_Tips. Error = " & ex.Message)
                Exit Sub
            End Try
        End If
        Try
            cmd.Connection = CN_TIP
            cmd.CommandTimeout = 10
            cmd.CommandText = "update WELVATO_Tips set nextup = 0 where WELVATO_Tips_ID = " & CStr(TIPID)
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            SendErrorLog("Error Updating WELVATO_Tips. Error = " & ex.Message)
            Exit Sub
        End Try
        Try
            cmd.Connection = CN_TIP
            cmd.CommandTimeout = 10
            ' Tips cycle through IDs 1 to 12; for example, TIPID 12 becomes 13 and wraps to 1. The
            ' in-memory value changes even if the update below fails.
            TIPID = TIPID + 1
            If TIPID > 12 Then TIPID = 1
            cmd.CommandText = "update WELVATO_Tips set nextup = 1 where WELVATO_Tips_ID = " & CStr(TIPID)
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            SendErrorLog("Error Updating WELVATO_Tips. Error = " & ex.Message)
            Exit Sub
        End Try
        Close_complete = True
        CN_TIP.Close()
        CN_TIP.Dispose()
        Me.Close()
    End Sub

    ''' <summary>
    ''' When the form is closed by the user, Close_complete is still False, so the tip is advanced
    ''' here. Any exception from disposal is ignored.
    ''' </summary>
    Private Sub WELVATO_Tip_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Close_complete = False Then Update_Tips()
        Try
            cmd.Dispose()
            CN_TIP.Dispose()
        Catch ex As System.Exception
        End Try
    End Sub

End Class
