' Shows a dialog that lists the documents of an Inventor assembly and exports the checked ones as
' PDF, DWG or flat-pattern DXF files. LoadData fills the grid from either the top-level
' occurrences or a stack-driven walk of all sub-assemblies, keeps one row per full file name, and
' notes whether .pdf, .dwg and .idw files sit beside each model. FilterChanged hides rows that
' cannot give the chosen output, and only rows that are both visible and checked reach RunExport.
' RunExport passes each row to a QuietExport routine, or passes all of them to
' QuietExportMergedPDF, and every output goes to a PDF, DWG or DXF folder beside the top assembly.
' Long loops call Application.DoEvents so the status label, progress bar and Cancel button keep
' responding, which is why controls are disabled during scans and exports.
Imports System.IO
Imports System.Drawing.Drawing2D

Public Class BatchExportForm
    Inherits Form

    ''' <summary>
    ''' Root assembly for the form: its occurrences are scanned, its SelectSet is driven by grid
    ''' selection, and its folder is the parent of every export folder.
    ''' </summary>
    Private _asmDoc As Inventor.AssemblyDocument
    Private _allRows As New List(Of DataGridViewRow)
    ''' <summary>
    ''' One row per unique model file. Cells are read back by column name ("Select", "FilePath",
    ''' "Name", "HasPDF"...), so renaming a column in InitUI breaks every reader.
    ''' </summary>
    Private _dgv As DataGridView

    ' export type
    Private _rbAll, _rbPDF, _rbDWG, _rbFlat As RadioButton
    ' level
    Private _rbFirstLevel, _rbAllLevels As RadioButton
    ''' <summary>
    ''' Each panel holds its own radio buttons, so export type and level form two separate mutually
    ''' exclusive groups instead of one shared group on the form.
    ''' </summary>
    Private _exportOptionsPanel, _levelOptionsPanel As Panel
    Private _exportBtn As Button
    Private _mergePdfCheckBox As CheckBox
    Private _progressBar As ProgressBar
    Private _statusLabel As Label
    Private _cancelBtn As Button
    ''' <summary>
    ''' Set by the Cancel button and read between items in both export paths. The click only gets
    ''' handled because those loops call Application.DoEvents.
    ''' </summary>
    Private _cancelFlag As Boolean = False

    Public Sub New(asmDoc As Inventor.AssemblyDocument)
        _asmDoc = asmDoc
        InitUI()
        LoadData()
    End Sub

    Private Sub InitUI()
        Me.Text = "Batch Export"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(730, 530)

        ' Running top coordinate for stacking controls. Each block adds its own height plus a gap,
        ' e.g. 8 → 38 → 68 → 98 before the grid.
        Dim curY As Integer = 8

        ' export type
        _exportOptionsPanel = New Panel With {.Location = New Point(10, curY), .Size = New Size(430, 24)}
        ' Checked is set in the initializer before the handler is attached, so building the form
        ' does not fire FilterChanged against a grid that does not exist yet.
        _rbAll = New RadioButton With {.Text = "All", .Location = New Point(0, 0), .AutoSize = True, .Checked = True}
        _rbPDF = New RadioButton With {.Text = "PDF", .Location = New Point(65, 0), .AutoSize = True}
        _rbDWG = New RadioButton With {.Text = "DWG", .Location = New Point(135, 0), .AutoSize = True}
        _rbFlat = New RadioButton With {.Text = "Flat Pattern", .Location = New Point(215, 0), .AutoSize = True}
        AddHandler _rbAll.CheckedChanged, AddressOf FilterChanged
        AddHandler _rbPDF.CheckedChanged, AddressOf FilterChanged
        AddHandler _rbDWG.CheckedChanged, AddressOf FilterChanged
        AddHandler _rbFlat.CheckedChanged, AddressOf FilterChanged
        _exportOptionsPanel.Controls.AddRange(New Control() {_rbAll, _rbPDF, _rbDWG, _rbFlat})
        Me.Controls.Add(_exportOptionsPanel)
        curY += 30

        ' Level
        _levelOptionsPanel = New Panel With {.Location = New Point(10, curY), .Size = New Size(330, 24)}
        Dim lblLevel As New Label With {.Text = "Level:", .Location = New Point(0, 4), .AutoSize = True}
        ' Set checked before LevelChanged is attached, so construction does not start a scan; the
        ' constructor calls LoadData itself.
        _rbFirstLevel = New RadioButton With {.Text = "First level", .Location = New Point(55, 2), .AutoSize = True, .Checked = True}
        _rbAllLevels = New RadioButton With {.Text = "All levels", .Location = New Point(155, 2), .AutoSize = True}
        AddHandler _rbFirstLevel.CheckedChanged, AddressOf LevelChanged
        AddHandler _rbAllLevels.CheckedChanged, AddressOf LevelChanged
        _levelOptionsPanel.Controls.AddRange(New Control() {lblLevel, _rbFirstLevel, _rbAllLevels})
        Me.Controls.Add(_levelOptionsPanel)
        curY += 30

        Dim btnSelAll As New Button With {.Text = "Select All", .Location = New Point(10, curY), .Size = New Size(105, 26)}
        AddHandler btnSelAll.Click, Sub()
                                        For Each r As DataGridViewRow In _dgv.Rows
                                            ' Only rows visible under the current filter are
                                            ' checked, which matches what ExportBtn_Click
                                            ' collects. Deselect All below clears hidden rows as
                                            ' well.
                                            If r.Visible Then r.Cells("Select").Value = True
                                        Next
                                        ' Programmatic cell writes can leave the merge option
                                        ' stale, so its state is recomputed after the bulk change.
                                        UpdateMergePdfCheckBox()
                                    End Sub
        Me.Controls.Add(btnSelAll)

        Dim btnDesel As New Button With {.Text = "Deselect All", .Location = New Point(125, curY), .Size = New Size(125, 26)}
        AddHandler btnDesel.Click, Sub()
                                       For Each r As DataGridViewRow In _dgv.Rows
                                           r.Cells("Select").Value = False
                                       Next
                                       UpdateMergePdfCheckBox()
                                   End Sub
        Me.Controls.Add(btnDesel)
        curY += 30

        _dgv = New DataGridView With {.Location = New Point(10, curY),
                                        .Size = New Size(710, 350),
                                        .AllowUserToAddRows = False,
                                        .AllowUserToDeleteRows = False,
                                        .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect,
                                        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None,
                                        .ScrollBars = ScrollBars.Both,
                                        .ReadOnly = False}
        ' 58 px rows leave room for the 56x48 bitmaps built by GetDocumentThumbnail.
        _dgv.RowTemplate.Height = 58

        Dim colCheck As New DataGridViewCheckBoxColumn With {.Name = "Select", .HeaderText = "Select", .Width = 50, .ReadOnly = False}
        _dgv.Columns.Add(colCheck)

        Dim colThumb As New DataGridViewImageColumn With {
            .Name = "Thumbnail",
            .HeaderText = "Thumbnail",
            .Width = 72,
            .ReadOnly = True,
            .ImageLayout = DataGridViewImageCellLayout.Zoom
        }
        ' A null NullValue makes rows with no thumbnail show an empty cell rather than the image
        ' column's default placeholder.
        colThumb.DefaultCellStyle.NullValue = Nothing
        _dgv.Columns.Add(colThumb)

        _dgv.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Name", .HeaderText = "Component", .Width = 220, .ReadOnly = True})
        _dgv.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "HasPDF", .HeaderText = "PDF", .Width = 45, .ReadOnly = True})
        _dgv.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "HasDWG", .HeaderText = "DWG", .Width = 45, .ReadOnly = True})
        _dgv.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "HasIDW", .HeaderText = "IDW", .Width = 45, .ReadOnly = True})
        _dgv.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "IsSheetMetal", .HeaderText = "SM", .Width = 45, .ReadOnly = True})
        _dgv.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "FilePath", .HeaderText = "Path", .Width = 520, .ReadOnly = True})
        _dgv.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Occurrence", .Visible = False})

        ' Together these make a click on a checkbox update the merge option at once. The
        ' dirty-state handler commits the edit, which raises CellValueChanged right away.
        AddHandler _dgv.CurrentCellDirtyStateChanged, AddressOf Dgv_CurrentCellDirtyStateChanged
        AddHandler _dgv.CellValueChanged, AddressOf Dgv_CellValueChanged
        AddHandler _dgv.SelectionChanged, AddressOf _dgv_SelectionChanged

        Me.Controls.Add(_dgv)

        Dim ctxMenu As New ContextMenuStrip()
        Dim openLocMenuItem As New ToolStripMenuItem("Open file location")
        AddHandler openLocMenuItem.Click, AddressOf OpenFileLocation_Click
        ctxMenu.Items.Add(openLocMenuItem)
        _dgv.ContextMenuStrip = ctxMenu

        ' Grid height 350 plus a 10 px gap.
        curY += 360

        _exportBtn = New Button With {.Text = "Export", .Location = New Point(10, curY), .Size = New Size(100, 30)}
        AddHandler _exportBtn.Click, AddressOf ExportBtn_Click
        Me.Controls.Add(_exportBtn)

        _mergePdfCheckBox = New CheckBox With {.Text = "Merge PDF", .Location = New Point(120, curY + 7), .AutoSize = True, .Visible = False}
        Me.Controls.Add(_mergePdfCheckBox)

        _cancelBtn = New Button With {.Text = "Cancel", .Location = New Point(630, curY), .Size = New Size(80, 30), .Visible = False}
        ' Only raises the flag. RunExport or QuietExportMergedPDF notices it at the start of the
        ' next item, so the item in progress still finishes.
        AddHandler _cancelBtn.Click, Sub() _cancelFlag = True
        Me.Controls.Add(_cancelBtn)

        _progressBar = New ProgressBar With {.Location = New Point(240, curY + 5), .Size = New Size(380, 20), .Visible = False}
        Me.Controls.Add(_progressBar)

        curY += 40

        _statusLabel = New Label With {.Location = New Point(10, curY), .AutoSize = True, .Text = "Ready"}
        Me.Controls.Add(_statusLabel)

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch. Called by the constructor and whenever the level choice
    ''' changes, then reapplies the type filter and merge state to the new rows.
    ''' </summary>
    Private Sub LoadData()
        If _dgv Is Nothing Then Return
        ' Level and Export are locked while scanning, since the DoEvents calls below would otherwise
        ' let them start a second scan or an export over a half-filled grid.
        _levelOptionsPanel.Enabled = False
        _exportBtn.Enabled = False
        ' Clearing also drops the user's check marks, so switching level starts with nothing
        ' selected.
        _dgv.Rows.Clear()

        _statusLabel.Text = "Scanning components..."
        Application.DoEvents()

        ' Shared by the root and every child call, so a file used in several places, or with
        ' different path casing, gets exactly one row.
        Dim seenPaths As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' The top assembly itself becomes the first row, ahead of its components.
        AddDocumentRow(_asmDoc, seenPaths)

        If _rbAllLevels IsNot Nothing AndAlso _rbAllLevels.Checked Then
            AddOccurrenceRowsAllLevels(_asmDoc.ComponentDefinition.Occurrences, seenPaths)
        Else
            AddFirstLevelRows(seenPaths)
        End If

        _statusLabel.Text = _dgv.Rows.Count & " components found."
        _levelOptionsPanel.Enabled = True
        _exportBtn.Enabled = True

        ' New rows are visible by default; rerunning the filter hides those that do not fit the
        ' selected export type.
        FilterChanged(Nothing, EventArgs.Empty)
        UpdateMergePdfCheckBox()
    End Sub

    ''' <summary>
    ''' Adds one row per unsuppressed occurrence directly under the root. Nested occurrences are not
    ''' visited. A failure reading one occurrence is swallowed so the rest still load.
    ''' </summary>
    Private Sub AddFirstLevelRows(seenPaths As HashSet(Of String))
        Dim occ As Inventor.ComponentOccurrence
        For Each occ In _asmDoc.ComponentDefinition.Occurrences
            Try
                If occ.Suppressed Then
                    Continue For
                End If

                Dim idoc As Inventor.Document = occ.Definition.Document
                AddDocumentRow(idoc, seenPaths)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Walks the whole tree without recursion: each popped occurrence collection is scanned, and
    ''' each assembly found pushes its own collection. Because it is a stack, the last sub-assembly
    ''' found is expanded first.
    ''' </summary>
    Private Sub AddOccurrenceRowsAllLevels(rootOccurrences As Inventor.ComponentOccurrences, seenPaths As HashSet(Of String))
        Dim traversalStack As New Stack(Of Inventor.ComponentOccurrences)
        ' Separate from seenPaths: seenPaths limits rows, while this set limits expansion, so an
        ' assembly used ten times is walked once.
        Dim processedDocuments As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        traversalStack.Push(rootOccurrences)
        ' Marking the root as processed stops an occurrence that resolves back to the top assembly
        ' from pushing the root collection again.
        processedDocuments.Add(GetDocumentKey(_asmDoc))

        Do While traversalStack.Count > 0
            Dim occurrences As Inventor.ComponentOccurrences = traversalStack.Pop()

            For Each occ As Inventor.ComponentOccurrence In occurrences
                Try
                    If occ Is Nothing OrElse occ.Suppressed Then
                        Continue For
                    End If

                    Dim idoc As Inventor.Document = GetOccurrenceDocument(occ)
                    If idoc Is Nothing Then
                        Continue For
                    End If
                    ' The row is added before the expansion check, so sub-assemblies appear in the
                    ' grid alongside their parts.
                    AddDocumentRow(idoc, seenPaths)

                    If idoc.DocumentType = Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then
                        Dim childKey As String = GetDocumentKey(idoc)
                        ' An empty key (null document) or a key already in the set means this
                        ' assembly's children are skipped; HashSet.Add returns False on a
                        ' duplicate.
                        If String.IsNullOrWhiteSpace(childKey) OrElse
                           Not processedDocuments.Add(childKey) Then
                            Continue For
                        End If

                        Dim childAsm As Inventor.AssemblyDocument = TryCast(idoc, Inventor.AssemblyDocument)

                        If childAsm IsNot Nothing Then
                            traversalStack.Push(childAsm.ComponentDefinition.Occurrences)
                        End If
                    End If
                Catch ex As Exception
                    ' Skip one bad occurrence instead of aborting the scan.
                End Try
            Next

            ' Progress is reported once per collection rather than per occurrence, and DoEvents
            ' keeps the form repainting during large scans.
            _statusLabel.Text = _dgv.Rows.Count & " components found..."
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Returns Nothing, never throws, for a null or suppressed occurrence, a missing definition, or
    ''' any API failure, so callers need only a null check.
    ''' </summary>
    Private Function GetOccurrenceDocument(compOcc As Inventor.ComponentOccurrence) As Inventor.Document
        Try
            If compOcc Is Nothing OrElse compOcc.Suppressed Then
                Return Nothing
            End If

            Dim compDef As Inventor.ComponentDefinition = compOcc.Definition
            If compDef Is Nothing Then
                Return Nothing
            End If

            Return compDef.Document
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a key for cycle detection: the full path when the document has one, otherwise
    ''' InternalName and DisplayName joined by "|" (e.g. for a document with no saved file), and
    ''' DisplayName alone if InternalName fails. A null document gives "".
    ''' </summary>
    Private Function GetDocumentKey(idoc As Inventor.Document) As String
        If idoc Is Nothing Then
            Return ""
        End If

        Try
            If Not String.IsNullOrWhiteSpace(idoc.FullFileName) Then
                Return idoc.FullFileName
            End If
        Catch
        End Try

        Try
            Return idoc.InternalName & "|" & idoc.DisplayName
        Catch
            Return idoc.DisplayName
        End Try
    End Function

    ''' <summary>
    ''' Adds one grid row for a saved, not-yet-seen document. Documents whose FullFileName is blank
    ''' or unreadable are skipped silently.
    ''' </summary>
    Private Sub AddDocumentRow(idoc As Inventor.Document, seenPaths As HashSet(Of String))
        If idoc Is Nothing Then
            Return
        End If

        Dim filePath As String = ""
        Try
            filePath = idoc.FullFileName
        Catch ex As Exception
            Return
        End Try

        If String.IsNullOrWhiteSpace(filePath) OrElse seenPaths.Contains(filePath) Then
            Return
        End If

        seenPaths.Add(filePath)

        Dim compName As String = Path.GetFileNameWithoutExtension(filePath)
        ' The Has flags test for files of the same base name in the model's own folder, e.g.
        ' C:\Proj\Bracket.ipt checks C:\Proj\Bracket.pdf, .dwg and .idw. These are the files the
        ' QuietExport routines fall back on.
        Dim hasPDF As String = If(File.Exists(Path.ChangeExtension(filePath, ".pdf")), "Yes", "No")
        Dim hasDWG As String = If(File.Exists(Path.ChangeExtension(filePath, ".dwg")), "Yes", "No")
        Dim hasIDW As String = If(File.Exists(Path.ChangeExtension(filePath, ".idw")), "Yes", "No")

        Dim isSM As String = "No"
        ' Only part documents with this exact subtype string are marked "Yes" in the SM column.
        ' QuietExportFlat applies the same test before unfolding.
        If idoc.DocumentType = Inventor.DocumentTypeEnum.kPartDocumentObject AndAlso
           idoc.SubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
            isSM = "Yes"
        End If

        ' Values follow column order: Select, Thumbnail, Name, HasPDF, HasDWG, HasIDW,
        ' IsSheetMetal, FilePath, Occurrence.
        _dgv.Rows.Add(False, GetDocumentThumbnail(idoc), compName, hasPDF, hasDWG, hasIDW, isSM, filePath, "")
    End Sub

    ''' <summary>
    ''' Scales the document's thumbnail into a 56x48 white bitmap, keeping its aspect ratio and
    ''' centring it. Returns Nothing when there is no thumbnail or any step fails.
    ''' </summary>
    Private Function GetDocumentThumbnail(idoc As Inventor.Document) As Image
        Try
            Dim sourceImage As Image = PictureConverter.IPictureDispToImage(idoc.Thumbnail)
            If sourceImage Is Nothing Then
                Return Nothing
            End If

            Dim thumb As New Bitmap(56, 48)
            Using g As Graphics = Graphics.FromImage(thumb)
                g.Clear(Color.White)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

                ' The smaller ratio fits the whole image. A 200x100 source gives min(0.28, 0.48) =
                ' 0.28, so it is drawn 56x28 at (0, 10); a 256x256 source gives 0.1875, drawn
                ' 48x48 at (4, 0).
                Dim scale = Math.Min(thumb.Width / sourceImage.Width,
                                     thumb.Height / sourceImage.Height)

                Dim drawWidth = CInt(sourceImage.Width * scale)
                Dim drawHeight = CInt(sourceImage.Height * scale)
                Dim drawX = CInt((thumb.Width - drawWidth) / 2)
                Dim drawY = CInt((thumb.Height - drawHeight) / 2)

                g.DrawImage(sourceImage, New Rectangle(drawX, drawY, drawWidth, drawHeight))
            End Using

            ' The converted source image is disposed here because only the scaled copy is kept in
            ' the grid.
            sourceImage.Dispose()
            Return thumb
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sets row visibility for the chosen export type. PDF and DWG also keep rows that have an
    ''' .idw, because the export routines can build those outputs from the drawing; Flat keeps only
    ''' SM rows.
    ''' </summary>
    Private Sub FilterChanged(sender As Object, e As EventArgs)
        If _dgv Is Nothing Then
            Return
        End If

        For Each row As DataGridViewRow In _dgv.Rows
            If _rbAll.Checked Then
                row.Visible = True
            ElseIf _rbPDF.Checked Then
                row.Visible = row.Cells("HasPDF").Value.ToString() = "Yes" OrElse row.Cells("HasIDW").Value.ToString() = "Yes"
            ElseIf _rbDWG.Checked Then
                row.Visible = row.Cells("HasDWG").Value.ToString() = "Yes" OrElse row.Cells("HasIDW").Value.ToString() = "Yes"
            ElseIf _rbFlat.Checked Then
                row.Visible = row.Cells("IsSheetMetal").Value.ToString() = "Yes"
            End If
        Next
        UpdateMergePdfCheckBox()
    End Sub

    Private Sub LevelChanged(sender As Object, e As EventArgs)
        ' CheckedChanged fires for both the button being cleared and the one being set, so
        ' reacting only to the checked sender (or a direct call with Nothing) makes one level
        ' switch cause one rescan, not two.
        If sender Is Nothing OrElse CType(sender, RadioButton).Checked Then
            LoadData()
        End If
    End Sub

    Private Sub Dgv_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs)
        ' Checkbox cells otherwise stay in edit mode until focus leaves the cell. Committing here
        ' makes CellValueChanged fire on the click itself.
        If _dgv.IsCurrentCellDirty Then
            _dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub Dgv_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        ' Header cells report RowIndex -1 and are ignored.
        If e.RowIndex < 0 Then
            Return
        End If

        If _dgv.Columns(e.ColumnIndex).Name = "Select" Then
            UpdateMergePdfCheckBox()
        End If
    End Sub

    ''' <summary>
    ''' Counts rows that are both checked and visible, the same rule ExportBtn_Click uses to build
    ''' the export list.
    ''' </summary>
    Private Function GetSelectedVisibleRowCount() As Integer
        Dim selectedCount As Integer = 0
        For Each row As DataGridViewRow In _dgv.Rows
            If row.Visible AndAlso CBool(row.Cells("Select").Value) Then
                selectedCount += 1
            End If
        Next
        Return selectedCount
    End Function

    ''' <summary>
    ''' Merge PDF is shown only in PDF mode and enabled only when at least two visible rows are
    ''' checked. Whenever merging is not possible it is also unchecked, so RunExport never sees a
    ''' stale checked state.
    ''' </summary>
    Private Sub UpdateMergePdfCheckBox()
        If _mergePdfCheckBox Is Nothing OrElse _dgv Is Nothing Then
            Return
        End If

        Dim canMerge As Boolean = _rbPDF IsNot Nothing AndAlso _rbPDF.Checked AndAlso
                                  GetSelectedVisibleRowCount() > 1

        _mergePdfCheckBox.Visible = (_rbPDF IsNot Nothing AndAlso _rbPDF.Checked)
        _mergePdfCheckBox.Enabled = canMerge

        If Not canMerge Then
            _mergePdfCheckBox.Checked = False
        End If
    End Sub

    Private Sub ExportBtn_Click(sender As Object, e As EventArgs)
        Dim selectedRows As New List(Of DataGridViewRow)
        For Each row As DataGridViewRow In _dgv.Rows
            If row.Visible AndAlso CBool(row.Cells("Select").Value) Then
                selectedRows.Add(row)
            End If
        Next
        If selectedRows.Count = 0 Then
            MessageBox.Show("No items selected.")
            Return
        End If

        ' When "All" is selected none of these match, so the user is asked to choose a concrete
        ' type.
        Dim exportType As String = ""
        If _rbPDF.Checked Then exportType = "PDF"
        If _rbDWG.Checked Then exportType = "DWG"
        If _rbFlat.Checked Then exportType = "FLAT"

        If exportType = "" Then
            MessageBox.Show("Please select an export type (PDF / DWG / Flat Pattern).")
            Return
        End If

        RunExport(selectedRows, exportType)
    End Sub

    ''' <summary>
    ''' Disables all options, exports each row (or merges them), then restores the controls and
    ''' reports counts. Per-row failures are counted and the run continues; only the last error
    ''' message is kept.
    ''' </summary>
    Private Sub RunExport(rows As List(Of DataGridViewRow), exportType As String)
        _exportBtn.Enabled = False
        _rbAll.Enabled = False
        _rbPDF.Enabled = False
        _rbDWG.Enabled = False
        _rbFlat.Enabled = False
        _rbFirstLevel.Enabled = False
        _rbAllLevels.Enabled = False
        _mergePdfCheckBox.Enabled = False
        _cancelFlag = False
        _progressBar.Visible = True
        _cancelBtn.Visible = True
        _progressBar.Maximum = rows.Count
        _progressBar.Value = 0

        Dim success As Integer = 0
        Dim errors As Integer = 0
        Dim lastError As String = ""

        ' The merged path is all or nothing: a single failure or a cancel anywhere marks every row
        ' as failed, e.g. 5 rows with one missing .idw give OK 0, Failed 5.
        If exportType = "PDF" AndAlso rows.Count > 1 AndAlso _mergePdfCheckBox.Checked Then
            Try
                QuietExportMergedPDF(rows)
                success = rows.Count
            Catch ex As Exception
                errors = rows.Count
                lastError = ex.Message
            End Try
        Else
            For i As Integer = 0 To rows.Count - 1
                ' Checked before each item, so a cancel keeps the items already exported. The
                ' counts show only those done, e.g. cancelling during item 3 of 10 gives OK +
                ' Failed = 3.
                If _cancelFlag Then
                    _statusLabel.Text = "Cancelled. OK: " & success & ", Failed: " & errors
                    Exit For
                End If

                Dim row As DataGridViewRow = rows(i)
                Dim filePath As String = row.Cells("FilePath").Value.ToString()
                Dim compName As String = row.Cells("Name").Value.ToString()

                _statusLabel.Text = "[" & (i + 1) & "/" & rows.Count & "] " & compName
                ' Maximum equals rows.Count, so the bar reaches full on the last item.
                _progressBar.Value = i + 1
                Application.DoEvents()

                Try
                    Select Case exportType
                        Case "PDF"
                            QuietExportPDF(filePath)
                            success += 1
                        Case "DWG"
                            QuietExportDWG(filePath)
                            success += 1
                        Case "FLAT"
                            QuietExportFlat(filePath)
                            success += 1
                    End Select
                Catch ex As Exception
                    errors += 1
                    lastError = ex.Message
                End Try
            Next
        End If

        _progressBar.Visible = False
        _cancelBtn.Visible = False
        _exportBtn.Enabled = True
        _rbAll.Enabled = True
        _rbPDF.Enabled = True
        _rbDWG.Enabled = True
        _rbFlat.Enabled = True
        _rbFirstLevel.Enabled = True
        _rbAllLevels.Enabled = True
        ' Restores the merge option's enabled state, which was forced off at the start, from the
        ' current selection.
        UpdateMergePdfCheckBox()
        _statusLabel.Text = "Done. OK: " & success & ", Failed: " & errors
        Dim msg As String = "Export complete." & vbCrLf &
                            "OK: " & success & vbCrLf &
                            "Failed: " & errors
        If lastError <> "" Then
            msg &= vbCrLf & vbCrLf & "Last error: " & lastError
        End If
        msg &= vbCrLf & vbCrLf & "Open export folder?"
        If MessageBox.Show(msg, "Batch Export", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            OpenExportFolder(exportType)
        End If
    End Sub

    ''' <summary>
    ''' Maps the export type to its folder name; FLAT output lives in "DXF". The folder is created
    ''' if missing before explorer opens it.
    ''' </summary>
    Private Sub OpenExportFolder(exportType As String)
        Dim folderName As String = ""
        Select Case exportType
            Case "PDF" : folderName = "PDF"
            Case "DWG" : folderName = "DWG"
            Case "FLAT" : folderName = "DXF"
        End Select
        If String.IsNullOrWhiteSpace(folderName) Then Return
        Dim outFolder As String = GetBatchExportFolder(folderName)
        System.Diagnostics.Process.Start("explorer.exe", outFolder)
    End Sub

    ''' <summary>
    ''' Returns &lt;assembly folder&gt;\&lt;folderName&gt;, e.g. C:\Proj\Frame.iam with "DXF" gives
    ''' C:\Proj\DXF, and creates the folder as a side effect.
    ''' </summary>
    Private Function GetBatchExportFolder(folderName As String) As String
        Dim outFolder As String = Path.Combine(Path.GetDirectoryName(_asmDoc.FullFileName), folderName)
        If Not Directory.Exists(outFolder) Then
            Directory.CreateDirectory(outFolder)
        End If
        Return outFolder
    End Function

    ''' <summary>
    ''' Puts the output in the shared export folder under the source's base name. Parts with the
    ''' same base name from different folders therefore map to one output path.
    ''' </summary>
    Private Function BuildOutputPath(sourceFilePath As String, folderName As String, extension As String) As String
        Dim outFolder As String = GetBatchExportFolder(folderName)
        Dim fileName As String = Path.GetFileNameWithoutExtension(sourceFilePath) & extension
        Return Path.Combine(outFolder, fileName)
    End Function

    ''' <summary>
    ''' Mirrors the grid's current row into Inventor's selection by matching its path against the
    ''' root's direct occurrences. The first match is selected. A row for a nested component finds
    ''' no match here, so the selection is left unchanged.
    ''' </summary>
    Private Sub _dgv_SelectionChanged(sender As Object, e As EventArgs)
        If _dgv.CurrentRow Is Nothing OrElse
                       Not _dgv.CurrentRow.Visible Then
            Return
        End If
        Dim selectedFilePath As String = Convert.ToString(_dgv.CurrentRow.Cells("FilePath").Value)
        For Each compOcc As Inventor.ComponentOccurrence In _asmDoc.ComponentDefinition.Occurrences
            Try
                If compOcc.Suppressed Then
                    Continue For
                End If
                Dim occDoc As Inventor.Document = GetOccurrenceDocument(compOcc)
                If occDoc IsNot Nothing AndAlso selectedFilePath.Equals(occDoc.FullFileName, StringComparison.OrdinalIgnoreCase) Then
                    _asmDoc.SelectSet.Clear()
                    _asmDoc.SelectSet.Select(compOcc)
                    g_inventorApplication.ActiveView.Update()
                    Return
                End If
            Catch ex As Exception
                ' Skip one bad occurrence and keep searching others.
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Writes &lt;name&gt;.pdf into the PDF folder. An existing .idw beside the model is opened and
    ''' exported. Without one, an existing .pdf beside the model is copied. With neither,
    ''' FileNotFoundException is raised and counted as a failure.
    ''' </summary>
    Private Function QuietExportPDF(filePath As String) As String
        Dim idwPath As String = Path.ChangeExtension(filePath, ".idw")
        Dim outPath As String = BuildOutputPath(filePath, "PDF", ".pdf")
        If Not File.Exists(idwPath) Then
            Dim pdfPath As String = Path.ChangeExtension(filePath, ".pdf")
            If File.Exists(pdfPath) Then
                ' Skips the copy when source and target are the same file, e.g. a part stored
                ' inside the assembly's own PDF folder, since copying a file onto itself would
                ' fail.
                If Not pdfPath.Equals(outPath, StringComparison.OrdinalIgnoreCase) Then
                    File.Copy(pdfPath, outPath, True)
                End If
                Return outPath
            Else
                Throw New FileNotFoundException("Drawing not found: " & idwPath)
            End If
        End If

        ' SilentOperation is saved and restored in Finally, so Inventor's own silence setting
        ' survives a failed export.
        Dim oldSilent As Boolean = g_inventorApplication.SilentOperation
        Dim drwDoc As Inventor.Document = Nothing
        g_inventorApplication.SilentOperation = True

        Try
            drwDoc = g_inventorApplication.Documents.Open(idwPath, False)
            ExportDrawingToPDF(drwDoc, outPath)
            Return outPath
        Finally
            If drwDoc IsNot Nothing Then
                ' The drawing is closed without saving whether or not the export succeeded.
                drwDoc.Close(False)
            End If
            g_inventorApplication.SilentOperation = oldSilent
        End Try
    End Function

    ''' <summary>
    ''' Writes a drawing to outputPath through the translator add-in with this ID, in
    ''' non-interactive file mode. Color and sheet-range options are set only when the add-in
    ''' reports that it takes options for this document.
    ''' </summary>
    Private Sub ExportDrawingToPDF(drwDoc As Inventor.Document, outputPath As String)
        Dim transAddIn As Inventor.TranslatorAddIn = CType(g_inventorApplication.ApplicationAddIns.ItemById("{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}"), Inventor.TranslatorAddIn)
        Dim context As Inventor.TranslationContext = g_inventorApplication.TransientObjects.CreateTranslationContext()
        context.Type = Inventor.IOMechanismEnum.kFileBrowseIOMechanism

        Dim options As Inventor.NameValueMap = g_inventorApplication.TransientObjects.CreateNameValueMap()
        If transAddIn.HasSaveCopyAsOptions(drwDoc, context, options) Then
            options.Value("All_Color_AS_Black") = 0
            options.Value("Sheet_Range") = Inventor.PrintRangeEnum.kPrintAllSheets
        End If

        ' Any earlier file at the output path is removed before the translator writes.
        If File.Exists(outputPath) Then File.Delete(outputPath)
        Dim oDataMedium As Inventor.DataMedium = g_inventorApplication.TransientObjects.CreateDataMedium()
        oDataMedium.FileName = outputPath
        transAddIn.SaveCopyAs(drwDoc, context, options, oDataMedium)
    End Sub

    ''' <summary>
    ''' Builds a single multi-sheet drawing and exports it as &lt;assembly&gt;_Merged.pdf. The first
    ''' row's .idw is copied to &lt;assembly&gt;_Merged_Temp.idw beside the assembly, then every
    ''' sheet of each other row's .idw is copied into it. Unlike QuietExportPDF there is no fallback
    ''' to existing PDFs: every row needs an .idw.
    ''' </summary>
    Private Sub QuietExportMergedPDF(rows As List(Of DataGridViewRow))
        Dim oldSilent As Boolean = g_inventorApplication.SilentOperation
        Dim mergedDoc As Inventor.DrawingDocument = Nothing
        Dim sourceDocs As New List(Of Inventor.Document)
        Dim mergedIdwPath As String = ""

        g_inventorApplication.SilentOperation = True
        Try
            Dim firstIdwPath As String = Path.ChangeExtension(rows(0).Cells("FilePath").Value.ToString(), ".idw")
            If Not File.Exists(firstIdwPath) Then
                Throw New FileNotFoundException("Drawing not found: " & firstIdwPath)
            End If

            Dim exportFolder As String = Path.GetDirectoryName(_asmDoc.FullFileName)
            Dim assemblyBaseName As String = Path.GetFileNameWithoutExtension(_asmDoc.FullFileName)
            mergedIdwPath = Path.Combine(exportFolder, assemblyBaseName & "_Merged_Temp.idw")
            If File.Exists(mergedIdwPath) Then File.Delete(mergedIdwPath)
            ' Working on a copy keeps the first source drawing unchanged, since appended sheets
            ' modify the opened document.
            File.Copy(firstIdwPath, mergedIdwPath, True)

            mergedDoc = CType(g_inventorApplication.Documents.Open(mergedIdwPath, False), Inventor.DrawingDocument)
            Dim totalSheets As Integer = mergedDoc.Sheets.Count

            For i As Integer = 1 To rows.Count - 1
                If _cancelFlag Then
                    Throw New OperationCanceledException("Cancelled")
                End If

                Dim idwPath As String = Path.ChangeExtension(rows(i).Cells("FilePath").Value.ToString(), ".idw")
                If Not File.Exists(idwPath) Then
                    Throw New FileNotFoundException("Drawing not found: " & idwPath)
                End If

                _statusLabel.Text = "[" & (i + 1) & "/" & rows.Count & "] Merging " & rows(i).Cells("Name").Value.ToString()
                _progressBar.Value = i + 1
                Application.DoEvents()

                Dim sourceDoc As Inventor.DrawingDocument = CType(g_inventorApplication.Documents.Open(idwPath, False), Inventor.DrawingDocument)
                ' Source drawings stay open until Finally, so they remain available while their
                ' copied sheets sit in the merged document.
                sourceDocs.Add(sourceDoc)
                For Each oSht As Inventor.Sheet In sourceDoc.Sheets
                    oSht.CopyTo(mergedDoc)
                    ' Counts sheets as they are added, starting from the first drawing's count;
                    ' zero means nothing was worth exporting.
                    totalSheets += 1
                Next
            Next

            If totalSheets = 0 Then
                Throw New InvalidOperationException("No drawing sheets found.")
            End If

            Dim outPath As String = Path.Combine(GetBatchExportFolder("PDF"), assemblyBaseName & "_Merged.pdf")
            _statusLabel.Text = "Exporting merged PDF..."
            Application.DoEvents()
            ExportDrawingToPDF(mergedDoc, outPath)
        Finally
            ' Cleanup closes sources, closes the merged document unsaved, and deletes the temp
            ' copy. Each source close and the delete swallow errors so one failure does not skip
            ' the rest.
            For Each sourceDoc As Inventor.Document In sourceDocs
                Try
                    sourceDoc.Close(False)
                Catch
                End Try
            Next
            If mergedDoc IsNot Nothing Then
                mergedDoc.Close(False)
            End If
            If mergedIdwPath <> "" AndAlso File.Exists(mergedIdwPath) Then
                Try
                    File.Delete(mergedIdwPath)
                Catch
                End Try
            End If
            g_inventorApplication.SilentOperation = oldSilent
        End Try
    End Sub

    ''' <summary>
    ''' Writes &lt;name&gt;.dwg into the DWG folder. An .idw beside the model is translated, else an
    ''' existing .dwg beside it is copied, else FileNotFoundException is raised. The same-path check
    ''' avoids copying a file onto itself.
    ''' </summary>
    Private Sub QuietExportDWG(filePath As String)
        Dim idwPath As String = Path.ChangeExtension(filePath, ".idw")
        If Not File.Exists(idwPath) Then
            Dim fallbackDwgPath As String = Path.ChangeExtension(filePath, ".dwg")
            If File.Exists(fallbackDwgPath) Then
                Dim outDwgPath As String = BuildOutputPath(filePath, "DWG", ".dwg")
                If Not fallbackDwgPath.Equals(outDwgPath, StringComparison.OrdinalIgnoreCase) Then
                    File.Copy(fallbackDwgPath, outDwgPath, True)
                End If
                Return
            Else
                Throw New FileNotFoundException("Drawing not found: " & idwPath)
            End If
        End If

        Dim drwDoc As Inventor.Document = g_inventorApplication.Documents.Open(idwPath, False)
        Try
            Dim transAddIn As Inventor.TranslatorAddIn = CType(g_inventorApplication.ApplicationAddIns.ItemById("{C24E3AC2-122E-11D5-8E91-0010B541CD80}"), Inventor.TranslatorAddIn)
            Dim context As Inventor.TranslationContext = g_inventorApplication.TransientObjects.CreateTranslationContext()
            context.Type = Inventor.IOMechanismEnum.kFileBrowseIOMechanism

            Dim options As Inventor.NameValueMap = g_inventorApplication.TransientObjects.CreateNameValueMap()
            Dim iniPath As String = "C:\Todwgconfig.ini"

            ' The ini file and version options are applied only when the add-in accepts options
            ' and the ini file exists; otherwise the add-in's defaults are used.
            If transAddIn.HasSaveCopyAsOptions(drwDoc, context, options) Then
                If File.Exists(iniPath) Then
                    options.Value("Export_Acad_IniFile") = iniPath
                    options.Value("AUTOCAD VERSION") = "AutoCAD 2010"
                End If
            End If

            Dim oDataMedium As Inventor.DataMedium = g_inventorApplication.TransientObjects.CreateDataMedium()
            oDataMedium.FileName = BuildOutputPath(filePath, "DWG", ".dwg")
            transAddIn.SaveCopyAs(drwDoc, context, options, oDataMedium)
        Finally
            ' The drawing was opened before the Try, so Finally always has a document to close
            ' without saving.
            drwDoc.Close(False)
        End Try
    End Sub

    ''' <summary>
    ''' Produces &lt;name&gt;.dxf in the DXF folder. It opens the part, makes sure a flat pattern
    ''' exists, places it as a base view in a new millimetre drawing, saves that drawing to a temp
    ''' file, and runs the translator add-in with this ID on it.
    ''' </summary>
    Private Sub QuietExportFlat(filePath As String)
        Dim partDoc As Inventor.Document = Nothing
        Dim flatDrawing As Inventor.DrawingDocument = Nothing
        Dim tempDrawingPath As String = ""

        Try
            partDoc = g_inventorApplication.Documents.Open(filePath, False)

            If partDoc.DocumentType <> Inventor.DocumentTypeEnum.kPartDocumentObject OrElse
                partDoc.SubType <> "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                Throw New InvalidOperationException("Not a sheet metal part")
            End If

            Dim smDef As Inventor.SheetMetalComponentDefinition = partDoc.ComponentDefinition

            ' A part with no flat pattern is unfolded once. ExitEdit returns the part from
            ' flat-pattern editing, and an unfold failure is rethrown with a message that reaches
            ' the summary box.
            If smDef.FlatPattern Is Nothing Then
                Try
                    smDef.Unfold()
                    smDef.FlatPattern.ExitEdit()
                Catch ex As Exception
                    Throw New Exception("Cannot unfold: " & ex.Message)
                End Try
            End If

            flatDrawing = CType(g_inventorApplication.Documents.Add(
                 Inventor.DocumentTypeEnum.kDrawingDocumentObject, "", False), Inventor.DrawingDocument)

            flatDrawing.UnitsOfMeasure.LengthUnits = Inventor.UnitsTypeEnum.kMillimeterLengthUnits

            Dim sheet As Inventor.Sheet = flatDrawing.Sheets.Item(1)
            Dim pt As Inventor.Point2d = g_inventorApplication.TransientGeometry.CreatePoint2d(
                sheet.Width / 2, sheet.Height / 2)

            Dim opts As Inventor.NameValueMap = g_inventorApplication.TransientObjects.CreateNameValueMap()
            ' Asks AddBaseView for the unfolded model rather than the folded one, so the view
            ' shows the flat pattern.
            opts.Add("SheetMetalFoldedModel", False)

            sheet.DrawingViews.AddBaseView(
                partDoc, pt, 1.0,
                Inventor.ViewOrientationTypeEnum.kDefaultViewOrientation,
                Inventor.DrawingViewStyleEnum.kHiddenLineDrawingViewStyle,
                "",
                Reflection.Missing.Value,
                opts)

            ' The GUID keeps repeated or same-named parts from colliding in the shared temp folder.
            tempDrawingPath = Path.Combine(Path.GetTempPath(),
                 Path.GetFileNameWithoutExtension(filePath) & "_" &
                 Guid.NewGuid().ToString("N") & ".flat.idw")
            ' The drawing is saved to disk before translation, and the temp file is removed in
            ' Finally.
            flatDrawing.SaveAs(tempDrawingPath, False)

            Dim oDXFAddIn As Inventor.TranslatorAddIn =
                CType(g_inventorApplication.ApplicationAddIns.ItemById(
                    "{C24E3AC4-122E-11D5-8E91-0010B541CD80}"), Inventor.TranslatorAddIn)

            Dim context As Inventor.TranslationContext = g_inventorApplication.TransientObjects.CreateTranslationContext()
            context.Type = Inventor.IOMechanismEnum.kFileBrowseIOMechanism

            Dim options As Inventor.NameValueMap = g_inventorApplication.TransientObjects.CreateNameValueMap()

            Dim oDataMedium As Inventor.DataMedium = g_inventorApplication.TransientObjects.CreateDataMedium()
            oDataMedium.FileName = BuildOutputPath(filePath, "DXF", ".dxf")

            oDXFAddIn.SaveCopyAs(flatDrawing, context, options, oDataMedium)

        Finally
            ' tempDrawingPath is set only after flatDrawing exists, so nesting the delete here
            ' still covers every case where a temp file was written.
            If flatDrawing IsNot Nothing Then
                flatDrawing.Close(False)
                Try
                    If Not String.IsNullOrWhiteSpace(tempDrawingPath) AndAlso File.Exists(tempDrawingPath) Then
                        File.Delete(tempDrawingPath)
                    End If
                Catch
                End Try
            End If
            If partDoc IsNot Nothing Then
                partDoc.Close(False)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens Explorer on the most useful existing file for the current row. It tries exported PDF,
    ''' DWG and DXF first, then the model itself, then the .pdf, .dwg and .idw beside it. Because
    ''' BuildOutputPath creates folders, this also creates the PDF, DWG and DXF folders if missing.
    ''' </summary>
    Private Sub OpenFileLocation_Click(sender As Object, e As EventArgs)
        If _dgv.CurrentRow Is Nothing OrElse
           Not _dgv.CurrentRow.Visible Then
            Return
        End If

        Dim filePath As String = _dgv.CurrentRow.Cells("FilePath").Value.ToString()
        If File.Exists(BuildOutputPath(filePath, "PDF", ".pdf")) Then
            DORDERIXModule.OpenFolderAndSelectSpecialFile(BuildOutputPath(filePath, "PDF", ".pdf"))
        ElseIf File.Exists(BuildOutputPath(filePath, "DWG", ".dwg")) Then
            DORDERIXModule.OpenFolderAndSelectSpecialFile(BuildOutputPath(filePath, "DWG", ".dwg"))
        ElseIf File.Exists(BuildOutputPath(filePath, "DXF", ".dxf")) Then
            DORDERIXModule.OpenFolderAndSelectSpecialFile(BuildOutputPath(filePath, "DXF", ".dxf"))
        ElseIf File.Exists(filePath) Then
            DORDERIXModule.OpenFolderAndSelectSpecialFile(filePath)
        ElseIf File.Exists(Path.ChangeExtension(filePath, ".pdf")) Then
            DORDERIXModule.OpenFolderAndSelectSpecialFile(Path.ChangeExtension(filePath, ".pdf"))
        ElseIf File.Exists(Path.ChangeExtension(filePath, ".dwg")) Then
            DORDERIXModule.OpenFolderAndSelectSpecialFile(Path.ChangeExtension(filePath, ".dwg"))
        ElseIf File.Exists(Path.ChangeExtension(filePath, ".idw")) Then
            DORDERIXModule.OpenFolderAndSelectSpecialFile(Path.ChangeExtension(filePath, ".idw"))
        End If
    End Sub

End Class
