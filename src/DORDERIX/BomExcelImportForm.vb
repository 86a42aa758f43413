' Lets the user pick an Excel workbook and fill its BOM data into the active Inventor assembly
' through BomExcelImporter, with progress and a result summary. Browse writes the chosen path into
' the text box; the import button runs RunImport, which checks the active document and the path,
' then passes the assembly, workbook path and resolved template path to the importer. The importer
' reports back through UpdateProgress, which pumps UI messages so the form repaints during the
' otherwise blocking call.
Imports System.IO
Imports System.Windows.Forms

Namespace DORDERIX

    Public Class BomExcelImportForm
        Inherits Form

        Private ReadOnly txtExcelPath As New TextBox()
        Private ReadOnly btnBrowse As New Button()
        Private ReadOnly btnImport As New Button()
        Private ReadOnly lblTemplate As New Label()
        Private ReadOnly lblStatus As New Label()
        Private ReadOnly progressBar As New ProgressBar()
        Private ReadOnly txtResult As New TextBox()

        Public Sub New()
            Me.Text = "从 Excel 填写 BOM"
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Width = 720
            Me.Height = 480
            Me.MinimizeBox = False
            Me.MaximizeBox = False

            Dim lblInfo As New Label() With {
                .Text = "Excel 表:",
                .Left = 16,
                .Top = 18,
                .Width = 80,
                .AutoSize = False
            }

            txtExcelPath.Left = 92
            txtExcelPath.Top = 14
            txtExcelPath.Width = 500
            ' Anchoring to both left and right makes the path box stretch with the form, while the
            ' browse button, anchored right only, stays pinned to the right edge.
            txtExcelPath.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

            btnBrowse.Text = "选择..."
            btnBrowse.Left = 604
            btnBrowse.Top = 12
            btnBrowse.Width = 82
            btnBrowse.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            AddHandler btnBrowse.Click, AddressOf BrowseExcel

            lblTemplate.Left = 16
            lblTemplate.Top = 50
            lblTemplate.Width = 670
            lblTemplate.Height = 42
            lblTemplate.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            ' The template path is resolved once here for display. RunImport resolves it again, so
            ' a template file that appears later is still picked up even though this label is not
            ' refreshed.
            lblTemplate.Text = "BOM 模板: " & ResolveBomTemplatePath()

            btnImport.Text = "填写数据"
            btnImport.Left = 16
            btnImport.Top = 100
            btnImport.Width = 120
            btnImport.Height = 34
            AddHandler btnImport.Click, AddressOf RunImport

            lblStatus.Left = 150
            lblStatus.Top = 108
            lblStatus.Width = 536
            lblStatus.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            lblStatus.Text = "请选择 Excel 表后点击填写数据。"

            progressBar.Left = 16
            progressBar.Top = 146
            progressBar.Width = 670
            progressBar.Height = 22
            progressBar.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

            txtResult.Left = 16
            txtResult.Top = 184
            txtResult.Width = 670
            txtResult.Height = 240
            txtResult.Multiline = True
            txtResult.ScrollBars = ScrollBars.Vertical
            txtResult.ReadOnly = True
            txtResult.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

            Me.Controls.Add(lblInfo)
            Me.Controls.Add(txtExcelPath)
            Me.Controls.Add(btnBrowse)
            Me.Controls.Add(lblTemplate)
            Me.Controls.Add(btnImport)
            Me.Controls.Add(lblStatus)
            Me.Controls.Add(progressBar)
            Me.Controls.Add(txtResult)
        End Sub

        Private Sub BrowseExcel(ByVal sender As Object, ByVal e As EventArgs)
            Using dialog As New OpenFileDialog()
                dialog.Title = "选择 BOM Excel 表"
                dialog.Filter = "Excel 文件 (*.xlsx;*.xlsm;*.xls)|*.xlsx;*.xlsm;*.xls|所有文件 (*.*)|*.*"
                dialog.CheckFileExists = True

                ' Only OK updates the path; cancelling keeps whatever was typed or chosen before.
                If dialog.ShowDialog(Me) = DialogResult.OK Then
                    txtExcelPath.Text = dialog.FileName
                End If
            End Using
        End Sub

        Private Sub RunImport(ByVal sender As Object, ByVal e As EventArgs)
            ' OrElse short-circuits, so a missing application is never dereferenced, and
            ' ActiveDocument is only read once at least one document is open.
            If g_inventorApplication Is Nothing OrElse g_inventorApplication.Documents.Count = 0 Then
                MessageBox.Show(Me, "请先打开装配体文件。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim activeDoc As Inventor.Document = g_inventorApplication.ActiveDocument
            If activeDoc.DocumentType <> Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then
                MessageBox.Show(Me, "当前文件不是装配体，请打开 .iam 后再执行。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' A path typed by hand bypasses the dialog's CheckFileExists, so existence is checked
            ' again here.
            If String.IsNullOrWhiteSpace(txtExcelPath.Text) OrElse Not File.Exists(txtExcelPath.Text) Then
                MessageBox.Show(Me, "请选择有效的 Excel 文件。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Both buttons are disabled because UpdateProgress calls DoEvents, which would
            ' otherwise let a second click start a nested import or change the path mid-run.
            btnImport.Enabled = False
            btnBrowse.Enabled = False
            txtResult.Clear()
            lblStatus.Text = "开始导入..."
            progressBar.Value = 0
            ' Reset to 0 of 1 so the bar shows empty until the importer's first callback sets the
            ' real total.
            progressBar.Maximum = 1

            Try
                Dim assemblyDoc As Inventor.AssemblyDocument = DirectCast(g_inventorApplication.ActiveDocument, Inventor.AssemblyDocument)
                Dim importer As New BomExcelImporter()
                Dim result As BomExcelImportResult = importer.ImportFromExcel(
                    assemblyDoc,
                    txtExcelPath.Text,
                    ResolveBomTemplatePath(),
                    AddressOf UpdateProgress)
                txtResult.Text = result.Summary
                ' The dialog uses a warning icon when at least one failure was counted, and an
                ' information icon otherwise.
                MessageBox.Show(Me, result.Summary, "导入结果", MessageBoxButtons.OK, If(result.Failed > 0, MessageBoxIcon.Warning, MessageBoxIcon.Information))
            Catch ex As Exception
                ' The result box gets the full exception text with stack trace, while the dialog
                ' shows only the short message.
                txtResult.Text = ex.ToString()
                MessageBox.Show(Me, ex.Message, "导入失败", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Runs on success and on failure, so the buttons are never left disabled.
                btnImport.Enabled = True
                btnBrowse.Enabled = True
            End Try
        End Sub

        Private Sub UpdateProgress(ByVal current As Integer, ByVal total As Integer, ByVal message As String)
            ' Clamps the input so the bar always gets a valid range. For example, current 7 with
            ' total 5 becomes 5 / 5, and total 0 becomes 1.
            If total <= 0 Then total = 1
            If current < 0 Then current = 0
            If current > total Then current = total
            ' Maximum is set before Value. Otherwise, a previous Maximum of 1 followed by Value 5
            ' would be out of range and throw.
            progressBar.Maximum = total
            progressBar.Value = current
            lblStatus.Text = current.ToString() & " / " & total.ToString() & "  " & message
            ' Lets the label and bar repaint while the import runs on the UI thread.
            Application.DoEvents()
        End Sub

        Private Function ResolveBomTemplatePath() As String
            ' Candidates are added in priority order: the configured template folder, the add-in's
            ' template folder, the application base directory's template folder, then a fixed
            ' absolute path.
            Dim candidates As New List(Of String)()

            If Not String.IsNullOrWhiteSpace(template_path) Then
                candidates.Add(Path.Combine(template_path, "INV BOM TEMPLATE.xml"))
            End If

            If Not String.IsNullOrWhiteSpace(Addin_Path) Then
                candidates.Add(Path.Combine(Addin_Path, "template", "INV BOM TEMPLATE.xml"))
            End If

            candidates.Add(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "template", "INV BOM TEMPLATE.xml"))

            candidates.Add("E:\OneDrive - Example Group\work\00 STANDARDS AND TEMPLATE\INV BOM TEMPLATE.xml")

            ' The first candidate that exists on disk wins.
            For Each candidate As String In candidates
                If File.Exists(candidate) Then Return candidate
            Next

            ' When none exist, the first candidate is returned unverified. The list always holds
            ' at least two entries, so index 0 is present, and the label and importer then receive
            ' a path that may be missing.
            Return candidates(0)
        End Function

    End Class

End Namespace
