' Stand-in for ComponentOne's C1.Win.C1TrueDBGrid data grid (no registry serves it).
' A WinForms DataGridView inside does the showing and editing; the grid's rows come from a
' CurrencyManager over DataSource (or over a table built from Columns for SetDataBinding()).
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.IO

Namespace C1.Win.C1TrueDBGrid

    Public Enum RowSelectorEnum
        AllRows
        None
    End Enum

    Public Enum TabActionEnum
        GridNavigation
    End Enum

    Public Class CancelEventArgs
        Inherits System.ComponentModel.CancelEventArgs
    End Class

    Public Class RowColChangeEventArgs
        Inherits EventArgs
    End Class

    Public Class C1TrueDBGrid
        Inherits Control
        Implements ISupportInitialize

        Public Event AfterUpdate As EventHandler
        Public Event AfterDelete As EventHandler
        Public Event OnAddNew As EventHandler
        Public Event BeforeUpdate(ByVal sender As Object, ByVal e As CancelEventArgs)
        Public Event BeforeDelete(ByVal sender As Object, ByVal e As CancelEventArgs)
        Public Event RowColChange(ByVal sender As Object, ByVal e As RowColChangeEventArgs)

        Private WithEvents g As New InnerGrid
        Private lblCaption As New Label
        Private m_cm As CurrencyManager
        Private m_source As Object
        Private m_unbound As DataTable
        Private m_dirty, m_updated, m_inside As Boolean

        Public ReadOnly Property Columns As New C1DataColumnCollection
        Public ReadOnly Property Splits As New List(Of Split)
        Public ReadOnly Property Images As New List(Of Image)
        Public ReadOnly Property PreviewInfo As New GridPreviewInfo
        Public ReadOnly Property PrintInfo As New GridPrintInfo
        Public Property AllowDrag As Boolean
        Public Property AllowHorizontalSplit As Boolean
        Public Property AllowUpdateOnBlur As Boolean
        Public Property AllowVerticalSplit As Boolean
        Public Property AlternatingRows As Boolean
        Public Property FilterBar As Boolean
        Public Property GroupByCaption As String
        Public Property PropBag As String
        Public Property RecordSelectorWidth As Integer
        Public Property TabAction As TabActionEnum

        Public Sub New()
            BindingContext = New BindingContext
            g.Dock = DockStyle.Fill
            g.AllowUserToAddRows = False
            g.AllowUserToDeleteRows = False
            lblCaption.Dock = DockStyle.Top
            lblCaption.TextAlign = ContentAlignment.MiddleCenter
            lblCaption.Visible = False
            Controls.Add(g)
            Controls.Add(lblCaption)
            Splits.Add(New Split(Me))
            AddHandler g.Click, Sub(s, e) OnClick(e)
            AddHandler g.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler g.MouseClick, Sub(s, e) OnMouseClick(e)
            AddHandler g.MouseEnter, Sub(s, e) OnMouseEnter(e)
            AddHandler g.MouseLeave, Sub(s, e) OnMouseLeave(e)
        End Sub

        ' MouseEnter once when the pointer comes onto the grid, MouseLeave once when it leaves it:
        ' not for each move between the grid and its inner parts, nor for a resize under the pointer.
        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            If m_inside Then Return
            m_inside = True
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            If Not m_inside OrElse ClientRectangle.Contains(PointToClient(Cursor.Position)) Then Return
            m_inside = False
            MyBase.OnMouseLeave(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnContextMenuStripChanged(ByVal e As EventArgs)
            g.ContextMenuStrip = ContextMenuStrip
            MyBase.OnContextMenuStripChanged(e)
        End Sub

        ''' <summary>Even rows (0, 2, ...) and odd rows take these colours.</summary>
        Public ReadOnly Property EvenRowStyle As DataGridViewCellStyle
            Get
                Return g.RowsDefaultCellStyle
            End Get
        End Property

        Public ReadOnly Property OddRowStyle As DataGridViewCellStyle
            Get
                Return g.AlternatingRowsDefaultCellStyle
            End Get
        End Property

        Public Property Caption As String
            Get
                Return lblCaption.Text
            End Get
            Set(ByVal value As String)
                lblCaption.Text = value
                lblCaption.Visible = value <> ""
            End Set
        End Property

        Public Property AllowAddNew As Boolean
            Get
                Return g.AllowUserToAddRows
            End Get
            Set(ByVal value As Boolean)
                g.AllowUserToAddRows = value
            End Set
        End Property

        Public Property AllowDelete As Boolean
            Get
                Return g.AllowUserToDeleteRows
            End Get
            Set(ByVal value As Boolean)
                g.AllowUserToDeleteRows = value
            End Set
        End Property

        Public Property AllowUpdate As Boolean
            Get
                Return Not g.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                g.ReadOnly = Not value
            End Set
        End Property

        Public Property BorderStyle As BorderStyle
            Get
                Return g.BorderStyle
            End Get
            Set(ByVal value As BorderStyle)
                g.BorderStyle = value
            End Set
        End Property

        Public Property DataSource As Object
            Get
                Return m_source
            End Get
            Set(ByVal value As Object)
                SetDataBinding(value, "")
            End Set
        End Property

        ''' <summary>Binds the grid to a list source and makes one column per field.</summary>
        Public Sub SetDataBinding(ByVal source As Object, ByVal member As String)
            m_unbound = Nothing
            Columns.Clear()
            If source IsNot Nothing Then
                For Each p As PropertyDescriptor In CType(BindingContext(source, member), CurrencyManager).GetItemProperties()
                    Columns.Add(New C1DataColumn(p.DisplayName, p.PropertyType))
                Next
            End If
            Bind(source, member)
        End Sub

        ''' <summary>Unbound mode: the rows live in a table made from the columns added so far.</summary>
        Public Sub SetDataBinding()
            Dim t As New DataTable
            For Each c As C1DataColumn In Columns
                Dim name As String = c.Caption
                While t.Columns.Contains(name)
                    name &= "_"
                End While
                t.Columns.Add(name, c.DataType).Caption = c.Caption
            Next
            Bind(t, "")
            m_unbound = t
        End Sub

        Private Sub Bind(ByVal source As Object, ByVal member As String)
            m_source = source
            m_cm = If(source Is Nothing, Nothing, CType(BindingContext(source, member), CurrencyManager))
            If m_cm IsNot Nothing Then
                Dim props As PropertyDescriptorCollection = m_cm.GetItemProperties()
                For i As Integer = 0 To Columns.Count - 1
                    Columns(i).Grid = Me
                    Columns(i).Prop = props(i)
                Next
            End If
            ' Mono's DataGridView binds nothing if DataMember changes while DataSource is Nothing.
            g.DataSource = Nothing
            g.DataMember = ""
            g.DataSource = source
            g.DataMember = member
            ApplyLayout()
        End Sub

        ''' <summary>Puts captions, widths and locks on the inner columns, which DataGridView may make anew on any rebind.</summary>
        Friend Sub ApplyLayout() Handles g.DataBindingComplete
            For i As Integer = 0 To Math.Min(Columns.Count, g.Columns.Count) - 1
                g.Columns(i).HeaderText = Columns(i).Caption
                If Columns(i).Width > 0 Then g.Columns(i).Width = Columns(i).Width
                If Columns(i).Locked Then g.Columns(i).ReadOnly = True
            Next
        End Sub

        Public Sub Rebind(ByVal holdFields As Boolean)
            If m_cm IsNot Nothing Then m_cm.Refresh()
        End Sub

        ''' <summary>Adds a row in unbound mode; the text is split on ";" into the columns.</summary>
        Public Sub AddRow(ByVal text As String)
            Dim parts() As String = text.Split(";"c)
            Dim r As DataRow = m_unbound.NewRow()
            For i As Integer = 0 To Math.Min(parts.Length, m_unbound.Columns.Count) - 1
                r(i) = parts(i)
            Next
            m_unbound.Rows.Add(r)
        End Sub

        Public Sub Delete(ByVal start As Integer, ByVal count As Integer)
            For i As Integer = 1 To count
                m_cm.List.RemoveAt(start)
            Next
        End Sub

        Public ReadOnly Property RowCount As Integer
            Get
                Return If(m_cm Is Nothing, 0, m_cm.Count)
            End Get
        End Property

        Public Property Bookmark As Integer
            Get
                Return If(m_cm Is Nothing, -1, m_cm.Position)
            End Get
            Set(ByVal value As Integer)
                m_cm.Position = value
            End Set
        End Property

        Public Property Row As Integer
            Get
                Return Bookmark
            End Get
            Set(ByVal value As Integer)
                Bookmark = value
            End Set
        End Property

        Public Sub MoveLast()
            m_cm.Position = m_cm.Count - 1
        End Sub

        ''' <summary>Gives the column the width that shows its caption and all its cells (Mono's GetPreferredWidth gives 5).</summary>
        Friend Sub SizeToContent(ByVal col As C1DataColumn)
            g.AutoResizeColumn(Columns.IndexOf(col), DataGridViewAutoSizeColumnMode.AllCells)
            col.Width = g.Columns(Columns.IndexOf(col)).Width
        End Sub

        Friend Function CellValue(ByVal row As Integer, ByVal col As C1DataColumn) As Object
            If m_cm Is Nothing OrElse row < 0 OrElse row >= m_cm.Count Then Return Nothing
            Return col.Prop.GetValue(m_cm.List(row))
        End Function

        ''' <summary>Row indexes of the selected cells, in order.</summary>
        Public ReadOnly Property SelectedRows As List(Of Integer)
            Get
                Dim l As New List(Of Integer)
                For Each c As DataGridViewCell In g.SelectedCells
                    If c.RowIndex < RowCount AndAlso Not l.Contains(c.RowIndex) Then l.Add(c.RowIndex)
                Next
                l.Sort()
                Return l
            End Get
        End Property

        ''' <summary>Columns of the selected cells, in order.</summary>
        Public ReadOnly Property SelectedCols As List(Of C1DataColumn)
            Get
                Dim l As New List(Of C1DataColumn)
                For i As Integer = 0 To Columns.Count - 1
                    For Each c As DataGridViewCell In g.SelectedCells
                        If c.ColumnIndex = i Then l.Add(Columns(i)) : Exit For
                    Next
                Next
                Return l
            End Get
        End Property

        ''' <summary>Writes every row, one line each, cells between prefix and suffix and split by delimiter.</summary>
        Public Sub ExportToDelimitedFile(ByVal path As String, Optional ByVal selector As RowSelectorEnum = RowSelectorEnum.AllRows, _
                Optional ByVal delimiter As String = vbTab, Optional ByVal prefix As String = "", _
                Optional ByVal suffix As String = "", Optional ByVal headers As Boolean = False)
            Using w As New StreamWriter(path)
                Dim cells As New List(Of String)
                If headers Then
                    For Each c As C1DataColumn In Columns
                        cells.Add(prefix & c.Caption & suffix)
                    Next
                    w.Write(String.Join(delimiter, cells) & vbCrLf)
                End If
                For r As Integer = 0 To RowCount - 1
                    cells.Clear()
                    For Each c As C1DataColumn In Columns
                        cells.Add(prefix & c.CellText(r) & suffix)
                    Next
                    w.Write(String.Join(delimiter, cells) & vbCrLf)
                Next
            End Using
        End Sub

        ''' <summary>Asks for a file and writes the rows there, comma separated for .csv, else tab separated.</summary>
        Public Sub ExportTo()
            Using d As New SaveFileDialog
                d.Filter = "Text (tab delimited)|*.txt|CSV|*.csv"
                If d.ShowDialog(Me) = DialogResult.OK Then
                    ExportToDelimitedFile(d.FileName, RowSelectorEnum.AllRows, If(d.FilterIndex = 2, ",", vbTab), "", "", True)
                End If
            End Using
        End Sub

        Private Sub g_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles g.CurrentCellChanged
            RaiseEvent RowColChange(Me, New RowColChangeEventArgs)
            If Not m_updated Then Return
            m_updated = False
            RaiseEvent AfterUpdate(Me, EventArgs.Empty)
        End Sub

        ' Mono's DataGridView raises no RowValidating/RowValidated: an edited row is caught on
        ' CellValueChanged, BeforeUpdate comes as the row is left, AfterUpdate once the move is done.
        Private Sub g_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles g.CellValueChanged
            If e.RowIndex >= 0 Then m_dirty = True
        End Sub

        Private Sub g_RowLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles g.RowLeave
            If Not m_dirty Then Return
            m_dirty = False
            Dim ce As New CancelEventArgs
            RaiseEvent BeforeUpdate(Me, ce)
            If ce.Cancel Then m_cm.CancelCurrentEdit() Else m_updated = True
        End Sub

        Private Sub g_UserAddedRow(ByVal sender As Object, ByVal e As DataGridViewRowEventArgs) Handles g.UserAddedRow
            RaiseEvent OnAddNew(Me, EventArgs.Empty)
        End Sub

        Private Sub g_DeletingRows(ByVal e As CancelEventArgs) Handles g.DeletingRows
            RaiseEvent BeforeDelete(Me, e)
        End Sub

        Private Sub g_DeletedRows() Handles g.DeletedRows
            RaiseEvent AfterDelete(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The Delete key on selected rows (Mono raises no UserDeletingRow); a check box's click goes to its row at once.</summary>
        Private Class InnerGrid
            Inherits DataGridView
            Friend Event DeletingRows(ByVal e As CancelEventArgs)
            Friend Event DeletedRows()

            Protected Overrides Sub OnCellContentClick(ByVal e As DataGridViewCellEventArgs)
                MyBase.OnCellContentClick(e)
                If TypeOf CurrentCell Is DataGridViewCheckBoxCell Then EndEdit()
            End Sub

            Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
                If e.KeyCode <> Keys.Delete OrElse Not AllowUserToDeleteRows OrElse SelectedRows.Count = 0 Then Return MyBase.ProcessDataGridViewKey(e)
                Dim ce As New CancelEventArgs
                RaiseEvent DeletingRows(ce)
                If ce.Cancel Then Return True
                ProcessDataGridViewKey = MyBase.ProcessDataGridViewKey(e)
                RaiseEvent DeletedRows()
            End Function
        End Class
    End Class

    Public Class C1DataColumn
        Friend Grid As C1TrueDBGrid
        Friend Prop As PropertyDescriptor
        Public Property Caption As String
        Friend DataType As Type
        Friend Width As Integer
        Friend Locked As Boolean

        Public Sub New(ByVal caption As String, ByVal dataType As Type)
            Me.Caption = caption
            Me.DataType = dataType
        End Sub

        ''' <summary>The current row's cell.</summary>
        Public ReadOnly Property Value As Object
            Get
                Return Grid.CellValue(Grid.Bookmark, Me)
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                Return CellText(Grid.Bookmark)
            End Get
        End Property

        Public Function CellText(ByVal row As Integer) As String
            Return Convert.ToString(Grid.CellValue(row, Me))
        End Function
    End Class

    Public Class C1DataColumnCollection
        Inherits List(Of C1DataColumn)

        ''' <summary>The column at index, or Nothing past the last one.</summary>
        Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As C1DataColumn
            Get
                Return If(index < Count, MyBase.Item(index), Nothing)
            End Get
        End Property

        Default Public Shadows ReadOnly Property Item(ByVal name As String) As C1DataColumn
            Get
                Return Find(Function(c) String.Equals(c.Caption, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class Split
        Private ReadOnly m_grid As C1TrueDBGrid

        Friend Sub New(ByVal grid As C1TrueDBGrid)
            m_grid = grid
        End Sub

        Public ReadOnly Property DisplayColumns(ByVal index As Object) As C1DisplayColumn
            Get
                Return New C1DisplayColumn(m_grid, m_grid.Columns(index))
            End Get
        End Property
    End Class

    ''' <summary>A column's look; the settings stay on its C1DataColumn.</summary>
    Public Class C1DisplayColumn
        Private ReadOnly m_grid As C1TrueDBGrid
        Private ReadOnly m_col As C1DataColumn

        Friend Sub New(ByVal grid As C1TrueDBGrid, ByVal col As C1DataColumn)
            m_grid = grid
            m_col = col
        End Sub

        Public WriteOnly Property Width As Integer
            Set(ByVal value As Integer)
                m_col.Width = value
                m_grid.ApplyLayout()
            End Set
        End Property

        ''' <summary>Sizes the column to its content.</summary>
        Public Sub AutoSize()
            m_grid.SizeToContent(m_col)
        End Sub

        Public WriteOnly Property Locked As Boolean
            Set(ByVal value As Boolean)
                m_col.Locked = value
                m_grid.ApplyLayout()
            End Set
        End Property
    End Class

    Public Class GridPreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    Public Class GridPrintInfo
        Public Property PageSettings As PageSettings
    End Class

End Namespace
