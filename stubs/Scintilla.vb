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
        ZoomOut
        LineComment
        LineUncomment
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
                Case BindableCommand.ZoomOut : t.Font = New Font(t.Font.FontFamily, Math.Max(1, t.Font.Size - 1))
                Case BindableCommand.LineComment, BindableCommand.LineUncomment
                    ' SQL's line comment "--" goes before, or comes off the start of, each line the
                    ' selection touches (the caret's line when nothing is selected).
                    Dim first = t.GetLineFromCharIndex(t.Selection.Start), last = t.GetLineFromCharIndex(t.Selection.Start + t.Selection.Length)
                    Dim fromEnd = t.TextLength - t.Selection.Start - t.Selection.Length, selected = t.Selection.Length > 0
                    For i = last To first Step -1
                        Dim p = t.GetFirstCharIndexFromLine(i)
                        If command = BindableCommand.LineComment Then
                            t.Select(p, 0) : t.SelectedText = "--"
                        ElseIf String.CompareOrdinal(t.Text, p, "--", 0, 2) = 0 Then
                            t.Select(p, 2) : t.SelectedText = ""
                        End If
                    Next
                    Dim start = If(selected, t.GetFirstCharIndexFromLine(first), t.TextLength - fromEnd)
                    t.Select(start, t.TextLength - fromEnd - start)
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
                ' Mono's SelectionLength counts each line break in the selection twice.
                Return t.SelectedText.Length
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
