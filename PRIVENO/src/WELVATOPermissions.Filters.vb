' Lets the permissions form open the management routine for a chosen exclusion or ignored-error
' filter, and for servers and databases. The filter combo's current text is compared against fixed
' labels, and the first match calls its routine. The two buttons call their routines directly.
Imports C1.Win.C1TrueDBGrid
Imports System.Windows.Forms.ListView
Imports System.Net.Mail
Imports Microsoft.SqlServer
Imports ScintillaNET

Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

#Region "Public Variables"

#End Region

#Region "Private Variables"

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Dispatch keys on the displayed text, not the selected index, so a renamed combo item must be
    ''' renamed here too. Text that matches none of the nine labels, including an empty selection,
    ''' does nothing.
    ''' </summary>
    Private Sub CboFilters_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CboFilters.SelectedIndexChanged
        If CboFilters.Text = "Server Role Exclusions" Then
            MngServerRoleExclusions()
        ElseIf CboFilters.Text = "Server Login Exclusions" Then
            MngServerUserExclusions()
        ElseIf CboFilters.Text = "Server Record Exclusions" Then
            MngSvrRecExclusions()
        ElseIf CboFilters.Text = "DB Role Exclusions" Then
            MngDatabaseRoleExclusions()
        ElseIf CboFilters.Text = "DB User Exclusions" Then
            mngDatabaseUserExclusions()
        ElseIf CboFilters.Text = "DB Action Exclusions" Then
            MngDatabaseActionExclusions()
        ElseIf CboFilters.Text = "DB Record Exclusions" Then
            MngObjectExclusions()
        ElseIf CboFilters.Text = "Ignored Server Errors" Then
            MngIgnoreServerErrors()
        ElseIf CboFilters.Text = "Ignored DB Errors" Then
            MngIgnoreDBErrors()
        End If
    End Sub

    ''' <summary>
    ''' This class keeps no fields, so each click simply hands off to server management again.
    ''' </summary>
    Private Sub CmdAddServer_Click(sender As System.Object, e As System.EventArgs) Handles CmdAddServer.Click
        MngServers()
    End Sub

    ''' <summary>
    ''' Database management is reached the same way as the server button.
    ''' </summary>
    Private Sub CmdAddDatabases_Click(sender As System.Object, e As System.EventArgs) Handles CmdAddDatabases.Click
        MngDBs()
    End Sub
#End Region
#Region "Private Methods"

#End Region

#Region "Public Methods"

#End Region
End Class
