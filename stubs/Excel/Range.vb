' Stand-in for Excel's interop library over DocumentFormat.OpenXml: Range, a block of cells on one sheet.
Namespace Microsoft.Office.Interop.Excel

    Public Interface Range
        Default Property Item(RowIndex As Object, ColumnIndex As Object) As Object
        ReadOnly Property Row As Integer
        ReadOnly Property Column As Integer
        ReadOnly Property Rows As Range
        ReadOnly Property Columns As Range
        ReadOnly Property Count As Integer
        ReadOnly Property Text As Object
        Property Value As Object
        Property Value2 As Object
    End Interface

    ''' <summary>Text, Value and Value2 work on a one-cell range only; a larger one throws NotSupportedException.</summary>
    Public Class RangeClass
        Implements Range

        Friend Enum Counting
            Cells
            Rows
            Columns
        End Enum

        Private ReadOnly _sheet As WorksheetClass
        Private ReadOnly _row, _column, _rowCount, _columnCount As Integer
        Private ReadOnly _counting As Counting

        Friend Sub New(sheet As WorksheetClass, row As Integer, column As Integer, rowCount As Integer, columnCount As Integer, counting As Counting)
            _sheet = sheet
            _row = row
            _column = column
            _rowCount = rowCount
            _columnCount = columnCount
            _counting = counting
        End Sub

        ''' <summary>The cell at RowIndex, ColumnIndex counted from this range's top-left cell (1, 1); assigning sets its Value.</summary>
        Default Public Property Item(RowIndex As Object, ColumnIndex As Object) As Object Implements Range.Item
            Get
                Dim row = _row + Convert.ToInt32(RowIndex) - 1
                Dim column = _column + Convert.ToInt32(ColumnIndex) - 1
                If row < 1 OrElse row > WorksheetClass.MaxRows Then Throw New ArgumentOutOfRangeException(NameOf(RowIndex))
                If column < 1 OrElse column > WorksheetClass.MaxColumns Then Throw New ArgumentOutOfRangeException(NameOf(ColumnIndex))
                Return New RangeClass(_sheet, row, column, 1, 1, Counting.Cells)
            End Get
            Set(value As Object)
                CType(Item(RowIndex, ColumnIndex), RangeClass).Value = value
            End Set
        End Property

        Public ReadOnly Property Row As Integer Implements Range.Row
            Get
                Return _row
            End Get
        End Property

        Public ReadOnly Property Column As Integer Implements Range.Column
            Get
                Return _column
            End Get
        End Property

        ''' <summary>The same block; its Count is the number of rows.</summary>
        Public ReadOnly Property Rows As Range Implements Range.Rows
            Get
                Return New RangeClass(_sheet, _row, _column, _rowCount, _columnCount, Counting.Rows)
            End Get
        End Property

        ''' <summary>The same block; its Count is the number of columns.</summary>
        Public ReadOnly Property Columns As Range Implements Range.Columns
            Get
                Return New RangeClass(_sheet, _row, _column, _rowCount, _columnCount, Counting.Columns)
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements Range.Count
            Get
                Select Case _counting
                    Case Counting.Rows : Return _rowCount
                    Case Counting.Columns : Return _columnCount
                    Case Else : Return CInt(CLng(_rowCount) * _columnCount)
                End Select
            End Get
        End Property

        ''' <summary>The cell's text as shown; "" for an empty cell.</summary>
        Public ReadOnly Property Text As Object Implements Range.Text
            Get
                Dim c = FindCell()
                Return If(c Is Nothing, "", c.Text)
            End Get
        End Property

        ''' <summary>Like Value2, but a number in a date format is a Date.</summary>
        Public Property Value As Object Implements Range.Value
            Get
                Dim c = FindCell()
                If c Is Nothing Then Return Nothing
                ' Excel's Value also gives a Decimal for a cell in a currency format; this stub
                ' gives the Double, and only a date format changes the type.
                If TypeOf c.Value2 Is Double AndAlso c.IsDateFormat Then Return Date.FromOADate(CDbl(c.Value2))
                ' An error cell yields its text here, where Excel's interop yields an Int32 error
                ' code; the cell's IsError flag is not consulted.
                Return c.Value2
            End Get
            Set(value As Object)
                StoreCell().Assign(value)
            End Set
        End Property

        ''' <summary>Nothing, a String, a Double or a Boolean.</summary>
        Public Property Value2 As Object Implements Range.Value2
            Get
                Dim c = FindCell()
                Return If(c Is Nothing, Nothing, c.Value2)
            End Get
            Set(value As Object)
                StoreCell().Assign(value)
            End Set
        End Property

        Private Sub CheckOneCell()
            ' Excel itself reads and writes a multi-cell block as a 1-based two-dimensional array;
            ' in this stub such a call fails instead.
            If _rowCount <> 1 OrElse _columnCount <> 1 Then Throw New NotSupportedException("This stand-in reads and writes one cell at a time.")
        End Sub

        Private Function FindCell() As Cell
            CheckOneCell()
            Dim c As Cell = Nothing
            _sheet.CellMap.TryGetValue(WorksheetClass.Key(_row, _column), c)
            Return c
        End Function

        Private Function StoreCell() As Cell
            Dim c = FindCell()
            If c Is Nothing Then
                c = New Cell()
                _sheet.CellMap(WorksheetClass.Key(_row, _column)) = c
            End If
            Return c
        End Function
    End Class

End Namespace
