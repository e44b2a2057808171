' Stand-in for the ScintillaNET 2.x code editor control (no registry serves that version).
Namespace ScintillaNET

    Public Class Scintilla
        Inherits RichTextBox
    End Class

End Namespace
