' Stand-in for ComponentOne's C1.Win.C1TrueDBGrid data grid (no registry serves it).
Imports System.ComponentModel

Namespace C1.Win.C1TrueDBGrid

    Public Class C1TrueDBGrid
        Inherits Control
        Implements ISupportInitialize

        Public Event AfterUpdate As EventHandler
        Public Event AfterDelete As EventHandler
        Public Event OnAddNew As EventHandler
        Public Event BeforeUpdate(ByVal sender As Object, ByVal e As CancelEventArgs)
        Public Event BeforeDelete(ByVal sender As Object, ByVal e As CancelEventArgs)
        Public Event RowColChange(ByVal sender As Object, ByVal e As RowColChangeEventArgs)

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class CancelEventArgs
        Inherits System.ComponentModel.CancelEventArgs
    End Class

    Public Class RowColChangeEventArgs
        Inherits EventArgs
    End Class

End Namespace
