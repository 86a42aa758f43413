' Stand-in for Excel's interop library over DocumentFormat.OpenXml: Worksheet and the cells it holds.
Namespace Microsoft.Office.Interop.Excel

    Public Interface Worksheet
        ReadOnly Property Cells As Range
        ReadOnly Property UsedRange As Range
    End Interface

    Public Class WorksheetClass
        Implements Worksheet

        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384

        Friend ReadOnly Name As String
        ''' <summary>Cells present in the file or written since, by Key(row, column).</summary>
        Friend ReadOnly CellMap As New Dictionary(Of Long, Cell)()

        Friend Sub New(name As String)
            Me.Name = name
        End Sub

        Friend Shared Function Key(row As Integer, column As Integer) As Long
            Return (CLng(row) << 16) Or column
        End Function

        ''' <summary>Every cell of the sheet; Cells(row, column) is one cell.</summary>
        Public ReadOnly Property Cells As Range Implements Worksheet.Cells
            Get
                Return New RangeClass(Me, 1, 1, MaxRows, MaxColumns, RangeClass.Counting.Cells)
            End Get
        End Property

        ''' <summary>The smallest block holding every cell the file had (formatted-only cells too) or that was written; A1 on an empty sheet.</summary>
        Public ReadOnly Property UsedRange As Range Implements Worksheet.UsedRange
            Get
                If CellMap.Count = 0 Then Return New RangeClass(Me, 1, 1, 1, 1, RangeClass.Counting.Cells)
                Dim top = Integer.MaxValue, left = Integer.MaxValue, bottom = 0, right = 0
                For Each k In CellMap.Keys
                    Dim row = CInt(k >> 16), column = CInt(k And &HFFFFL)
                    top = Math.Min(top, row) : bottom = Math.Max(bottom, row)
                    left = Math.Min(left, column) : right = Math.Max(right, column)
                Next
                Return New RangeClass(Me, top, left, bottom - top + 1, right - left + 1, RangeClass.Counting.Cells)
            End Get
        End Property
    End Class

    ''' <summary>One cell: Value2 is Nothing, a String, a Double, a Boolean or an error's text (#N/A…); FormatCode Nothing means General.</summary>
    Friend Class Cell
        Friend Value2 As Object
        Friend FormatCode As String
        Friend IsError As Boolean

        Friend ReadOnly Property IsDateFormat As Boolean
            Get
                If FormatCode Is Nothing Then Return False
                Dim format As New ExcelNumberFormat.NumberFormat(FormatCode)
                Return format.IsValid AndAlso format.IsDateTimeFormat
            End Get
        End Property

        ''' <summary>The text Excel shows for the cell, its number format applied (column width aside).</summary>
        Friend ReadOnly Property Text As String
            Get
                If Value2 Is Nothing Then Return ""
                If TypeOf Value2 Is Boolean Then Return If(CBool(Value2), "TRUE", "FALSE")
                If TypeOf Value2 Is String Then Return CStr(Value2)
                Dim format As New ExcelNumberFormat.NumberFormat(If(FormatCode, "General"))
                If Not format.IsValid Then format = New ExcelNumberFormat.NumberFormat("General")
                Return format.Format(Value2, Globalization.CultureInfo.CurrentCulture)
            End Get
        End Property

        ''' <summary>Stores what a caller assigns: numbers become Double, a Date its serial number with a date format, "" clears.</summary>
        Friend Sub Assign(value As Object)
            IsError = False
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                Value2 = Nothing
            ElseIf TypeOf value Is String OrElse TypeOf value Is Char Then
                Dim s = value.ToString()
                Value2 = If(s.Length = 0, Nothing, s)
            ElseIf TypeOf value Is Boolean Then
                Value2 = value
            ElseIf TypeOf value Is Date Then
                Dim d = CDate(value)
                Value2 = d.ToOADate()
                If Not IsDateFormat Then FormatCode = If(d.TimeOfDay = TimeSpan.Zero, "m/d/yyyy", "m/d/yyyy h:mm")
            ElseIf Type.GetTypeCode(value.GetType()) >= TypeCode.SByte AndAlso Type.GetTypeCode(value.GetType()) <= TypeCode.Decimal Then
                Value2 = Convert.ToDouble(value, Globalization.CultureInfo.InvariantCulture)
            Else
                Value2 = value.ToString()
            End If
        End Sub
    End Class

End Namespace
