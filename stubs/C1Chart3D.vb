' Stand-in for ComponentOne's C1.Win.C1Chart3D 3D surface chart (no registry serves it): keeps the grid,
' row labels, header and styles the code sets and draws the grid as a plain 2D picture, one line per row.
' PropBag is kept as a string and carries no layout, so a write past the grid's edge grows it and a cell
' never written reads 0.
Imports System.ComponentModel
Imports System.Collections.Generic

Namespace C1.Win.C1Chart3D

    ' The code sets it only from Integer settings (1, 3, 5, 6, 8, 9).
    Public Enum ColorSetEnum
        Custom
    End Enum

    Public Class C1Chart3D
        Inherits Control
        Implements ISupportInitialize

        Public Property PropBag As String
        Public ReadOnly Property ChartGroups As Chart3DGroups
        Public ReadOnly Property ChartArea As New Chart3DArea
        Public ReadOnly Property Header As New Chart3DTitle

        Public Sub New()
            ChartGroups = New Chart3DGroups(Me)
            DoubleBuffered = True
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Private Shared ReadOnly Colors As Color() = {Color.Red, Color.Blue, Color.Green, Color.DarkOrange, Color.Purple, Color.Brown, Color.Magenta, Color.Teal, Color.Olive, Color.Navy, Color.Crimson, Color.SteelBlue}

        ' Columns run left to right, each row is a line scaled to the grid's highest value, and the
        ' row labels stand below the plot beside their line's colour.
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics, d = ChartGroups(0).ChartData.SetGrid
            Dim r As New Rectangle(8, 24, Math.Max(Width - 16, 1), Math.Max(Height - 32 - 14 * d.RowCount, 1))
            Dim top = 1.0
            For i = 0 To d.ColumnCount - 1
                For j = 0 To d.RowCount - 1 : top = Math.Max(top, d(i, j)) : Next
            Next
            Dim dx = r.Width / Math.Max(d.ColumnCount - 1, 1)
            Using b As New SolidBrush(ChartArea.Style.BackColor), f As New SolidBrush(ChartArea.Style.ForeColor)
                g.FillRectangle(b, r)
                g.DrawString(Header.Text, Font, f, 4, 4)
                For j = 0 To d.RowCount - 1
                    Using p As New Pen(Colors(j Mod Colors.Length), 2)
                        For i = 1 To d.ColumnCount - 1
                            g.DrawLine(p, CSng(r.Left + (i - 1) * dx), CSng(r.Bottom - d(i - 1, j) / top * r.Height), CSng(r.Left + i * dx), CSng(r.Bottom - d(i, j) / top * r.Height))
                        Next
                        g.FillRectangle(p.Brush, 8, r.Bottom + 6 + 14 * j, 10, 10)
                    End Using
                    If ChartGroups.RowLabels.Items.ContainsKey(j) Then g.DrawString(ChartGroups.RowLabels.Items(j), Font, f, 22, r.Bottom + 4 + 14 * j)
                Next
            End Using
        End Sub
    End Class

    Public Class Chart3DGroups
        Private ReadOnly Groups As Chart3DGroup()
        Public ReadOnly Property ContourStyles As New Chart3DContourStyles
        Public ReadOnly Property RowLabels As New Chart3DRowLabelsCollection
        Friend Sub New(c As C1Chart3D)
            Groups = {New Chart3DGroup(c)}
        End Sub
        Default Public ReadOnly Property Item(i As Integer) As Chart3DGroup
            Get
                Return Groups(i)
            End Get
        End Property
    End Class

    Public Class Chart3DGroup
        Public ReadOnly Property ChartData As Chart3DData
        Friend Sub New(c As C1Chart3D)
            ChartData = New Chart3DData(c)
        End Sub
    End Class

    Public Class Chart3DData
        Public ReadOnly Property SetGrid As Chart3DDataSetGrid
        Friend Sub New(c As C1Chart3D)
            SetGrid = New Chart3DDataSetGrid(c)
        End Sub
    End Class

    ' Item(i, j): i runs over the columns, j over the rows, as the code indexes it.
    Public Class Chart3DDataSetGrid
        Private ReadOnly c As C1Chart3D
        Private v(-1, -1) As Double
        Friend Sub New(c As C1Chart3D)
            Me.c = c
        End Sub

        Private Sub Resize(cols As Integer, rows As Integer)
            Dim n(cols - 1, rows - 1) As Double
            For i = 0 To Math.Min(cols, ColumnCount) - 1
                For j = 0 To Math.Min(rows, RowCount) - 1 : n(i, j) = v(i, j) : Next
            Next
            v = n
            c.Invalidate()
        End Sub

        Default Public Property Item(i As Integer, j As Integer) As Double
            Get
                If i >= ColumnCount OrElse j >= RowCount Then Return 0
                Return v(i, j)
            End Get
            Set(value As Double)
                If i >= ColumnCount OrElse j >= RowCount Then Resize(Math.Max(i + 1, ColumnCount), Math.Max(j + 1, RowCount))
                v(i, j) = value
                c.Invalidate()
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return v.GetLength(0)
            End Get
            Set(value As Integer)
                Resize(value, RowCount)
            End Set
        End Property

        Public Property RowCount As Integer
            Get
                Return v.GetLength(1)
            End Get
            Set(value As Integer)
                Resize(ColumnCount, value)
            End Set
        End Property
    End Class

    Public Class Chart3DContourStyles
        Public Property ColorSet As ColorSetEnum
    End Class

    Public Class Chart3DRowLabelsCollection
        Friend ReadOnly Items As New Dictionary(Of Integer, String)
        Public Sub Add(row As Integer, text As String)
            Items(row) = text
        End Sub
        Public Sub Clear()
            Items.Clear()
        End Sub
    End Class

    Public Class Chart3DArea
        Public ReadOnly Property Style As New Chart3DStyle
        Public ReadOnly Property AxisY As New Chart3DAxis
    End Class

    Public Class Chart3DStyle
        Public Property BackColor As Color = Color.White
        Public Property ForeColor As Color = Color.Black
    End Class

    Public Class Chart3DAxis
        Public Property AutoMax As Boolean = True
    End Class

    Public Class Chart3DTitle
        Public Property Text As String
    End Class

End Namespace
