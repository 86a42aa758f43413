Imports System.Reflection
' The batch windows a caller opens on an assembly: batch export, file manager, BOM from Excel.
Public Class BatchTests

    ''' <summary>The control under root with that text (buttons, radio buttons, check boxes, tabs are found by their caption).</summary>
    Private Shared Function Ctl(root As Control, text As String) As Control
        ' Searches depth first: each child's own text is checked before its descendants, and then
        ' the next sibling. A parent with the caption therefore wins over a nested control with
        ' the same text. Nothing comes back only when no control in the whole tree matches.
        For Each c As Control In root.Controls
            If c.Text = text Then Return c
            Dim found = Ctl(c, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Shared Sub Click(root As Control, text As String)
        ' No match, or a control that is not a button, radio button or check box (a TabPage, for
        ' example), does nothing here. The test then fails at a later assertion rather than at
        ' this call.
        Dim c = Ctl(root, text)
        If TypeOf c Is Button Then CType(c, Button).PerformClick()
        ' Setting Checked on a radio button never clears it, so clicking an already chosen option
        ' raises no change.
        If TypeOf c Is RadioButton Then CType(c, RadioButton).Checked = True
        ' Check boxes toggle, so two clicks on the same caption restore the original state.
        If TypeOf c Is CheckBox Then CType(c, CheckBox).Checked = Not CType(c, CheckBox).Checked
    End Sub

    Private Shared Function Column(grid As DataGridView, name As String, Optional visibleOnly As Boolean = True) As List(Of String)
        ' Values come back in grid row order. By default, rows the form has hidden (for instance
        ' by the chosen export type) are left out. Pass visibleOnly:=False to read every row.
        Return grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible OrElse Not visibleOnly).Select(Function(r) CStr(r.Cells(name).Value)).ToList()
    End Function

    Private Shared Function Drawing(folder As String, name As String, model As String) As String
        Dim file = Path.Combine(folder, name)
        System.IO.File.WriteAllText(file, "<drawing model=""" & model & """><sheet name=""图纸:1"" width=""42"" height=""29.7""/></drawing>")
        Return file
    End Function

    Private Shared Function Asm(app As StandIn.StandInApplication) As Inventor.AssemblyDocument
        ' Throws InvalidCastException when the active document is not an assembly, so each caller
        ' opens the .iam first.
        Return CType(app.ActiveDocument, Inventor.AssemblyDocument)
    End Function

    <Fact>
    Public Sub Batch_export_writes_pdfs_beside_the_assembly_and_opens_the_folder()
        Dim folder = Cad.Samples()
        Drawing(folder, "ZB-001 底板.idw", "ZB-001 底板.ipt")
        ' ZB-002 has no drawing, but a PDF already sits beside it. The PDF filter keeps that row,
        ' and the export copies this file unchanged instead of producing one.
        System.IO.File.WriteAllText(Path.Combine(folder, "ZB-002 立柱.pdf"), "made before")
        Dim log = Path.Combine(folder, "explorer.log")
        ' The form writes where it would open Explorer into this file, so the test can check which
        ' folder or file was shown.
        Environment.SetEnvironmentVariable("SELNOTRA_EXPLORER_LOG", log)
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.iam")},
                    Sub(app)
                        Using form As New BatchExportForm(Asm(app))
                            form.Show()
                            Dim grid = CType(Member(form, "_dgv"), DataGridView)
                            Click(form, "All levels")
                            ' All levels adds ZB-002, which sits inside the ZB-010 subassembly,
                            ' after ZB-010. HasIDW is Yes for ZB-100, whose drawing is among the
                            ' samples, and for ZB-001, whose drawing was added above.
                            Assert.Equal({"ZB-100 机架", "ZB-001 底板", "ZB-010 支架", "ZB-002 立柱"}, Column(grid, "Name"))
                            Assert.Equal({"Yes", "Yes", "No", "No"}, Column(grid, "HasIDW"))
                            Assert.Equal({"No", "Yes", "No", "No"}, Column(grid, "IsSheetMetal"))
                            Click(form, "PDF")
                            ' The PDF filter hides ZB-010, which has neither a drawing nor an
                            ' existing PDF. That leaves three rows: two drawings and the
                            ' ready-made ZB-002 PDF.
                            Assert.Equal({"ZB-100 机架", "ZB-001 底板", "ZB-002 立柱"}, Column(grid, "Name"))
                            Click(form, "Select All")
                            ' The texts of the message boxes raised by Export are collected, and
                            ' the question is answered Yes, so the export folder gets opened.
                            Dim texts = Ui.Answering(Sub() Click(form, "Export"), DialogResult.Yes)
                            Assert.Equal({"Export complete." & vbCrLf & "OK: 3" & vbCrLf & "Failed: 0" & vbCrLf & vbCrLf & "Open export folder?"}, texts)
                            Dim pdf = Path.Combine(folder, "PDF")
                            ' A PDF produced from a drawing records its source .idw, which tells
                            ' it apart from the copied file.
                            Assert.Contains("source: " & Path.Combine(folder, "ZB-100 机架.idw"), System.IO.File.ReadAllText(Path.Combine(pdf, "ZB-100 机架.pdf")))
                            Assert.Contains("source: " & Path.Combine(folder, "ZB-001 底板.idw"), System.IO.File.ReadAllText(Path.Combine(pdf, "ZB-001 底板.pdf")))
                            Assert.Equal("made before", System.IO.File.ReadAllText(Path.Combine(pdf, "ZB-002 立柱.pdf")))
                            ' The folder is opened without waiting, so the log is polled until it
                            ' appears.
                            Assert.True(Ui.WaitFor(Function() System.IO.File.Exists(log)))
                            Assert.Equal(pdf, System.IO.File.ReadAllText(log).Trim())
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Batch_export_waits_for_the_scan_before_exporting()
        Dim folder = Cad.Samples()
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.iam")},
                    Sub(app)
                        Using form As New BatchExportForm(Asm(app))
                            form.Show()
                            Dim grid = CType(Member(form, "_dgv"), DataGridView)
                            ' Export clicked while the all-levels scan pumps messages does not run. (Mono's
                            ' RadioButton.PerformClick checks a disabled button, so the level switch is not clicked here.)
                            form.BeginInvoke(Sub() CType(Ctl(form, "Export"), Button).PerformClick())
                            Assert.Empty(Ui.Answering(Sub() Click(form, "All levels")))
                            Assert.Equal({"ZB-100 机架", "ZB-001 底板", "ZB-010 支架", "ZB-002 立柱"}, Column(grid, "Name"))
                            ' Both controls are enabled again once the scan ends.
                            Assert.True(Ctl(form, "First level").Enabled AndAlso Ctl(form, "Export").Enabled)
                            Click(form, "PDF")
                            Click(form, "Select All")
                            ' Without the extra drawing from the first test, only ZB-100 has a
                            ' drawing and no PDF lies beside ZB-002, so one file is exported.
                            ' Answering No keeps the folder closed.
                            Assert.Contains("OK: 1", Ui.Answering(Sub() Click(form, "Export"), DialogResult.No).Single())
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Batch_export_refusals_dwg_flat_merged_cancel_and_file_location()
        Dim folder = Cad.Samples()
        Drawing(folder, "ZB-001 底板.idw", "ZB-001 底板.ipt")
        System.IO.File.WriteAllText(Path.Combine(folder, "ZB-002 立柱.dwg"), "made before")
        Dim log = Path.Combine(folder, "explorer.log")
        Environment.SetEnvironmentVariable("SELNOTRA_EXPLORER_LOG", log)
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.iam")},
                    Sub(app)
                        Using form As New BatchExportForm(Asm(app))
                            form.Show()
                            Dim grid = CType(Member(form, "_dgv"), DataGridView)
                            Dim merge = CType(Ctl(form, "Merge PDF"), CheckBox)
                            ' The form opens at the first level, so ZB-002 inside ZB-010 is not
                            ' listed yet.
                            Assert.Equal({"ZB-100 机架", "ZB-001 底板", "ZB-010 支架"}, Column(grid, "Name"))
                            Click(form, "Select All")
                            ' Rows are selected but no export type is chosen yet, so this refusal
                            ' comes before any export.
                            Assert.Equal({"Please select an export type (PDF / DWG / Flat Pattern)."}, Ui.Answering(Sub() Click(form, "Export")))
                            Click(form, "Deselect All")
                            Click(form, "PDF")
                            Assert.Equal({"No items selected."}, Ui.Answering(Sub() Click(form, "Export")))
                            ' Merged: both drawings' sheets in one PDF; the temporary drawing is gone.
                            Click(form, "Select All")
                            Assert.True(merge.Visible AndAlso merge.Enabled)
                            merge.Checked = True
                            ' The two drawings (ZB-100 and ZB-001) count as two successes even
                            ' though a single merged file is written.
                            Assert.Contains("OK: 2", Ui.Answering(Sub() Click(form, "Export"), DialogResult.No).Single())
                            Dim merged = System.IO.File.ReadAllText(Path.Combine(folder, "PDF", "ZB-100 机架_Merged.pdf"))
                            ' The second drawing's sheet is renumbered 2 in the merged output.
                            Assert.Contains("sheet: 图纸:2", merged)
                            Assert.False(System.IO.File.Exists(Path.Combine(folder, "ZB-100 机架_Merged_Temp.idw")))
                            ' DWG: from the drawings, else the DWG already there.
                            Click(form, "All levels")
                            Click(form, "DWG")
                            Click(form, "Select All")
                            ' ZB-100 and ZB-001 are exported from their drawings. ZB-002, with no
                            ' drawing, counts because its existing DWG is copied as it stands.
                            Assert.Contains("OK: 3", Ui.Answering(Sub() Click(form, "Export"), DialogResult.No).Single())
                            Assert.Contains("stand-in DWG", System.IO.File.ReadAllText(Path.Combine(folder, "DWG", "ZB-001 底板.dwg")))
                            Assert.Equal("made before", System.IO.File.ReadAllText(Path.Combine(folder, "DWG", "ZB-002 立柱.dwg")))
                            ' Flat pattern of the sheet-metal part only.
                            Click(form, "Flat Pattern")
                            ' Only the sheet-metal part stays visible under Flat Pattern.
                            Assert.Equal({"ZB-001 底板"}, Column(grid, "Name"))
                            Click(form, "Select All")
                            Assert.Contains("OK: 1", Ui.Answering(Sub() Click(form, "Export"), DialogResult.No).Single())
                            Assert.Contains("stand-in DXF", System.IO.File.ReadAllText(Path.Combine(folder, "DXF", "ZB-001 底板.dxf")))
                            ' Cancel, clicked while the first of three rows exports: one is done.
                            Click(form, "PDF")
                            Click(form, "Select All")
                            ' The PDF folder is emptied first, so the file count below counts only
                            ' what this cancelled run wrote.
                            System.IO.Directory.Delete(Path.Combine(folder, "PDF"), True)
                            form.BeginInvoke(Sub() Click(form, "Cancel"))
                            ' Cancel is queued to run while the first row exports. The rows it
                            ' stops are reported as neither OK nor failed.
                            Assert.Contains("OK: 1" & vbCrLf & "Failed: 0", Ui.Answering(Sub() Click(form, "Export"), DialogResult.No).Single())
                            Assert.Single(System.IO.Directory.GetFiles(Path.Combine(folder, "PDF")))
                            ' Open file location: the exported file first.
                            grid.CurrentCell = grid.Rows(0).Cells("Name")
                            ' The first context-menu item opens Explorer with /select, so the
                            ' exported file is highlighted rather than just its folder.
                            grid.ContextMenuStrip.Items(0).PerformClick()
                            Assert.True(Ui.WaitFor(Function() System.IO.File.Exists(log)))
                            Assert.Equal("/select," & Path.Combine(folder, "PDF", "ZB-100 机架.pdf"), System.IO.File.ReadAllText(log).Trim())
                        End Using
                    End Sub)
    End Sub

    ''' <summary>Starts the stand-in on the sample assembly (after a drawing of ZB-001 is added and prepare has run on the folder) and shows the file manager at the tab.</summary>
    Private Shared Sub WithFileManager(tabText As String, body As Action(Of String, DORDERIX.FileManagerForm, Control), Optional absolute As Boolean = False, Optional prepare As Action(Of String) = Nothing)
        ' The ZB-001 drawing and prepare both come before the absolute rewrite. References added
        ' by prepare are therefore made absolute too: file="旧/ZB-001 底板.ipt" becomes
        ' file="<folder>/旧/ZB-001 底板.ipt".
        Dim folder = Cad.Samples()
        Drawing(folder, "ZB-001 底板.idw", "ZB-001 底板.ipt")
        If prepare IsNot Nothing Then prepare(folder)
        For Each name In If(absolute, {"ZB-100 机架.iam", "ZB-100 机架.idw"}, {})
            ' References by full path, as a copy made outside the program keeps them.
            Dim file = Path.Combine(folder, name)
            ' Every file=" and model=" attribute gets the folder and a slash in front, for example
            ' model="ZB-100 机架.iam" becomes model="<folder>/ZB-100 机架.iam". Only the ZB-100
            ' assembly and drawing are rewritten, so the ZB-001 drawing keeps its relative
            ' reference.
            System.IO.File.WriteAllText(file, System.IO.File.ReadAllText(file).Replace("file=""", "file=""" & folder & "/").Replace("model=""", "model=""" & folder & "/"))
        Next
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.iam")},
                    Sub(app)
                        Using form As New DORDERIX.FileManagerForm(app)
                            form.Show()
                            Dim tab = CType(Ctl(form, tabText), TabPage)
                            ' The tab is selected through the form's TabControl, since Click does
                            ' nothing for a TabPage. The scan then fills the tab's grid before the
                            ' body runs.
                            CType(Member(form, "_tabs"), TabControl).SelectedTab = tab
                            Click(tab, "扫描装配体")
                            body(folder, form, tab)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub File_manager_renames_a_part_with_its_drawing_and_repoints_the_assembly()
        WithFileManager("批量重命名",
            Sub(folder, form, tab)
                Dim grid = CType(Member(form, "_renameGrid"), DataGridView)
                ' The rename grid lists the components only, not the top assembly itself.
                Assert.Equal({"ZB-001 底板", "ZB-002 立柱", "ZB-010 支架"}, Column(grid, "OldName"))
                Click(tab, "按属性生成新文件名")
                ' New names are built from the parts' properties. Here they are just the
                ' description, without the number.
                Assert.Equal({"底板", "立柱", "支架"}, Column(grid, "NewName"))
                grid.Rows(0).Cells("NewName").Value = "ZB-011 底板"
                grid.Rows(1).Cells("Select").Value = False
                grid.Rows(2).Cells("Select").Value = False
                ' Only row 0 is renamed: rows 1 and 2 were deselected above.
                Click(tab, "执行无损重命名")
                Assert.Equal("完成", grid.Rows(0).Cells("Status").Value)
                Assert.Contains("file=""ZB-011 底板.ipt""", System.IO.File.ReadAllText(Path.Combine(folder, "ZB-100 机架.iam")))
                Assert.Contains("model=""ZB-011 底板.ipt""", System.IO.File.ReadAllText(Path.Combine(folder, "ZB-011 底板.idw")))
                ' The rename keeps the old drawing pointing at the old part. The new drawing is a
                ' separate copy.
                Assert.Contains("model=""ZB-001 底板.ipt""", System.IO.File.ReadAllText(Path.Combine(folder, "ZB-001 底板.idw")))
                Assert.True(System.IO.File.Exists(Path.Combine(folder, "ZB-011 底板.ipt")))
            End Sub)
    End Sub

    <Fact>
    Public Sub File_manager_renames_a_subassembly_with_a_part_inside_it()
        WithFileManager("批量重命名",
            Sub(folder, form, tab)
                Dim grid = CType(Member(form, "_renameGrid"), DataGridView)
                Assert.Equal({"ZB-001 底板", "ZB-002 立柱", "ZB-010 支架"}, Column(grid, "OldName"))
                ' Row 0 is left alone while the part and the subassembly containing it are renamed
                ' in the same run.
                grid.Rows(0).Cells("Select").Value = False
                grid.Rows(1).Cells("NewName").Value = "ZB-012 立柱"
                grid.Rows(2).Cells("NewName").Value = "ZB-011 支架"
                Click(tab, "执行无损重命名")
                ' A row that was not selected keeps an empty status.
                Assert.Equal({"", "完成", "完成"}, Column(grid, "Status"))
                Assert.Contains("file=""ZB-011 支架.iam""", System.IO.File.ReadAllText(Path.Combine(folder, "ZB-100 机架.iam")))
                ' The copy of the subassembly holds the copy of the part, not the old one.
                Click(tab, "扫描装配体")
                ' The rescan lists ZB-012, so the renamed subassembly now references the renamed
                ' part.
                Assert.Equal({"ZB-001 底板", "ZB-011 支架", "ZB-012 立柱"}, Column(grid, "OldName"))
            End Sub,
            prepare:=Sub(folder) System.IO.File.WriteAllText(Path.Combine(folder, "ZB-100 机架.iam"),
                "<assembly><occurrence file=""ZB-001 底板.ipt""/><occurrence file=""ZB-010 支架.iam""/></assembly>"))
    End Sub

    <Fact>
    Public Sub File_manager_copies_and_replaces_then_replaces_in_batch()
        WithFileManager("复制/批量替换",
            Sub(folder, form, tab)
                Dim grid = CType(Member(form, "_replaceGrid"), DataGridView)
                Dim iam = Path.Combine(folder, "ZB-100 机架.iam")
                grid.Rows(0).Cells("Select").Value = True
                grid.Rows(0).Cells("NewName").Value = "ZB-003 底板"
                ' Copy-and-replace writes ZB-003 and a drawing copy pointing to it, and repoints
                ' the assembly to the copy.
                Click(tab, "复制为新文件并替换")
                Assert.Equal("复制并替换完成", grid.Rows(0).Cells("Status").Value)
                Assert.Contains("file=""ZB-003 底板.ipt""", System.IO.File.ReadAllText(iam))
                Assert.Contains("model=""ZB-003 底板.ipt""", System.IO.File.ReadAllText(Path.Combine(folder, "ZB-003 底板.idw")))
                Click(tab, "扫描装配体")
                ' After the rescan, ZB-003 sits in row 1, sorted by name.
                Assert.Equal({"ZB-002 立柱", "ZB-003 底板", "ZB-010 支架"}, Column(grid, "OldName"))
                grid.Rows(1).Cells("Select").Value = True
                grid.Rows(1).Cells("ReplacementPath").Value = Path.Combine(folder, "ZB-001 底板.ipt")
                grid.Rows(2).Cells("Select").Value = True
                Click(tab, "批量替换")
                ' Row 0 is unselected and stays blank. Row 1 is replaced by the existing ZB-001.
                ' Row 2 is selected but has no replacement path, so it is skipped and the batch
                ' goes on.
                Assert.Equal({"", "替换完成", "跳过：替换文件无效"}, Column(grid, "Status"))
                Dim text = System.IO.File.ReadAllText(iam)
                Assert.Contains("file=""ZB-001 底板.ipt""", text)
                Assert.DoesNotContain("ZB-003", text)
            End Sub)
    End Sub

    <Fact>
    Public Sub File_manager_fills_properties_from_file_names_with_the_drawings()
        WithFileManager("iProperty同步",
            Sub(folder, form, tab)
                Dim grid = CType(Member(form, "_propertyGrid"), DataGridView)
                ' Number and description come from splitting each file name at the space, e.g.
                ' "ZB-100 机架" gives ZB-100 and 机架. The top assembly is included here, unlike in
                ' the rename grid.
                Assert.Equal({"ZB-001", "ZB-002", "ZB-010", "ZB-100"}, Column(grid, "PartNumber"))
                Assert.Equal({"底板", "立柱", "支架", "机架"}, Column(grid, "Description"))
                grid.Rows(3).Cells("Description").Value = "机架总成"
                Click(tab, "按文件名回填属性")
                Assert.Equal({"完成", "完成", "完成", "完成"}, Column(grid, "Status"))
                For Each name In {"ZB-100 机架.iam", "ZB-100 机架.idw"}
                    Dim text = System.IO.File.ReadAllText(Path.Combine(folder, name))
                    ' The write-back reaches the assembly's drawing as well as the assembly. The
                    ' edited description from row 3 is the value stored as 名称.
                    Assert.Contains("<property name=""Part Number"" value=""ZB-100"" />", text)
                    Assert.Contains("<property name=""名称"" value=""机架总成"" />", text)
                Next
                Assert.Contains("<property name=""Description"" value=""底板"" />", System.IO.File.ReadAllText(Path.Combine(folder, "ZB-001 底板.idw")))
            End Sub)
    End Sub

    <Fact>
    Public Sub File_manager_packs_models_and_drawings_under_unique_names()
        WithFileManager("完整打包",
            Sub(folder, form, tab)
                Dim pack = Path.Combine(folder, "ZB-100 机架_Pack")
                ' The default target is "<assembly name>_Pack" beside the assembly.
                Assert.Equal(pack, CType(Member(form, "_packFolderText"), TextBox).Text)
                Assert.Equal({"打包完成。" & vbCrLf & pack}, Ui.Answering(Sub() Click(tab, "开始打包")))
                Assert.Equal({"ZB-001 底板.idw", "ZB-001 底板.ipt", "ZB-002 立柱.ipt", "ZB-010 支架.iam", "ZB-100 机架.iam", "ZB-100 机架.idw"},
                             System.IO.Directory.GetFiles(pack).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
                ' absolute:=True gave the originals full paths, and the packed copies refer to
                ' each other by bare file name.
                Assert.Contains("model=""ZB-100 机架.iam""", System.IO.File.ReadAllText(Path.Combine(pack, "ZB-100 机架.idw")))
                Assert.Contains("file=""ZB-010 支架.iam""", System.IO.File.ReadAllText(Path.Combine(pack, "ZB-100 机架.iam")))
                Ui.Answering(Sub() Click(tab, "开始打包"))
                ' A second pack into the same folder does not overwrite. Each target gets the
                ' suffix _2, and row 3 is the assembly.
                Assert.Equal(Path.Combine(pack, "ZB-100 机架_2.iam"), CType(Member(form, "_packGrid"), DataGridView).Rows(3).Cells("Target").Value)
                ' The renamed copy's references follow the _2 names of the copies made in this
                ' run.
                Assert.Contains("file=""ZB-001 底板_2.ipt""", System.IO.File.ReadAllText(Path.Combine(pack, "ZB-100 机架_2.iam")))
            End Sub, absolute:=True)
    End Sub

    <Fact>
    Public Sub File_manager_packs_same_named_models_from_two_folders_each_with_its_drawing()
        WithFileManager("完整打包",
            Sub(folder, form, tab)
                Dim pack = Path.Combine(folder, "ZB-100 机架_Pack")
                Assert.Equal({"打包完成。" & vbCrLf & pack}, Ui.Answering(Sub() Click(tab, "开始打包")))
                ' The first ZB-001 keeps its name. The one from 旧 becomes ZB-001 底板_2, and its
                ' drawing is renamed to match and points to that copy rather than the first part.
                Assert.Contains("model=""ZB-001 底板.ipt""", System.IO.File.ReadAllText(Path.Combine(pack, "ZB-001 底板.idw")))
                Assert.Contains("model=""ZB-001 底板_2.ipt""", System.IO.File.ReadAllText(Path.Combine(pack, "ZB-001 底板_2.idw")))
            End Sub, absolute:=True,
            prepare:=Sub(folder)
                         ' A second ZB-001 with its own drawing, in a subfolder, placed in the assembly too.
                         Dim other = Path.Combine(folder, "旧")
                         System.IO.Directory.CreateDirectory(other)
                         System.IO.File.Copy(Path.Combine(folder, "ZB-001 底板.ipt"), Path.Combine(other, "ZB-001 底板.ipt"))
                         Drawing(other, "ZB-001 底板.idw", Path.Combine(other, "ZB-001 底板.ipt"))
                         Dim iam = Path.Combine(folder, "ZB-100 机架.iam")
                         System.IO.File.WriteAllText(iam, System.IO.File.ReadAllText(iam).Replace("</assembly>", "<occurrence file=""旧/ZB-001 底板.ipt""/></assembly>"))
                     End Sub)
    End Sub

    <Fact>
    Public Sub File_manager_refuses_without_an_assembly_a_selection_or_free_targets()
        ' With no documents open, scanning is refused before any tab work.
        Cad.WithCad({}, Sub(app)
                            Using form As New DORDERIX.FileManagerForm(app)
                                form.Show()
                                Assert.Equal({"请先打开装配体文档。"}, Ui.Answering(Sub() Click(form, "扫描装配体")))
                            End Using
                        End Sub)
        WithFileManager("批量重命名",
            Sub(folder, form, tab)
                Dim grid = CType(Member(form, "_renameGrid"), DataGridView)
                For Each r As DataGridViewRow In grid.Rows
                    r.Cells("Select").Value = False
                Next
                Assert.Equal({"没有需要重命名的选中行。"}, Ui.Answering(Sub() Click(tab, "执行无损重命名")))
                grid.Rows(0).Cells("Select").Value = True
                grid.Rows(0).Cells("NewName").Value = "ZB-002 立柱"
                ' A new name that matches an existing file is refused, and the message names the
                ' full target path.
                Assert.Equal({"目标文件已存在：" & Path.Combine(folder, "ZB-002 立柱.ipt")}, Ui.Answering(Sub() Click(tab, "执行无损重命名")))
                grid.Rows(1).Cells("Select").Value = True
                grid.Rows(0).Cells("NewName").Value = "X"
                grid.Rows(1).Cells("NewName").Value = "X"
                ' Two selected rows with the same new name are refused as one duplicate target.
                Assert.Equal({"目标文件名重复：" & Path.Combine(folder, "X.ipt")}, Ui.Answering(Sub() Click(tab, "执行无损重命名")))
                ' Nothing was renamed, so both checks run before any file is written.
                Assert.False(System.IO.File.Exists(Path.Combine(folder, "X.ipt")))
                ' Opening the drawing makes it the active document, which the next scan refuses.
                StandIn.Host.App.Documents.Open(Path.Combine(folder, "ZB-100 机架.idw"), True)
                Assert.Equal({"当前活动文档不是装配体。"}, Ui.Answering(Sub() Click(tab, "扫描装配体")))
            End Sub)
    End Sub

    ''' <summary>An .xlsx made through the Excel stand-in: one sheet with these rows from row 1.</summary>
    Private Shared Function Xlsx(folder As String, ParamArray rows As String()()) As String
        Dim file = Path.Combine(folder, "bom.xlsx")
        ' Excel cells are 1-based, hence r + 1 and c + 1. Each call writes bom.xlsx in the given
        ' folder, so a second call in the same folder replaces the first file.
        Dim book = New Microsoft.Office.Interop.Excel.ApplicationClass().Workbooks.Add()
        For r = 0 To rows.Length - 1
            For c = 0 To rows(r).Length - 1
                book.ActiveSheet.Cells(r + 1, c + 1).Value = rows(r)(c)
            Next
        Next
        book.SaveAs(file)
        ' SaveAs has already written the file, so the workbook is closed without saving again.
        book.Close(False)
        Return file
    End Function

    Private Shared Function Import(form As DORDERIX.BomExcelImportForm, file As String) As List(Of String)
        CType(Member(form, "txtExcelPath"), TextBox).Text = file
        ' The returned texts are the message boxes the import raised, in order.
        Return Ui.Answering(Sub() Click(form, "填写数据"))
    End Function

    <Fact>
    Public Sub Bom_import_fills_matching_documents_from_excel_and_the_template()
        Dim folder = Cad.Samples()
        Dim file = Xlsx(folder, {"BOM"}, {"PART NUMBER", "DESCRIPTION", "THICKNESS" & vbLf & "& MATERIAL"},
                        {" zb-001 底板", "底板A", "t3/304"}, {"ZB-002 立柱", "立柱A", "45"}, {"ZB-999", "无", "无"})
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.iam")},
                    Sub(app)
                        Using form As New DORDERIX.BomExcelImportForm()
                            form.Show()
                            Dim summary = Import(form, file).Single()
                            ' 3 valid Excel numbers against 4 documents (ZB-100, ZB-001, ZB-010,
                            ' ZB-002) give 2 matches. The 2 documents absent from Excel are listed
                            ' as unmatched.
                            Assert.StartsWith(String.Join(Environment.NewLine, {"导入完成", "Excel 有效零件号: 3", "Inventor 文档数量: 4", "成功匹配并写入: 2", "Excel 未找到: 2", "失败: 0", "BOM 模板: 已导入", "", "未匹配代号:", " - ZB-100 机架", " - ZB-010 支架"}), summary)
                            Assert.Equal(summary, CType(Member(form, "txtResult"), TextBox).Text)
                            ' A second run finds the BOM template already applied.
                            Assert.Contains("BOM 模板: 当前 BOM 已符合要求", Import(form, file).Single())
                        End Using
                    End Sub)
        Dim part = System.IO.File.ReadAllText(Path.Combine(folder, "ZB-001 底板.ipt"))
        Assert.Contains("<property name=""名称"" value=""底板A"" />", part)
        Assert.Contains("<property name=""规格材料"" value=""t3/304"" />", part)
        ' 代号 is written in the document's own form, not as the trimmed, lower-case Excel value.
        Assert.Contains("<property name=""代号"" value=""ZB-001 底板"" />", part)
        Assert.Contains("<property name=""名称"" value="""" />", System.IO.File.ReadAllText(Path.Combine(folder, "ZB-010 支架.iam")))
        ' The imported template adds the 规格材料 column to the top assembly's BOM.
        Assert.Contains("<bomcolumn caption=""规格材料"" />", System.IO.File.ReadAllText(Path.Combine(folder, "ZB-100 机架.iam")))
    End Sub

    <Fact>
    Public Sub Bom_import_refuses_without_an_assembly_a_file_or_the_headers()
        Dim folder = Cad.Samples()
        ' The header row lacks THICKNESS & MATERIAL. Only the last call below gets far enough to
        ' read it.
        Dim noHeaders = Xlsx(folder, {"PART NUMBER", "DESCRIPTION"}, {"ZB-001 底板", "底板A"})
        Cad.WithCad({}, Sub(app)
                            Using form As New DORDERIX.BomExcelImportForm()
                                form.Show()
                                ' The checks run in order: open document, assembly, Excel file,
                                ' then headers.
                                Assert.Equal({"请先打开装配体文件。"}, Import(form, noHeaders))
                                app.Documents.Open(Path.Combine(folder, "ZB-001 底板.ipt"), True)
                                Assert.Equal({"当前文件不是装配体，请打开 .iam 后再执行。"}, Import(form, noHeaders))
                                app.Documents.Open(Path.Combine(folder, "ZB-100 机架.iam"), True)
                                Assert.Equal({"请选择有效的 Excel 文件。"}, Import(form, Path.Combine(folder, "none.xlsx")))
                                ' The message lists all three required headers, including the two
                                ' that are present.
                                Assert.Equal({"Excel 表中找不到必要表头: PART NUMBER, DESCRIPTION, THICKNESS & MATERIAL"}, Import(form, noHeaders))
                            End Using
                        End Sub)
    End Sub

End Class
