' Stand-in for Excel's interop library over DocumentFormat.OpenXml: reading and writing the .xlsx file.
Imports System.Globalization
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports X = DocumentFormat.OpenXml.Spreadsheet

Namespace Microsoft.Office.Interop.Excel

    Friend Module XlsxFile

        ''' <summary>The built-in number formats of ECMA-376 (part 1, 18.8.30) by id; 14 as Excel shows it in en-US.</summary>
        Private ReadOnly BuiltInFormats As New Dictionary(Of UInteger, String) From {
            {1UI, "0"}, {2UI, "0.00"}, {3UI, "#,##0"}, {4UI, "#,##0.00"}, {9UI, "0%"}, {10UI, "0.00%"},
            {11UI, "0.00E+00"}, {12UI, "# ?/?"}, {13UI, "# ??/??"}, {14UI, "m/d/yyyy"}, {15UI, "d-mmm-yy"},
            {16UI, "d-mmm"}, {17UI, "mmm-yy"}, {18UI, "h:mm AM/PM"}, {19UI, "h:mm:ss AM/PM"}, {20UI, "h:mm"},
            {21UI, "h:mm:ss"}, {22UI, "m/d/yyyy h:mm"}, {37UI, "#,##0 ;(#,##0)"}, {38UI, "#,##0 ;[Red](#,##0)"},
            {39UI, "#,##0.00;(#,##0.00)"}, {40UI, "#,##0.00;[Red](#,##0.00)"}, {45UI, "mm:ss"},
            {46UI, "[h]:mm:ss"}, {47UI, "mmss.0"}, {48UI, "##0.0E+0"}, {49UI, "@"}}

        ''' <summary>Adds the file's worksheets, with their cells' values and number formats, to book.</summary>
        Friend Sub Load(path As String, book As WorkbookClass)
            ' Only the cells' values and number formats are read. Formulas, fonts, fills, borders,
            ' column widths and merged cells are left out, unlike Excel, which opens all of them.
            Using stream As New MemoryStream(File.ReadAllBytes(path)), doc = SpreadsheetDocument.Open(stream, False)
                Dim part = doc.WorkbookPart
                Dim strings As New List(Of String)()
                If part.SharedStringTablePart IsNot Nothing Then
                    For Each item In part.SharedStringTablePart.SharedStringTable.Elements(Of X.SharedStringItem)()
                        strings.Add(PlainText(item))
                    Next
                End If
                Dim styleFormats = ReadStyleFormats(part)

                Dim activeTab = 0
                Dim view = part.Workbook.BookViews?.Elements(Of X.WorkbookView)().FirstOrDefault()
                If view?.ActiveTab IsNot Nothing Then activeTab = CInt(view.ActiveTab.Value)

                Dim tab = 0
                For Each entry In part.Workbook.Sheets.Elements(Of X.Sheet)()
                    Dim sheetPart = TryCast(part.GetPartById(entry.Id.Value), WorksheetPart)
                    ' Chart sheets have no WorksheetPart, so they are skipped here, unlike Excel,
                    ' which opens them as sheets of the workbook.
                    If sheetPart IsNot Nothing Then
                        If tab = activeTab Then book.ActiveIndex = book.SheetCount
                        LoadCells(sheetPart, book.AddSheet(entry.Name.Value), strings, styleFormats)
                    End If
                    tab += 1
                Next
            End Using
        End Sub

        ''' <summary>Each cell style's number format code, Nothing for General, by style index.</summary>
        Private Function ReadStyleFormats(part As WorkbookPart) As List(Of String)
            Dim result As New List(Of String)()
            Dim sheet = part.WorkbookStylesPart?.Stylesheet
            If sheet?.CellFormats Is Nothing Then Return result
            Dim custom As New Dictionary(Of UInteger, String)()
            If sheet.NumberingFormats IsNot Nothing Then
                For Each f In sheet.NumberingFormats.Elements(Of X.NumberingFormat)()
                    custom(f.NumberFormatId.Value) = f.FormatCode.Value
                Next
            End If
            For Each xf In sheet.CellFormats.Elements(Of X.CellFormat)()
                Dim id = If(xf.NumberFormatId Is Nothing, 0UI, xf.NumberFormatId.Value)
                Dim code As String = Nothing
                If Not custom.TryGetValue(id, code) Then BuiltInFormats.TryGetValue(id, code)
                If code IsNot Nothing AndAlso code.Equals("General", StringComparison.OrdinalIgnoreCase) Then code = Nothing
                result.Add(code)
            Next
            Return result
        End Function

        Private Sub LoadCells(part As WorksheetPart, sheet As WorksheetClass, strings As List(Of String), styleFormats As List(Of String))
            Dim data = part.Worksheet.GetFirstChild(Of X.SheetData)()
            If data Is Nothing Then Return
            Dim row = 0
            For Each r In data.Elements(Of X.Row)()
                row = If(r.RowIndex Is Nothing, row + 1, CInt(r.RowIndex.Value))
                Dim column = 0
                For Each c In r.Elements(Of X.Cell)()
                    column = If(c.CellReference Is Nothing, column + 1, ColumnOf(c.CellReference.Value))
                    Dim cell As New Cell()
                    If c.StyleIndex IsNot Nothing AndAlso c.StyleIndex.Value < styleFormats.Count Then cell.FormatCode = styleFormats(CInt(c.StyleIndex.Value))
                    Dim raw = c.CellValue?.Text
                    Dim kind = If(c.DataType Is Nothing, X.CellValues.Number, c.DataType.Value)
                    Select Case kind
                        Case X.CellValues.InlineString
                            If c.InlineString IsNot Nothing Then cell.Value2 = PlainText(c.InlineString)
                        Case X.CellValues.SharedString
                            If raw IsNot Nothing Then cell.Value2 = strings(Integer.Parse(raw, CultureInfo.InvariantCulture))
                        Case X.CellValues.String
                            cell.Value2 = raw
                        Case X.CellValues.Boolean
                            If raw IsNot Nothing Then cell.Value2 = raw.Trim() = "1" OrElse raw.Trim().Equals("true", StringComparison.OrdinalIgnoreCase)
                        Case X.CellValues.Error
                            ' An error cell keeps its error text, such as "#N/A", in Value2;
                            ' Excel's Value2 gives an Integer error code for an error cell
                            ' instead.
                            cell.Value2 = raw
                            cell.IsError = True
                        Case X.CellValues.Date
                            If raw IsNot Nothing Then cell.Assign(Date.Parse(raw, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind))
                        Case Else
                            If raw IsNot Nothing Then cell.Value2 = Double.Parse(raw, NumberStyles.Float, CultureInfo.InvariantCulture)
                    End Select
                    If TypeOf cell.Value2 Is String AndAlso CStr(cell.Value2).Length = 0 Then cell.Value2 = Nothing
                    sheet.CellMap(WorksheetClass.Key(row, column)) = cell
                Next
            Next
        End Sub

        ''' <summary>The text of a shared or inline string: its own text or its runs' text, phonetic runs left out.</summary>
        Private Function PlainText(item As OpenXmlElement) As String
            Dim own = item.GetFirstChild(Of X.Text)()
            If own IsNot Nothing Then Return own.Text
            Return String.Concat(item.Elements(Of X.Run)().Select(Function(run) If(run.Text?.Text, "")))
        End Function

        ''' <summary>"AB12" gives 28.</summary>
        Private Function ColumnOf(reference As String) As Integer
            Dim column = 0
            For Each ch In reference.ToUpperInvariant()
                If ch < "A"c OrElse ch > "Z"c Then Exit For
                column = column * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            Return column
        End Function

        Private Function ReferenceOf(row As Integer, column As Integer) As String
            Dim letters = ""
            Do While column > 0
                Dim remainder = (column - 1) Mod 26
                letters = ChrW(AscW("A"c) + remainder) & letters
                column = (column - 1) \ 26
            Loop
            Return letters & row.ToString(CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Writes the sheets to a new .xlsx file at path: strings inline, numbers, booleans, errors, and each number format used.</summary>
        Friend Sub Save(path As String, sheets As List(Of WorksheetClass), activeIndex As Integer)
            Dim directory = System.IO.Path.GetDirectoryName(path)
            ' A missing folder is created here, where Excel's SaveAs fails on a path whose folder
            ' does not exist.
            If Not String.IsNullOrEmpty(directory) Then System.IO.Directory.CreateDirectory(directory)
            ' An existing file is replaced without asking, where Excel asks first unless its
            ' alerts are turned off.
            If File.Exists(path) Then File.Delete(path)

            ' Style 0 is General; each other number format used gets the next style index.
            Dim styleOf As New Dictionary(Of String, UInteger)()
            Using doc = SpreadsheetDocument.Create(path, SpreadsheetDocumentType.Workbook)
                Dim part = doc.AddWorkbookPart()
                part.Workbook = New X.Workbook()
                part.Workbook.AppendChild(New X.BookViews(New X.WorkbookView() With {.ActiveTab = CUInt(System.Math.Max(0, activeIndex))}))
                Dim entries = part.Workbook.AppendChild(New X.Sheets())
                Dim number = 0UI
                For Each sheet In sheets
                    number += 1UI
                    Dim sheetPart = part.AddNewPart(Of WorksheetPart)()
                    ' Only values and number formats are written, with every cell in Calibri 11.
                    ' Excel also saves formulas, fonts, fills, borders and column widths.
                    sheetPart.Worksheet = New X.Worksheet(WriteCells(sheet, styleOf))
                    entries.AppendChild(New X.Sheet() With {.Id = part.GetIdOfPart(sheetPart), .SheetId = number, .Name = sheet.Name})
                Next
                Dim stylesPart = part.AddNewPart(Of WorkbookStylesPart)()
                stylesPart.Stylesheet = WriteStyles(styleOf)
            End Using
        End Sub

        Private Function WriteCells(sheet As WorksheetClass, styleOf As Dictionary(Of String, UInteger)) As X.SheetData
            Dim data As New X.SheetData()
            Dim current As X.Row = Nothing
            For Each k In sheet.CellMap.Keys.OrderBy(Function(v) v)
                Dim cell = sheet.CellMap(k)
                Dim row = CInt(k >> 16), column = CInt(k And &HFFFFL)
                If current Is Nothing OrElse current.RowIndex.Value <> CUInt(row) Then
                    current = data.AppendChild(New X.Row() With {.RowIndex = CUInt(row)})
                End If
                Dim c As New X.Cell() With {.CellReference = ReferenceOf(row, column)}
                If cell.FormatCode IsNot Nothing Then
                    If Not styleOf.ContainsKey(cell.FormatCode) Then styleOf(cell.FormatCode) = CUInt(styleOf.Count + 1)
                    c.StyleIndex = styleOf(cell.FormatCode)
                End If
                If cell.IsError Then
                    c.DataType = X.CellValues.Error
                    c.CellValue = New X.CellValue(CStr(cell.Value2))
                ElseIf TypeOf cell.Value2 Is String Then
                    c.DataType = X.CellValues.InlineString
                    c.InlineString = New X.InlineString(New X.Text(CStr(cell.Value2)) With {.Space = SpaceProcessingModeValues.Preserve})
                ElseIf TypeOf cell.Value2 Is Boolean Then
                    c.DataType = X.CellValues.Boolean
                    c.CellValue = New X.CellValue(If(CBool(cell.Value2), "1", "0"))
                ElseIf TypeOf cell.Value2 Is Double Then
                    c.CellValue = New X.CellValue(CDbl(cell.Value2).ToString("R", CultureInfo.InvariantCulture))
                End If
                current.AppendChild(c)
            Next
            Return data
        End Function

        Private Function WriteStyles(styleOf As Dictionary(Of String, UInteger)) As X.Stylesheet
            Dim xfs As New X.CellFormats(New X.CellFormat() With {.NumberFormatId = 0UI, .FontId = 0UI, .FillId = 0UI, .BorderId = 0UI, .FormatId = 0UI})
            Dim custom As New X.NumberingFormats()
            Dim nextCustomId = 164UI
            For Each pair In styleOf.OrderBy(Function(p) p.Value)
                Dim id = BuiltInFormats.FirstOrDefault(Function(b) b.Value = pair.Key).Key
                If id = 0UI Then
                    id = nextCustomId
                    nextCustomId += 1UI
                    custom.AppendChild(New X.NumberingFormat() With {.NumberFormatId = id, .FormatCode = pair.Key})
                End If
                xfs.AppendChild(New X.CellFormat() With {.NumberFormatId = id, .FontId = 0UI, .FillId = 0UI, .BorderId = 0UI, .FormatId = 0UI, .ApplyNumberFormat = True})
            Next
            Dim styles As New X.Stylesheet()
            If custom.HasChildren Then styles.AppendChild(custom)
            styles.AppendChild(New X.Fonts(New X.Font(New X.FontSize() With {.Val = 11}, New X.FontName() With {.Val = "Calibri"})))
            styles.AppendChild(New X.Fills(New X.Fill(New X.PatternFill() With {.PatternType = X.PatternValues.None}),
                                           New X.Fill(New X.PatternFill() With {.PatternType = X.PatternValues.Gray125})))
            styles.AppendChild(New X.Borders(New X.Border(New X.LeftBorder(), New X.RightBorder(), New X.TopBorder(), New X.BottomBorder(), New X.DiagonalBorder())))
            styles.AppendChild(New X.CellStyleFormats(New X.CellFormat() With {.NumberFormatId = 0UI, .FontId = 0UI, .FillId = 0UI, .BorderId = 0UI}))
            styles.AppendChild(xfs)
            Return styles
        End Function

    End Module

End Namespace
