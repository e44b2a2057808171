Namespace My

    ''' <summary>
    ''' On Windows an exception that a form's handler leaves is shown in the default
    ''' ThreadExceptionDialog, and the user can go on; Mono ends the program instead. The program
    ''' keeps the Windows behaviour.
    ''' </summary>
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ShowThreadException
        End Sub

        Private Sub ShowThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
            Using box As New System.Windows.Forms.ThreadExceptionDialog(e.Exception)
                If box.ShowDialog() = System.Windows.Forms.DialogResult.Abort Then System.Windows.Forms.Application.Exit()
            End Using
        End Sub
    End Class

End Namespace
