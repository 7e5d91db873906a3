' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid), no registry serves it. The grid keeps rows,
' columns and cells with values, data types and styles, fixed rows and columns, selection, merging and
' sorting; it paints a plain table, lets a person select, edit, sort and resize, and raises the events and
' hooks that the project's code handles. Written from the callers.

Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Rows As RowCollection
        Public ReadOnly Cols As ColumnCollection
        Public ReadOnly Styles As CellStyleCollection
        Public ReadOnly Tree As New GridTree

        Public Property AllowEditing As Boolean = True
        Public Property AllowMerging As AllowMergingEnum
        Public Property AllowResizing As AllowResizingEnum = AllowResizingEnum.Columns
        Public Property AllowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn
        ''' <summary>
        ''' AllowAddNew is stored but nothing in this stub reads it, so no new-row template appears.
        ''' The ComponentOne grid shows an empty row at the bottom where a person can add a record.
        ''' </summary>
        Public Property AllowAddNew As Boolean
        ''' <summary>
        ''' AllowDelete is stored but never read here, so the Delete key removes no rows. The
        ''' ComponentOne grid lets a person delete selected rows with that key when this is set.
        ''' </summary>
        Public Property AllowDelete As Boolean
        ''' <summary>
        ''' AllowDragging is kept but ignored, so a person can't drag columns or rows to move them.
        ''' The ComponentOne grid supports that kind of dragging.
        ''' </summary>
        Public Property AllowDragging As AllowDraggingEnum
        ''' <summary>
        ''' AllowFreezing is kept but ignored, so nothing can be frozen by dragging. The
        ''' ComponentOne grid lets a person freeze rows or columns that way.
        ''' </summary>
        Public Property AllowFreezing As AllowFreezingEnum
        Public Property SelectionMode As SelectionModeEnum
        Public Property ScrollOptions As ScrollFlags
        ''' <summary>
        ''' DrawMode is kept but this stub never raises an owner-draw event, so cells are always
        ''' painted by DrawCell. In the ComponentOne grid, the OwnerDraw mode raises OwnerDrawCell
        ''' so the caller can paint cells itself.
        ''' </summary>
        Public Property DrawMode As DrawModeEnum
        ''' <summary>
        ''' ShowCursor is kept but never drawn here. The ComponentOne grid shows a cursor glyph for
        ''' the current row in the fixed column when it is set.
        ''' </summary>
        Public Property ShowCursor As Boolean
        Public Property BorderStyle As Util.BaseControls.BorderStyleEnum
        ''' <summary>Kept as given; the designer's style strings come from resources that are not here.</summary>
        Public Property StyleInfo As String

        Public Event BeforeEdit(sender As Object, e As RowColEventArgs)
        Public Event AfterEdit(sender As Object, e As RowColEventArgs)
        Public Event AfterResizeColumn(sender As Object, e As RowColEventArgs)
        Public Event SelChange(sender As Object, e As EventArgs)
        Public Event AfterSelChange(sender As Object, e As RangeEventArgs)
        Public Event LeaveCell(sender As Object, e As EventArgs)
        Public Event BeforeSort(sender As Object, e As SortColEventArgs)
        Public Event AfterSort(sender As Object, e As SortColEventArgs)
        Public Event MouseHoverCell(sender As Object, e As EventArgs)
        Public Event AfterDataRefresh(sender As Object, e As ListChangedEventArgs)

        Private ReadOnly _vs As New VScrollBar With {.Dock = DockStyle.Right, .Visible = False}
        Private ReadOnly _hs As New HScrollBar With {.Dock = DockStyle.Bottom, .Visible = False}
        Private _scrollBars As ScrollBars = ScrollBars.Both
        Private _row, _col, _rowSel, _colSel As Integer
        Private _mouseRow, _mouseCol As Integer
        Private _redraw As Boolean = True
        Private _extendLastCol As Boolean
        Private _columnInfo As String
        Private _dataSource As Object
        Private _sortCol As Column
        Private _editor As Control
        Private _ownEditor As Boolean
        Private _editRow, _editCol As Integer
        Private _resizeCol As Integer = -1

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.AppWorkspace
            Styles = New CellStyleCollection(Me)
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
            _row = 1 : _col = 1 : _rowSel = 1 : _colSel = 1
            _mouseRow = -1 : _mouseCol = -1
            Controls.Add(_vs) : Controls.Add(_hs)
            AddHandler _vs.ValueChanged, AddressOf ScrollChanged
            AddHandler _hs.ValueChanged, AddressOf ScrollChanged
            LayoutChanged()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            LayoutChanged()
        End Sub

