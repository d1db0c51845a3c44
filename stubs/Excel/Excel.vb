' Stand-in for Microsoft Excel's interop library (Microsoft.Office.Interop.Excel), used because
' Excel and COM are not available here. It keeps only the members the program calls.
'
' Written from the program's own calls. An Application holds workbooks; each workbook has one
' sheet that keeps the values written into its cells (row, column -> value) and the simple
' formatting set on them as plain properties. _Workbook.SaveAs writes the values to the given
' file name (".xlsx" added when it has no extension, as Excel adds its default format's
' extension), as tab-separated text: one line per row from row 1, one field per
' column from column 1. In a field, "\" is written "\\", a tab "\t", a carriage return "\r" and
' a line feed "\n". The text is UTF-8 without a byte order mark.
'
' Most calls reach Range, Font, Interior and Borders late bound (Option Strict Off), so their
' members are found by name at run time.

Namespace Microsoft.Office.Interop.Excel

    ' Enum values follow the numbers the program itself writes for the same settings elsewhere
    ' (for example HorizontalAlignment = 3 and VerticalAlignment = 2 for centred text,
    ' Borders.Weight = 2 or 3, Interior.Pattern = 1, Borders.LineStyle = 1).
    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum XlBorderWeight
        xlThin = 2
        xlMedium = 3
    End Enum

    Public Enum XlHAlign
        xlHAlignCenter = 3
    End Enum

    Public Enum XlVAlign
        xlVAlignCenter = 2
    End Enum

    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum

    Public Enum Constants
        xlSolid = 1
    End Enum

    ''' <summary>The Excel program. Cells, Rows and Columns refer to the active workbook's sheet.</summary>
    Public Class Application
        Public Property Visible As Boolean = False
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As New Workbooks()

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        ''' <summary>The workbook added last and still open, or Nothing.</summary>
        Public ReadOnly Property ActiveWorkbook As _Workbook
            Get
                Return Workbooks.Active
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Sheet().AllCells
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return Sheet().AllRows
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return Sheet().AllColumns
            End Get
        End Property

        ''' <summary>Closes the workbooks without saving them.</summary>
        Public Sub Quit()
            Workbooks.Close()
        End Sub

        Private Function Sheet() As Worksheet
            Dim book = ActiveWorkbook
            If book Is Nothing Then Throw New InvalidOperationException("No workbook is open: call Workbooks.Add first.")
            Return book.Sheet
        End Function
    End Class

    Public Class Workbooks
        Private ReadOnly _open As New List(Of _Workbook)

        Public Function Add() As _Workbook
            Dim book As New _Workbook()
            _open.Add(book)
            Return book
        End Function

        ''' <summary>Closes every open workbook without saving it.</summary>
        Public Sub Close()
            _open.Clear()
        End Sub

        Friend ReadOnly Property Active As _Workbook
            Get
                If _open.Count = 0 Then Return Nothing
                Return _open(_open.Count - 1)
            End Get
        End Property
    End Class

    Public Class _Workbook
        Friend ReadOnly Sheet As New Worksheet()

        ''' <summary>
        ''' Writes the sheet's values to Filename, with ".xlsx" added when it has no extension as
        ''' Excel does, as tab-separated UTF-8 text, one line per row. An existing file is replaced.
        ''' </summary>
        Public Sub SaveAs(Filename As Object, Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange)
            Dim path = Convert.ToString(Filename, CultureInfo.InvariantCulture)
            If String.IsNullOrEmpty(path) Then Throw New ArgumentException("SaveAs needs a file name.", NameOf(Filename))
            If IO.Path.GetExtension(path.Replace("\"c, "/"c)) = "" Then path &= ".xlsx"
            File.WriteAllText(path, Sheet.ToText(), New UTF8Encoding(False))
        End Sub
    End Class

    ''' <summary>One sheet: the cells, rows and columns touched so far, made on first use.</summary>
    Friend Class Worksheet
        Friend ReadOnly AllCells, AllRows, AllColumns As Range
        Private ReadOnly _cells As New Dictionary(Of (Integer, Integer), Range)
        Private ReadOnly _rows As New Dictionary(Of Integer, Range)
        Private ReadOnly _columns As New Dictionary(Of Integer, Range)

        Friend Sub New()
            AllCells = New Range(Me, RangeKind.AllCells, 1, 1)
            AllRows = New Range(Me, RangeKind.AllRows, 1, 1)
            AllColumns = New Range(Me, RangeKind.AllColumns, 1, 1)
        End Sub

        Friend Function Cell(row As Integer, column As Integer) As Range
            CheckRow(row)
            CheckColumn(column)
            Dim found As Range = Nothing
            If Not _cells.TryGetValue((row, column), found) Then
                found = New Range(Me, RangeKind.Cell, row, column)
                _cells.Add((row, column), found)
            End If
            Return found
        End Function

        Friend Function Row(index As Integer) As Range
            CheckRow(index)
            Dim found As Range = Nothing
            If Not _rows.TryGetValue(index, found) Then
                found = New Range(Me, RangeKind.Row, index, 1)
                _rows.Add(index, found)
            End If
            Return found
        End Function

        Friend Function Column(index As Integer) As Range
            CheckColumn(index)
            Dim found As Range = Nothing
            If Not _columns.TryGetValue(index, found) Then
                found = New Range(Me, RangeKind.Column, 1, index)
                _columns.Add(index, found)
            End If
            Return found
        End Function

        Private Shared Sub CheckRow(row As Integer)
            If row < 1 OrElse row > 1048576 Then Throw New ArgumentOutOfRangeException(NameOf(row), row, "Row numbers go from 1 to 1048576.")
        End Sub

        Private Shared Sub CheckColumn(column As Integer)
            If column < 1 OrElse column > 16384 Then Throw New ArgumentOutOfRangeException(NameOf(column), column, "Column numbers go from 1 to 16384.")
        End Sub

        ''' <summary>The values as tab-separated lines, up to the last row and column holding one.</summary>
        Friend Function ToText() As String
            Dim lastRow = 0, lastColumn = 0
            For Each pair In _cells
                If pair.Value.CellValue IsNot Nothing Then
                    lastRow = Math.Max(lastRow, pair.Key.Item1)
                    lastColumn = Math.Max(lastColumn, pair.Key.Item2)
                End If
            Next
            Dim text As New StringBuilder()
            For r = 1 To lastRow
                For c = 1 To lastColumn
                    If c > 1 Then text.Append(ControlChars.Tab)
                    Dim found As Range = Nothing
                    If _cells.TryGetValue((r, c), found) Then text.Append(Escape(found.CellValue))
                Next
                text.Append(ControlChars.Lf)
            Next
            Return text.ToString()
        End Function

        Private Shared Function Escape(value As Object) As String
            Dim s = Convert.ToString(value, CultureInfo.InvariantCulture)
            If s Is Nothing Then Return ""
            Return s.Replace("\", "\\").Replace(ControlChars.Tab, "\t").Replace(ControlChars.Cr, "\r").Replace(ControlChars.Lf, "\n")
        End Function
    End Class

    Friend Enum RangeKind
        AllCells
        AllRows
        AllColumns
        Cell
        Row
        Column
    End Enum

    ''' <summary>
    ''' A cell, a row, a column, or all cells, rows or columns of a sheet. Item picks one of them:
    ''' Cells(row, column), Rows(row) or Columns(column); setting Item stores a cell's value.
    ''' </summary>
    Public Class Range
        Private ReadOnly _sheet As Worksheet
        Private ReadOnly _kind As RangeKind
        Private ReadOnly _row, _column As Integer
        Friend CellValue As Object

        Public Property NumberFormat As Object
        Public Property HorizontalAlignment As Object
        Public Property VerticalAlignment As Object
        Public Property ColumnWidth As Object
        Public Property RowHeight As Object
        Public ReadOnly Property Font As New Font()
        Public ReadOnly Property Interior As New Interior()
        Public ReadOnly Property Borders As New Borders()

        Friend Sub New(sheet As Worksheet, kind As RangeKind, row As Integer, column As Integer)
            _sheet = sheet
            _kind = kind
            _row = row
            _column = column
        End Sub

        Default Public Property Item(RowIndex As Integer, Optional ColumnIndex As Integer = 1) As Object
            Get
                Return Pick(RowIndex, ColumnIndex)
            End Get
            Set(value As Object)
                Pick(RowIndex, ColumnIndex).CellValue = value
            End Set
        End Property

        Private Function Pick(rowIndex As Integer, columnIndex As Integer) As Range
            Select Case _kind
                Case RangeKind.AllCells : Return _sheet.Cell(rowIndex, columnIndex)
                Case RangeKind.AllRows : Return _sheet.Row(rowIndex)
                Case RangeKind.AllColumns : Return _sheet.Column(rowIndex)
                Case Else ' counted from this range's top-left cell
                    Return _sheet.Cell(_row + rowIndex - 1, _column + columnIndex - 1)
            End Select
        End Function
    End Class

    Public Class Font
        Public Property Size As Object
        Public Property Color As Object
        Public Property Bold As Object
        Public Property Italic As Object
    End Class

    Public Class Interior
        Public Property Color As Object
        Public Property ColorIndex As Object
        Public Property Pattern As Object
    End Class

    Public Class Borders
        Public Property LineStyle As Object
        Public Property Weight As Object
        Public Property Color As Object
    End Class

End Namespace
