' Works on the active Inventor assembly through four tabs: renaming models by copying them,
' copying or swapping components, writing part number and name iProperties, and packing models
' with their drawings into one folder. Each tab's scan button fills a grid from
' ScanAssemblyDocuments and stores a ManagedModelItem in every row's Tag, which the action
' handlers read back. Every handler first calls RefreshAssemblyContext, then turns the checked
' rows into a source-to-target path map. Renames and copies write files first and then repoint
' occurrences through ReplaceOccurrences and drawings through ReplaceDrawingReferences. Results go
' to each row's Status cell and the log box.
Imports System.IO

Namespace DORDERIX
Public Class FileManagerForm

    ''' <summary>
    ''' Host application; every document lookup, open, transaction and property access goes through
    ''' it.
    ''' </summary>
    Private ReadOnly _app As Inventor.Application
    ''' <summary>
    ''' Cleared and reassigned by RefreshAssemblyContext on each scan and action, and set only when
    ''' that call returns True, which scans and actions depend on.
    ''' </summary>
    Private _currentAssembly As Inventor.AssemblyDocument

    ''' <summary>
    ''' Passing False keeps the constructor from showing message boxes, and its result is ignored;
    ''' the grids stay empty until a scan button is pressed.
    ''' </summary>
    Public Sub New(app As Inventor.Application)
        _app = app
        InitializeUi()
        RefreshAssemblyContext(False)
    End Sub

    ''' <summary>
    ''' The log box is added after the fill-docked tab control, so WinForms docks it first and the
    ''' tabs fill only the space above its 120 pixels.
    ''' </summary>
    Private Sub InitializeUi()
        Text = "文件管理"
        StartPosition = FormStartPosition.CenterParent
        MinimumSize = New Size(980, 680)
        Size = New Size(1120, 760)

        _tabs.Dock = DockStyle.Fill
        Controls.Add(_tabs)
        BuildRenameTab()
        BuildReplaceTab()
        BuildPropertyTab()
        BuildPackTab()

        _logBox.Dock = DockStyle.Bottom
        _logBox.Height = 120
        _logBox.Multiline = True
        _logBox.ReadOnly = True
        _logBox.ScrollBars = ScrollBars.Vertical
        Controls.Add(_logBox)
    End Sub

    ''' <summary>
    ''' Column order must match the positional values in LoadRenameRows; the Name of each column is
    ''' the key that BuildRenameMap and SetStatus read cells by.
    ''' </summary>
    Private Sub BuildRenameTab()
        Dim tab As New TabPage("批量重命名")
        Dim actions As New FlowLayoutPanel() With {
            .Dock = DockStyle.Top,
            .Height = 42,
            .Padding = New Padding(8),
            .WrapContents = False
        }
        Dim scan As New Button() With {.Text = "扫描装配体", .Width = 100}
        Dim fillProps As New Button() With {.Text = "按属性生成新文件名", .Width = 150}
        Dim rename As New Button() With {.Text = "执行无损重命名", .Width = 140}
        _saveAssemblyAfterRename.Text = "完成后保存当前装配体"
        _saveAssemblyAfterRename.Checked = True
        _saveAssemblyAfterRename.AutoSize = True
        AddHandler scan.Click, AddressOf LoadRenameRows
        AddHandler fillProps.Click, AddressOf FillRenameNamesFromProperties
        AddHandler rename.Click, AddressOf RunSafeRename
        actions.Controls.AddRange({scan, fillProps, rename, _saveAssemblyAfterRename})

        ConfigureGrid(_renameGrid)
        _renameGrid.Columns.Add(MakeCheckColumn("Select", "选", 42))
        _renameGrid.Columns.Add(MakeTextColumn("OldName", "原文件名", 170, True))
        _renameGrid.Columns.Add(MakeTextColumn("NewName", "新文件名(不含扩展名)", 220, False))
        _renameGrid.Columns.Add(MakeTextColumn("Ext", "类型", 55, True))
        _renameGrid.Columns.Add(MakeTextColumn("Drawing", "工程图", 70, True))
        _renameGrid.Columns.Add(MakeTextColumn("Path", "原路径", 330, True))
        _renameGrid.Columns.Add(MakeTextColumn("Status", "状态", 220, True))

        ' The grid is added before the top-docked action panel, so the panel docks first and the
        ' grid fills the rest of the page; the other tabs use the same order.
        tab.Controls.Add(_renameGrid)
        tab.Controls.Add(actions)
        _tabs.TabPages.Add(tab)
    End Sub

    ''' <summary>
    ''' NewName feeds RunCopyAndReplace and ReplacementPath feeds RunBatchReplace; both are
    ''' editable, and the column order matches the values in LoadReplaceRows.
    ''' </summary>
    Private Sub BuildReplaceTab()
        Dim tab As New TabPage("复制/批量替换")
        Dim actions As New FlowLayoutPanel() With {
            .Dock = DockStyle.Top,
            .Height = 42,
            .Padding = New Padding(8),
            .WrapContents = False
        }
        Dim scan As New Button() With {.Text = "扫描装配体", .Width = 100}
        Dim chooseFile As New Button() With {.Text = "选择替换文件", .Width = 120}
        Dim copyReplace As New Button() With {.Text = "复制为新文件并替换", .Width = 155}
        Dim replace As New Button() With {.Text = "批量替换", .Width = 100}
        AddHandler scan.Click, AddressOf LoadReplaceRows
        AddHandler chooseFile.Click, AddressOf ChooseReplacementForSelectedRows
        AddHandler copyReplace.Click, AddressOf RunCopyAndReplace
        AddHandler replace.Click, AddressOf RunBatchReplace
        actions.Controls.AddRange({scan, chooseFile, copyReplace, replace})

        ConfigureGrid(_replaceGrid)
        _replaceGrid.Columns.Add(MakeCheckColumn("Select", "选", 42))
        _replaceGrid.Columns.Add(MakeTextColumn("OldName", "当前文件", 170, True))
        _replaceGrid.Columns.Add(MakeTextColumn("NewName", "复制新文件名", 190, False))
        _replaceGrid.Columns.Add(MakeTextColumn("ReplacementPath", "替换为", 330, False))
        _replaceGrid.Columns.Add(MakeTextColumn("Path", "当前路径", 330, True))
        _replaceGrid.Columns.Add(MakeTextColumn("Status", "状态", 220, True))

        tab.Controls.Add(_replaceGrid)
        tab.Controls.Add(actions)
        _tabs.TabPages.Add(tab)
    End Sub

    ''' <summary>
    ''' PartNumber and Description come prefilled from the file name and stay editable;
    ''' RunPropertySync writes exactly what these cells hold.
    ''' </summary>
    Private Sub BuildPropertyTab()
        Dim tab As New TabPage("iProperty同步")
        Dim actions As New FlowLayoutPanel() With {
            .Dock = DockStyle.Top,
            .Height = 42,
            .Padding = New Padding(8),
            .WrapContents = False
        }
        Dim scan As New Button() With {.Text = "扫描装配体", .Width = 100}
        Dim apply As New Button() With {.Text = "按文件名回填属性", .Width = 150}
        _syncDrawingProperties.Text = "同步同名工程图属性"
        _syncDrawingProperties.Checked = True
        _syncDrawingProperties.AutoSize = True
        AddHandler scan.Click, AddressOf LoadPropertyRows
        AddHandler apply.Click, AddressOf RunPropertySync
        actions.Controls.AddRange({scan, apply, _syncDrawingProperties})

        ConfigureGrid(_propertyGrid)
        _propertyGrid.Columns.Add(MakeCheckColumn("Select", "选", 42))
        _propertyGrid.Columns.Add(MakeTextColumn("FileName", "文件名", 220, True))
        _propertyGrid.Columns.Add(MakeTextColumn("PartNumber", "代号 / Part Number", 170, False))
        _propertyGrid.Columns.Add(MakeTextColumn("Description", "名称", 220, False))
        _propertyGrid.Columns.Add(MakeTextColumn("Drawing", "工程图", 70, True))
        _propertyGrid.Columns.Add(MakeTextColumn("Path", "路径", 360, True))
        _propertyGrid.Columns.Add(MakeTextColumn("Status", "状态", 220, True))

        tab.Controls.Add(_propertyGrid)
        tab.Controls.Add(actions)
        _tabs.TabPages.Add(tab)
    End Sub

    ''' <summary>
    ''' This panel is taller and wraps, so the 620-pixel folder box and the two option checkboxes
    ''' can move to a second row.
    ''' </summary>
    Private Sub BuildPackTab()
        Dim tab As New TabPage("完整打包")
        Dim actions As New FlowLayoutPanel() With {
            .Dock = DockStyle.Top,
            .Height = 78,
            .Padding = New Padding(8),
            .WrapContents = True
        }
        Dim scan As New Button() With {.Text = "扫描装配体", .Width = 100}
        Dim choose As New Button() With {.Text = "选择目标目录", .Width = 120}
        Dim pack As New Button() With {.Text = "开始打包", .Width = 100}
        _packFolderText.Width = 620
        _packIncludeDrawings.Text = "包含同名工程图"
        _packIncludeDrawings.Checked = True
        _packIncludeDrawings.AutoSize = True
        _packSaveCopiedAssemblies.Text = "修正并保存打包副本引用"
        _packSaveCopiedAssemblies.Checked = True
        _packSaveCopiedAssemblies.AutoSize = True
        AddHandler scan.Click, AddressOf LoadPackRows
        AddHandler choose.Click, AddressOf ChoosePackFolder
        AddHandler pack.Click, AddressOf RunPack
        actions.Controls.AddRange({scan, choose, _packFolderText, pack, _packIncludeDrawings, _packSaveCopiedAssemblies})

        ConfigureGrid(_packGrid)
        _packGrid.Columns.Add(MakeCheckColumn("Select", "选", 42))
        _packGrid.Columns.Add(MakeTextColumn("FileName", "模型文件", 220, True))
        _packGrid.Columns.Add(MakeTextColumn("Drawing", "工程图", 80, True))
        _packGrid.Columns.Add(MakeTextColumn("Path", "原路径", 430, True))
        _packGrid.Columns.Add(MakeTextColumn("Target", "目标路径", 430, True))
        _packGrid.Columns.Add(MakeTextColumn("Status", "状态", 220, True))

        tab.Controls.Add(_packGrid)
        tab.Controls.Add(actions)
        _tabs.TabPages.Add(tab)
    End Sub

    ''' <summary>
    ''' Users cannot add or delete rows, so every row comes from a scan and carries a
    ''' ManagedModelItem Tag. Multi-row highlighting is separate from the Select checkbox; only
    ''' ChooseReplacementForSelectedRows uses the highlight.
    ''' </summary>
    Private Sub ConfigureGrid(grid As DataGridView)
        grid.Dock = DockStyle.Fill
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.MultiSelect = True
        grid.RowHeadersWidth = 24
    End Sub

    Private Function MakeCheckColumn(columnName As String, header As String, columnWidth As Integer) As DataGridViewCheckBoxColumn
        Return New DataGridViewCheckBoxColumn() With {
            .Name = columnName,
            .HeaderText = header,
            .Width = columnWidth
        }
    End Function

    Private Function MakeTextColumn(columnName As String, header As String, columnWidth As Integer, isReadOnly As Boolean) As DataGridViewTextBoxColumn
        Return New DataGridViewTextBoxColumn() With {
            .Name = columnName,
            .HeaderText = header,
            .Width = columnWidth,
            .[ReadOnly] = isReadOnly
        }
    End Function

    ''' <summary>
    ''' The assembly is cleared first, so a stale document is never used after the user switches
    ''' windows. Returns False when nothing is open or the active document is not an assembly;
    ''' showMessage decides whether the user is told.
    ''' </summary>
    Private Function RefreshAssemblyContext(showMessage As Boolean) As Boolean
        _currentAssembly = Nothing
        If _app Is Nothing OrElse _app.Documents.Count = 0 Then
            If showMessage Then
                MessageBox.Show(Me, "请先打开装配体文档。", "文件管理", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return False
        End If

        _currentAssembly = TryCast(_app.ActiveDocument, Inventor.AssemblyDocument)
        If _currentAssembly Is Nothing Then
            If showMessage Then
                MessageBox.Show(Me, "当前活动文档不是装配体。", "文件管理", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The root is excluded, so the open assembly itself never appears here. Rows start checked
    ''' with a blank new name, and BuildRenameMap skips blank names, so nothing is renamed until
    ''' names are filled in.
    ''' </summary>
    Private Sub LoadRenameRows()
        If Not RefreshAssemblyContext(True) Then Return
        _renameGrid.Rows.Clear()
        For Each item In ScanAssemblyDocuments(False)
            ' Values are positional: Select, OldName, NewName, Ext, Drawing, Path, Status.
            Dim rowIndex = _renameGrid.Rows.Add(True, Path.GetFileNameWithoutExtension(item.ModelPath), "", item.Extension, If(item.HasDrawing, "有", "无"), item.ModelPath, "")
            _renameGrid.Rows(rowIndex).Tag = item
        Next
        Log("重命名扫描完成，共 " & _renameGrid.Rows.Count & " 个模型。")
    End Sub

    ''' <summary>
    ''' Rows here start unchecked; ChooseReplacementForSelectedRows ticks the rows it fills.
    ''' </summary>
    Private Sub LoadReplaceRows()
        If Not RefreshAssemblyContext(True) Then Return
        _replaceGrid.Rows.Clear()
        For Each item In ScanAssemblyDocuments(False)
            Dim rowIndex = _replaceGrid.Rows.Add(False, Path.GetFileNameWithoutExtension(item.ModelPath), "", "", item.ModelPath, "")
            _replaceGrid.Rows(rowIndex).Tag = item
        Next
        Log("复制/替换扫描完成，共 " & _replaceGrid.Rows.Count & " 个模型。")
    End Sub

    ''' <summary>
    ''' The root assembly is included. The editable fields are seeded from the file name, so "12345
    ''' Bracket" shows 12345 and Bracket.
    ''' </summary>
    Private Sub LoadPropertyRows()
        If Not RefreshAssemblyContext(True) Then Return
        _propertyGrid.Rows.Clear()
        For Each item In ScanAssemblyDocuments(True)
            Dim parsed = ParseName(Path.GetFileNameWithoutExtension(item.ModelPath))
            Dim rowIndex = _propertyGrid.Rows.Add(True, Path.GetFileName(item.ModelPath), parsed.PartNumber, parsed.Description, If(item.HasDrawing, "有", "无"), item.ModelPath, "")
            _propertyGrid.Rows(rowIndex).Tag = item
        Next
        Log("iProperty 扫描完成，共 " & _propertyGrid.Rows.Count & " 个模型。")
    End Sub

    ''' <summary>
    ''' An empty folder box is given a default beside the assembly: Top.iam in folder X gives
    ''' X\Top_Pack.
    ''' </summary>
    Private Sub LoadPackRows()
        If Not RefreshAssemblyContext(True) Then Return

        If String.IsNullOrWhiteSpace(_packFolderText.Text) Then
            Dim asmDir = Path.GetDirectoryName(_currentAssembly.FullFileName)
            Dim asmBase = Path.GetFileNameWithoutExtension(_currentAssembly.FullFileName)
            _packFolderText.Text = Path.Combine(asmDir, asmBase & "_Pack")
        End If

        _packGrid.Rows.Clear()
        For Each item In ScanAssemblyDocuments(True)
            ' This target is only a preview; RunPack recomputes it with GetUniqueTargetPath and
            ' writes the real path back, which may carry a _2 suffix.
            Dim targetPath = Path.Combine(_packFolderText.Text, Path.GetFileName(item.ModelPath))
            Dim rowIndex = _packGrid.Rows.Add(True, Path.GetFileName(item.ModelPath), If(item.HasDrawing, "有", "无"), item.ModelPath, targetPath, "")
            _packGrid.Rows(rowIndex).Tag = item
        Next
        Log("打包扫描完成，共 " & _packGrid.Rows.Count & " 个模型。")
    End Sub

    ''' <summary>
    ''' The root, when requested, is added first, then every referenced document. The
    ''' case-insensitive set removes repeats, and sorting by path gives the grids a stable order.
    ''' </summary>
    Private Function ScanAssemblyDocuments(includeRoot As Boolean) As List(Of ManagedModelItem)
        Dim result As New List(Of ManagedModelItem)()
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        If includeRoot Then
            AddModel(result, seen, _currentAssembly)
        End If

        For Each doc As Inventor.Document In _currentAssembly.AllReferencedDocuments
            AddModel(result, seen, doc)
        Next

        Return result.OrderBy(Function(x) x.ModelPath, StringComparer.OrdinalIgnoreCase).ToList()
    End Function

    ''' <summary>
    ''' Keeps only part and assembly documents whose file exists on disk, and only the first
    ''' document seen for each path. The sibling drawing is looked up once, at scan time.
    ''' </summary>
    Private Sub AddModel(result As List(Of ManagedModelItem), seen As HashSet(Of String), doc As Inventor.Document)
        If doc Is Nothing Then Return
        If doc.DocumentType <> Inventor.DocumentTypeEnum.kPartDocumentObject AndAlso doc.DocumentType <> Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then Return

        Dim fullPath = SafeFullFileName(doc)
        If String.IsNullOrWhiteSpace(fullPath) OrElse Not File.Exists(fullPath) Then Return
        If Not seen.Add(fullPath) Then Return

        Dim drawingPath = FindSiblingDrawing(fullPath)
        result.Add(New ManagedModelItem With {
            .ModelPath = fullPath,
            .DrawingPath = drawingPath,
            .Extension = Path.GetExtension(fullPath)
        })
    End Sub

    ''' <summary>
    ''' Returns an empty string when the property throws, which AddModel treats as a file to skip.
    ''' </summary>
    Private Function SafeFullFileName(doc As Inventor.Document) As String
        Try
            Return doc.FullFileName
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Looks for a drawing with the same base name in the same folder, preferring .idw over .dwg
    ''' when both exist (A.ipt finds A.idw first). Returns an empty string when neither exists,
    ''' which callers test with &lt;&gt; "".
    ''' </summary>
    Private Function FindSiblingDrawing(modelPath As String) As String
        Dim idw = Path.ChangeExtension(modelPath, ".idw")
        If File.Exists(idw) Then Return idw
        Dim dwg = Path.ChangeExtension(modelPath, ".dwg")
        If File.Exists(dwg) Then Return dwg
        Return ""
    End Function

    ''' <summary>
    ''' Fills NewName on every row, checked or not. Part Number comes from the document's tracking
    ''' set and the description from the user property 名称. When 名称 is blank, the file name is parsed
    ''' instead: with Part Number P-1 and file "12345 Bracket", the result is "P-1 Bracket".
    ''' </summary>
    Private Sub FillRenameNamesFromProperties()
        For Each row As DataGridViewRow In _renameGrid.Rows
            Dim item = TryCast(row.Tag, ManagedModelItem)
            If item Is Nothing Then Continue For
            Dim doc = FindOpenDocument(item.ModelPath)
            Dim partNumber As String = ""
            Dim desc As String = ""
            If doc IsNot Nothing Then
                partNumber = GetPropertyValue(doc, "Design Tracking Properties", "Part Number")
                desc = GetPropertyValue(doc, "Inventor User Defined Properties", "名称")
            End If

            ' The part number falls back to opening the file from disk only when the document is
            ' not open: Open would hand back the open document, read the same blank value and close
            ' it under the assembly that uses it.
            If doc Is Nothing Then
                ' Only the part number is read from disk, so desc stays blank here and the
                ' file-name parse below supplies it.
                partNumber = GetPropertyValueByOpening(item.ModelPath, "Design Tracking Properties", "Part Number")
            End If
            If String.IsNullOrWhiteSpace(desc) Then
                Dim parsed = ParseName(Path.GetFileNameWithoutExtension(item.ModelPath))
                partNumber = If(String.IsNullOrWhiteSpace(partNumber), parsed.PartNumber, partNumber)
                desc = parsed.Description
            End If

            ' An empty result (no part number and no description) leaves NewName blank, and
            ' BuildRenameMap will then skip the row.
            row.Cells("NewName").Value = BuildFileBaseName(partNumber, desc)
        Next
    End Sub

    ''' <summary>
    ''' The rename leaves the originals on disk. Each checked model and its drawing are copied under
    ''' the new name, and the assembly's occurrences are swapped to the copies inside one Inventor
    ''' transaction, which is aborted if any step throws.
    ''' </summary>
    Private Sub RunSafeRename()
        If Not RefreshAssemblyContext(True) Then Return
        Dim pathMap = BuildRenameMap(_renameGrid)
        If pathMap.Count = 0 Then
            MessageBox.Show(Me, "没有需要重命名的选中行。", "文件管理", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' Validation runs before any copy, so a refused batch writes nothing.
        If Not ValidateTargets(pathMap) Then Return

        Dim tx = _app.TransactionManager.StartTransaction(_currentAssembly, "文件管理 - 批量无损重命名")
        Try
            For Each pair In pathMap
                CopyModelAndDrawing(pair.Key, pair.Value)
            Next
            ' References are swapped only after every copy exists, because Replace2 needs the
            ' target file on disk.
            ReplaceAssemblyReferences(_currentAssembly, pathMap)
            ' When the box is unchecked, the swapped references stay unsaved in the open assembly.
            If _saveAssemblyAfterRename.Checked Then
                _currentAssembly.Save()
            End If
            tx.End()
            ' Only rows whose source is in the map are marked; rows skipped while the map was
            ' built keep their skip status.
            MarkRowsByMap(_renameGrid, pathMap, "完成")
            Log("批量无损重命名完成，共 " & pathMap.Count & " 个模型。")
        Catch ex As Exception
            Try
                tx.Abort()
            Catch
            End Try
            Log("重命名失败: " & ex.Message)
            MessageBox.Show(Me, ex.Message, "重命名失败", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Maps each checked model path to a new file in the same folder with the same extension: "B"
    ''' for A.ipt gives B.ipt beside it. The comparison ignores case, so typing "a" for A.ipt counts
    ''' as unchanged and is skipped.
    ''' </summary>
    Private Function BuildRenameMap(grid As DataGridView) As Dictionary(Of String, String)
        Dim map As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each row As DataGridViewRow In grid.Rows
            If Not IsRowSelected(row) Then Continue For
            Dim item = TryCast(row.Tag, ManagedModelItem)
            If item Is Nothing Then Continue For

            ' An empty cell holds Nothing, so If turns it into an empty string before Trim.
            Dim newName = CStr(If(row.Cells("NewName").Value, "")).Trim()
            If String.IsNullOrWhiteSpace(newName) Then
                SetStatus(row, "跳过：新文件名为空")
                Continue For
            End If

            Dim target = Path.Combine(Path.GetDirectoryName(item.ModelPath), newName & item.Extension)
            If String.Equals(item.ModelPath, target, StringComparison.OrdinalIgnoreCase) Then
                SetStatus(row, "跳过：文件名未变化")
                Continue For
            End If

            ' Keys cannot collide here, because the scan already removed duplicate paths.
            map(item.ModelPath) = target
        Next
        Return map
    End Function

    Private Function ValidateTargets(map As Dictionary(Of String, String)) As Boolean
        Dim targets As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each pair In map
            If Not targets.Add(pair.Value) Then
                MessageBox.Show(Me, "目标文件名重复：" & pair.Value, "文件管理", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If File.Exists(pair.Value) Then
                MessageBox.Show(Me, "目标文件已存在：" & pair.Value, "文件管理", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            ' Stops at the first clash and refuses the whole batch: a target named twice, a target
            ' model that already exists, or, when the source has a drawing, an existing drawing of
            ' its type (.idw or .dwg) beside the target. Callers validate before copying, so a False
            ' result means no file has been written.
            Dim sourceDrawing = FindSiblingDrawing(pair.Key)
            ' With no source drawing the extension is empty, and the resulting path is never
            ' checked because of the guard on the next line.
            Dim targetDrawing = Path.ChangeExtension(pair.Value, Path.GetExtension(sourceDrawing))
            If sourceDrawing <> "" AndAlso File.Exists(targetDrawing) Then
                MessageBox.Show(Me, "目标工程图已存在：" & targetDrawing, "文件管理", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' File.Copy with overwrite False throws if a target appeared after validation, and the
    ''' caller's catch reports it. The copied drawing keeps its own extension (A.idw becomes B.idw)
    ''' and is then repointed from A's model to B's model.
    ''' </summary>
    Private Sub CopyModelAndDrawing(oldPath As String, newPath As String)
        ' Rename and copy targets share the source folder, so the folder already exists and this
        ' call changes nothing there.
        Directory.CreateDirectory(Path.GetDirectoryName(newPath))
        File.Copy(oldPath, newPath, False)

        Dim oldDrawing = FindSiblingDrawing(oldPath)
        If oldDrawing <> "" Then
            Dim targetDrawing = Path.ChangeExtension(newPath, Path.GetExtension(oldDrawing))
            File.Copy(oldDrawing, targetDrawing, False)

            Dim map As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            map(oldPath) = newPath
            ReplaceDrawingReferences(targetDrawing, map)
        End If
    End Sub

    ''' <summary>
    ''' Serves both the active assembly and the packed assembly copies; Update refreshes the
    ''' assembly once all swaps are done.
    ''' </summary>
    Private Sub ReplaceAssemblyReferences(asmDoc As Inventor.AssemblyDocument, map As Dictionary(Of String, String))
        ReplaceOccurrences(asmDoc.ComponentDefinition.Occurrences, map)
        asmDoc.Update()
    End Sub

    ''' <summary>
    ''' Matches each occurrence by the path its definition resolves to. Replacing with replaceAll
    ''' True swaps every instance of that file in the assembly, so later instances already resolve
    ''' to the new path, are no longer map keys, and are not replaced twice.
    ''' </summary>
    Private Sub ReplaceOccurrences(occurrences As Inventor.ComponentOccurrences, map As Dictionary(Of String, String))
        For Each occ As Inventor.ComponentOccurrence In occurrences
            ' Set once the occurrence's file is read; a failure after that is a swap not made.
            Dim isRead As Boolean = False
            Try
                If occ.Suppressed Then Continue For
                Dim resolvedPath = occ.Definition.Document.FullFileName
                isRead = True
                If map.ContainsKey(resolvedPath) Then
                    ReplaceOneOccurrence(occ, map(resolvedPath), True)
                End If
                ' A subassembly is descended into, a replaced one too, so its copy takes the
                ' replaced parts inside it.
                If occ.Definition.Document.DocumentType = Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then
                    Dim subAssembly = TryCast(occ.Definition.Document, Inventor.AssemblyDocument)
                    If subAssembly IsNot Nothing Then ReplaceOccurrences(subAssembly.ComponentDefinition.Occurrences, map)
                End If
            Catch ex As Exception When Not isRead
                ' An occurrence whose file cannot be read is logged and skipped, and the rest of the
                ' batch still runs. A failing swap goes on to the caller, which rolls back and
                ' reports it instead of saving and marking the rows done.
                Log("替换引用跳过: " & ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' The only caller passes replaceAll True.
    ''' </summary>
    Private Sub ReplaceOneOccurrence(occ As Inventor.ComponentOccurrence, replacementPath As String, replaceAll As Boolean)
        Try
            ' If Replace2 throws, Replace is tried with the same replaceAll flag. An error from
            ' that call propagates through ReplaceOccurrences to its caller.
            occ.Replace2(replacementPath, replaceAll, System.Reflection.Missing.Value, True)
        Catch
            occ.Replace(replacementPath, replaceAll)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the highlighted rows, not the checkboxes, and ticks each one's Select box so
    ''' RunBatchReplace will pick it up. One chosen file is applied to all of them, and cancelling
    ''' the dialog changes nothing.
    ''' </summary>
    Private Sub ChooseReplacementForSelectedRows()
        If _replaceGrid.SelectedRows.Count = 0 Then
            MessageBox.Show(Me, "请先选择一行或多行。", "文件管理", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Using dialog As New OpenFileDialog()
            dialog.Title = "选择替换零部件"
            dialog.Filter = "Inventor 文件 (*.ipt;*.iam)|*.ipt;*.iam|所有文件 (*.*)|*.*"
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            For Each row As DataGridViewRow In _replaceGrid.SelectedRows
                row.Cells("ReplacementPath").Value = dialog.FileName
                row.Cells("Select").Value = True
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Copies each checked model to NewName in its own folder, then swaps references to the copy
    ''' and saves the assembly. If NewName equals the current name, the target is the source file,
    ''' which exists, so ValidateTargets refuses the whole batch.
    ''' </summary>
    Private Sub RunCopyAndReplace()
        If Not RefreshAssemblyContext(True) Then Return
        Dim map As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each row As DataGridViewRow In _replaceGrid.Rows
            If Not IsRowSelected(row) Then Continue For
            Dim item = TryCast(row.Tag, ManagedModelItem)
            If item Is Nothing Then Continue For
            Dim newName = CStr(If(row.Cells("NewName").Value, "")).Trim()
            If String.IsNullOrWhiteSpace(newName) Then
                SetStatus(row, "跳过：复制新文件名为空")
                Continue For
            End If
            map(item.ModelPath) = Path.Combine(Path.GetDirectoryName(item.ModelPath), newName & item.Extension)
        Next

        ' An empty map returns without a message, unlike the rename path.
        If map.Count = 0 Then Return
        If Not ValidateTargets(map) Then Return

        Dim tx = _app.TransactionManager.StartTransaction(_currentAssembly, "文件管理 - 复制并替换")
        Try
            For Each pair In map
                CopyModelAndDrawing(pair.Key, pair.Value)
            Next
            ReplaceAssemblyReferences(_currentAssembly, map)
            _currentAssembly.Save()
            tx.End()
            MarkRowsByMap(_replaceGrid, map, "复制并替换完成")
            Log("复制并替换完成，共 " & map.Count & " 个模型。")
        Catch ex As Exception
            Try
                tx.Abort()
            Catch
            End Try
            MessageBox.Show(Me, ex.Message, "复制并替换失败", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Swaps checked models for their chosen files directly, with no copying and no
    ''' ValidateTargets, since the targets are meant to exist already. Several sources may map to
    ''' the same replacement file.
    ''' </summary>
    Private Sub RunBatchReplace()
        If Not RefreshAssemblyContext(True) Then Return
        Dim map As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each row As DataGridViewRow In _replaceGrid.Rows
            If Not IsRowSelected(row) Then Continue For
            Dim item = TryCast(row.Tag, ManagedModelItem)
            If item Is Nothing Then Continue For
            Dim replacement = CStr(If(row.Cells("ReplacementPath").Value, "")).Trim()
            If String.IsNullOrWhiteSpace(replacement) OrElse Not File.Exists(replacement) Then
                SetStatus(row, "跳过：替换文件无效")
                Continue For
            End If
            map(item.ModelPath) = replacement
        Next
        If map.Count = 0 Then Return

        ' The assembly is saved inside the transaction, before End, so a failed save also aborts.
        Dim tx = _app.TransactionManager.StartTransaction(_currentAssembly, "文件管理 - 批量替换")
        Try
            ReplaceAssemblyReferences(_currentAssembly, map)
            _currentAssembly.Save()
            tx.End()
            MarkRowsByMap(_replaceGrid, map, "替换完成")
            Log("批量替换完成，共 " & map.Count & " 个模型。")
        Catch ex As Exception
            Try
                tx.Abort()
            Catch
            End Try
            MessageBox.Show(Me, ex.Message, "批量替换失败", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each row has its own try, so one failure marks only that row and the loop goes on; count
    ''' covers only the rows that succeeded. Blank cells write empty strings over the existing
    ''' values.
    ''' </summary>
    Private Sub RunPropertySync()
        If Not RefreshAssemblyContext(True) Then Return
        Dim count As Integer = 0
        For Each row As DataGridViewRow In _propertyGrid.Rows
            If Not IsRowSelected(row) Then Continue For
            Dim item = TryCast(row.Tag, ManagedModelItem)
            If item Is Nothing Then Continue For

            Dim partNumber = CStr(If(row.Cells("PartNumber").Value, "")).Trim()
            Dim description = CStr(If(row.Cells("Description").Value, "")).Trim()

            Try
                SyncPropertiesForFile(item.ModelPath, partNumber, description)
                ' HasDrawing checks the disk again now, so a drawing deleted since the scan is
                ' skipped.
                If _syncDrawingProperties.Checked AndAlso item.HasDrawing Then
                    SyncPropertiesForFile(item.DrawingPath, partNumber, description)
                End If
                SetStatus(row, "完成")
                count += 1
            Catch ex As Exception
                SetStatus(row, "失败：" & ex.Message)
            End Try
        Next
        Log("iProperty 同步完成，共 " & count & " 个模型。")
    End Sub

    ''' <summary>
    ''' Reuses the document if it is already open, otherwise opens it invisibly. Part number and
    ''' description are written to both the tracking set and the user-defined 代号 and 名称 properties,
    ''' then saved.
    ''' </summary>
    Private Sub SyncPropertiesForFile(filePath As String, partNumber As String, description As String)
        Dim doc As Inventor.Document = Nothing
        Dim openedHere As Boolean = False
        Try
            doc = FindOpenDocument(filePath)
            If doc Is Nothing Then
                doc = _app.Documents.Open(filePath, False)
                openedHere = True
            End If

            SetPropertyValue(doc, "Design Tracking Properties", "Part Number", partNumber)
            SetPropertyValue(doc, "Design Tracking Properties", "Description", description)
            SetPropertyValue(doc, "Inventor User Defined Properties", "代号", partNumber)
            SetPropertyValue(doc, "Inventor User Defined Properties", "名称", description)
            doc.Update()
            doc.Save()
        Finally
            ' Only a document opened here is closed, so the user's open windows stay open. Save
            ' has already run on success; after an exception, closing without saving discards the
            ' partial edits.
            If openedHere AndAlso doc IsNot Nothing Then doc.Close(True)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog starts at the current folder if it exists, and a new choice triggers a rescan so
    ''' the Target previews use it.
    ''' </summary>
    Private Sub ChoosePackFolder()
        Using dialog As New FolderBrowserDialog()
            dialog.Description = "选择打包目标目录"
            If Directory.Exists(_packFolderText.Text) Then dialog.SelectedPath = _packFolderText.Text
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                _packFolderText.Text = dialog.SelectedPath
                LoadPackRows()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Copies the checked models into the target folder, copies their drawings, repoints each
    ''' drawing to the packed models, and optionally repoints the packed assemblies. It uses no
    ''' transaction, so the active assembly is never modified.
    ''' </summary>
    Private Sub RunPack()
        If Not RefreshAssemblyContext(True) Then Return
        Dim targetRoot = _packFolderText.Text.Trim()
        If String.IsNullOrWhiteSpace(targetRoot) Then
            MessageBox.Show(Me, "请先选择打包目标目录。", "文件管理", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' The folder is created before target names are chosen, because GetUniqueTargetPath checks
        ' for files already in it.
        Directory.CreateDirectory(targetRoot)

        Dim modelMap As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim drawingMap As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each row As DataGridViewRow In _packGrid.Rows
            If Not IsRowSelected(row) Then Continue For
            Dim item = TryCast(row.Tag, ManagedModelItem)
            If item Is Nothing Then Continue For

            Dim target = GetUniqueTargetPath(targetRoot, item.ModelPath, modelMap)
            modelMap(item.ModelPath) = target
            row.Cells("Target").Value = target

            If _packIncludeDrawings.Checked AndAlso item.HasDrawing Then
                ' The drawing takes its model's packed name, _2 suffix included, so same-named
                ' models from different folders keep a drawing each.
                drawingMap(item.DrawingPath) = Path.ChangeExtension(target, Path.GetExtension(item.DrawingPath))
            End If
        Next
        ' The folder created above stays even when no row is checked.
        If modelMap.Count = 0 Then Return

        Try
            For Each pair In modelMap
                File.Copy(pair.Key, pair.Value, True)
            Next
            For Each pair In drawingMap
                File.Copy(pair.Key, pair.Value, True)
                ' Drawing references are matched against the original model paths, which are the
                ' map keys, so a drawing that shows an unselected model keeps pointing at the
                ' original.
                ReplaceDrawingReferences(pair.Value, modelMap)
            Next
            If _packSaveCopiedAssemblies.Checked Then
                ' Runs after every model copy, so each replacement path already exists when
                ' occurrences are swapped.
                FixPackedAssemblyReferences(modelMap)
            End If

            MarkRowsByMap(_packGrid, modelMap, "已打包")
            Log("打包完成：模型 " & modelMap.Count & " 个，工程图 " & drawingMap.Count & " 个。")
            MessageBox.Show(Me, "打包完成。" & vbCrLf & targetRoot, "文件管理", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "打包失败", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Log("打包失败: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a counter until the name is free both on disk and among targets already reserved in
    ''' this run. If A.ipt exists in the folder, the result is A_2.ipt; if A_2.ipt is also reserved,
    ''' A_3.ipt.
    ''' </summary>
    Private Function GetUniqueTargetPath(targetRoot As String, sourcePath As String, reserved As Dictionary(Of String, String)) As String
        Dim baseName = Path.GetFileNameWithoutExtension(sourcePath)
        Dim ext = Path.GetExtension(sourcePath)
        Dim target = Path.Combine(targetRoot, baseName & ext)
        Dim i As Integer = 2
        While File.Exists(target) OrElse reserved.Values.Contains(target, StringComparer.OrdinalIgnoreCase)
            target = Path.Combine(targetRoot, baseName & "_" & i.ToString() & ext)
            i += 1
        End While
        Return target
    End Function

    ''' <summary>
    ''' Opens each packed .iam invisibly and swaps occurrences that resolve to an original source
    ''' path (the map keys) for the packed copy. Non-assembly targets are skipped by extension.
    ''' </summary>
    Private Sub FixPackedAssemblyReferences(modelMap As Dictionary(Of String, String))
        For Each pair In modelMap
            If pair.Value.EndsWith(".iam", StringComparison.OrdinalIgnoreCase) Then
                Dim asmDoc As Inventor.AssemblyDocument = Nothing
                Try
                    asmDoc = TryCast(_app.Documents.Open(pair.Value, False), Inventor.AssemblyDocument)
                    If asmDoc Is Nothing Then Continue For
                    ReplaceAssemblyReferences(asmDoc, modelMap)
                    asmDoc.Save()
                Finally
                    ' Save has already run, so closing skips the save prompt; after an exception
                    ' the unsaved swaps are discarded.
                    If asmDoc IsNot Nothing Then asmDoc.Close(True)
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens the drawing invisibly with SkipAllUnresolvedFiles, so missing references do not stop
    ''' it from opening. Each referenced file found in the map is repointed, a failing descriptor is
    ''' logged and skipped, and the drawing is saved and closed. Rename and copy pass a one-entry
    ''' map; pack passes the whole model map.
    ''' </summary>
    Private Sub ReplaceDrawingReferences(drawingPath As String, modelMap As Dictionary(Of String, String))
        Dim drawingDoc As Inventor.DrawingDocument = Nothing
        Try
            Dim options = _app.TransientObjects.CreateNameValueMap()
            options.Add("SkipAllUnresolvedFiles", True)
            drawingDoc = TryCast(_app.Documents.OpenWithOptions(drawingPath, options, False), Inventor.DrawingDocument)
            If drawingDoc Is Nothing Then Return

            For Each desc As Inventor.ReferencedFileDescriptor In drawingDoc.ReferencedFileDescriptors
                Try
                    Dim oldPath = desc.DocumentDescriptor.ReferencedFileDescriptor.FullFileName
                    If modelMap.ContainsKey(oldPath) Then
                        desc.DocumentDescriptor.ReferencedFileDescriptor.ReplaceReference(modelMap(oldPath))
                    End If
                Catch ex As Exception
                    Log("工程图引用跳过: " & ex.Message)
                End Try
            Next

            drawingDoc.Update()
            drawingDoc.Save()
        Finally
            If drawingDoc IsNot Nothing Then drawingDoc.Close(True)
        End Try
    End Sub

    ''' <summary>
    ''' Compares paths ignoring case; a document whose name cannot be read is skipped, and Nothing
    ''' means no match.
    ''' </summary>
    Private Function FindOpenDocument(filePath As String) As Inventor.Document
        For Each doc As Inventor.Document In _app.Documents
            Try
                If String.Equals(doc.FullFileName, filePath, StringComparison.OrdinalIgnoreCase) Then
                    Return doc
                End If
            Catch
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Any failure while opening or reading returns an empty string; Finally closes the document
    ''' after the value has been taken.
    ''' </summary>
    Private Function GetPropertyValueByOpening(filePath As String, setName As String, propName As String) As String
        Dim doc As Inventor.Document = Nothing
        Try
            doc = _app.Documents.Open(filePath, False)
            Return GetPropertyValue(doc, setName, propName)
        Catch
            Return ""
        Finally
            If doc IsNot Nothing Then doc.Close(False)
        End Try
    End Function

    ''' <summary>
    ''' A missing property set or property, or a value CStr cannot convert, returns an empty string
    ''' instead of throwing.
    ''' </summary>
    Private Function GetPropertyValue(doc As Inventor.Document, setName As String, propName As String) As String
        Try
            Return CStr(doc.PropertySets(setName)(propName).Value)
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' If setting the value throws, as for a missing property, the property is added with that
    ''' value. The set lookup is outside the Try, so a missing set throws to the caller, and
    ''' RunPropertySync marks that row failed.
    ''' </summary>
    Private Sub SetPropertyValue(doc As Inventor.Document, setName As String, propName As String, value As String)
        Dim propSet = doc.PropertySets(setName)
        Try
            propSet(propName).Value = value
        Catch
            propSet.Add(value, propName, System.Reflection.Missing.Value)
        End Try
    End Sub

    ''' <summary>
    ''' With a space, splits at the first one: "123 Bracket Left" gives 123 and "Bracket Left".
    ''' Otherwise, five or more leading digits followed by text are split there, with space, dash
    ''' and underscore trimmed: "12345-Bracket" gives 12345 and Bracket. Anything else, such as
    ''' "1234Bracket" or "123456", becomes the part number with an empty description.
    ''' </summary>
    Private Function ParseName(baseName As String) As ParsedName
        Dim nameText = If(baseName, "").Trim()
        ' One Replace pass does not collapse long runs: three spaces become two, and the loop then
        ' brings them to one.
        While nameText.Contains("  ")
            nameText = nameText.Replace("  ", " ")
        End While

        If nameText.Contains(" ") Then
            Dim parts = nameText.Split(New Char() {" "c}, 2)
            Return New ParsedName With {.PartNumber = parts(0).Trim(), .Description = parts(1).Trim()}
        End If

        Dim digitCount As Integer = 0
        For Each ch In nameText
            If Char.IsDigit(ch) Then
                digitCount += 1
            Else
                Exit For
            End If
        Next

        ' The second test excludes all-digit names, since Substring at the end would leave an
        ' empty description.
        If digitCount >= 5 AndAlso digitCount < nameText.Length Then
            Return New ParsedName With {
                .PartNumber = nameText.Substring(0, digitCount),
                .Description = nameText.Substring(digitCount).Trim(New Char() {" "c, "-"c, "_"c})
            }
        End If

        Return New ParsedName With {.PartNumber = nameText, .Description = ""}
    End Function

    ''' <summary>
    ''' "P-1" and "Bracket" give "P-1 Bracket"; with only one value that value is used alone, and
    ''' with neither the result is empty.
    ''' </summary>
    Private Function BuildFileBaseName(partNumber As String, description As String) As String
        partNumber = If(partNumber, "").Trim()
        description = If(description, "").Trim()

        If partNumber <> "" AndAlso description <> "" Then
            Return SanitizeFileName(partNumber & " " & description)
        ElseIf partNumber <> "" Then
            Return SanitizeFileName(partNumber)
        Else
            Return SanitizeFileName(description)
        End If
    End Function

    ''' <summary>
    ''' Each character that is invalid in a file name becomes an underscore, so "A/B" becomes "A_B"
    ''' on Windows, and the result is then trimmed.
    ''' </summary>
    Private Function SanitizeFileName(value As String) As String
        Dim invalid = Path.GetInvalidFileNameChars()
        Dim chars As New List(Of Char)()
        For Each ch In value
            If Array.IndexOf(invalid, ch) >= 0 Then
                chars.Add("_"c)
            Else
                chars.Add(ch)
            End If
        Next
        Return New String(chars.ToArray()).Trim()
    End Function

    ''' <summary>
    ''' An empty cell converts to False, and a value that cannot convert is treated as unchecked.
    ''' </summary>
    Private Function IsRowSelected(row As DataGridViewRow) As Boolean
        Try
            Return Convert.ToBoolean(row.Cells("Select").Value)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes only when the row's grid has a Status column.
    ''' </summary>
    Private Sub SetStatus(row As DataGridViewRow, status As String)
        If row.DataGridView.Columns.Contains("Status") Then
            row.Cells("Status").Value = status
        End If
    End Sub

    ''' <summary>
    ''' Rows are matched by their source model path, the map key, not by target.
    ''' </summary>
    Private Sub MarkRowsByMap(grid As DataGridView, map As Dictionary(Of String, String), status As String)
        For Each row As DataGridViewRow In grid.Rows
            Dim item = TryCast(row.Tag, ManagedModelItem)
            If item IsNot Nothing AndAlso map.ContainsKey(item.ModelPath) Then
                SetStatus(row, status)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each entry gets an HH:mm:ss prefix and its own line.
    ''' </summary>
    Private Sub Log(message As String)
        _logBox.AppendText(DateTime.Now.ToString("HH:mm:ss") & "  " & message & Environment.NewLine)
    End Sub

    ''' <summary>
    ''' One scanned model per grid row, stored in the row's Tag and read back by every action
    ''' handler.
    ''' </summary>
    Private Class ManagedModelItem
        Public Property ModelPath As String
        Public Property DrawingPath As String
        Public Property Extension As String
        ''' <summary>
        ''' Checks the disk on every read, so a drawing deleted after the scan reads False even
        ''' though DrawingPath is still set.
        ''' </summary>
        Public ReadOnly Property HasDrawing As Boolean
            Get
                Return Not String.IsNullOrWhiteSpace(DrawingPath) AndAlso File.Exists(DrawingPath)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Result of ParseName; both parts are trimmed, and Description may be empty.
    ''' </summary>
    Private Class ParsedName
        Public Property PartNumber As String
        Public Property Description As String
    End Class
End Class
End Namespace