#Region "Data"
        Friend Function GetCell(row As Integer, col As Integer, create As Boolean) As Cell
            Dim r As Row = Rows(row), c As Column = Cols(col)
            Dim cell As Cell = Nothing
            If Not r.Cells.TryGetValue(c, cell) AndAlso create Then
                cell = New Cell
                r.Cells(c) = cell
            End If
            Return cell
        End Function

        Friend Function GetData(row As Integer, col As Integer) As Object
            Dim cell As Cell = GetCell(row, col, False)
            Return If(cell Is Nothing, Nothing, cell.Value)
        End Function

        Friend Sub SetData(row As Integer, col As Integer, value As Object)
            TrySetData(row, col, value)
        End Sub

        ''' <summary>Stores the value converted to the data type of its column (or row); False when it doesn't convert.</summary>
        Private Function TrySetData(row As Integer, col As Integer, value As Object) As Boolean
            Dim t As Type = DataTypeOf(row, col)
            If t IsNot Nothing AndAlso value IsNot Nothing AndAlso Not t.IsInstanceOfType(value) Then
                Try
                    value = Convert.ChangeType(value, t)
                Catch ex As Exception
                    Return False
                End Try
            End If
            GetCell(row, col, True).Value = value
            Invalidate()
            Return True
        End Function

        ''' <summary>Fixed rows (headings, a filter row) hold any text.</summary>
        Private Function DataTypeOf(row As Integer, col As Integer) As Type
            Return If(row < Rows.Fixed, Nothing, If(Cols(col).DataType, Rows(row).DataType))
        End Function

        ''' <summary>Where a cell is shown in the grid, in client coordinates.</summary>
        Public Function GetCellRect(row As Integer, col As Integer) As Rectangle
            Dim xs() As Integer = Nothing, ws() As Integer = Nothing, ys() As Integer = Nothing, hs() As Integer = Nothing
            ComputeLayout(xs, ws, ys, hs)
            Return New Rectangle(xs(col), ys(row), ws(col), hs(row))
        End Function

        Public Function GetCellRange(row As Integer, col As Integer) As CellRange
            Return GetCellRange(row, col, row, col)
        End Function

        Public Function GetCellRange(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As CellRange
            Return New CellRange With {.r1 = r1, .c1 = c1, .r2 = r2, .c2 = c2, .Grid = Me}
        End Function

        Public Sub SetCellImage(row As Integer, col As Integer, image As Image)
            GetCell(row, col, True).Image = image
            Invalidate()
        End Sub

        Public Sub Clear(flags As ClearFlags, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            For r As Integer = r1 To r2
                For c As Integer = c1 To c2
                    Dim cell As Cell = GetCell(r, c, False)
                    If cell Is Nothing Then Continue For
                    If (flags And ClearFlags.Content) <> 0 Then cell.Value = Nothing : cell.Image = Nothing
                    If (flags And ClearFlags.Style) <> 0 Then cell.Style = Nothing
                Next
            Next
            Invalidate()
        End Sub

        Public Sub RemoveItem(row As Integer)
            Rows.Remove(row)
        End Sub

        ''' <summary>Sorts the rows below the fixed ones by the values of a column; rows with equal values keep their order.</summary>
        Public Sub Sort(flags As SortFlags, col As Integer)
            Dim c As Column = Cols(col)
            Dim data As List(Of Row) = Rows.Items.Skip(Rows.Fixed).ToList()
            Dim key As Func(Of Row, Object) = Function(r) If(r.Cells.ContainsKey(c), r.Cells(c).Value, Nothing)
            Dim cmp As New ValueComparer
            data = If((flags And SortFlags.Descending) <> 0, data.OrderByDescending(key, cmp), data.OrderBy(key, cmp)).ToList()
            Rows.Items = Rows.Items.Take(Rows.Fixed).Concat(data).ToList()
            For Each other As Column In Cols.Items
                other._sort = SortFlags.None
            Next
            c._sort = flags
            _sortCol = c
            Rows.Changed()
        End Sub

        Public ReadOnly Property SortColumn As Column
            Get
                Return _sortCol
            End Get
        End Property

        Private Class ValueComparer
            Implements IComparer(Of Object)
            Public Function Compare(x As Object, y As Object) As Integer Implements IComparer(Of Object).Compare
                If x Is Nothing OrElse TypeOf x Is DBNull Then Return If(y Is Nothing OrElse TypeOf y Is DBNull, 0, -1)
                If y Is Nothing OrElse TypeOf y Is DBNull Then Return 1
                If x.GetType() Is y.GetType() AndAlso TypeOf x Is IComparable Then Return CType(x, IComparable).CompareTo(y)
                If IsNumeric(x) AndAlso IsNumeric(y) Then Return CDbl(x).CompareTo(CDbl(y))
                Return String.Compare(x.ToString(), y.ToString(), StringComparison.CurrentCultureIgnoreCase)
            End Function
        End Class

        ''' <summary>Shows a DataTable: one column per table column after the fixed ones, headings in the last fixed row,
        ''' and the rows again whenever the table changes.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                Dim old As DataTable = TryCast(_dataSource, DataTable)
                If old IsNot Nothing Then RemoveHandler old.DefaultView.ListChanged, AddressOf BindData
                _dataSource = value
                Dim t As DataTable = TryCast(value, DataTable)
                If t IsNot Nothing Then AddHandler t.DefaultView.ListChanged, AddressOf BindData
                BindData(Nothing, Nothing)
            End Set
        End Property

        ''' <summary>
        ''' Only a DataTable is bound here; any other source leaves the grid as it was. Values are
        ''' copied into cells, and edits stay in the cells without being written back to the table.
        ''' The ComponentOne grid binds to other list sources too and writes edits back to the bound
        ''' source.
        ''' </summary>
        Private Sub BindData(sender As Object, e As ListChangedEventArgs)
            Dim t As DataTable = TryCast(_dataSource, DataTable)
            If t Is Nothing Then Return
            Dim fc As Integer = Cols.Fixed, fr As Integer = Rows.Fixed
            ' Bound columns get no headings from the table beyond ColumnName in fixed row 0. With
            ' more than one fixed row, later fixed rows stay empty.
            Cols.Count = fc + t.Columns.Count
            Rows.Count = fr + t.DefaultView.Count
            For i As Integer = 0 To t.Columns.Count - 1
                Cols(fc + i).DataType = t.Columns(i).DataType
                If fr > 0 Then SetData(0, fc + i, t.Columns(i).ColumnName)
                For r As Integer = 0 To t.DefaultView.Count - 1
                    Dim v As Object = t.DefaultView(r)(i)
                    GetCell(fr + r, fc + i, True).Value = If(TypeOf v Is DBNull, Nothing, v)
                Next
            Next
            Invalidate()
            RaiseEvent AfterDataRefresh(Me, e)
        End Sub

        ''' <summary>Sets the number of columns, fixed columns, default width and the widths and data types of single
        ''' columns from the designer's column string ("count,fixed,,,,width,Columns:i{Width:w;Style:"DataType:T;"}...").</summary>
        Public Property ColumnInfo As String
            Get
                Return _columnInfo
            End Get
            Set(value As String)
                _columnInfo = value
                Dim parts() As String = value.Split(New String() {"Columns:"}, 2, StringSplitOptions.None)
                Dim nums() As String = parts(0).Split(","c)
                Cols.Count = CInt(nums(0))
                Cols.Fixed = CInt(nums(1))
                If nums.Length > 5 AndAlso IsNumeric(nums(5)) Then Cols.DefaultSize = CInt(nums(5))
                If parts.Length < 2 Then Return
                For Each m As Match In Regex.Matches(parts(1), "(\d+)\{([^\t]*)\}")
                    Dim i As Integer = CInt(m.Groups(1).Value)
                    If i >= Cols.Count Then Continue For
                    Dim w As Match = Regex.Match(m.Groups(2).Value, "Width:(\d+)")
                    If w.Success Then Cols(i).Width = CInt(w.Groups(1).Value)
                    Dim dt As Match = Regex.Match(m.Groups(2).Value, "DataType:([\w.]+)")
                    If dt.Success Then Cols(i).DataType = Type.GetType(dt.Groups(1).Value)
                Next
            End Set
        End Property
