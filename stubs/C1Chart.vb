' Stand-in for ComponentOne's C1.Win.C1Chart 2D chart (no registry serves it).
Imports System.ComponentModel

Namespace C1.Win.C1Chart

    Public Class C1Chart
        Inherits Control
        Implements ISupportInitialize

        Public Shadows Event Load As EventHandler

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
