' Stands in for Microsoft Excel, a host program reached through COM that cannot be had here. It
' holds only the members that Form1 calls, reads the workbook through the ExcelDataReader package
' and never writes it. Workbooks, sheets, rows and columns are counted from 1, as in Excel; a
' cell's Value is a Double for a number, a String for text and Nothing when empty.

Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks

    ''' <summary>
    ''' Nothing is left to end: Open has already read and closed the file.
    ''' </summary>
    Public Sub Quit()
    End Sub
End Class

Public Class Workbooks
    Private ReadOnly Opened As New List(Of Workbook)

    ''' <summary>
    ''' Reads every sheet of the file, which is opened for reading only and closed again before
    ''' this returns.
    ''' </summary>
    Public Function Open(Filename As String) As Workbook
        Dim Kniga As New Workbook
        Using Stream = IO.File.Open(Filename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite),
              Reader = ExcelDataReader.ExcelReaderFactory.CreateReader(Stream)
            Do
                Dim Cells As New List(Of Object())
                While Reader.Read()
                    Dim Row(Reader.FieldCount - 1) As Object
                    For i = 0 To Row.Length - 1
                        Row(i) = Reader.GetValue(i)
                    Next
                    Cells.Add(Row)
                End While
                Kniga.Worksheets.Add(New Worksheet(Cells, Reader.FieldCount))
            Loop While Reader.NextResult()
        End Using
        Opened.Add(Kniga)
        Return Kniga
    End Function

    Default Public ReadOnly Property Item(Index As Integer) As Workbook
        Get
            Return Opened(Index - 1)
        End Get
    End Property
End Class

Public Class Workbook
    Public ReadOnly Property Worksheets As New Sheets

    ''' <summary>
    ''' The file was read whole by Open and is never written, so there is nothing to save.
    ''' </summary>
    Public Sub Close(Optional SaveChanges As Object = Nothing)
    End Sub
End Class

Public Class Sheets
    Private ReadOnly Items As New List(Of Worksheet)

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Integer) As Worksheet
        Get
            Return Items(Index - 1)
        End Get
    End Property

    Friend Sub Add(Sheet As Worksheet)
        Items.Add(Sheet)
    End Sub
End Class

Public Class Worksheet
    ''' <summary>
    ''' The block from the first to the last row and column that hold anything.
    ''' </summary>
    Public ReadOnly Property UsedRange As Range
    ''' <summary>
    ''' All the sheet's cells, from A1; a cell beyond UsedRange is empty.
    ''' </summary>
    Public ReadOnly Property Cells As Range

    Friend Sub New(Rows As List(Of Object()), Columns As Integer)
        Cells = New Range(Rows, 1, 1, Rows.Count, Columns, Rows.Count * Columns)
        Dim Top = Rows.FindIndex(Function(Row) Row.Any(Function(Value) Value IsNot Nothing)) + 1
        Dim Left = Rows.Select(Function(Row) Array.FindIndex(Row, Function(Value) Value IsNot Nothing)).Where(Function(Index) Index >= 0).DefaultIfEmpty(0).Min() + 1
        UsedRange = New Range(Rows, Top, Left, Rows.Count - Top + 1, Columns - Left + 1, (Rows.Count - Top + 1) * (Columns - Left + 1))
    End Sub
End Class

''' <summary>
''' A block of a sheet's cells, Height rows by Width columns, whose first cell is at Row, Column.
''' </summary>
Public Class Range
    Private ReadOnly Sheet As List(Of Object())
    Private ReadOnly Height, Width As Integer
    ''' <summary>
    ''' The sheet row and column of the block's first cell.
    ''' </summary>
    Public ReadOnly Property Row As Integer
    Public ReadOnly Property Column As Integer
    ''' <summary>
    ''' How many cells the block holds; for Rows, how many rows, and for Columns, how many columns.
    ''' </summary>
    Public ReadOnly Property Count As Integer

    Friend Sub New(Sheet As List(Of Object()), Row As Integer, Column As Integer, Height As Integer, Width As Integer, Count As Integer)
        Me.Sheet = Sheet
        Me.Row = Row
        Me.Column = Column
        Me.Height = Height
        Me.Width = Width
        Me.Count = Count
    End Sub

    Public ReadOnly Property Rows As Range
        Get
            Return New Range(Sheet, Row, Column, Height, Width, Height)
        End Get
    End Property

    Public ReadOnly Property Columns As Range
        Get
            Return New Range(Sheet, Row, Column, Height, Width, Width)
        End Get
    End Property

    ''' <summary>
    ''' The cell at RowIndex, ColumnIndex, counted from the block's first cell.
    ''' </summary>
    Default Public ReadOnly Property Item(RowIndex As Integer, ColumnIndex As Integer) As Range
        Get
            Return New Range(Sheet, Row + RowIndex - 1, Column + ColumnIndex - 1, 1, 1, 1)
        End Get
    End Property

    ''' <summary>
    ''' The value of the block's first cell.
    ''' </summary>
    Public ReadOnly Property Value As Object
        Get
            If Row > Sheet.Count OrElse Column > Sheet(Row - 1).Length Then
                Return Nothing
            End If
            Return Sheet(Row - 1)(Column - 1)
        End Get
    End Property
End Class