#End Region

#Region "Selection"
        Public Property Row As Integer
            Get
                Return _row
            End Get
            Set(value As Integer)
                [Select](value, _col)
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return _col
            End Get
            Set(value As Integer)
                [Select](_row, value)
            End Set
        End Property

        Public Property RowSel As Integer
            Get
                Return _rowSel
            End Get
            Set(value As Integer)
                [Select](_row, _col, value, _colSel)
            End Set
        End Property

        Public Property ColSel As Integer
            Get
                Return _colSel
            End Get
            Set(value As Integer)
                [Select](_row, _col, _rowSel, value)
            End Set
        End Property

        ''' <summary>The selected block from the cursor cell (Row, Col) to (RowSel, ColSel), in order.</summary>
        Public ReadOnly Property Selection As CellRange
            Get
                Return GetCellRange(Math.Min(_row, _rowSel), Math.Min(_col, _colSel), Math.Max(_row, _rowSel), Math.Max(_col, _colSel))
            End Get
        End Property

        Public Overloads Sub [Select](row As Integer, col As Integer)
            [Select](row, col, row, col)
        End Sub

        ''' <summary>Moves the cursor to (r1, c1), extends the selection to (r2, c2) and scrolls it into view.</summary>
        Public Overloads Sub [Select](r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            If r1 = _row AndAlso c1 = _col AndAlso r2 = _rowSel AndAlso c2 = _colSel Then Return
            FinishEditing(False)
            Dim old As CellRange = Selection
            If r1 <> _row OrElse c1 <> _col Then RaiseEvent LeaveCell(Me, EventArgs.Empty)
            _row = r1 : _col = c1 : _rowSel = r2 : _colSel = c2
            ShowCell(r2, c2)
            Invalidate()
            OnSelChange(EventArgs.Empty)
            RaiseEvent AfterSelChange(Me, New RangeEventArgs(old, Selection))
        End Sub

        Protected Overridable Sub OnSelChange(e As EventArgs)
            RaiseEvent SelChange(Me, e)
        End Sub

        Public ReadOnly Property MouseRow As Integer
            Get
                Return _mouseRow
            End Get
        End Property

        Public ReadOnly Property MouseCol As Integer
            Get
                Return _mouseCol
            End Get
        End Property
#End Region

#Region "Layout"
        Public Property Redraw As Boolean
            Get
                Return _redraw
            End Get
            Set(value As Boolean)
                _redraw = value
                If value Then LayoutChanged()
            End Set
        End Property

        Public Property ExtendLastCol As Boolean
            Get
                Return _extendLastCol
            End Get
            Set(value As Boolean)
                _extendLastCol = value : Invalidate()
            End Set
        End Property

        Public Property ScrollBars As ScrollBars
            Get
                Return _scrollBars
            End Get
            Set(value As ScrollBars)
                _scrollBars = value : LayoutChanged()
            End Set
        End Property

        Public ReadOnly Property ScrollBarsVisible As ScrollBars
            Get
                Return If(_hs.Visible, ScrollBars.Horizontal, ScrollBars.None) Or If(_vs.Visible, ScrollBars.Vertical, ScrollBars.None)
            End Get
        End Property

        Public Sub AutoSizeCol(col As Integer)
            SizeColumn(col, 0)
        End Sub

        Public Sub AutoSizeCols()
            AutoSizeCols(0)
        End Sub

        Public Sub AutoSizeCols(extraSpace As Integer)
            For c As Integer = 0 To Cols.Count - 1
                If Cols(c).Visible AndAlso Cols(c).Width > 0 Then SizeColumn(c, extraSpace)
            Next
        End Sub

        ''' <summary>Widens or narrows a column to its longest text.</summary>
        Private Sub SizeColumn(col As Integer, extraSpace As Integer)
            Dim w As Integer = 0
            For r As Integer = 0 To Rows.Count - 1
                If Not Rows(r).Visible Then Continue For
                w = Math.Max(w, TextRenderer.MeasureText(DisplayText(r, col), Look(r, col).Font).Width)
            Next
            Cols(col).Width = w + 6 + extraSpace
        End Sub

        ''' <summary>Builds an image of a block of cells, for printing.</summary>
        Public Function CreateImage(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As Image
            Dim xs() As Integer = Nothing, ws() As Integer = Nothing, ys() As Integer = Nothing, hs() As Integer = Nothing
            Measure(Cols.Items, c1, c2, 0, False, xs, ws)
            Measure(Rows.Items, r1, r2, 0, False, ys, hs)
            Dim bmp As New Bitmap(Math.Max(1, xs(c2 - c1 + 1)) + 1, Math.Max(1, ys(r2 - r1 + 1)) + 1)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                DrawCells(g, r1, r2, c1, c2, xs, ws, ys, hs, False)
            End Using
            Return bmp
        End Function

        ''' <summary>Positions (one more than items, the last is the end) and sizes of items first..last, the non-fixed
        ''' ones shifted by offset; with extend the last visible one fills up to the given width.</summary>
        Private Sub Measure(Of T As RowCol)(items As List(Of T), first As Integer, last As Integer, offset As Integer, extend As Boolean,
                                            ByRef pos() As Integer, ByRef size() As Integer, Optional fixedCount As Integer = 0, Optional fill As Integer = 0)
            Dim n As Integer = last - first + 1
            ReDim pos(Math.Max(n, 0)) : ReDim size(Math.Max(n, 0))
            Dim acc As Integer = 0, lastVisible As Integer = -1
            For i As Integer = 0 To n - 1
                Dim it As RowCol = items(first + i)
                size(i) = If(Not it.Visible, 0, If(TypeOf it Is Column, CType(it, Column).Width, CType(it, Row).Height))
                If size(i) > 0 Then lastVisible = i
                acc += size(i)
            Next
            If extend AndAlso lastVisible >= 0 AndAlso acc < fill Then size(lastVisible) += fill - acc
            acc = 0
            For i As Integer = 0 To n - 1
                pos(i) = acc - If(first + i >= fixedCount, offset, 0)
                acc += size(i)
            Next
            pos(n) = acc
        End Sub

        Private Function TotalSize(Of T As RowCol)(items As List(Of T), first As Integer, last As Integer) As Integer
            Dim pos() As Integer = Nothing, size() As Integer = Nothing
            Measure(items, first, last, 0, False, pos, size)
            Return pos(pos.Length - 1)
        End Function

        Private ReadOnly Property ViewSize As Size
            Get
                Return New Size(ClientSize.Width - If(_vs.Visible, _vs.Width, 0), ClientSize.Height - If(_hs.Visible, _hs.Height, 0))
            End Get
        End Property

        Private Sub ComputeLayout(ByRef xs() As Integer, ByRef ws() As Integer, ByRef ys() As Integer, ByRef hs() As Integer)
            Measure(Cols.Items, 0, Cols.Count - 1, If(_hs.Visible, _hs.Value, 0), _extendLastCol, xs, ws, Cols.Fixed, ViewSize.Width)
            Measure(Rows.Items, 0, Rows.Count - 1, If(_vs.Visible, _vs.Value, 0), False, ys, hs, Rows.Fixed)
        End Sub

        Friend Sub StructureChanged()
            If Rows Is Nothing OrElse Cols Is Nothing Then Return
            FinishEditing(True)
            If _row >= Rows.Count Then _row = If(Rows.Count > Rows.Fixed, Rows.Count - 1, -1)
            If _col >= Cols.Count Then _col = If(Cols.Count > Cols.Fixed, Cols.Count - 1, -1)
            _rowSel = Math.Min(_rowSel, Rows.Count - 1) : _colSel = Math.Min(_colSel, Cols.Count - 1)
            LayoutChanged()
        End Sub

        ''' <summary>Shows the scroll bars that the size of the cells needs, and repaints.</summary>
        Friend Sub LayoutChanged()
            If Rows Is Nothing OrElse Cols Is Nothing OrElse Not _redraw Then Return
            Dim tw As Integer = TotalSize(Cols.Items, 0, Cols.Count - 1), th As Integer = TotalSize(Rows.Items, 0, Rows.Count - 1)
            Dim fw As Integer = TotalSize(Cols.Items, 0, Math.Min(Cols.Fixed, Cols.Count) - 1), fh As Integer = TotalSize(Rows.Items, 0, Math.Min(Rows.Fixed, Rows.Count) - 1)
            Dim needV As Boolean = (_scrollBars And ScrollBars.Vertical) <> 0 AndAlso th > ClientSize.Height
            Dim needH As Boolean = (_scrollBars And ScrollBars.Horizontal) <> 0 AndAlso tw > ClientSize.Width - If(needV, _vs.Width, 0)
            If needH AndAlso Not needV Then needV = (_scrollBars And ScrollBars.Vertical) <> 0 AndAlso th > ClientSize.Height - _hs.Height
            _vs.Visible = needV : _hs.Visible = needH
            SetRange(_vs, th - fh, ViewSize.Height - fh)
            SetRange(_hs, tw - fw, ViewSize.Width - fw)
            Invalidate()
        End Sub

        Private Shared Sub SetRange(bar As ScrollBar, content As Integer, view As Integer)
            bar.Maximum = Math.Max(0, content)
            bar.LargeChange = Math.Max(1, view)
            bar.SmallChange = 20
            bar.Value = Math.Max(0, Math.Min(bar.Value, bar.Maximum - bar.LargeChange + 1))
        End Sub

        ''' <summary>Scrolls so that a cell is in view.</summary>
        Private Sub ShowCell(row As Integer, col As Integer)
            If _vs.Visible AndAlso row >= Rows.Fixed AndAlso row < Rows.Count Then ScrollTo(_vs, TotalSize(Rows.Items, Rows.Fixed, row - 1), Rows(row).Height)
            If _hs.Visible AndAlso col >= Cols.Fixed AndAlso col < Cols.Count Then ScrollTo(_hs, TotalSize(Cols.Items, Cols.Fixed, col - 1), Cols(col).Width)
        End Sub

        Private Shared Sub ScrollTo(bar As ScrollBar, start As Integer, size As Integer)
            If start < bar.Value Then
                bar.Value = start
            ElseIf start + size > bar.Value + bar.LargeChange Then
                bar.Value = Math.Max(0, Math.Min(start + size - bar.LargeChange, bar.Maximum - bar.LargeChange + 1))
            End If
        End Sub

        Private Sub ScrollChanged(sender As Object, e As EventArgs)
            FinishEditing(False)
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            LayoutChanged()
        End Sub

        ''' <summary>The row and column at a point, -1 where there is none.</summary>
        Private Function HitTest(p As Point) As Point
            Dim xs() As Integer = Nothing, ws() As Integer = Nothing, ys() As Integer = Nothing, hs() As Integer = Nothing
            ComputeLayout(xs, ws, ys, hs)
            If p.X >= ViewSize.Width OrElse p.Y >= ViewSize.Height Then Return New Point(-1, -1)
            Return New Point(Find(p.X, xs, ws, Cols.Fixed), Find(p.Y, ys, hs, Rows.Fixed))
        End Function

        Private Shared Function Find(v As Integer, pos() As Integer, size() As Integer, fixedCount As Integer) As Integer
            Dim fc As Integer = Math.Min(fixedCount, size.Length - 1)
            Dim fixedEnd As Integer = If(fc > 0, pos(fc - 1) + size(fc - 1), 0)
            For i As Integer = 0 To size.Length - 2
                If size(i) > 0 AndAlso v >= pos(i) AndAlso v < pos(i) + size(i) AndAlso (i < fc OrElse v >= fixedEnd) Then Return i
            Next
            Return -1
        End Function
#End Region

#Region "Painting"
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not _redraw Then Return
            Dim xs() As Integer = Nothing, ws() As Integer = Nothing, ys() As Integer = Nothing, hs() As Integer = Nothing
            ComputeLayout(xs, ws, ys, hs)
            e.Graphics.SetClip(New Rectangle(Point.Empty, ViewSize))
            DrawCells(e.Graphics, 0, Rows.Count - 1, 0, Cols.Count - 1, xs, ws, ys, hs, True)
        End Sub

        Private Sub DrawCells(g As Graphics, r1 As Integer, r2 As Integer, c1 As Integer, c2 As Integer,
                              xs() As Integer, ws() As Integer, ys() As Integer, hs() As Integer, screen As Boolean)
            ' scrolling cells first, then the fixed ones over them
            For Each fixedPass As Boolean In {False, True}
                For c As Integer = c1 To c2
                    ' This stub treats every AllowMerging value other than None the same way. It
                    ' merges equal, non-empty, adjacent cells down one column, and it never merges
                    ' fixed cells or cells across a row. The ComponentOne grid tells modes such as
                    ' Free, RestrictRows, RestrictCols and FixedOnly apart, and it can merge along
                    ' rows and among fixed cells.
                    Dim merge As Boolean = AllowMerging <> AllowMergingEnum.None AndAlso Cols(c).AllowMerging
                    For r As Integer = r1 To r2
                        Dim fixedCell As Boolean = (r < Rows.Fixed OrElse c < Cols.Fixed) AndAlso screen
                        If fixedCell <> fixedPass OrElse ws(c - c1) = 0 OrElse hs(r - r1) = 0 Then Continue For
                        Dim text As String = DisplayText(r, c)
                        Dim h As Integer = hs(r - r1)
                        If merge AndAlso Not fixedCell AndAlso text <> "" Then
                            If r > r1 AndAlso r - 1 >= Rows.Fixed AndAlso DisplayText(r - 1, c) = text Then Continue For
                            Dim nx As Integer = r + 1
                            While nx <= r2 AndAlso DisplayText(nx, c) = text
                                h += hs(nx - r1) : nx += 1
                            End While
                        End If
                        Dim rect As New Rectangle(xs(c - c1), ys(r - r1), ws(c - c1), h)
                        If screen AndAlso Not g.ClipBounds.IntersectsWith(rect) Then Continue For
                        DrawCell(g, r, c, rect, text, screen)
                    Next
                Next
            Next
        End Sub

        Private Sub DrawCell(g As Graphics, r As Integer, c As Integer, rect As Rectangle, text As String, screen As Boolean)
            Dim look As CellStyle = Me.Look(r, c)
            Dim fixedCell As Boolean = r < Rows.Fixed OrElse c < Cols.Fixed
            Dim back As Color = look.BackColor, fore As Color = look.ForeColor
            If screen AndAlso Not fixedCell AndAlso IsSelected(r, c) Then back = Styles.Highlight.BackColor : fore = Styles.Highlight.ForeColor
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rect)
            End Using
            Dim cell As Cell = GetCell(r, c, False)
            If cell IsNot Nothing AndAlso cell.Image IsNot Nothing Then
                Dim img As Image = cell.Image
                Dim s As Double = Math.Min(1.0, Math.Min(rect.Width / img.Width, rect.Height / img.Height))
                Dim w As Integer = CInt(img.Width * s), h As Integer = CInt(img.Height * s)
                g.DrawImage(img, rect.X + (rect.Width - w) \ 2, rect.Y + (rect.Height - h) \ 2, w, h)
            End If
            If DataTypeOf(r, c) Is GetType(Boolean) AndAlso Not fixedCell Then
                Dim box As New Rectangle(rect.X + (rect.Width - 13) \ 2, rect.Y + (rect.Height - 13) \ 2, 13, 13)
                ControlPaint.DrawCheckBox(g, box, If(Equals(GetData(r, c), True), ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
            ElseIf text <> "" Then
                Dim align As TextAlignEnum = look.TextAlign
                If align = TextAlignEnum.GeneralCenter Then align = If(TypeOf GetData(r, c) Is String OrElse Not IsNumeric(GetData(r, c)), TextAlignEnum.LeftCenter, TextAlignEnum.RightCenter)
                Using f As New StringFormat(StringFormatFlags.NoWrap) With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter,
                        .Alignment = If(align = TextAlignEnum.LeftCenter, StringAlignment.Near, If(align = TextAlignEnum.RightCenter, StringAlignment.Far, StringAlignment.Center))},
                      b As New SolidBrush(fore)
                    g.DrawString(text, look.Font, b, RectangleF.FromLTRB(rect.Left + 2, rect.Top, rect.Right - 2, rect.Bottom), f)
                End Using
            End If
            g.DrawRectangle(If(fixedCell, SystemPens.ControlDark, SystemPens.ControlLight), rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
            If screen AndAlso Focused AndAlso r = _row AndAlso c = _col Then ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(rect, -1, -1))
        End Sub

        Private Function IsSelected(r As Integer, c As Integer) As Boolean
            Select Case SelectionMode
                Case SelectionModeEnum.ListBox
                    Return Rows(r).Selected
                Case SelectionModeEnum.Row
                    Return Rows(r).Selected AndAlso _row >= 0
                Case Else
                    Dim s As CellRange = Selection
                    Return s.IsValid AndAlso r >= s.r1 AndAlso r <= s.r2 AndAlso c >= s.c1 AndAlso c <= s.c2
            End Select
        End Function

        ''' <summary>The style a cell shows: its own, then its column's, its row's and the grid's, value by value.</summary>
        Private Function Look(r As Integer, c As Integer) As CellStyle
            Dim fixedCell As Boolean = r < Rows.Fixed OrElse c < Cols.Fixed
            Dim cell As Cell = GetCell(r, c, False)
            Dim chain As CellStyle() = New CellStyle() {If(cell Is Nothing, Nothing, cell.Style), Cols(c).StyleOrNothing(fixedCell),
                                                         Rows(r).StyleOrNothing(fixedCell), If(fixedCell, Styles.Fixed, Styles.Normal)}.Where(Function(s) s IsNot Nothing).ToArray()
            Dim result As New CellStyle(Nothing, chain.Select(Function(s) s.BackColor).FirstOrDefault(Function(x) Not x.IsEmpty),
                                      chain.Select(Function(s) s.ForeColor).FirstOrDefault(Function(x) Not x.IsEmpty))
            result.Font = If(chain.Select(Function(s) s.Font).FirstOrDefault(Function(x) x IsNot Nothing), Font)
            Dim aligned As CellStyle = chain.FirstOrDefault(Function(s) s.HasAlign)
            If aligned IsNot Nothing Then result.TextAlign = aligned.TextAlign
            Return result
        End Function

        Private Function DisplayText(r As Integer, c As Integer) As String
            Dim v As Object = GetData(r, c)
            Return If(v Is Nothing, "", v.ToString())
        End Function
#End Region

#Region "Mouse and keys"
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            FinishEditing(False)
            Dim hit As Point = HitTest(e.Location)
            Dim r As Integer = hit.Y, c As Integer = hit.X
            If e.Button <> MouseButtons.Left OrElse r < 0 OrElse c < 0 Then Return
            If r < Rows.Fixed Then
                ' Resizing here works only when AllowResizing is exactly Columns. A value such as
                ' Both therefore allows no resizing at all, and rows can never be resized by
                ' dragging. The ComponentOne grid also resizes columns under Both and resizes rows
                ' under the row settings.
                If AllowResizing = AllowResizingEnum.Columns AndAlso ResizeColumnAt(e.X) >= 0 Then
                    _resizeCol = ResizeColumnAt(e.X)
                ElseIf AllowSorting <> AllowSortingEnum.None AndAlso c >= Cols.Fixed Then
                    Dim args As New SortColEventArgs(c, If(Cols(c).Sort = SortFlags.Ascending, SortFlags.Descending, SortFlags.Ascending))
                    RaiseEvent BeforeSort(Me, args)
                    If args.Cancel Then Return
                    Sort(args.Order, c)
                    RaiseEvent AfterSort(Me, args)
                End If
                Return
            End If
            If c < Cols.Fixed Then Return
            Dim current As Boolean = r = _row AndAlso c = _col
            If SelectionMode = SelectionModeEnum.ListBox Then
                If (ModifierKeys And Keys.Control) = 0 Then Rows.Items.ForEach(Sub(x) x.Selected = False)
                Rows(r).Selected = Not Rows(r).Selected OrElse (ModifierKeys And Keys.Control) = 0
            End If
            If (ModifierKeys And Keys.Shift) <> 0 AndAlso _row >= 0 Then
                [Select](_row, _col, r, c)
            Else
                [Select](r, c)
            End If
            If DataTypeOf(r, c) Is GetType(Boolean) Then
                StartEditing(Not Equals(GetData(r, c), True))
            ElseIf current AndAlso e.Clicks = 1 Then
                StartEditing(Nothing)
            End If
        End Sub

        ''' <summary>The column whose right border lies at x in the heading, or -1.</summary>
        Private Function ResizeColumnAt(x As Integer) As Integer
            Dim xs() As Integer = Nothing, ws() As Integer = Nothing, ys() As Integer = Nothing, hs() As Integer = Nothing
            ComputeLayout(xs, ws, ys, hs)
            For c As Integer = Cols.Count - 1 To 0 Step -1
                If ws(c) > 0 AndAlso Math.Abs(x - (xs(c) + ws(c))) <= 3 Then Return c
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _resizeCol >= 0 Then
                Dim xs() As Integer = Nothing, ws() As Integer = Nothing, ys() As Integer = Nothing, hs() As Integer = Nothing
                ComputeLayout(xs, ws, ys, hs)
                Cols(_resizeCol).Width = Math.Max(1, e.X - xs(_resizeCol))
                Return
            End If
            Dim hit As Point = HitTest(e.Location)
            Cursor = If(AllowResizing = AllowResizingEnum.Columns AndAlso hit.Y >= 0 AndAlso hit.Y < Rows.Fixed AndAlso ResizeColumnAt(e.X) >= 0, Cursors.VSplit, Cursors.Default)
            If hit.Y <> _mouseRow OrElse hit.X <> _mouseCol Then
                _mouseRow = hit.Y : _mouseCol = hit.X
                RaiseEvent MouseHoverCell(Me, EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If _resizeCol < 0 Then Return
            Dim c As Integer = _resizeCol
            _resizeCol = -1
            RaiseEvent AfterResizeColumn(Me, New RowColEventArgs(-1, c))
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            _mouseRow = -1 : _mouseCol = -1
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If _vs.Visible Then _vs.Value = Math.Max(0, Math.Min(_vs.Value - Math.Sign(e.Delta) * 3 * Rows.DefaultSize, _vs.Maximum - _vs.LargeChange + 1))
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Return (keyData And Keys.KeyCode) >= Keys.Left AndAlso (keyData And Keys.KeyCode) <= Keys.Down OrElse MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Dim r As Integer = _row, c As Integer = _col
            ' Only the arrow keys, F2 and Enter are handled. Tab, Page Up, Page Down, Home and End
            ' don't move the cursor in this stub, while the ComponentOne grid navigates with them.
            Select Case e.KeyCode
                Case Keys.Up : r = NextVisible(Rows.Items, r, -1, Rows.Fixed)
                Case Keys.Down : r = NextVisible(Rows.Items, r, 1, Rows.Fixed)
                Case Keys.Left : c = NextVisible(Cols.Items, c, -1, Cols.Fixed)
                Case Keys.Right : c = NextVisible(Cols.Items, c, 1, Cols.Fixed)
                Case Keys.F2, Keys.Enter : StartEditing(Nothing) : Return
                Case Else : Return
            End Select
            e.Handled = True
            If e.Shift Then [Select](_row, _col, r, c) Else [Select](r, c)
        End Sub

        Private Shared Function NextVisible(Of T As RowCol)(items As List(Of T), i As Integer, dir As Integer, fixedCount As Integer) As Integer
            Dim n As Integer = i + dir
            While n >= fixedCount AndAlso n < items.Count
                If items(n).Visible Then Return n
                n += dir
            End While
            Return i
        End Function

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not Char.IsControl(e.KeyChar) Then StartEditing(e.KeyChar.ToString()) : e.Handled = True
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e) : Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e) : Invalidate()
        End Sub
#End Region

#Region "Editing"
        ''' <summary>Edits the cursor cell of an editable grid: BeforeEdit may refuse or set up the column's editor, then the column's
        ''' Editor, a list of its ComboList or a text box takes the input. A Boolean value is set at once.</summary>
        Private Sub StartEditing(value As Object)
            Dim r As Integer = _row, c As Integer = _col
            If _editor IsNot Nothing OrElse Not AllowEditing OrElse r < Rows.Fixed OrElse c < Cols.Fixed OrElse r >= Rows.Count OrElse c >= Cols.Count Then Return
            Dim args As New RowColEventArgs(r, c)
            RaiseEvent BeforeEdit(Me, args)
            If args.Cancel OrElse Not (Cols(c).AllowEditing AndAlso Rows(r).AllowEditing) Then Return
            If TypeOf value Is Boolean Then
                If TrySetData(r, c, value) Then RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
                Return
            End If
            _editor = Cols(c).Editor
            _ownEditor = _editor Is Nothing
            ' The ComboList string is split on every pipe and always opens an editable drop-down.
            ' In the ComponentOne grid, a list that starts with a pipe gives a drop-down the
            ' person can't type into, and "..." gives an ellipsis button. Here a leading pipe just
            ' adds an empty first item, and "..." becomes a plain list entry.
            If _ownEditor AndAlso Cols(c).ComboList <> "" Then
                Dim box As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown}
                box.Items.AddRange(Cols(c).ComboList.Split("|"c))
                _editor = box
            ElseIf _ownEditor Then
                _editor = New CellTextBox With {.BorderStyle = Windows.Forms.BorderStyle.None}
            End If
            If _ownEditor Then _editor.Text = If(value, DisplayText(r, c)).ToString()
            _editRow = r : _editCol = c
            Dim rect As Rectangle = GetCellRect(r, c)
            _editor.Font = Look(r, c).Font
            _editor.Bounds = rect
            _editor.Top = rect.Y + (rect.Height - _editor.Height) \ 2
            Controls.Add(_editor)
            _editor.BringToFront()
            _editor.Show()
            _editor.Focus()
            Dim tb As TextBox = TryCast(_editor, TextBox)
            If tb IsNot Nothing AndAlso _ownEditor Then tb.SelectionStart = tb.TextLength
            AddHandler _editor.KeyDown, AddressOf EditorKeyDown
            AddHandler _editor.Leave, AddressOf EditorLeave
        End Sub

        ''' <summary>Keeps Enter, Tab and Escape for the grid instead of the form's buttons.</summary>
        Private Class CellTextBox
            Inherits TextBox
            Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
                Return keyData = Keys.Enter OrElse keyData = Keys.Escape OrElse keyData = Keys.Tab OrElse MyBase.IsInputKey(keyData)
            End Function
        End Class

        Private Sub EditorKeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Tab OrElse e.KeyCode = Keys.Escape Then
                e.Handled = True
                FinishEditing(e.KeyCode = Keys.Escape)
            End If
        End Sub

        Private Sub EditorLeave(sender As Object, e As EventArgs)
            FinishEditing(False)
        End Sub

        ''' <summary>Ends editing; unless cancelled the text goes into the cell (if it fits its data type) and AfterEdit follows.</summary>
        Private Sub FinishEditing(cancel As Boolean)
            Dim ed As Control = _editor
            If ed Is Nothing Then Return
            _editor = Nothing
            RemoveHandler ed.KeyDown, AddressOf EditorKeyDown
            RemoveHandler ed.Leave, AddressOf EditorLeave
            Dim hadFocus As Boolean = ed.ContainsFocus
            Controls.Remove(ed)
            If hadFocus Then Focus()
            ' When text doesn't convert to the column's data type, TrySetData returns False. The
            ' edit is then dropped without a message, and AfterEdit is not raised.
            If Not cancel AndAlso _editRow < Rows.Count AndAlso _editCol < Cols.Count AndAlso TrySetData(_editRow, _editCol, ed.Text) Then
                RaiseEvent AfterEdit(Me, New RowColEventArgs(_editRow, _editCol))
            End If
            If _ownEditor Then ed.Dispose()
        End Sub
#End Region
    End Class
End Namespace
