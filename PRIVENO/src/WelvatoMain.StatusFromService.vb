' Reads per-server status messages from the WELVATO database and colours each monitored server's
' display entry by the highest message rank found. A single connection and command are reused for
' every entry in strArray up to SvrCnt. The timer is stopped for the pass and restarted at
' EndOfPass, which every path reaches, including connection and per-server errors.
Imports System.Data.SqlClient

''' <summary>
'''  Partial Class Diabmain
''' </summary>
''' <remarks></remarks>
Partial Public Class WelvatoMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

#End Region

    Private Sub GetDBStatusFromService()
        Dim conn As SqlConnection
        Dim pos, maxRank As Integer
        Dim reader As SqlDataReader
        Dim statusColor, textColor As Color
        Dim cmd As New SqlCommand
        conn = New SqlConnection
        ' Stopping the timer keeps a tick from starting another pass while this one is still
        ' running.
        Timer1.Enabled = False
        Dim messages As String
        Try
            conn.ConnectionString = "Data Source=" & ModLocal.strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout= 10"
            conn.Open()
        Catch ex As Exception
            SendErrorLog("There is an error connecting to the WELVATO database, ERROR: " & ex.Message)
            ' If the connection fails, no server is checked, but cleanup still runs so the timer
            ' restarts.
            GoTo EndOfPass
        End Try
        For LoopCnt = 0 To SvrCnt - 1
            Try
                ' Each server starts as red and is handed to cmdFocusForWorking before its own
                ' check.
                statusColor = Color.Red
                messages = ""
                cmdFocusForWorking(strArray(LoopCnt).ServerAlias, statusColor, strArray(LoopCnt).ServerName)
                If strArray(LoopCnt).CheckDB = "Y" Then
                    ' A connection string of two characters or fewer counts as absent. The
                    ' alternate credentials are then cleared so a previous server's values do not
                    ' carry over.
                    If strArray(LoopCnt).Connection.Length > 2 Then
                        AlternateConnection = strArray(LoopCnt).Connection
                        AltUser = ModLocal.GetUserFromString(AlternateConnection)
                        AltPwd = ModLocal.GetPWDFromString(AlternateConnection)
                    Else
                        AlternateConnection = ""
                        AltUser = ""
                        AltPwd = ""
                    End If
                    ModLocal.CurrentDBInstance = strArray(LoopCnt).ServerName
                    ModLocal.CurrentConnection = strArray(LoopCnt).Connection
                    ' For "SRV1\SQL01", pos is 5 and CurrentDB becomes "SRV1". With no backslash,
                    ' the whole name is kept.
                    pos = InStr(ModLocal.CurrentDBInstance, "\")
                    If pos <> 0 Then
                        ModLocal.CurrentDB = Strings.Left(ModLocal.CurrentDBInstance, pos - 1)
                    Else
                        ModLocal.CurrentDB = ModLocal.CurrentDBInstance
                    End If
                    cmd.CommandText = "select serverInstance,rank,message from WELVATO_Server_Messages   where serverInstance = @serverInstance  order by rank desc"
                    ' The command is reused on each pass of the loop, so old parameters must be
                    ' cleared before @serverInstance is added again.
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@serverInstance", ModLocal.CurrentDBInstance)
                    cmd.Connection = conn
                    reader = cmd.ExecuteReader()
                    ' Resetting per server stops one server's rank from colouring the next. Ranks
                    ' of zero or below leave this at 0.
                    maxRank = 0
                    If reader.HasRows Then
                        While reader.Read()
                            If reader(1) > maxRank Then
                                maxRank = CInt(reader(1))
                            End If
                            ' Every message is appended with a leading line break.
                            messages = messages & vbCrLf & reader(2).ToString()
                        End While
                        ' A highest rank of 9 or more gives red, 7–8 orange, 4–6 gold, and 3 or
                        ' less yellow.
                        If maxRank > 8 Then
                            statusColor = Color.Red
                        ElseIf maxRank > 6 Then
                            statusColor = Color.Orange
                        ElseIf maxRank > 3 Then
                            statusColor = Color.Gold
                        Else
                            statusColor = Color.Yellow
                        End If
                        textColor = Color.Black
                        cmdfocus(statusColor, textColor, strArray(LoopCnt).ServerAlias, messages, strArray(LoopCnt).ServerName)
                    Else
                        ' No rows means no messages, so the entry takes the default or skin
                        ' colours.
                        If ModLocal.strSkin = "Default" Then
                            statusColor = SystemColors.Control
                            textColor = Color.Black
                        Else
                            statusColor = ModLocal.BGSkin
                            textColor = ModLocal.FGSkin
                        End If
                        cmdfocus(statusColor, textColor, strArray(LoopCnt).ServerAlias, messages, strArray(LoopCnt).ServerName)
                    End If
                    ' The shared connection needs this reader closed before the next
                    ' ExecuteReader.
                    reader.Close()
                End If
                If strArray(LoopCnt).CheckDB = "N" Then
                    statusColor = Color.DimGray
                    cmdFocusForWorking(strArray(LoopCnt).ServerAlias, statusColor, strArray(LoopCnt).ServerName)
                End If
            Catch ex As Exception
                SendErrorLog("There is an error in the GetDBStatusFromService ERROR: " & ex.Message)
                ' An error on one server abandons the remaining servers for this pass.
                GoTo EndOfPass
            End Try
        Next
EndOfPass:
        conn.Close()
        If ShowErrorsOnly Then
            ToolBarErrorsOnly()
        End If
        blninprocess = False
        ' Restarts polling using Baseinterval as the timer interval in milliseconds.
        Timer1.Interval = CInt(ModLocal.Baseinterval)
        Timer1.Enabled = True
    End Sub

End Class
