' Stand-in for ComponentOne's C1.Win.C1Chart3D 3D surface chart (no registry serves it).
Imports System.ComponentModel

Namespace C1.Win.C1Chart3D

    Public Class C1Chart3D
        Inherits Control
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
