' Stand-in for Syncfusion XlsIO (ExcelEngine, IApplication, IWorkbook, its worksheets and cell ranges).
' The work is handed on to NPOI, so SaveAs writes a real .xls workbook with the cells the code sets.
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace Syncfusion.XlsIO

    Public Enum ExcelSaveType
        SaveAsXLS
    End Enum

    Public Enum ExcelWorksheetCopyFlags
        ClearBefore
    End Enum

    Public Enum ExcelHAlign
        HAlignCenter
    End Enum

    Public Interface IApplication
        ReadOnly Property Workbooks As Workbooks
    End Interface

    Public Interface IWorkbook
        WriteOnly Property StandardFont As String
        WriteOnly Property StandardFontSize As Double
        ReadOnly Property Worksheets As Worksheets
        Sub SaveAs(ByVal fileName As String, ByVal saveType As ExcelSaveType)
    End Interface

    Public Class ExcelEngine
        ''' <summary>
        ''' ExcelEngine holds nothing to release and does not implement IDisposable, so a Using
        ''' block or a Dispose call on it will not compile, unlike XlsIO's ExcelEngine, which is
        ''' disposable.
        ''' </summary>
        Public ReadOnly Property Excel As IApplication = New Application

        Private Class Application
            Implements IApplication
            Public ReadOnly Property Workbooks As New Workbooks Implements IApplication.Workbooks
        End Class
    End Class

    Public Class Workbooks
        Public Function Add() As IWorkbook
            Return New Workbook
        End Function
    End Class

    ''' <summary>One HSSF workbook. Cell styles are shared by their border/alignment flags, as .xls allows only some thousand styles.</summary>
    Friend Class Workbook
        Implements IWorkbook
        Friend ReadOnly Book As New HSSFWorkbook
        Private ReadOnly m_styles As New Dictionary(Of Integer, ICellStyle)
        Private ReadOnly m_flags As New Dictionary(Of Short, Integer)

        Public Sub New()
            Book.CreateSheet("Sheet1")
        End Sub

        Public WriteOnly Property StandardFont As String Implements IWorkbook.StandardFont
            Set(ByVal value As String)
                Book.GetFontAt(0).FontName = value
            End Set
        End Property

        Public WriteOnly Property StandardFontSize As Double Implements IWorkbook.StandardFontSize
            Set(ByVal value As Double)
                Book.GetFontAt(0).FontHeightInPoints = value
            End Set
        End Property

        Public ReadOnly Property Worksheets As Worksheets Implements IWorkbook.Worksheets
            Get
                Return New Worksheets(Me)
            End Get
        End Property

        Public Sub SaveAs(ByVal fileName As String, ByVal saveType As ExcelSaveType) Implements IWorkbook.SaveAs
            Using fs As New IO.FileStream(fileName, IO.FileMode.Create)
                Book.Write(fs)
            End Using
        End Sub

        ''' <summary>Adds flags (1 top, 2 bottom, 4 left, 8 right border, 16 centred) to the style of a cell.</summary>
        Friend Sub Mark(ByVal cell As ICell, ByVal flags As Integer)
            Dim old As Integer = 0
            m_flags.TryGetValue(cell.CellStyle.Index, old)
            flags = flags Or old
            Dim style As ICellStyle = Nothing
            If Not m_styles.TryGetValue(flags, style) Then
                style = Book.CreateCellStyle()
                If (flags And 1) <> 0 Then style.BorderTop = BorderStyle.Thin
                If (flags And 2) <> 0 Then style.BorderBottom = BorderStyle.Thin
                If (flags And 4) <> 0 Then style.BorderLeft = BorderStyle.Thin
                If (flags And 8) <> 0 Then style.BorderRight = BorderStyle.Thin
                If (flags And 16) <> 0 Then style.Alignment = HorizontalAlignment.Center
                m_styles(flags) = style
                m_flags(style.Index) = flags
            End If
            cell.CellStyle = style
        End Sub
    End Class

    Public Class Worksheets
        Private ReadOnly m_book As Workbook

        Friend Sub New(ByVal book As Workbook)
            m_book = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_book.Book.NumberOfSheets
            End Get
        End Property

        ''' <summary>Appends a copy of the sheet at index; the new sheet starts clear, so ClearBefore needs no more.</summary>
        Public Sub AddCopy(ByVal index As Integer, ByVal flags As ExcelWorksheetCopyFlags)
            m_book.Book.CloneSheet(index)
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Worksheet
            Get
                Return New Worksheet(m_book, m_book.Book.GetSheetAt(index))
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(ByVal book As Workbook, ByVal sheet As ISheet)
            Me.Book = book
            Me.Sheet = sheet
        End Sub

        Public WriteOnly Property Name As String
            Set(ByVal value As String)
                Book.Book.SetSheetName(Book.Book.GetSheetIndex(Sheet), value)
            End Set
        End Property

        ''' <summary>Cell or block, 1-based like Excel.</summary>
        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Range
            Get
                Return New Range(Me, row, column, row, column)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer, ByVal lastRow As Integer, ByVal lastColumn As Integer) As Range
            Get
                Return New Range(Me, row, column, lastRow, lastColumn)
            End Get
        End Property
    End Class

    Public Class Range
        Private ReadOnly m_ws As Worksheet
        Private ReadOnly m_r1, m_c1, m_r2, m_c2 As Integer

        Friend Sub New(ByVal ws As Worksheet, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
            m_ws = ws
            m_r1 = r1 : m_c1 = c1 : m_r2 = r2 : m_c2 = c2
        End Sub

        Private Function Cell(ByVal r As Integer, ByVal c As Integer) As ICell
            Dim row As IRow = If(m_ws.Sheet.GetRow(r - 1), m_ws.Sheet.CreateRow(r - 1))
            Return If(row.GetCell(c - 1), row.CreateCell(c - 1))
        End Function

        Public WriteOnly Property Text As String
            Set(ByVal value As String)
                For r As Integer = m_r1 To m_r2
                    For c As Integer = m_c1 To m_c2
                        Cell(r, c).SetCellValue(value)
                    Next
                Next
            End Set
        End Property

        ''' <summary>Numbers are stored as numbers, anything else as text.</summary>
        Public WriteOnly Property Value As Object
            Set(ByVal value As Object)
                For r As Integer = m_r1 To m_r2
                    For c As Integer = m_c1 To m_c2
                        If value IsNot Nothing AndAlso Not TypeOf value Is String AndAlso IsNumeric(value) Then
                            Cell(r, c).SetCellValue(CDbl(value))
                        Else
                            Cell(r, c).SetCellValue(CStr(value))
                        End If
                    Next
                Next
            End Set
        End Property

        ''' <summary>Width in characters, as Excel counts it.</summary>
        Public WriteOnly Property ColumnWidth As Double
            Set(ByVal value As Double)
                For c As Integer = m_c1 To m_c2
                    m_ws.Sheet.SetColumnWidth(c - 1, CInt(value * 256))
                Next
            End Set
        End Property

        Public Sub BorderAround()
            For r As Integer = m_r1 To m_r2
                For c As Integer = m_c1 To m_c2
                    Dim flags As Integer = If(r = m_r1, 1, 0) Or If(r = m_r2, 2, 0) Or If(c = m_c1, 4, 0) Or If(c = m_c2, 8, 0)
                    If flags <> 0 Then m_ws.Book.Mark(Cell(r, c), flags)
                Next
            Next
        End Sub

        Public ReadOnly Property CellStyle As RangeStyle
            Get
                Return New RangeStyle(Me)
            End Get
        End Property

        Friend Sub Center()
            For r As Integer = m_r1 To m_r2
                For c As Integer = m_c1 To m_c2
                    m_ws.Book.Mark(Cell(r, c), 16)
                Next
            Next
        End Sub
    End Class

    Public Class RangeStyle
        Private ReadOnly m_range As Range

        Friend Sub New(ByVal range As Range)
            m_range = range
        End Sub

        Public WriteOnly Property HorizontalAlignment As ExcelHAlign
            Set(ByVal value As ExcelHAlign)
                ' Any value centres the cells, because the value is ignored; XlsIO applies the
                ' alignment it is given.
                m_range.Center()
            End Set
        End Property
    End Class

End Namespace
