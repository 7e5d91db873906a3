' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid), no registry serves it: the rows, columns,
' cells, styles, ranges, event arguments and enums that the project's grids use. Written from the callers.

Namespace C1.Win.C1FlexGrid

    Public Enum AllowDraggingEnum
        None
        Columns
        Rows
        Both
    End Enum

    Public Enum AllowFreezingEnum
        None
        Columns
        Rows
        Both
    End Enum

    ''' <summary>Any value but None merges equal neighbour cells of columns whose AllowMerging is set.</summary>
    Public Enum AllowMergingEnum
        None
        Free
        Nodes
    End Enum

    ''' <summary>
    ''' Only None and Columns are defined here; C1FlexGrid's AllowResizingEnum also has values for
    ''' resizing rows, both rows and columns, and uniform resizing.
    ''' </summary>
    Public Enum AllowResizingEnum
        None
        Columns
    End Enum

    Public Enum AllowSortingEnum
        None
        SingleColumn
        MultiColumn
    End Enum

    <Flags>
    Public Enum ClearFlags
        Content = 1
        Style = 2
        All = 3
    End Enum

    Public Enum DrawModeEnum
        Normal
        OwnerDraw
    End Enum

    Public Enum ImageAlignEnum
        CenterCenter
    End Enum

    Public Enum ScrollFlags
        None
    End Enum

    ''' <summary>
    ''' C1FlexGrid's SelectionModeEnum also has range, column and multi-range modes between these
    ''' names. Because those are left out here, Row and ListBox get smaller numeric values than in
    ''' the library.
    ''' </summary>
    Public Enum SelectionModeEnum
        [Default]
        Cell
        Row
        ListBox
    End Enum

    <Flags>
    Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    ''' <summary>Positions of a 3 x 3 grid, row by row (the code also sets 4 for centred); General aligns numbers right, text left.</summary>
    Public Enum TextAlignEnum
        ''' <summary>
        ''' These four values match the library, where each column of positions runs top, center,
        ''' bottom. So the values 0, 2, 3, 5 and so on, which C1FlexGrid names as its top and bottom
        ''' alignments, have no names in this stub.
        ''' </summary>
        LeftCenter = 1
        CenterCenter = 4
        RightCenter = 7
        GeneralCenter = 10
    End Enum

    <Flags>
    Public Enum TreeStyleFlags
        None = 0
        Symbols = 1
    End Enum

    Public Class GridTree
        Public Property Style As TreeStyleFlags
    End Class

    ''' <summary>Look of a cell, row, column or range; unset values (Empty/Nothing) fall through to the next level.</summary>
    Public Class CellStyle
        Friend Grid As C1FlexGrid
        Friend Targets As List(Of CellStyle)
        Friend HasAlign As Boolean
        Private _back, _fore As Color
        Private _font As Font
        Private _align As TextAlignEnum = TextAlignEnum.GeneralCenter

        Friend Sub New(grid As C1FlexGrid, Optional back As Color = Nothing, Optional fore As Color = Nothing)
            Me.Grid = grid : _back = back : _fore = fore
        End Sub

        Private Sub Changed(apply As Action(Of CellStyle))
            If Targets IsNot Nothing Then Targets.ForEach(apply)
            If Grid IsNot Nothing Then Grid.Invalidate()
        End Sub

        Public Property BackColor As Color
            Get
                Return _back
            End Get
            Set(value As Color)
                _back = value : Changed(Sub(t) t.BackColor = value)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _fore
            End Get
            Set(value As Color)
                _fore = value : Changed(Sub(t) t.ForeColor = value)
            End Set
        End Property

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value : Changed(Sub(t) t.Font = value)
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return _align
            End Get
            Set(value As TextAlignEnum)
                _align = value : HasAlign = True : Changed(Sub(t) t.TextAlign = value)
            End Set
        End Property
    End Class

    Public Class CellStyleCollection
        Public ReadOnly Normal, Fixed, Highlight As CellStyle

        Friend Sub New(grid As C1FlexGrid)
            Normal = New CellStyle(grid, SystemColors.Window, SystemColors.WindowText)
            Fixed = New CellStyle(grid, SystemColors.Control, SystemColors.ControlText)
            Highlight = New CellStyle(grid, SystemColors.Highlight, SystemColors.HighlightText)
        End Sub
    End Class

    Friend Class Cell
        Public Value As Object
        Public Style As CellStyle
        Public Image As Image
    End Class

    ''' <summary>A block of cells; r1/c1 to r2/c2 as given (Selection gives them in order).</summary>
    Public Structure CellRange
        Public r1, c1, r2, c2 As Integer
        Friend Grid As C1FlexGrid

        Public ReadOnly Property IsValid As Boolean
            Get
                Return Grid IsNot Nothing AndAlso Math.Min(r1, r2) >= 0 AndAlso Math.Min(c1, c2) >= 0 AndAlso
                       Math.Max(r1, r2) < Grid.Rows.Count AndAlso Math.Max(c1, c2) < Grid.Cols.Count
            End Get
        End Property

        ''' <summary>The own style of the cell, or for a larger range a style whose settings go to each of its cells.</summary>
        Public ReadOnly Property StyleNew As CellStyle
            Get
                Dim styles As New List(Of CellStyle)
                For r As Integer = Math.Min(r1, r2) To Math.Max(r1, r2)
                    For c As Integer = Math.Min(c1, c2) To Math.Max(c1, c2)
                        Dim cell As Cell = Grid.GetCell(r, c, True)
                        If cell.Style Is Nothing Then cell.Style = New CellStyle(Grid)
                        styles.Add(cell.Style)
                    Next
                Next
                If styles.Count = 1 Then Return styles(0)
                Return New CellStyle(Grid) With {.Targets = styles}
            End Get
        End Property
    End Structure

    Public MustInherit Class RowCol
        Friend Grid As C1FlexGrid
        Friend _index As Integer
        Private _visible As Boolean = True
        Private _style, _styleFixed As CellStyle

        Public ReadOnly Property Index As Integer
            Get
                Return _index
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Grid.LayoutChanged()
            End Set
        End Property

        Public Property AllowEditing As Boolean = True
        Public Property AllowMerging As Boolean
        Public Property DataType As Type
        Public Property UserData As Object

        Public ReadOnly Property StyleNew As CellStyle
            Get
                If _style Is Nothing Then _style = New CellStyle(Grid)
                Return _style
            End Get
        End Property

        Public ReadOnly Property StyleFixedNew As CellStyle
            Get
                If _styleFixed Is Nothing Then _styleFixed = New CellStyle(Grid)
                Return _styleFixed
            End Get
        End Property

        Friend ReadOnly Property StyleOrNothing(fixed As Boolean) As CellStyle
            Get
                Return If(fixed, _styleFixed, _style)
            End Get
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return StyleNew.TextAlign
            End Get
            Set(value As TextAlignEnum)
                StyleNew.TextAlign = value
            End Set
        End Property
    End Class

    Public Class Row
        Inherits RowCol
        Friend ReadOnly Cells As New Dictionary(Of Column, Cell)
        Private _height As Integer = -1
        Private _selected As Boolean

        Default Public Property Item(col As Integer) As Object
            Get
                Return Grid.GetData(Index, col)
            End Get
            Set(value As Object)
                Grid.SetData(Index, col, value)
            End Set
        End Property

        ''' <summary>-1 uses Rows.DefaultSize.</summary>
        Public Property Height As Integer
            Get
                ' In C1FlexGrid, Height reads -1 for a row at the default size, and HeightDisplay
                ' gives the drawn height. This getter puts Rows.DefaultSize in place of the -1, so
                ' a caller testing Height for -1 never sees it here.
                Return If(_height < 0, Grid.Rows.DefaultSize, _height)
            End Get
            Set(value As Integer)
                _height = value : Grid.LayoutChanged()
            End Set
        End Property

        ''' <summary>In ListBox mode the row's own mark, otherwise whether the row lies in the selection.</summary>
        Public Property Selected As Boolean
            Get
                If Grid.SelectionMode = SelectionModeEnum.ListBox Then Return _selected
                Dim s As CellRange = Grid.Selection
                Return s.IsValid AndAlso Index >= s.r1 AndAlso Index <= s.r2
            End Get
            Set(value As Boolean)
                _selected = value : Grid.Invalidate()
            End Set
        End Property

        Public Property IsNode As Boolean
    End Class

    Public Class Column
        Inherits RowCol
        Private _width As Integer = -1
        Friend _sort As SortFlags

        Default Public Property Item(row As Integer) As Object
            Get
                Return Grid.GetData(row, Index)
            End Get
            Set(value As Object)
                Grid.SetData(row, Index, value)
            End Set
        End Property

        ''' <summary>-1 uses Cols.DefaultSize.</summary>
        Public Property Width As Integer
            Get
                ' In C1FlexGrid, Width reads -1 for a column at the default size, and WidthDisplay
                ' gives the drawn width. Here the getter already returns Cols.DefaultSize, so
                ' Width and WidthDisplay always agree.
                Return If(_width < 0, Grid.Cols.DefaultSize, _width)
            End Get
            Set(value As Integer)
                _width = value : Grid.LayoutChanged()
            End Set
        End Property

        Public Property WidthDisplay As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property

        Public Property TextAlignFixed As TextAlignEnum
            Get
                Return StyleFixedNew.TextAlign
            End Get
            Set(value As TextAlignEnum)
                StyleFixedNew.TextAlign = value
            End Set
        End Property

        ''' <summary>Images are drawn centred.</summary>
        Public Property ImageAlign As ImageAlignEnum
        Public Property ImageAlignFixed As ImageAlignEnum
        ''' <summary>Choices of the cell editor, separated by "|".</summary>
        Public Property ComboList As String = ""
        ''' <summary>A control that edits the cells of this column in place of the grid's text box.</summary>
        Public Property Editor As Control

        Public ReadOnly Property Sort As SortFlags
            Get
                Return _sort
            End Get
        End Property

        ''' <summary>Moves the column with its cells to another position.</summary>
        Public Sub Move(newIndex As Integer)
            Grid.Cols.MoveItem(Me, newIndex)
        End Sub
    End Class

    Public MustInherit Class RowColCollection(Of T As RowCol)
        Implements IEnumerable(Of T)
        Friend ReadOnly Grid As C1FlexGrid
        Friend Items As New List(Of T)
        Private ReadOnly _create As Func(Of T)
        Private _fixed As Integer = 1
        Private _defaultSize As Integer

        Friend Sub New(grid As C1FlexGrid, create As Func(Of T), count As Integer, defaultSize As Integer)
            Me.Grid = grid : _create = create : _defaultSize = defaultSize
            Me.Count = count
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As T
            Get
                Return Items(index)
            End Get
        End Property

        Public Property Count As Integer
            Get
                Return Items.Count
            End Get
            Set(value As Integer)
                While Items.Count > Math.Max(value, 0)
                    Removing(Items(Items.Count - 1))
                    Items.RemoveAt(Items.Count - 1)
                End While
                While Items.Count < value
                    Items.Add(NewItem())
                End While
                Changed()
            End Set
        End Property

        ''' <summary>The leading rows or columns that hold headings and don't scroll.</summary>
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                _fixed = value
                If Count < value Then Count = value
                Changed()
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return _defaultSize
            End Get
            Set(value As Integer)
                _defaultSize = value : Grid.LayoutChanged()
            End Set
        End Property

        Public Function Add() As T
            Return Insert(Items.Count)
        End Function

        Public Function Insert(index As Integer) As T
            Dim item As T = NewItem()
            Items.Insert(index, item)
            Changed()
            Return item
        End Function

        Public Sub Remove(index As Integer)
            RemoveRange(index, 1)
        End Sub

        Public Sub RemoveRange(index As Integer, count As Integer)
            For i As Integer = index To index + count - 1
                Removing(Items(i))
            Next
            Items.RemoveRange(index, count)
            Changed()
        End Sub

        Friend Sub MoveItem(item As T, newIndex As Integer)
            Items.Remove(item)
            Items.Insert(newIndex, item)
            Changed()
        End Sub

        Friend Overridable Sub Removing(item As T)
        End Sub

        Private Function NewItem() As T
            Dim item As T = _create()
            item.Grid = Grid
            Return item
        End Function

        Friend Sub Changed()
            For i As Integer = 0 To Items.Count - 1
                Items(i)._index = i
            Next
            Grid.StructureChanged()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return Items.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class RowCollection
        Inherits RowColCollection(Of Row)
        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid, Function() New Row(), 50, 20)
        End Sub
    End Class

    Public Class ColumnCollection
        Inherits RowColCollection(Of Column)
        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid, Function() New Column(), 10, 75)
        End Sub

        Friend Overrides Sub Removing(item As Column)
            For Each r As Row In Grid.Rows.Items
                r.Cells.Remove(item)
            Next
        End Sub
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Row, Col As Integer
        Public Cancel As Boolean

        Public Sub New(row As Integer, col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
    End Class

    Public Class RangeEventArgs
        Inherits EventArgs
        Public ReadOnly OldRange, NewRange As CellRange

        Public Sub New(oldRange As CellRange, newRange As CellRange)
            Me.OldRange = oldRange : Me.NewRange = newRange
        End Sub
    End Class

    Public Class SortColEventArgs
        Inherits EventArgs
        Public ReadOnly Col As Integer
        Public ReadOnly Order As SortFlags
        Public Cancel As Boolean

        Public Sub New(col As Integer, order As SortFlags)
            Me.Col = col : Me.Order = order
        End Sub
    End Class
End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None
        FixedSingle
    End Enum
End Namespace
