' Implements a copy-as dialog for Inventor parts and assemblies. It copies a model file under a
' new name into a chosen folder or the source folder, can swap assembly occurrences to the copy,
' can copy the same-named .idw drawing with its references repointed, and can send the source
' files to the recycle bin. In single mode the file comes from the active document, a picked
' occurrence or a file dialog. In multiple mode, picked occurrences fill a grid whose hidden
' columns carry each path and occurrence. CopyButton_Click sends each source through Copy_file,
' then ProcessFileReplacement, then ProcessIdwFileAndDeleteSource on a background task, which ends
' in a delayed DeleteSource.
Imports Inventor
Imports Path = System.IO.Path
Imports System.Threading
Imports Microsoft.VisualBasic.FileIO

Public Class copyas
    ''' <summary>
    ''' Document active when the form was built; the copy, close and selection steps use it even if
    ''' another document becomes active later.
    ''' </summary>
    Dim workingdocument As Document
    Dim isAssembly As Boolean
    ''' <summary>
    ''' Occurrence picked in single mode by ChooseComponentButton_Click; while it is Nothing,
    ''' single-mode copying falls back to ChoosedFileTextBox.
    ''' </summary>
    Dim oCompOcc As ComponentOccurrence = Nothing
    ''' <summary>
    ''' Full file name of the picked occurrence's document, passed as the source path to
    ''' ProcessFileReplacement in single mode.
    ''' </summary>
    Dim theocctobereplace_filename As String = String.Empty
    ''' <summary>
    ''' Caps at six the drawing jobs from ProcessFileReplacement that run at once; jobs started
    ''' directly in CopyButton_Click do not wait on it.
    ''' </summary>
    Private semaphore As New SemaphoreSlim(6) ' 设置最大并发数
    Public Sub New()
        'This Function Is required For designer support.
        InitializeComponent()
        ' Captured once, so the form keeps working on this document even after the user switches
        ' windows.
        workingdocument = g_inventorApplication.ActiveDocument

        ' 检测是否为装配体环境, IsAssembly = False, 进入零部件环境
        isAssembly = (workingdocument.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject)

        ' Occurrence picking, replace-all and the single/multiple mode switch only apply inside an
        ' assembly, so they are hidden for parts.
        ChooseComponentButton.Visible = isAssembly
        ReplaceAllCheckBox.Visible = isAssembly
        SingleRadioButton.Visible = isAssembly
        MultipleRadioButton.Visible = isAssembly
        '记住上一次所选择的位置

        AddinGlobal.lastSelectedPath = Path.GetDirectoryName(workingdocument.FullFileName)
        ' Default new name is the current name without extension; Copy_file skips the copy if this
        ' is left unchanged and the target is the source folder.
        FileNameTextBox.Text = Path.GetFileNameWithoutExtension(workingdocument.FullDocumentName)
        FileNameTextBox.Focus()
    End Sub

    Private Sub copyas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '让Copy窗口显示桌面右下角
        Me.Left = My.Computer.Screen.WorkingArea.Width - Me.Width
        Me.Top = My.Computer.Screen.WorkingArea.Height - Me.Height

        ' Starts narrowed to hide the grid; MultipleRadioButton_CheckedChanged adds the grid width
        ' plus 5 back, and SingleRadioButton_CheckedChanged removes it again.
        Me.Width = Me.Width - FileNamesDataGridView.Width - 5
    End Sub

    Private Sub CopyButton_Click(sender As Object, e As EventArgs) Handles CopyButton.Click
        Dim targetFolderPath As String
        ' With CopyToSourceCheckBox the copy lands beside the form's document; otherwise the typed
        ' folder is passed on as it is, even if empty.
        If CopyToSourceCheckBox.Checked Then
            targetFolderPath = Path.GetDirectoryName(workingdocument.FullFileName)
        Else
            targetFolderPath = TargetFolderPathTextBox.Text
        End If
        ' 处理单选情况
        If SingleRadioButton.Checked Then
            Dim newFileName As String = FileNameTextBox.Text
            If CopyCurrentDocCheckBox.Checked Then
                Dim originalFilePath As String = workingdocument.FullFileName
                ' Copy_file returns "" when the copy was skipped, cancelled or failed, so nothing
                ' is opened or closed in those cases.
                Dim copy_file_result As String = Copy_file(originalFilePath, newFileName, targetFolderPath)
                If copy_file_result <> "" Then
                    g_inventorApplication.Documents.Open(copy_file_result, True)
                    ' The drawing copy and optional deletion run off the UI thread so the dialog
                    ' can close at once; drawing references are matched against originalFilePath.
                    Task.Run(Sub() ProcessIdwFileAndDeleteSource(originalFilePath, newFileName, targetFolderPath))
                    If DeleteSourceFileCheckBox.Checked Then
                        ' Closes the source document without saving before DeleteSource runs later
                        ' on its file.
                        workingdocument.Close(True)
                    End If
                End If
            Else
                ' 对于非当前文档的单选情况，使用 oCompOcc
                If oCompOcc IsNot Nothing Then
                    ' Picked-occurrence path: copy the file, swap the occurrence to the copy, then
                    ' handle the drawing.
                    ProcessFileReplacement(oCompOcc, theocctobereplace_filename, newFileName, targetFolderPath)
                ElseIf ChoosedFileTextBox.Text <> "" Then
                    ' A file chosen with the file button has no occurrence to replace: it is copied
                    ' and opened with its drawing, as the current document is.
                    Dim originalFilePath As String = ChoosedFileTextBox.Text
                    Dim copy_file_result As String = Copy_file(originalFilePath, newFileName, targetFolderPath)
                    If copy_file_result <> "" Then
                        g_inventorApplication.Documents.Open(copy_file_result, True)
                        Task.Run(Sub() ProcessIdwFileAndDeleteSource(originalFilePath, newFileName, targetFolderPath))
                    End If
                End If
            End If
        End If
        ' Created only in the multiple branch; it stops grid rows with the same source path from
        ' being copied twice.
        Dim processedFilePaths As HashSet(Of String) '包含不重复元素的HashSet(Of String)
        ' 处理多选情况
        If MultipleRadioButton.Checked Then
            If Me.FileNamesDataGridView.Rows.Count > 0 Then
                processedFilePaths = New HashSet(Of String)
                For Each row As DataGridViewRow In Me.FileNamesDataGridView.Rows
                    '需要使用从Datagridview中取值
                    Dim originalFilePath As String = row.Cells("FilePath").Value.ToString()
                    Dim newFileName As String = row.Cells("FileName").Value.ToString()
                    ' 从 DataGridView 行中获取 ComponentOccurrence
                    Dim compOcc As ComponentOccurrence = TryCast(row.Cells("ComponentOccurrence").Value, ComponentOccurrence)
                    ' Case-sensitive match on the path: the first row wins for a given source, and
                    ' later rows with that path are ignored even if their new names differ.
                    If Not processedFilePaths.Contains(originalFilePath) Then
                        processedFilePaths.Add(originalFilePath)
                        ' 使用获取的 compOcc 进行处理
                        If compOcc IsNot Nothing Then
                            ' Rows without a stored occurrence are skipped, so nothing is copied
                            ' for them.
                            ProcessFileReplacement(compOcc, originalFilePath, newFileName, targetFolderPath)
                        End If
                    End If
                Next
            End If
        End If
        ' The form closes while background drawing and deletion tasks may still be running.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Copies one source model and points the given occurrence at the copy, or all occurrences of
    ''' that file when ReplaceAllCheckBox is checked. It then queues the drawing work under the
    ''' semaphore and colours the matching row green. An empty source path or a skipped copy leaves
    ''' everything untouched, including the row colour.
    ''' </summary>
    Private Sub ProcessFileReplacement(compOcc As ComponentOccurrence,
                                   originalFilePath As String,
                                   newFileName As String,
                                   targetFolderPath As String)
        If originalFilePath <> String.Empty Then
            Dim copyResult As String = Copy_file(originalFilePath, newFileName, targetFolderPath)
            If copyResult <> "" Then
                If ReplaceAllCheckBox.Checked Then
                    Try
                        ' Replace2 is tried first, with Type.Missing for its optional argument;
                        ' any exception falls back to Replace with the same replace-all flag.
                        compOcc.Replace2(copyResult, True, Type.Missing, True)
                    Catch ex As Exception
                        compOcc.Replace(copyResult, True)
                    End Try
                Else
                    Try
                        compOcc.Replace2(copyResult, False, Type.Missing, True)
                    Catch ex As Exception
                        compOcc.Replace(copyResult, False)
                    End Try
                End If
                Task.Run(Sub()
                             ' Waits for one of the six slots; Finally gives it back even if the
                             ' drawing step throws.
                             semaphore.Wait()
                             Try
                                 ProcessIdwFileAndDeleteSource(originalFilePath, newFileName, targetFolderPath)
                             Finally
                                 semaphore.Release()
                             End Try
                         End Sub)
                ' Does nothing when no grid row holds this path, as in single mode.
                UpdateDataGridViewRowColor(originalFilePath, System.Drawing.Color.Green)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Case-insensitive search; only the first matching row is coloured, and rows with an empty
    ''' path cell are skipped.
    ''' </summary>
    Private Sub UpdateDataGridViewRowColor(filePath As String, color As System.Drawing.Color)
        For Each row As DataGridViewRow In FileNamesDataGridView.Rows
            If row.Cells("FilePath").Value IsNot Nothing AndAlso
           row.Cells("FilePath").Value.ToString().Equals(filePath, StringComparison.OrdinalIgnoreCase) Then
                row.DefaultCellStyle.BackColor = color
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Looks for a drawing with the model's base name in the model's folder. For example,
    ''' Parts\bracket.ipt gives Parts\bracket.idw, and with new name bracket2 and target Out it
    ''' writes Out\bracket2.idw referencing Out\bracket2.ipt. The new paths are rebuilt here exactly
    ''' as Copy_file builds them, so the two must stay in step.
    ''' </summary>
    Private Sub ProcessIdwFileAndDeleteSource(originalFilePath As String, newFileName As String, targetFolderPath As String)
        Dim sourceFolderPath As String = Path.GetDirectoryName(originalFilePath)
        Dim sourceFileNameWithoutExtension As String = Path.GetFileNameWithoutExtension(originalFilePath)
        Dim sourceIdwPath As String = Path.Combine(sourceFolderPath, sourceFileNameWithoutExtension & ".idw")

        Dim fileExtension As String = Path.GetExtension(originalFilePath)
        Dim newFilePath As String = Path.Combine(targetFolderPath, newFileName & fileExtension)
        Dim newIdwPath As String = Path.Combine(targetFolderPath, newFileName & ".idw")

        ' Without the checkbox, or without a drawing beside the source, only the deletion step
        ' below runs.
        If CopyIdwCheckBox.Checked Then
            If My.Computer.FileSystem.FileExists(sourceIdwPath) Then
                '使用 NameValueMap 控制打开方式
                Try
                    ' 打开 IDW 文件
                    Dim oNameValues As NameValueMap = g_inventorApplication.TransientObjects.CreateNameValueMap()
                    ' Unresolved references are skipped instead of prompting, since the drawing is
                    ' opened without a visible window.
                    oNameValues.Add("SkipAllUnresolvedFiles", True)
                    ' The third argument False opens the drawing invisibly.
                    Dim oIdwDocument As DrawingDocument = DirectCast(g_inventorApplication.Documents.OpenWithOptions(sourceIdwPath, oNameValues, False), DrawingDocument)
                    ' 循环遍历所有引用文件描述符并进行更新
                    For Each refFileDesc As ReferencedFileDescriptor In oIdwDocument.ReferencedFileDescriptors
                        ' Compared as exact strings with the source path, so a reference spelled
                        ' with different case keeps pointing at the old model.
                        Dim sourceModelFullName As String = refFileDesc.DocumentDescriptor.ReferencedFileDescriptor.FullFileName

                        ' 假定原始模型路径与工作文档路径相匹配
                        If sourceModelFullName = originalFilePath Then
                            refFileDesc.DocumentDescriptor.ReferencedFileDescriptor.ReplaceReference(newFilePath)
                        End If
                    Next
                    ' 更新并保存 IDW 文件
                    oIdwDocument.Update()
                    ' SaveAs with True writes a copy, so the source drawing on disk keeps its old
                    ' references; the open document is then closed without saving.
                    oIdwDocument.SaveAs(newIdwPath, True)
                    oIdwDocument.Close(True) '关闭新生成的工程图文档
                Catch ex As Exception
                    MsgBox("处理工程图出现问题: " & ex.Message)
                    ' Leaving here also skips source deletion, so a failed drawing copy keeps the
                    ' source files.
                    Exit Sub
                End Try
            End If
        End If


        If DeleteSourceFileCheckBox.Checked Then
            ' Deletion waits 3 seconds and is not awaited, so the form may already be closed when
            ' it runs; a file that cannot be deleted is reported, as a failed drawing copy is.
            Task.Run(Async Sub()
                         Await Task.Delay(3000)
                         Try
                             ' Deletes the source model and its same-named drawing, not the new
                             ' copies.
                             DeleteSource(originalFilePath)
                         Catch ex As Exception
                             MsgBox("删除源文件出现问题: " & ex.Message)
                         End Try
                     End Sub)
        End If


    End Sub

    Private Sub ChooseTargetFolderButton_Click(sender As Object, e As EventArgs) Handles ChooseTargetFolderButton.Click
        ' Opens in the last chosen folder, which the constructor seeds with the active document's
        ' folder.
        Using folderBrowserDialog As New FolderBrowserDialog()
            folderBrowserDialog.Description = "选择一个文件夹"
            '记住上次所保存的位置
            If Not String.IsNullOrEmpty(AddinGlobal.lastSelectedPath) Then
                folderBrowserDialog.SelectedPath = AddinGlobal.lastSelectedPath
            End If

            If folderBrowserDialog.ShowDialog() = DialogResult.OK Then
                TargetFolderPathTextBox.Text = folderBrowserDialog.SelectedPath
                ' Kept in AddinGlobal, so the next folder dialog opens here even from a new form.
                AddinGlobal.lastSelectedPath = folderBrowserDialog.SelectedPath
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Copying the current document needs no separate file choice or occurrence replacement, so
    ''' those controls are hidden while it is checked; replace-all also stays hidden in parts.
    ''' </summary>
    Private Sub UpdateControlVisibility()
        Dim isCopyCurrentDocChecked = CopyCurrentDocCheckBox.Checked

        ' 选择文件控件组的可见性
        ChooseFileLabel.Visible = Not isCopyCurrentDocChecked
        ChoosedFileTextBox.Visible = Not isCopyCurrentDocChecked
        ChoosedFileButton.Visible = Not isCopyCurrentDocChecked

        ReplaceAllCheckBox.Visible = isAssembly And Not isCopyCurrentDocChecked

    End Sub

    Private Sub CopyCurrentDocCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles CopyCurrentDocCheckBox.CheckedChanged
        UpdateControlVisibility()

    End Sub

    ''' <summary>
    ''' Hides the folder chooser when copies go beside the source, since CopyButton_Click then
    ''' ignores TargetFolderPathTextBox.
    ''' </summary>
    Private Sub CopyToSourceCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles CopyToSourceCheckBox.CheckedChanged
        Dim isCopyToSourceChecked = CopyToSourceCheckBox.Checked

        ChooseFolderLabel.Visible = Not isCopyToSourceChecked
        TargetFolderPathTextBox.Visible = Not isCopyToSourceChecked
        ChooseTargetFolderButton.Visible = Not isCopyToSourceChecked
    End Sub

    ''' <summary>
    ''' Hides the form while the user picks in the graphics window, then fills either the
    ''' single-pick fields or the grid. It finally turns off copying the current document, so
    ''' CopyButton_Click uses the picked data.
    ''' </summary>
    Private Sub ChooseComponentButton_Click(sender As Object, e As EventArgs) Handles ChooseComponentButton.Click

        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开零件或者装配体")
            Exit Sub
        End If

        Dim currentDocument As Document = g_inventorApplication.ActiveDocument
        ' Checks the document active now, which may differ from workingdocument captured at
        ' construction.
        If Not currentDocument.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
            MsgBox("非装配体")
            Exit Sub
        Else
            Me.Hide()

            Dim oCommandManager As CommandManager = g_inventorApplication.CommandManager

            ' 根据选择模式处理
            If SingleRadioButton.Checked Then
                ' Pick blocks until one occurrence is clicked or the user cancels, which gives
                ' Nothing.
                Dim pickedCompOcc As ComponentOccurrence = oCommandManager.Pick(SelectionFilterEnum.kAssemblyOccurrenceFilter, "选择一个零件或者部件")

                If pickedCompOcc IsNot Nothing Then
                    ' The selection only shows which occurrences will be replaced; the copy step
                    ' does not read it.
                    currentDocument.SelectSet.Clear()
                    Dim oCurrentCompDoc As Document = pickedCompOcc.Definition.Document
                    Dim sFullCurrentDocName As String = oCurrentCompDoc.FullFileName

                    If ReplaceAllCheckBox.Checked Then
                        Dim oCompOccColl As ObjectCollection = g_inventorApplication.TransientObjects.CreateObjectCollection
                        Dim oCompOccs As ComponentOccurrences = currentDocument.ComponentDefinition.Occurrences

                        For Each oCOcc As ComponentOccurrence In oCompOccs
                            ' Matches only top-level occurrences of the assembly, comparing each
                            ' one's document name with the picked file name.
                            If oCOcc.Definition.Document.FullDocumentName = sFullCurrentDocName Then
                                oCompOccColl.Add(oCOcc)
                            End If
                        Next

                        If oCompOccColl.Count > 0 Then currentDocument.SelectSet.SelectMultiple(oCompOccColl)
                    Else
                        currentDocument.SelectSet.Select(pickedCompOcc)
                    End If

                    ' CopyButton_Click later passes these two fields to ProcessFileReplacement.
                    theocctobereplace_filename = sFullCurrentDocName
                    oCompOcc = pickedCompOcc

                    Me.Show()

                    FileNameTextBox.Text = Path.GetFileNameWithoutExtension(sFullCurrentDocName)
                    ChoosedFileTextBox.Text = theocctobereplace_filename
                    FileNameTextBox.Focus()
                    ' Once a single occurrence is stored, switching to multiple mode is blocked.
                    MultipleRadioButton.Enabled = False
                End If
            End If

            If MultipleRadioButton.Checked Then
                Dim compOccList As New List(Of ComponentOccurrence)
                Dim selecting As Boolean = True
                ' Keeps picking until Pick returns Nothing (Esc), collecting occurrences in pick
                ' order.
                While selecting
                    Dim compOcc As ComponentOccurrence = oCommandManager.Pick(SelectionFilterEnum.kAssemblyOccurrenceFilter, "选择一个零部件，如需取消按Esc键退出")
                    If compOcc Is Nothing Then
                        selecting = False
                    Else
                        compOccList.Add(compOcc)
                    End If
                End While

                ' A new multiple pick replaces any earlier grid contents.
                FileNamesDataGridView.Rows.Clear()
                Dim processedFilePaths As New HashSet(Of String)()

                For Each compOcc As ComponentOccurrence In compOccList
                    Dim sFullCurrentDocName As String = compOcc.Definition.Document.FullFileName
                    ' Only the first occurrence of each file is stored. For example, three picked
                    ' bolts from bolt.ipt give one row, and the copy replaces that occurrence, or
                    ' all of them with replace-all.
                    If Not processedFilePaths.Contains(sFullCurrentDocName) Then
                        Dim newFileName As String = Path.GetFileNameWithoutExtension(sFullCurrentDocName)
                        Dim newRow As New DataGridViewRow()
                        newRow.CreateCells(Me.FileNamesDataGridView)
                        ' 设置单元格的值
                        newRow.Cells(FileNamesDataGridView.Columns("FilePath").Index).Value = sFullCurrentDocName
                        newRow.Cells(FileNamesDataGridView.Columns("FileName").Index).Value = newFileName
                        ' 将 compOcc 实例存储到隐藏列中
                        newRow.Cells(FileNamesDataGridView.Columns("ComponentOccurrence").Index).Value = compOcc
                        Me.FileNamesDataGridView.Rows.Add(newRow)
                        processedFilePaths.Add(sFullCurrentDocName)
                    End If
                Next
                Me.Show()
                SingleRadioButton.Enabled = False
                ' The shared name box is read-only here because each row carries its own new name.
                FileNameTextBox.ReadOnly = True
                FileNameTextBox.BackColor = SystemColors.Control
                FileNameTextBox.ForeColor = SystemColors.GrayText
            End If
            ' Runs also when the single pick was cancelled, so the form is shown again.
            Me.Show()
            ' 统一的控件状态设置
            CopyCurrentDocCheckBox.Checked = False
            CopyCurrentDocCheckBox.Enabled = False
            ChoosedFileButton.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' A file chosen here is copied and its drawing handled in CopyButton_Click, but no occurrence
    ''' is replaced.
    ''' </summary>
    Private Sub ChoosedFileButton_Click(sender As Object, e As EventArgs) Handles ChoosedFileButton.Click
        Using openFileDialog As New OpenFileDialog()
            openFileDialog.Filter = "Inventor Files (*.ipt;*.iam)|*.ipt;*.iam"
            ' 设置默认目录为上一次选择的文件所在的文件夹
            openFileDialog.InitialDirectory = AddinGlobal.lastSelectedFileDirectory

            If openFileDialog.ShowDialog() = DialogResult.OK Then
                ' 选择文件后更新文本框内容
                ChoosedFileTextBox.Text = openFileDialog.FileName
                ' 更新上一次选择的文件所在的文件夹
                AddinGlobal.lastSelectedFileDirectory = Path.GetDirectoryName(openFileDialog.FileName)
                ' 禁用"复制当前文件"的复选框
                CopyCurrentDocCheckBox.Checked = False
            End If
        End Using
    End Sub

    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the target path from the source extension; for example, Parts\bracket.ipt with name
    ''' bracket2 and folder Out gives Out\bracket2.ipt. It copies with the shell's dialogs, returns
    ''' that path on success, and returns "" when the target equals the source, the user cancels, or
    ''' the copy throws. Callers test for "" before acting.
    ''' </summary>
    Private Function Copy_file(sourcefilepath As String, newfilename As String, targetfolderpath As String) As String
        'Declare variables for source file path and fold path
        Dim sourceFolderPath As String = Path.GetDirectoryName(sourceFilePath)
        Dim sourceFileNameWithoutExtension As String = Path.GetFileNameWithoutExtension(sourceFilePath)
        Dim sourceIdwPath As String = Path.Combine(sourceFolderPath, sourceFileNameWithoutExtension & ".idw")
        Dim fileExtension As String = Path.GetExtension(sourceFilePath)
        Dim newFilePath As String = Path.Combine(targetfolderpath, newfilename & fileExtension)
        Dim newIdwPath As String = Path.Combine(targetfolderpath, newfilename & ".idw")
        ' Case-sensitive compare; an unchanged name with the source folder as target would copy a
        ' file onto itself.
        If sourcefilepath = newFilePath Then ' 检查文件名是否修改
            MessageBox.Show(newfilename & " 文件名没有修改，跳过复制")
            Return ""
        End If
        Try
            ' UICancelOption.ThrowException turns a cancel in the shell dialog into
            ' OperationCanceledException, which is caught below.
            FileIO.FileSystem.CopyFile(sourceFilePath, newFilePath, UIOption.AllDialogs, UICancelOption.ThrowException)
        Catch ex As OperationCanceledException
            MessageBox.Show("复制操作被用户取消。")
            Return ""
        Catch ex As Exception
            MessageBox.Show("复制文件时出错: " & ex.Message)
            Return ""
        End Try
        Return newFilePath '返回更改后的全局地址
    End Function

    ''' <summary>
    ''' Keeps the assembly highlight in step with the checkbox: all occurrences of the picked file
    ''' when checked, only the picked one otherwise. Nothing happens before a pick or in parts.
    ''' </summary>
    Private Sub ReplaceAllCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ReplaceAllCheckBox.CheckedChanged
        If oCompOcc IsNot Nothing And isAssembly Then
            workingdocument.SelectSet.Clear()

            Dim oCurrentCompDoc As Document = oCompOcc.Definition.Document
            Dim sFullCurrentDocName As String = oCurrentCompDoc.FullFileName
            Dim oCompOccColl As ObjectCollection = g_inventorApplication.TransientObjects.CreateObjectCollection
            Dim oCompOccs As ComponentOccurrences = workingdocument.ComponentDefinition.Occurrences

            If ReplaceAllCheckBox.Checked Then
                For Each oCOcc As ComponentOccurrence In oCompOccs
                    If oCOcc.Definition.Document.FullDocumentName = sFullCurrentDocName Then
                        oCompOccColl.Add(oCOcc)
                    End If
                Next
                If oCompOccColl.Count > 0 Then workingdocument.SelectSet.SelectMultiple(oCompOccColl)
            Else
                workingdocument.SelectSet.Select(oCompOcc)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sends the model and the drawing with the same base name in its folder to the recycle bin; a
    ''' file already gone is skipped, and only error dialogs are shown.
    ''' </summary>
    Private Sub DeleteSource(SourcePath As String)
        Dim sourceFolderPath As String = Path.GetDirectoryName(SourcePath)
        Dim sourceFileNameWithoutExtension As String = Path.GetFileNameWithoutExtension(SourcePath)
        Dim sourceIdwPath As String = Path.Combine(sourceFolderPath, sourceFileNameWithoutExtension & ".idw")
        If System.IO.File.Exists(SourcePath) Then FileIO.FileSystem.DeleteFile(SourcePath, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin)
        If System.IO.File.Exists(sourceIdwPath) Then FileIO.FileSystem.DeleteFile(sourceIdwPath, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin)
    End Sub

    Private Sub DeleteSourceFileCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles DeleteSourceFileCheckBox.CheckedChanged
        If DeleteSourceFileCheckBox.Checked Then
            ' Only a warning; CopyButton_Click and ProcessIdwFileAndDeleteSource read the box when
            ' copying.
            MsgBox("勾选后，将删除被复制的源文件，请谨慎勾选")

        End If
    End Sub


    ''' <summary>
    ''' Each radio handler unchecks the other, and only the one becoming checked resizes the form,
    ''' so the width changes once per switch.
    ''' </summary>
    Private Sub SingleRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles SingleRadioButton.CheckedChanged

        ' 单选按钮和多选按钮互斥
        If SingleRadioButton.Checked Then
            ' Removes the grid area added by MultipleRadioButton_CheckedChanged.
            Me.Width = Me.Width - FileNamesDataGridView.Width - 5
            MultipleRadioButton.Checked = False
        End If

    End Sub

    Private Sub MultipleRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles MultipleRadioButton.CheckedChanged

        ' 单选按钮和多选按钮互斥
        If MultipleRadioButton.Checked Then
            Me.Width = Me.Width + FileNamesDataGridView.Width + 5
            SingleRadioButton.Checked = False
            With FileNamesDataGridView
                ' Columns are rebuilt on every switch to multiple mode, which also empties any
                ' existing rows.
                .Columns.Clear()
                ' Column order FilePath, FileName, ComponentOccurrence is relied on by the
                ' positional CreateCells call in AddRowToolStripMenuItem_Click.
                .Columns.Add("FilePath", "文件地址")
                .Columns.Add("FileName", "文件名")
                .Columns.Add("ComponentOccurrence", "Component Occurrence")
                ' Path and occurrence stay hidden; only the new name is shown and editable.
                .Columns("ComponentOccurrence").Visible = False
                .Columns("FilePath").Visible = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2  '灵敏单击
                .Columns("FileName").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter ' 设置标题水平和垂直都居中
            End With
        End If

    End Sub

    ''' <summary>
    ''' Clicking a name cell copies the row into the single-file text boxes and highlights that
    ''' file's occurrences in the active document.
    ''' </summary>
    Private Sub FileNamesDataGridView_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles FileNamesDataGridView.CellClick
        ' 检查单元格是否处于编辑模式
        If FileNamesDataGridView.IsCurrentCellInEditMode Then
            ' Clicks while a name is being edited are ignored, so the edit is not disturbed.
            Return ' 如果单元格在编辑模式中，不执行任何操作
        End If

        ' 检查点击的是否是 "FileName" 列，并且是有效的行
        If e.ColumnIndex = FileNamesDataGridView.Columns("FileName").Index AndAlso e.RowIndex >= 0 Then
            ' 获取点击单元格所在行的文件路径
            Dim selectedFilePath As String = FileNamesDataGridView.Rows(e.RowIndex).Cells("FilePath").Value.ToString()
            ChoosedFileTextBox.Text = selectedFilePath
            FileNameTextBox.Text = Path.GetFileNameWithoutExtension(selectedFilePath)


            g_inventorApplication.ActiveDocument.SelectSet.Clear()
            Dim CompOccs As ComponentOccurrences = g_inventorApplication.ActiveDocument.ComponentDefinition.Occurrences


            ' With replace-all, every top-level occurrence of the file is selected; otherwise only
            ' the first one found, in occurrence order.
            If ReplaceAllCheckBox.Checked Then
                Dim CompOcc_Coll As ObjectCollection = g_inventorApplication.TransientObjects.CreateObjectCollection
                For Each oCOccREF As ComponentOccurrence In CompOccs
                    ' Exact string compare with the row path.
                    If oCOccREF.Definition.Document.FullFileName = selectedFilePath Then
                        CompOcc_Coll.Add(oCOccREF)
                    End If
                Next
                If CompOcc_Coll.Count > 0 Then g_inventorApplication.ActiveDocument.SelectSet.SelectMultiple(CompOcc_Coll)
            Else
                For Each oCOccREF As ComponentOccurrence In CompOccs
                    If oCOccREF.Definition.Document.FullFileName = selectedFilePath Then
                        g_inventorApplication.ActiveDocument.SelectSet.Select(oCOccREF)
                        Exit For
                    End If
                Next
            End If


        End If
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        ' Removes the row of the current cell; the range check keeps a stale index from throwing.
        Dim selectedCell As DataGridViewCell = Me.FileNamesDataGridView.CurrentCell
        If selectedCell IsNot Nothing Then
            Dim rowIndex As Integer = selectedCell.RowIndex
            If rowIndex >= 0 And rowIndex < Me.FileNamesDataGridView.Rows.Count Then
                Me.FileNamesDataGridView.Rows.RemoveAt(rowIndex)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Adds more picks to the grid without clearing it. Paths already in the grid are skipped,
    ''' while duplicates picked in the same session are left for the set in CopyButton_Click to
    ''' skip.
    ''' </summary>
    Private Sub AddRowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddRowToolStripMenuItem.Click
        Me.Hide()
        ' 多选零件或者部件
        Dim compOccListToAdd As New List(Of ComponentOccurrence)
        Dim selectingToAdd As Boolean = True
        Dim oCommandManager As CommandManager = g_inventorApplication.CommandManager
        While selectingToAdd
            ' 将 Dim compOccToAdd As ComponentOccurrence 声明与赋值分开写
            Dim compOccToAdd As ComponentOccurrence

            ' 在声明 compOccToAdd 后再赋值
            compOccToAdd = oCommandManager.Pick(SelectionFilterEnum.kAssemblyOccurrenceFilter, "选择一个零部件,或者Esc键退出选择")
            If compOccToAdd Is Nothing Then
                selectingToAdd = False
            Else
                Dim filePath As String = compOccToAdd.Definition.Document.FullFileName
                ' 检查 DataGridView 中是否已经存在相同的 FilePath
                If Not DataGridViewContainsFilePath(FileNamesDataGridView, filePath) Then
                    compOccListToAdd.Add(compOccToAdd)
                End If
            End If
        End While

        ' 将新选择的零件或部件添加到 DataGridView
        For Each compOccToAdd As ComponentOccurrence In compOccListToAdd
            Dim filePathToAdd As String = compOccToAdd.Definition.Document.FullFileName
            Dim fileNameToAdd As String = Path.GetFileNameWithoutExtension(filePathToAdd)
            ' Cells are filled by position in column order FilePath, FileName,
            ' ComponentOccurrence, matching how MultipleRadioButton_CheckedChanged adds them.
            Dim newRowToAdd As DataGridViewRow = DirectCast(FileNamesDataGridView.RowTemplate.Clone(), DataGridViewRow)
            newRowToAdd.CreateCells(FileNamesDataGridView, filePathToAdd, fileNameToAdd, compOccToAdd)
            FileNamesDataGridView.Rows.Add(newRowToAdd)
        Next

        Me.Show()
    End Sub
    ''' <summary>
    ''' Case-insensitive, unlike the set in CopyButton_Click; empty path cells are skipped.
    ''' </summary>
    Private Function DataGridViewContainsFilePath(dgv As DataGridView, filePath As String) As Boolean
        For Each row As DataGridViewRow In dgv.Rows
            If row.Cells("FilePath").Value IsNot Nothing AndAlso
           row.Cells("FilePath").Value.ToString().Equals(filePath, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
