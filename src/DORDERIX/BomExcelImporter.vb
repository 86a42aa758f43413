' Reads part numbers, descriptions and materials from an Excel sheet and writes them into the 名称,
' 规格材料 and 代号 user properties of an Inventor assembly and every document it references.
' ImportFromExcel runs in a fixed order. It reads and validates the workbook through Excel interop
' into a dictionary keyed by normalized part number. It then checks that the assembly BOM
' customization has the required column captions, importing a template if any is missing. Finally
' it walks a deduplicated document list, writing and saving each one. Counts and messages collect
' in a BomExcelImportResult, whose Summary turns them into the report text, and progress goes to
' an optional callback.
Imports System.IO
Imports System.Text
Imports System.Xml.Linq
Imports Inventor
Imports ExcelInterop = Microsoft.Office.Interop.Excel

Namespace DORDERIX
    ''' <summary>
    ''' Holds the outcome of one import; ImportFromExcel fills the counters, and both lists start
    ''' empty rather than Nothing, so Summary can read them without null checks.
    ''' </summary>
    Public Class BomExcelImportResult

        ''' <summary>
        ''' Counts distinct normalized part numbers read from the sheet, not spreadsheet rows,
        ''' because duplicates and blank rows are dropped while reading.
        ''' </summary>
        Public Property ExcelRows As Integer
        Public Property InventorDocuments As Integer
        Public Property Updated As Integer
        Public Property NotFound As Integer
        Public Property Failed As Integer
        Public Property BomTemplateImported As Boolean
        Public Property Messages As New List(Of String)
        Public Property NotFoundPartNumbers As New List(Of String)

        Public ReadOnly Property Summary As String
            Get
                Dim sb As New StringBuilder()
                sb.AppendLine("导入完成")
                sb.AppendLine("Excel 有效零件号: " & ExcelRows)
                sb.AppendLine("Inventor 文档数量: " & InventorDocuments)
                sb.AppendLine("成功匹配并写入: " & Updated)
                sb.AppendLine("Excel 未找到: " & NotFound)
                sb.AppendLine("失败: " & Failed)
                If BomTemplateImported Then
                    sb.AppendLine("BOM 模板: 已导入")
                Else
                    sb.AppendLine("BOM 模板: 当前 BOM 已符合要求")
                End If

                ' Lists no more than 30 unmatched numbers; for example, 45 entries print 30 lines
                ' followed by "另有 15 项".
                If NotFoundPartNumbers.Count > 0 Then
                    sb.AppendLine()
                    sb.AppendLine("未匹配代号:")
                    For Each partNumber In NotFoundPartNumbers.Take(30)
                        sb.AppendLine(" - " & partNumber)
                    Next
                    If NotFoundPartNumbers.Count > 30 Then
                        sb.AppendLine(" ... 另有 " & (NotFoundPartNumbers.Count - 30).ToString() & " 项")
                    End If
                End If

                If Messages.Count > 0 Then
                    sb.AppendLine()
                    sb.AppendLine("提示:")
                    For Each message In Messages
                        sb.AppendLine(" - " & message)
                    Next
                End If

                Return sb.ToString()
            End Get
        End Property

    End Class

    Public Class BomExcelImporter

        Private Const UserPropertySetName As String = "Inventor User Defined Properties"
        Private Const DesignPropertySetName As String = "Design Tracking Properties"
        ''' <summary>
        ''' Compared after NormalizeCaption, so spacing differences in the exported captions do not
        ''' matter.
        ''' </summary>
        Private Shared ReadOnly RequiredBomColumns As String() = {"代号", "名称", "规格材料"}
        ''' <summary>
        ''' Compared after NormalizeExcelHeader, so letter case and line breaks inside header cells
        ''' do not matter.
        ''' </summary>
        Private Shared ReadOnly RequiredExcelHeaders As String() = {"PART NUMBER", "DESCRIPTION", "THICKNESS & MATERIAL"}

        Private Class ExcelBomRow
            Public Property PartNumber As String
            Public Property Description As String
            Public Property Material As String
        End Class

        ''' <summary>
        ''' Throws before touching Inventor if the workbook is missing or has no usable rows, and
        ''' throws if columns are missing with no template; errors in single documents are counted
        ''' instead of thrown.
        ''' </summary>
        Public Function ImportFromExcel(assemblyDoc As AssemblyDocument, workbookPath As String, templatePath As String, progress As Action(Of Integer, Integer, String)) As BomExcelImportResult
            If assemblyDoc Is Nothing Then Throw New ArgumentNullException(NameOf(assemblyDoc))
            If String.IsNullOrWhiteSpace(workbookPath) OrElse Not System.IO.File.Exists(workbookPath) Then
                Throw New FileNotFoundException("请选择有效的 Excel 文件。", workbookPath)
            End If

            Dim result As New BomExcelImportResult()
            Report(progress, 0, 1, "正在检查 Excel 表...")
            Dim excelRows = ReadExcelBom(workbookPath)
            result.ExcelRows = excelRows.Count
            If excelRows.Count = 0 Then
                Throw New InvalidDataException("Excel 中没有读取到有效的 PART NUMBER 数据。")
            End If

            Report(progress, 1, 4, "正在检查 Inventor BOM 列...")
            Dim assemblyBom As BOM = assemblyDoc.ComponentDefinition.BOM
            ' Enables the BOM views before the caption check, and again after any template import,
            ' so the views are on whichever path is taken.
            EnsureBomViews(assemblyBom)
            If Not BomHasRequiredColumns(assemblyBom, result.Messages) Then
                If String.IsNullOrWhiteSpace(templatePath) OrElse Not System.IO.File.Exists(templatePath) Then
                    Throw New FileNotFoundException("当前 BOM 缺少 代号/名称/规格材料 列，且未找到 BOM 模板。", templatePath)
                End If
                assemblyBom.ImportBOMCustomization(templatePath)
                result.BomTemplateImported = True
                result.Messages.Add("当前 BOM 缺少必要列，已导入模板: " & templatePath)
                EnsureBomViews(assemblyBom)
            End If

            Dim documents = GetDocumentsToProcess(assemblyDoc)
            result.InventorDocuments = documents.Count
            ' Kept at least 1 so the callback never receives a total of zero when no documents are
            ' found.
            Dim total = Math.Max(1, documents.Count)
            Dim current = 0

            For Each doc In documents
                current += 1
                ' Falls back to the file name when the Design Tracking part number is blank, so a
                ' document without one can still match a row.
                Dim partNumber = GetPartNumber(doc)
                Report(progress, current, total, "正在写入: " & If(String.IsNullOrWhiteSpace(partNumber), doc.DisplayName, partNumber))

                Try
                    Dim normalizedPartNumber = NormalizePartNumber(partNumber)
                    ' The key is trimmed and upper-cased here, and the dictionary also ignores
                    ' case, so "ab-1 " matches an Excel row "AB-1".
                    If excelRows.ContainsKey(normalizedPartNumber) Then
                        Dim row = excelRows(normalizedPartNumber)
                        SetUserProperty(doc, "名称", row.Description)
                        SetUserProperty(doc, "规格材料", row.Material)
                        ' 代号 gets the document's own part number, not the spelling from Excel.
                        SetUserProperty(doc, "代号", partNumber)
                        SaveIfDirty(doc)
                        result.Updated += 1
                    Else
                        ' Unmatched documents have 名称 and 规格材料 blanked, which clears values left
                        ' by an earlier import.
                        SetUserProperty(doc, "名称", "")
                        SetUserProperty(doc, "规格材料", "")
                        SetUserProperty(doc, "代号", partNumber)
                        SaveIfDirty(doc)
                        result.NotFound += 1
                        ' Blank part numbers still count in NotFound but are not listed; a
                        ' repeated number is listed once.
                        If Not String.IsNullOrWhiteSpace(partNumber) AndAlso Not result.NotFoundPartNumbers.Contains(partNumber) Then
                            result.NotFoundPartNumbers.Add(partNumber)
                        End If
                    End If
                Catch ex As Exception
                    ' A failing document does not stop the loop; properties it already wrote are
                    ' left as they are and not saved.
                    result.Failed += 1
                    result.Messages.Add(partNumber & ": " & ex.Message)
                End Try

                ' Lets the host UI process pending messages between documents during a long run.
                System.Windows.Forms.Application.DoEvents()
            Next

            ' The assembly is first in the list and is saved inside the loop; this call saves any
            ' changes still unsaved after the loop.
            SaveIfDirty(assemblyDoc)
            Report(progress, total, total, "导入完成")
            Return result
        End Function

        Private Sub EnsureBomViews(assemblyBom As BOM)
            ' Turns on the structured view with all levels, plus the parts-only view.
            assemblyBom.StructuredViewEnabled = True
            assemblyBom.StructuredViewFirstLevelOnly = False
            assemblyBom.PartsOnlyViewEnabled = True
        End Sub

        ''' <summary>
        ''' Exports the BOM customization to a uniquely named temp XML file and collects every
        ''' "property" element whose name attribute is Caption. An export or parse error also
        ''' returns False, so the caller then tries the template.
        ''' </summary>
        Private Function BomHasRequiredColumns(assemblyBom As BOM, messages As List(Of String)) As Boolean
            Dim xmlPath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "selnotra_bom_customization_" & Guid.NewGuid().ToString("N") & ".xml")
            Try
                assemblyBom.ExportBOMCustomization(xmlPath)
                Dim captions = XDocument.Load(xmlPath) _
                    .Descendants("property") _
                    .Where(Function(x) String.Equals(CType(x.Attribute("name"), String), "Caption", StringComparison.OrdinalIgnoreCase)) _
                    .Select(Function(x) NormalizeCaption(x.Value)) _
                    .ToList()
                ' Because NormalizeCaption removes all whitespace, a caption "规格 材料" still matches
                ' "规格材料".
                Dim missing = RequiredBomColumns.Where(Function(col) Not captions.Contains(NormalizeCaption(col))).ToList()
                If missing.Count > 0 Then
                    messages.Add("当前 BOM 缺少列: " & String.Join(", ", missing))
                    Return False
                End If
                Return True
            Catch ex As Exception
                messages.Add("无法导出/检查当前 BOM 配置，将尝试导入模板。原因: " & ex.Message)
                Return False
            Finally
                ' The temp file is deleted on every path; a failed delete is ignored so it cannot
                ' hide the real result.
                Try
                    If System.IO.File.Exists(xmlPath) Then System.IO.File.Delete(xmlPath)
                Catch
                End Try
            End Try
        End Function

        ''' <summary>
        ''' Opens the workbook read-only in a hidden Excel instance with alerts off, and reads from
        ''' the first sheet whose headers TryFindHeaders finds. The loop runs down to the last row
        ''' of that sheet's used range.
        ''' </summary>
        Private Function ReadExcelBom(workbookPath As String) As Dictionary(Of String, ExcelBomRow)
            Dim excel As ExcelInterop.Application = Nothing
            Dim workbook As ExcelInterop.Workbook = Nothing
            Dim rows As New Dictionary(Of String, ExcelBomRow)(StringComparer.OrdinalIgnoreCase)

            Try
                excel = New ExcelInterop.ApplicationClass()
                excel.Visible = False
                excel.DisplayAlerts = False
                workbook = excel.Workbooks.Open(workbookPath, ReadOnly:=True)

                Dim matchedSheet As ExcelInterop.Worksheet = Nothing
                Dim headerRow As Integer = 0
                Dim partCol As Integer = 0
                Dim descCol As Integer = 0
                Dim materialCol As Integer = 0

                For Each sheet As ExcelInterop.Worksheet In workbook.Worksheets
                    If TryFindHeaders(sheet, headerRow, partCol, descCol, materialCol) Then
                        matchedSheet = sheet
                        Exit For
                    End If
                    ' Sheets that do not match are released at once; the matched sheet stays open
                    ' for reading and is released after the rows are read.
                    ReleaseComObject(sheet)
                Next

                If matchedSheet Is Nothing Then
                    Throw New InvalidDataException("Excel 表中找不到必要表头: " & String.Join(", ", RequiredExcelHeaders))
                End If

                Dim used = matchedSheet.UsedRange
                ' The used range may not start at row 1; for example, a range starting at row 3
                ' with 10 rows ends at row 12.
                Dim lastRow = used.Row + used.Rows.Count - 1
                For rowIndex = headerRow + 1 To lastRow
                    Dim partNumber = CellText(matchedSheet, rowIndex, partCol).Trim()
                    If String.IsNullOrWhiteSpace(partNumber) Then
                        Continue For
                    End If

                    Dim key = NormalizePartNumber(partNumber)
                    ' When a part number appears more than once, the first row wins and later rows
                    ' are ignored.
                    If Not rows.ContainsKey(key) Then
                        rows.Add(key, New ExcelBomRow() With {
                            .PartNumber = partNumber,
                            .Description = CellText(matchedSheet, rowIndex, descCol).Trim(),
                            .Material = CellText(matchedSheet, rowIndex, materialCol).Trim()
                        })
                    End If
                Next

                ReleaseComObject(used)
                ReleaseComObject(matchedSheet)
            Finally
                ' Runs even when no header is found, so the workbook closes without saving and
                ' Excel quits before the exception reaches the caller.
                If workbook IsNot Nothing Then workbook.Close(False)
                If excel IsNot Nothing Then excel.Quit()
                ReleaseComObject(workbook)
                ReleaseComObject(excel)
            End Try

            Return rows
        End Function

        ''' <summary>
        ''' Looks for a row that holds all three required headers, scanning from row 1 and column 1.
        ''' The scan is capped at 20 rows and 80 columns or the end of the used range, whichever is
        ''' smaller. The first qualifying row is chosen; if a header appears twice in that row, the
        ''' rightmost column wins.
        ''' </summary>
        Private Function TryFindHeaders(ws As ExcelInterop.Worksheet, ByRef headerRow As Integer, ByRef partCol As Integer, ByRef descCol As Integer, ByRef materialCol As Integer) As Boolean
            Dim used = ws.UsedRange
            ' For example, a used range covering rows 5 to 30 gives maxRow 20, while one ending at
            ' row 8 gives 8.
            Dim maxRow = Math.Min(20, used.Row + used.Rows.Count - 1)
            Dim maxCol = Math.Min(80, used.Column + used.Columns.Count - 1)

            For row = 1 To maxRow
                Dim foundPart = 0
                Dim foundDesc = 0
                Dim foundMaterial = 0

                For col = 1 To maxCol
                    ' Line feeds and carriage returns become spaces, so "Part" + vbLf + "Number"
                    ' matches; a CR+LF pair becomes two spaces and does not match.
                    Select Case NormalizeExcelHeader(CellText(ws, row, col))
                        Case "PART NUMBER"
                            foundPart = col
                        Case "DESCRIPTION"
                            foundDesc = col
                        Case "THICKNESS & MATERIAL"
                            foundMaterial = col
                    End Select
                Next

                If foundPart > 0 AndAlso foundDesc > 0 AndAlso foundMaterial > 0 Then
                    headerRow = row
                    partCol = foundPart
                    descCol = foundDesc
                    materialCol = foundMaterial
                    ReleaseComObject(used)
                    Return True
                End If
            Next

            ReleaseComObject(used)
            Return False
        End Function

        Private Function GetDocumentsToProcess(assemblyDoc As AssemblyDocument) As List(Of Document)
            Dim docs As New List(Of Document)()
            ' Keys are full file names compared without case, so a document reached through
            ' several references is processed once.
            Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

            ' The assembly is added first, so it is processed before its referenced documents.
            AddDocument(docs, seen, assemblyDoc)
            For Each doc As Document In assemblyDoc.AllReferencedDocuments
                AddDocument(docs, seen, doc)
            Next

            Return docs
        End Function

        Private Sub AddDocument(docs As List(Of Document), seen As HashSet(Of String), doc As Document)
            If doc Is Nothing Then Return
            Dim key As String = ""
            ' Uses DisplayName when FullFileName throws or is blank, for example for a document
            ' that has never been saved.
            Try
                key = doc.FullFileName
            Catch
                key = doc.DisplayName
            End Try
            If String.IsNullOrWhiteSpace(key) Then key = doc.DisplayName
            If seen.Add(key) Then docs.Add(doc)
        End Sub

        Private Function GetPartNumber(doc As Document) As String
            Dim value = GetPropertyValue(doc, DesignPropertySetName, "Part Number").Trim()
            If String.IsNullOrWhiteSpace(value) Then
                Try
                    value = System.IO.Path.GetFileNameWithoutExtension(doc.FullFileName)
                Catch
                    value = doc.DisplayName
                End Try
            End If
            Return value
        End Function

        Private Function GetPropertyValue(doc As Document, propertySetName As String, propertyName As String) As String
            Try
                ' Any failure, such as a missing property set or property, gives an empty string
                ' instead of an exception.
                Return CStr(doc.PropertySets(propertySetName)(propertyName).Value)
            Catch
                Return ""
            End Try
        End Function

        Private Sub SetUserProperty(doc As Document, propertyName As String, value As String)
            ' This lookup is not guarded; if it fails, the exception reaches the per-document
            ' catch in ImportFromExcel.
            Dim userPropertySet = doc.PropertySets(UserPropertySetName)
            Try
                ' If setting the existing property fails, for example because it does not exist,
                ' the property is created with this value.
                userPropertySet(propertyName).Value = value
            Catch
                userPropertySet.Add(value, propertyName)
            End Try
        End Sub

        Private Sub SaveIfDirty(doc As Document)
            If doc Is Nothing Then Return
            ' Documents that cannot be modified are skipped without a message, even when changed
            ' in memory.
            If doc.Dirty AndAlso doc.IsModifiable Then doc.Save()
        End Sub

        Private Function CellText(ws As ExcelInterop.Worksheet, row As Integer, col As Integer) As String
            Try
                ' Range.Text returns the cell's displayed text, so number formats such as leading
                ' zeros are kept as shown.
                Return CStr(ws.Cells(row, col).Text)
            Catch
                Return ""
            End Try
        End Function

        Private Function NormalizePartNumber(value As String) As String
            If value Is Nothing Then Return ""
            ' Nothing becomes an empty string, so a missing part number gives the key "" instead
            ' of throwing.
            Return value.Trim().ToUpperInvariant()
        End Function

        Private Function NormalizeExcelHeader(value As String) As String
            If value Is Nothing Then Return ""
            Return value.Replace(vbCr, " ").Replace(vbLf, " ").Trim().ToUpperInvariant()
        End Function

        Private Function NormalizeCaption(value As String) As String
            If value Is Nothing Then Return ""
            ' Removes every whitespace character, including inner ones, before upper-casing.
            Return New String(value.Where(Function(ch) Not Char.IsWhiteSpace(ch)).ToArray()).Trim().ToUpperInvariant()
        End Function

        Private Sub Report(progress As Action(Of Integer, Integer, String), current As Integer, total As Integer, message As String)
            If progress IsNot Nothing Then
                progress(current, total, message)
            End If
        End Sub

        Private Sub ReleaseComObject(obj As Object)
            Try
                ' Only real COM objects are released, and release errors are ignored so cleanup in
                ' finally blocks cannot throw.
                If obj IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(obj) Then
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
                End If
            Catch
            End Try
        End Sub

    End Class

End Namespace
