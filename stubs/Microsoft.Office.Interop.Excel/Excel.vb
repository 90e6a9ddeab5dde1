' Stand-in for Excel's interop library: Excel is a host program that this machine lacks. It holds
' only what the import form calls, and reads the real .xls or .xlsx file with ExcelDataReader. As in
' Excel, an open workbook keeps its file open, so that no one can write to it, until it is closed.
Imports System.IO
Imports ExcelDataReader

Public Class ApplicationClass
    Public ReadOnly Property Workbooks As New Workbooks

    ' Closes the workbooks left open, as Excel does when it quits.
    Public Sub Quit()
        Workbooks.Opened.ForEach(Sub(book) book.Close())
    End Sub
End Class

Public Class Workbooks
    Friend ReadOnly Opened As New List(Of Workbook)

    Public Function Open(ByVal path As String) As Workbook
        Dim book As New Workbook(File.Open(path, FileMode.Open, FileAccess.Read, FileShare.Read))
        Opened.Add(book)
        Using reader = ExcelReaderFactory.CreateReader(book.Stream, New ExcelReaderConfiguration With {.LeaveOpen = True})
            Do
                Dim rows As New List(Of Object())
                While reader.Read()
                    rows.Add(Enumerable.Range(0, reader.FieldCount).Select(Function(column) reader.GetValue(column)).ToArray())
                End While
                book.Sheets.Add(New Worksheet(reader.Name, rows))
            Loop While reader.NextResult()
        End Using
        Return book
    End Function
End Class

Public Class Workbook
    Friend ReadOnly Stream As FileStream
    Public ReadOnly Property Sheets As New List(Of Worksheet)

    Friend Sub New(ByVal stream As FileStream)
        Me.Stream = stream
    End Sub

    Public Sub Close()
        Stream.Dispose()
    End Sub

    Public ReadOnly Property Worksheets(ByVal name As String) As Worksheet
        Get
            Return Sheets.Single(Function(sheet) sheet.Name = name)
        End Get
    End Property
End Class

Public Class Worksheet
    Public ReadOnly Property Name As String
    ' From the first row and column that hold a value to the last row and column that the file holds.
    Public ReadOnly Property UsedRange As Range

    Public Sub New(ByVal name As String, ByVal rows As List(Of Object()))
        Me.Name = name
        Dim firstColumns = rows.Select(Function(row) Array.FindIndex(row, Function(value) value IsNot Nothing)).ToList()
        Dim top = Math.Max(firstColumns.FindIndex(Function(column) column >= 0), 0) + 1
        Dim left = firstColumns.Where(Function(column) column >= 0).DefaultIfEmpty(0).Min() + 1
        UsedRange = New Range(rows, top, left, rows.Count - top + 1, If(rows.Count = 0, 0, rows.Max(Function(row) row.Length)) - left + 1)
    End Sub
End Class

Public Class Range
    Private ReadOnly sheetRows As List(Of Object())
    Private ReadOnly top, left, height, width As Integer

    Public Sub New(ByVal sheetRows As List(Of Object()), ByVal top As Integer, ByVal left As Integer, ByVal height As Integer, ByVal width As Integer)
        Me.sheetRows = sheetRows
        Me.top = top
        Me.left = left
        Me.height = height
        Me.width = width
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return height * width
        End Get
    End Property

    ' One cell a row, so that Count counts the rows.
    Public ReadOnly Property Rows As Range
        Get
            Return New Range(sheetRows, top, left, height, 1)
        End Get
    End Property

    ' One cell a column, so that Count counts the columns.
    Public ReadOnly Property Columns As Range
        Get
            Return New Range(sheetRows, top, left, 1, width)
        End Get
    End Property

    Public ReadOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Range
        Get
            Return New Range(sheetRows, top + row - 1, left + column - 1, 1, 1)
        End Get
    End Property

    ' The sheet's number for the range's first row.
    Public ReadOnly Property Row As Integer
        Get
            Return top
        End Get
    End Property

    ' The top left cell's value as Excel gives it: String, Double, Date or Boolean, Nothing when empty.
    Public ReadOnly Property Value As Object
        Get
            If top > sheetRows.Count OrElse left > sheetRows(top - 1).Length Then Return Nothing
            Return sheetRows(top - 1)(left - 1)
        End Get
    End Property
End Class
