' Stand-in for Microsoft Excel ("Excel.Application"), as BraviTo's parts lists drive it late-bound: it
' opens a workbook, saves it under another name, fills cells and rows of its sheets and places
' pictures on them. It is not Excel: workbooks are .xlsx files read and written with ClosedXML,
' there is no window (Visible is only kept), and every change is written through to the
' workbook's file at once, as an autosave would, so that a filled list can be read from disk.

Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

<ComVisible(True), ProgId("Excel.Application")>
Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks()
    Public Property Visible As Boolean
    Public Property DisplayAlerts As Boolean

    ''' <summary>Closes every open workbook; there is no Excel process here to end.</summary>
    Public Sub Quit()
        Workbooks.Close()
    End Sub
End Class

Public Class Workbooks
    Private ReadOnly _open As New List(Of Workbook)

    Public Function Open(Filename As String) As Workbook
        Dim book As New Workbook(Filename)
        _open.Add(book)
        Return book
    End Function

    ''' <summary>Closes every open workbook; changes are already in their files.</summary>
    Public Sub Close()
        For Each book As Workbook In _open
            book.Book.Dispose()
        Next
        _open.Clear()
    End Sub
End Class

Public Class Workbook
    Friend ReadOnly Book As XLWorkbook
    Private _file As String

    Friend Sub New(fileName As String)
        _file = fileName
        Book = New XLWorkbook(fileName)
    End Sub

    Public Sub SaveAs(Filename As String)
        _file = Filename
        Save()
    End Sub

    Public Sub Save()
        Book.SaveAs(_file)
    End Sub

    Public ReadOnly Property Worksheets(Index As Object) As Worksheet
        Get
            If TypeOf Index Is String Then Return New Worksheet(Me, Book.Worksheet(CStr(Index)))
            Return New Worksheet(Me, Book.Worksheet(CInt(Index)))
        End Get
    End Property
End Class

Public Class Worksheet
    Friend ReadOnly Owner As Workbook
    Friend ReadOnly Sheet As IXLWorksheet

    Friend Sub New(owner As Workbook, sheet As IXLWorksheet)
        Me.Owner = owner
        Me.Sheet = sheet
    End Sub

    ''' <summary>The cell at row and column; setting it writes the value.</summary>
    Public Property Cells(Row As Integer, Column As Integer) As Object
        Get
            Return New Range(Me, Sheet.Cell(Row, Column).AsRange())
        End Get
        Set(value As Object)
            Sheet.Cell(Row, Column).Value = XLCellValue.FromObject(value)
            Owner.Save()
        End Set
    End Property

    Public ReadOnly Property Rows(Row As Integer) As Range
        Get
            Return New Range(Me, Sheet.Row(Row).AsRange())
        End Get
    End Property

    Public ReadOnly Property Columns(Column As Integer) As Range
        Get
            Return New Range(Me, Sheet.Column(Column).AsRange())
        End Get
    End Property

    Public ReadOnly Property Range(Cell1 As String) As Range
        Get
            Return New Range(Me, Sheet.Range(Cell1))
        End Get
    End Property

    Public ReadOnly Property Shapes As New Shapes(Me)
End Class

Public Class Shapes
    Private ReadOnly _sheet As Worksheet

    Friend Sub New(sheet As Worksheet)
        _sheet = sheet
    End Sub

    ''' <summary>Places the picture file on the sheet (always embedded), position and size in points.</summary>
    Public Sub AddPicture(Filename As String, LinkToFile As Object, SaveWithDocument As Object, Left As Single, Top As Single, Width As Single, Height As Single)
        _sheet.Sheet.AddPicture(Filename).MoveTo(CInt(Left * 4 / 3), CInt(Top * 4 / 3)).WithSize(CInt(Width * 4 / 3), CInt(Height * 4 / 3))
        _sheet.Owner.Save()
    End Sub
End Class

Public Class Range
    Private ReadOnly _sheet As Worksheet
    Private ReadOnly _range As IXLRange

    Friend Sub New(sheet As Worksheet, range As IXLRange)
        _sheet = sheet
        _range = range
    End Sub

    Public ReadOnly Property EntireRow As Range
        Get
            Return New Range(_sheet, _sheet.Sheet.Row(_range.RangeAddress.FirstAddress.RowNumber).AsRange())
        End Get
    End Property

    ''' <summary>Inserts as many rows above this range as it spans; the rows below move down.</summary>
    Public Sub Insert()
        _sheet.Sheet.Row(_range.RangeAddress.FirstAddress.RowNumber).InsertRowsAbove(_range.RowCount())
        _sheet.Owner.Save()
    End Sub

    Public WriteOnly Property RowHeight As Double
        Set(value As Double)
            _sheet.Sheet.Row(_range.RangeAddress.FirstAddress.RowNumber).Height = value
            _sheet.Owner.Save()
        End Set
    End Property

    ''' <summary>Distance from the sheet's left edge in points: a column is 7 pixels a character of its width plus 5.</summary>
    Public ReadOnly Property Left As Double
        Get
            Return Enumerable.Range(1, _range.RangeAddress.FirstAddress.ColumnNumber - 1).Sum(Function(c) (Math.Truncate(_sheet.Sheet.Column(c).Width * 7 + 0.5) + 5) * 0.75)
        End Get
    End Property

    ''' <summary>Distance from the sheet's top edge in points.</summary>
    Public ReadOnly Property Top As Double
        Get
            Return Enumerable.Range(1, _range.RangeAddress.FirstAddress.RowNumber - 1).Sum(Function(r) _sheet.Sheet.Row(r).Height)
        End Get
    End Property

    Public WriteOnly Property ColumnWidth As Double
        Set(value As Double)
            _sheet.Sheet.Column(_range.RangeAddress.FirstAddress.ColumnNumber).Width = value
            _sheet.Owner.Save()
        End Set
    End Property
End Class
