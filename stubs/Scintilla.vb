' Stand-in for the ScintillaNET 2.x code editor control (no registry serves that version): a RichTextBox
' with the Commands, Selection and UndoRedo members the query editor uses.
Namespace ScintillaNET

    Public Enum BindableCommand
        Cut
        Copy
        Paste
        SelectAll
        ShowFind
        ZoomIn
    End Enum

    Public Class Scintilla
        Inherits RichTextBox
        Public ReadOnly Property Commands As Commands
        Public ReadOnly Property Selection As Selection
        Public ReadOnly Property UndoRedo As UndoRedo

        Public Sub New()
            Commands = New Commands(Me) : Selection = New Selection(Me) : UndoRedo = New UndoRedo(Me)
        End Sub
    End Class

    Public Class Commands
        Private ReadOnly t As Scintilla
        Friend Sub New(t As Scintilla)
            Me.t = t
        End Sub

        Public Sub Execute(command As BindableCommand)
            Select Case command
                Case BindableCommand.Cut : t.Cut()
                Case BindableCommand.Copy : t.Copy()
                Case BindableCommand.Paste : t.Paste()
                Case BindableCommand.SelectAll : t.SelectAll()
                Case BindableCommand.ZoomIn : t.Font = New Font(t.Font.FontFamily, t.Font.Size + 1)
                Case BindableCommand.ShowFind
                    ' A plain find prompt: selects the next match after the current selection.
                    Dim what = InputBox("Find what:", "Find")
                    If what <> "" Then t.Find(what, t.SelectionStart + t.SelectionLength, RichTextBoxFinds.None)
            End Select
        End Sub
    End Class

    Public Class Selection
        Private ReadOnly t As Scintilla
        Friend Sub New(t As Scintilla)
            Me.t = t
        End Sub

        Public Property Start As Integer
            Get
                Return t.SelectionStart
            End Get
            Set(value As Integer)
                t.SelectionStart = value
            End Set
        End Property

        Public Property Length As Integer
            Get
                Return t.SelectionLength
            End Get
            Set(value As Integer)
                t.SelectionLength = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return t.SelectionColor
            End Get
            Set(value As Color)
                t.SelectionColor = value
            End Set
        End Property

        Public Sub SelectAll()
            t.SelectAll()
        End Sub
    End Class

    Public Class UndoRedo
        Private ReadOnly t As Scintilla
        Friend Sub New(t As Scintilla)
            Me.t = t
        End Sub

        Public Sub Undo()
            t.Undo()
        End Sub

        Public Sub Redo()
            t.Redo()
        End Sub
    End Class

End Namespace
