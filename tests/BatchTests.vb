Imports System.Reflection
' The batch windows a caller opens on an assembly (issue 9): batch export, file manager, BOM from Excel.
Public Class BatchTests

    ''' <summary>The control under root with that text (buttons, radio buttons, check boxes, tabs are found by their caption).</summary>
    Private Shared Function Ctl(root As Control, text As String) As Control
        For Each c As Control In root.Controls
            If c.Text = text Then Return c
            Dim found = Ctl(c, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Shared Sub Click(root As Control, text As String)
        Dim c = Ctl(root, text)
        If TypeOf c Is Button Then CType(c, Button).PerformClick()
        If TypeOf c Is RadioButton Then CType(c, RadioButton).Checked = True
        If TypeOf c Is CheckBox Then CType(c, CheckBox).Checked = Not CType(c, CheckBox).Checked
    End Sub

    Private Shared Function Field(o As Object, name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Shared Function Column(grid As DataGridView, name As String, Optional visibleOnly As Boolean = True) As List(Of String)
        Return grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible OrElse Not visibleOnly).Select(Function(r) CStr(r.Cells(name).Value)).ToList()
    End Function

    Private Shared Function Drawing(folder As String, name As String, model As String) As String
        Dim file = Path.Combine(folder, name)
        System.IO.File.WriteAllText(file, "<drawing model=""" & model & """><sheet name=""图纸:1"" width=""42"" height=""29.7""/></drawing>")
        Return file
    End Function

    Private Shared Function Asm(app As StandIn.StandInApplication) As Inventor.AssemblyDocument
        Return CType(app.ActiveDocument, Inventor.AssemblyDocument)
    End Function

    <Fact>
    Public Sub Batch_export_writes_pdfs_beside_the_assembly_and_opens_the_folder()
        Dim folder = Cad.Samples()
        Drawing(folder, "ZB-001 底板.idw", "ZB-001 底板.ipt")
        System.IO.File.WriteAllText(Path.Combine(folder, "ZB-002 立柱.pdf"), "made before")
        Dim log = Path.Combine(folder, "explorer.log")
        Environment.SetEnvironmentVariable("SELNOTRA_EXPLORER_LOG", log)
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.iam")},
                    Sub(app)
                        Using form As New BatchExportForm(Asm(app))
                            form.Show()
                            Dim grid = CType(Field(form, "_dgv"), DataGridView)
                            Click(form, "All levels")
                            Assert.Equal({"ZB-100 机架", "ZB-001 底板", "ZB-010 支架", "ZB-002 立柱"}, Column(grid, "Name"))
                            Assert.Equal({"Yes", "Yes", "No", "No"}, Column(grid, "HasIDW"))
                            Assert.Equal({"No", "Yes", "No", "No"}, Column(grid, "IsSheetMetal"))
                            Click(form, "PDF")
                            Assert.Equal({"ZB-100 机架", "ZB-001 底板", "ZB-002 立柱"}, Column(grid, "Name"))
                            Click(form, "Select All")
                            Dim texts = Ui.Answering(Sub() Click(form, "Export"), DialogResult.Yes)
                            Assert.Equal({"Export complete." & vbCrLf & "OK: 3" & vbCrLf & "Failed: 0" & vbCrLf & vbCrLf & "Open export folder?"}, texts)
                            Dim pdf = Path.Combine(folder, "PDF")
                            Assert.Contains("source: " & Path.Combine(folder, "ZB-100 机架.idw"), System.IO.File.ReadAllText(Path.Combine(pdf, "ZB-100 机架.pdf")))
                            Assert.Contains("source: " & Path.Combine(folder, "ZB-001 底板.idw"), System.IO.File.ReadAllText(Path.Combine(pdf, "ZB-001 底板.pdf")))
                            Assert.Equal("made before", System.IO.File.ReadAllText(Path.Combine(pdf, "ZB-002 立柱.pdf")))
                            Assert.True(Ui.WaitFor(Function() System.IO.File.Exists(log)))
                            Assert.Equal(pdf, System.IO.File.ReadAllText(log).Trim())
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
                            Dim grid = CType(Field(form, "_dgv"), DataGridView)
                            Dim merge = CType(Ctl(form, "Merge PDF"), CheckBox)
                            Assert.Equal({"ZB-100 机架", "ZB-001 底板", "ZB-010 支架"}, Column(grid, "Name"))
                            Click(form, "Select All")
                            Assert.Equal({"Please select an export type (PDF / DWG / Flat Pattern)."}, Ui.Answering(Sub() Click(form, "Export")))
                            Click(form, "Deselect All")
                            Click(form, "PDF")
                            Assert.Equal({"No items selected."}, Ui.Answering(Sub() Click(form, "Export")))
                            ' Merged: both drawings' sheets in one PDF; the temporary drawing is gone.
                            Click(form, "Select All")
                            Assert.True(merge.Visible AndAlso merge.Enabled)
                            merge.Checked = True
                            Assert.Contains("OK: 2", Ui.Answering(Sub() Click(form, "Export"), DialogResult.No).Single())
                            Dim merged = System.IO.File.ReadAllText(Path.Combine(folder, "PDF", "ZB-100 机架_Merged.pdf"))
                            Assert.Contains("sheet: 图纸:2", merged)
                            Assert.False(System.IO.File.Exists(Path.Combine(folder, "ZB-100 机架_Merged_Temp.idw")))
                            ' DWG: from the drawings, else the DWG already there.
                            Click(form, "All levels")
                            Click(form, "DWG")
                            Click(form, "Select All")
                            Assert.Contains("OK: 3", Ui.Answering(Sub() Click(form, "Export"), DialogResult.No).Single())
                            Assert.Contains("stand-in DWG", System.IO.File.ReadAllText(Path.Combine(folder, "DWG", "ZB-001 底板.dwg")))
                            Assert.Equal("made before", System.IO.File.ReadAllText(Path.Combine(folder, "DWG", "ZB-002 立柱.dwg")))
                            ' Flat pattern of the sheet-metal part only.
                            Click(form, "Flat Pattern")
                            Assert.Equal({"ZB-001 底板"}, Column(grid, "Name"))
                            Click(form, "Select All")
                            Assert.Contains("OK: 1", Ui.Answering(Sub() Click(form, "Export"), DialogResult.No).Single())
                            Assert.Contains("stand-in DXF", System.IO.File.ReadAllText(Path.Combine(folder, "DXF", "ZB-001 底板.dxf")))
                            ' Cancel, clicked while the first of three rows exports: one is done.
                            Click(form, "PDF")
                            Click(form, "Select All")
                            System.IO.Directory.Delete(Path.Combine(folder, "PDF"), True)
                            form.BeginInvoke(Sub() Click(form, "Cancel"))
                            Assert.Contains("OK: 1" & vbCrLf & "Failed: 0", Ui.Answering(Sub() Click(form, "Export"), DialogResult.No).Single())
                            Assert.Single(System.IO.Directory.GetFiles(Path.Combine(folder, "PDF")))
                            ' Open file location: the exported file first.
                            grid.CurrentCell = grid.Rows(0).Cells("Name")
                            grid.ContextMenuStrip.Items(0).PerformClick()
                            Assert.True(Ui.WaitFor(Function() System.IO.File.Exists(log)))
                            Assert.Equal("/select," & Path.Combine(folder, "PDF", "ZB-100 机架.pdf"), System.IO.File.ReadAllText(log).Trim())
                        End Using
                    End Sub)
    End Sub

End Class
