' Stand-in for ComponentOne's C1.Win.C1Chart 2D chart (no registry serves it): keeps every value the
' code sets (series data, axes, labels, header, line fit and symbols) and draws each series with its line
' fit (straight, spline or Bezier) and its symbols (a small square at each point unless set to None).
' PropBag is kept as a string and carries no layout, so a series exists once the code reaches its index,
' and a write past the end of a data array grows it (the layout would have sized it).
Imports System.ComponentModel
Imports System.Collections.Generic

Namespace C1.Win.C1Chart

    ' The code names three of these; the others reach it as Integer settings (0, 6, 8, 9, 17).
    Public Enum ColorGeneration
        Atomic
        Escher
        Rust
    End Enum

    Public Enum AttachMethodEnum
        DataIndex
    End Enum

    Public Enum LabelCompassEnum
        North
    End Enum

    Public Enum FitTypeEnum
        Line
        Spline
        Beziers
    End Enum

    Public Enum SymbolShapeEnum
        None
        Box
    End Enum

    Public Class C1Chart
        Inherits Control
        Implements ISupportInitialize

        Public Shadows Event Load As EventHandler
        Public Property PropBag As String
        Public Property AutoScroll As Boolean
        Public Property ColorGeneration As ColorGeneration
        Public ReadOnly Property ChartGroups As ChartGroups
        Public ReadOnly Property ChartArea As Area
        Public ReadOnly Property Header As New Title
        Public ReadOnly Property ChartLabels As New ChartLabels
        Public ReadOnly Property ToolTip As New ChartToolTip

        Public Sub New()
            ChartGroups = New ChartGroups(Me)
            ChartArea = New Area(Me)
            DoubleBuffered = True
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Private Shared ReadOnly Colors As Color() = {Color.Red, Color.Blue, Color.Green, Color.DarkOrange, Color.Purple, Color.Brown, Color.Magenta, Color.Teal, Color.Olive, Color.Navy, Color.Crimson, Color.SteelBlue}

        ' Maps series s's point i to the plot, or Nothing when the point is empty (never set, DBNull).
        Private Function Pt(s As ChartDataSeries, i As Integer, r As Rectangle, x0 As Double, x1 As Double, y0 As Double, y1 As Double) As PointF?
            If Not IsNumeric(s.Xs(i)) OrElse Not IsNumeric(s.Ys(i)) Then Return Nothing
            Return New PointF(CSng(r.Left + (CDbl(s.Xs(i)) - x0) / (x1 - x0) * r.Width), CSng(r.Bottom - (CDbl(s.Ys(i)) - y0) / (y1 - y0) * r.Height))
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics, r As New Rectangle(40, 24, Math.Max(Width - 60, 1), Math.Max(Height - 60, 1))
            Dim all As New List(Of ChartDataSeries)
            For Each grp In ChartGroups.Groups : all.AddRange(grp.ChartData.SeriesList.Items) : Next
            ' X spans the axis if the code set it, else the data; Y runs from the axis minimum (0 unless
            ' SetMinMax moved it) to the set Max, or to the data's highest value under AutoMax.
            Dim x0 = Double.MaxValue, x1 = Double.MinValue, y1 = Double.MinValue
            For Each s In all
                For i = 0 To s.Xs.Count - 1
                    If IsNumeric(s.Xs(i)) AndAlso IsNumeric(s.Ys(i)) Then x0 = Math.Min(x0, CDbl(s.Xs(i))) : x1 = Math.Max(x1, CDbl(s.Xs(i))) : y1 = Math.Max(y1, CDbl(s.Ys(i)))
                Next
            Next
            Dim ax = ChartArea.AxisX, ay = ChartArea.AxisY
            If ax.MinSet Then x0 = ax.MinV
            If Not ax.AutoMax Then x1 = ax.Max
            If Not ay.AutoMax Then y1 = ay.Max
            Dim y0 = ay.MinV
            If x0 = Double.MaxValue Then x0 = 0
            If x1 <= x0 Then x1 = x0 + 1
            If y1 <= y0 Then y1 = y0 + 1
            Using b As New SolidBrush(ChartArea.PlotArea.BackColor), f As New SolidBrush(ForeColor), p As New Pen(ChartArea.PlotArea.ForeColor)
                g.FillRectangle(b, r)
                g.DrawRectangle(p, r)
                g.DrawString(Header.Text, Font, f, 4, 4)
                g.DrawString(y1.ToString("G6"), Font, f, 0, r.Top)
                For Each v In ax.ValueLabels.Items
                    g.DrawString(v.Text, Font, f, CSng(r.Left + (v.NumericValue - x0) / (x1 - x0) * r.Width), r.Bottom + 2)
                Next
            End Using
            g.SetClip(r)
            ' Each run of set points is joined as the series' FitType says; an empty point ends a run.
            For n = 0 To all.Count - 1
                Using p As New Pen(Colors(n Mod Colors.Length), 2)
                    Dim run As New List(Of PointF)
                    For i = 0 To all(n).Xs.Count
                        Dim q = If(i < all(n).Xs.Count, Pt(all(n), i, r, x0, x1, y0, y1), Nothing)
                        If q.HasValue Then run.Add(q.Value)
                        If q.HasValue AndAlso all(n).SymbolStyle.Shape = SymbolShapeEnum.Box Then g.FillRectangle(p.Brush, q.Value.X - 2, q.Value.Y - 2, 4, 4)
                        If Not q.HasValue AndAlso run.Count > 1 Then DrawFit(g, p, all(n).FitType, run.ToArray())
                        If Not q.HasValue Then run.Clear()
                    Next
                End Using
            Next
            Using f As New SolidBrush(ForeColor)
                For Each l In ChartLabels.LabelsCollection.Items
                    Dim d = l.AttachMethodData, q As PointF? = Nothing
                    If l.Visible AndAlso d.GroupIndex < 2 AndAlso d.SeriesIndex < ChartGroups(d.GroupIndex).ChartData.SeriesList.Items.Count Then
                        Dim s = ChartGroups(d.GroupIndex).ChartData.SeriesList(d.SeriesIndex)
                        If d.PointIndex < s.Xs.Count Then q = Pt(s, d.PointIndex, r, x0, x1, y0, y1)
                    End If
                    If q.HasValue Then g.DrawString(l.Text, Font, f, q.Value.X, q.Value.Y - l.Offset)
                Next
            End Using
        End Sub

        ' Line joins the points with straight lines, Spline with a curve through them, Beziers with a
        ' curve that each point pulls toward itself: from mid-point to mid-point of the segments.
        Private Sub DrawFit(g As Graphics, p As Pen, fit As FitTypeEnum, pts As PointF())
            If fit = FitTypeEnum.Spline Then
                g.DrawCurve(p, pts)
            ElseIf fit = FitTypeEnum.Beziers Then
                Dim a = pts(0)
                For i = 1 To pts.Length - 2
                    Dim b As New PointF((pts(i).X + pts(i + 1).X) / 2, (pts(i).Y + pts(i + 1).Y) / 2)
                    g.DrawBezier(p, a, New PointF((a.X + 2 * pts(i).X) / 3, (a.Y + 2 * pts(i).Y) / 3), New PointF((b.X + 2 * pts(i).X) / 3, (b.Y + 2 * pts(i).Y) / 3), b)
                    a = b
                Next
                g.DrawLine(p, a, pts(pts.Length - 1))
            Else
                g.DrawLines(p, pts)
            End If
        End Sub
    End Class

    Public Class ChartGroups
        Friend ReadOnly Groups As ChartGroup()
        Friend Sub New(c As C1Chart)
            Groups = {New ChartGroup(c), New ChartGroup(c)}
        End Sub
        Default Public ReadOnly Property Item(i As Integer) As ChartGroup
            Get
                Return Groups(i)
            End Get
        End Property
    End Class

    Public Class ChartGroup
        Public ReadOnly Property ChartData As ChartDataGroup
        Friend Sub New(c As C1Chart)
            ChartData = New ChartDataGroup(c)
        End Sub
    End Class

    Public Class ChartDataGroup
        Public ReadOnly Property SeriesList As ChartDataSeriesCollection
        Friend Sub New(c As C1Chart)
            SeriesList = New ChartDataSeriesCollection(c)
        End Sub
    End Class

    Public Class ChartDataSeriesCollection
        Friend ReadOnly Items As New List(Of ChartDataSeries)
        Private ReadOnly c As C1Chart
        Friend Sub New(c As C1Chart)
            Me.c = c
        End Sub
        Default Public ReadOnly Property Item(i As Integer) As ChartDataSeries
            Get
                While Items.Count <= i : Items.Add(New ChartDataSeries(c)) : End While
                Return Items(i)
            End Get
        End Property

        Public Function AddNewSeries() As ChartDataSeries
            Return Item(Items.Count)
        End Function

        Public Sub Clear()
            Items.Clear() : c.Invalidate()
        End Sub
    End Class

    ' X and Y values of the points; PointData, X and Y are three views of them.
    Public Class ChartDataSeries
        Friend ReadOnly Xs As New List(Of Object), Ys As New List(Of Object), Chart As C1Chart
        Public Property Label As String
        Public Property LegendEntry As Boolean
        Public ReadOnly Property PointData As ChartDataArray
        Public ReadOnly Property X As ChartDataArray
        Public ReadOnly Property Y As ChartDataArray
        Public ReadOnly Property SymbolStyle As ChartSymbolStyle
        Private FitV As FitTypeEnum
        Friend Sub New(c As C1Chart)
            Chart = c
            PointData = New ChartDataArray(Me, 0) : X = New ChartDataArray(Me, 1) : Y = New ChartDataArray(Me, 2)
            SymbolStyle = New ChartSymbolStyle(c)
        End Sub

        Public Property FitType As FitTypeEnum
            Get
                Return FitV
            End Get
            Set(value As FitTypeEnum)
                FitV = value : Chart.Invalidate()
            End Set
        End Property
    End Class

    ' A series' points are marked by a small square (Box) or not at all (None).
    Public Class ChartSymbolStyle
        Private ReadOnly c As C1Chart
        Private ShapeV As SymbolShapeEnum = SymbolShapeEnum.Box
        Friend Sub New(c As C1Chart)
            Me.c = c
        End Sub

        Public Property Shape As SymbolShapeEnum
            Get
                Return ShapeV
            End Get
            Set(value As SymbolShapeEnum)
                ShapeV = value : c.Invalidate()
            End Set
        End Property
    End Class

    Public Class ChartDataArray
        Private ReadOnly s As ChartDataSeries, k As Integer
        Friend Sub New(s As ChartDataSeries, k As Integer)
            Me.s = s : Me.k = k
        End Sub

        Default Public Property Item(i As Integer) As Object
            Get
                If k = 1 Then Return s.Xs(i)
                If k = 2 Then Return s.Ys(i)
                Return New PointF(CSng(s.Xs(i)), CSng(s.Ys(i)))
            End Get
            Set(value As Object)
                If i >= Length Then Length = i + 1
                If k = 0 Then
                    s.Xs(i) = value.X : s.Ys(i) = value.Y
                ElseIf k = 1 Then
                    s.Xs(i) = value
                Else
                    s.Ys(i) = value
                End If
                s.Chart.Invalidate()
            End Set
        End Property

        ' New points are empty (not drawn) until the code sets them.
        Public Property Length As Integer
            Get
                Return s.Xs.Count
            End Get
            Set(value As Integer)
                While s.Xs.Count < value : s.Xs.Add(Nothing) : s.Ys.Add(Nothing) : End While
                If s.Xs.Count > value Then s.Xs.RemoveRange(value, s.Xs.Count - value) : s.Ys.RemoveRange(value, s.Ys.Count - value)
                s.Chart.Invalidate()
            End Set
        End Property

        Public Sub Clear()
            Length = 0
        End Sub

        Public Sub Add(p As PointF)
            Item(Length) = p
        End Sub
    End Class

    Public Class Area
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        Public ReadOnly Property PlotArea As New PlotArea
        Public Property Size As Size
        Friend Sub New(c As C1Chart)
            AxisX = New Axis(c) : AxisY = New Axis(c)
        End Sub
    End Class

    Public Class Axis
        Private ReadOnly c As C1Chart
        Private MaxV As Double, AutoMaxV As Boolean = True
        Friend MinV As Double, MinSet As Boolean
        Public Property AnnotationRotation As Integer
        Public ReadOnly Property ScrollBar As New AxisScrollBar
        Public ReadOnly Property ValueLabels As New ValueLabelsCollection
        Friend Sub New(c As C1Chart)
            Me.c = c
        End Sub

        ' Setting Max ends automatic scaling, as setting AutoMax again starts it.
        Public Property Max As Double
            Get
                Return MaxV
            End Get
            Set(value As Double)
                MaxV = value : AutoMax = False : c.Invalidate()
            End Set
        End Property

        Public Property AutoMax As Boolean
            Get
                Return AutoMaxV
            End Get
            Set(value As Boolean)
                AutoMaxV = value : c.Invalidate()
            End Set
        End Property

        Public Sub SetMinMax(min As Object, max As Object)
            MinV = CDbl(min) : MinSet = True : Me.Max = CDbl(max)
        End Sub
    End Class

    Public Class AxisScrollBar
        Public Property Min As Double
        Public Property Max As Double
    End Class

    Public Class ValueLabelsCollection
        Friend ReadOnly Items As New List(Of ValueLabel)
        Public Function AddNewLabel() As ValueLabel
            Items.Add(New ValueLabel) : Return Items(Items.Count - 1)
        End Function
        Public Sub Add(value As Object, text As String)
            With AddNewLabel() : .NumericValue = CDbl(value) : .Text = text : End With
        End Sub
        Public Sub Clear()
            Items.Clear()
        End Sub
    End Class

    Public Class ValueLabel
        Public Property NumericValue As Double
        Public Property Text As String
    End Class

    Public Class PlotArea
        Public Property BackColor As Color = Color.White
        Public Property BackColor2 As Color
        Public Property ForeColor As Color = Color.Black
    End Class

    Public Class Title
        Public Property Text As String
    End Class

    Public Class ChartToolTip
        Public Property Enabled As Boolean
    End Class

    Public Class ChartLabels
        Public ReadOnly Property LabelsCollection As New LabelsCollection
    End Class

    Public Class LabelsCollection
        Friend ReadOnly Items As New List(Of Label)
        Public Function AddNewLabel() As Label
            Items.Add(New Label) : Return Items(Items.Count - 1)
        End Function
        Public Sub Clear()
            Items.Clear()
        End Sub
    End Class

    Public Class Label
        Public Property AttachMethod As AttachMethodEnum
        Public ReadOnly Property AttachMethodData As New AttachMethodData
        Public Property Compass As LabelCompassEnum
        Public Property Connected As Boolean
        Public Property Offset As Integer
        Public ReadOnly Property Style As New Style
        Public Property Text As String
        Public Property Visible As Boolean
    End Class

    Public Class AttachMethodData
        Public Property GroupIndex As Integer
        Public Property SeriesIndex As Integer
        Public Property PointIndex As Integer
    End Class

    Public Class Style
        Public Property Autowrap As Boolean
    End Class

End Namespace
