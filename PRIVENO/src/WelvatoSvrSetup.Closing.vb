' On form close, recomputes the polling interval and cycle count from the interval box, then
' offers to save unsaved INI changes.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Management
Imports System.DirectoryServices
Imports C1.Win.C1TrueDBGrid
Imports System.IO

Partial Public Class WelvatoSvrSetup
    Inherits System.Windows.Forms.Form


    Private Sub FrmConfigure_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The box holds seconds; CLng throws on non-numeric text.
        Baseinterval = CLng(CboInterval.Text)
        Baseinterval = Baseinterval * 1000

        ' Both 15 s × 20 and 30 s × 10 span 300000 ms; any other interval gets 5 cycles.
        If Baseinterval = 15000 Then
            BaseCycleCount = 20
        ElseIf Baseinterval = 30000 Then
            BaseCycleCount = 10
        Else
            BaseCycleCount = 5
        End If

        ' Choosing No keeps the pending flag, and the close is never cancelled.
        If blnUpdatePending And CmdSave.Enabled Then
            Dim intselect As MsgBoxResult
            intselect = MsgBox("The INI file has not been saved. " & vbCrLf & _
            "All recent changes will be lost if you do not save: Save Now?", _
            MsgBoxStyle.YesNo, "Warning")
            If intselect = MsgBoxResult.Yes Then
                Save_INI()
                blnUpdatePending = False
            End If
        End If
    End Sub
End Class
