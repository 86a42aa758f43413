' Fills the LA, LB and 厚度 parameters of the plate.ipt template from three text boxes and saves the
' result where the user chooses. If the check box is ticked, it also copies plate.idw beside the
' part and points that drawing at the saved part. Open_Button_Click then opens the saved part,
' while Insert_Button_Click passes it to the assembly place-component command. Both handlers
' follow the same order: silent mode on, hidden part from the template, parameter edits, save
' dialog, save and close, drawing work, silent mode off. A failing step jumps to a Fail label that
' closes a still-open hidden part and reports the error.
Imports System.IO
Public Class Pplate_Form
    Private Sub Pplate_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Defaults are plain numbers because the click handlers append " mm", so 100 becomes the
        ' expression "100 mm".
        LA_TextBox.Text = "100"
        LB_TextBox.Text = "100"
        T_TextBox.Text = "3"
        IDW_CheckBox.Checked = True
    End Sub

    Private Sub Return_Button_Click(sender As Object, e As EventArgs) Handles Return_Button.Click
        Dim sheetMetalDialog = New SheetMetalForm
        ' The chooser is shown with Inventor's main window as its owner, and then this form
        ' closes, so values typed here are not kept.
        sheetMetalDialog.Show(New WindowWrapper(g_inventorApplication.MainFrameHWND))
        Me.Close()
    End Sub

    Private Sub Open_Button_Click(sender As Object, e As EventArgs) Handles Open_Button.Click
        ' Silent mode suppresses Inventor prompts during the hidden work, and the cancel, success
        ' and Fail paths each turn it back off.
        g_inventorApplication.SilentOperation = True
        On Error GoTo Fail '任一步失败：关闭隐藏零件，提示错误，窗口不关
        Dim PpartDoc As Inventor.PartDocument
        Dim ipt_path As String = template_path & "plate.ipt" '原文件
        Dim idw_path = template_path & "plate.idw" '源.idw文件
        ' The last argument False creates the part invisibly from the template, and edits go only
        ' to this new document.
        PpartDoc = g_inventorApplication.Documents.Add(Inventor.DocumentTypeEnum.kPartDocumentObject, ipt_path, False)

        ' Text is passed straight into the expression, so an entry of 120 becomes "120 mm". Text
        ' that Inventor cannot parse makes the assignment fail and jumps to Fail.
        OParameter(PpartDoc, "LA").Expression = LA_TextBox.Text & " mm"
        OParameter(PpartDoc, "LB").Expression = LB_TextBox.Text & " mm"
        OParameter(PpartDoc, "厚度").Expression = T_TextBox.Text & " mm"

        '打开保存文件对话框，选择另存路径
        Dim Filedialog As Inventor.FileDialog = Nothing
        g_inventorApplication.CreateFileDialog(Filedialog)
        Filedialog.Filter = "Inventor Files (*.ipt)|*.ipt|All Files (*.*)|*.*"
        Filedialog.FilterIndex = 1
        Filedialog.DialogTitle = "保存平板为"
        Filedialog.InitialDirectory = "C:\Temp"
        ' With CancelError set, Cancel makes ShowSave raise an error instead of returning quietly,
        ' and the Err check below relies on that.
        Filedialog.CancelError = True

        ' Only for the dialog: after the cancel check, a failing step goes to Fail again.
        On Error Resume Next '如果选择“取消”，则关闭对话框且不进行任何操作
        Filedialog.ShowSave()

        If Err.Number <> 0 Then '选择“取消”
            ' True skips saving, so the hidden part is discarded and the form stays open.
            PpartDoc.Close(True)
            g_inventorApplication.SilentOperation = False
        Else
            On Error GoTo Fail
            If Filedialog.FileName <> "" Then
                Dim savepath = Filedialog.FileName
                ' Update rebuilds the part with the new parameter values before it is written, so
                ' the saved file carries them.
                PpartDoc.Update()
                PpartDoc.SaveAs(savepath, False)
                PpartDoc.Close(True)
                PpartDoc = Nothing '已关闭，Fail 不再关闭
                If IDW_CheckBox.Checked = True Then '同时生成工程图
                    ' For example, p1.ipt gives p1.idw in the same folder.
                    Dim idw_FilePath As String = Path.ChangeExtension(savepath, ".idw") '同路径下修改后缀
                    ' File.Copy does not overwrite, so an existing drawing with that name raises
                    ' an error, which goes to Fail and leaves that drawing as it is.
                    File.Copy(idw_path, idw_FilePath) '复制文件
                    '如果有未解决文件，直接采用New选项生成idw，然后选择

                    Dim optionsMap As Inventor.NameValueMap = g_inventorApplication.TransientObjects.CreateNameValueMap
                    ' Skipping unresolved files lets the copied drawing open without prompting,
                    ' before its model reference is retargeted below.
                    optionsMap.Add("SkipAllUnresolvedFiles", True)
                    Dim DrawingDoc As Inventor.DrawingDocument '工程图变量
                    DrawingDoc = g_inventorApplication.Documents.OpenWithOptions(idw_FilePath, optionsMap, False) '打开文件
                    ' Only the first referenced file is retargeted. A drawing with no references
                    ' makes Item(1) fail, which jumps to Fail.
                    Dim FileDes = DrawingDoc.ReferencedFileDescriptors.Item(1).DocumentDescriptor.ReferencedFileDescriptor
                    FileDes.ReplaceReference(savepath)

                    ' Update refreshes the drawing against the newly referenced part before Save
                    ' writes over the copy.
                    DrawingDoc.Update()
                    DrawingDoc.Save()
                    DrawingDoc.Close(False)
                End If
                ' Silent mode is turned off before the visible open, so Inventor behaves normally
                ' for the saved part.
                g_inventorApplication.SilentOperation = False

                g_inventorApplication.Documents.Open(savepath, True) '直接打开文件
                Me.Close() '关闭窗口
            End If
        End If
        Exit Sub
Fail:
        If PpartDoc IsNot Nothing Then PpartDoc.Close(True)
        g_inventorApplication.SilentOperation = False
        ' The failing step's description is shown and the form stays open, so the user can change
        ' the values and try again.
        MsgBox("平板生成失败：" & Err.Description)
    End Sub

    Private Sub Insert_Button_Click(sender As Object, e As EventArgs) Handles Insert_Button.Click
        ' With no document open there is no assembly to insert into, so the form just closes.
        If g_inventorApplication.Documents.Count = 0 Then '当前无文件，直接返回
            Me.Close()
        Else
            Dim Actdoc = g_inventorApplication.ActiveDocument '获取当前文档，如果不在装配体文件下则弹窗提示，否则继续
            If Not (Actdoc.DocumentType = Inventor.DocumentTypeEnum.kAssemblyDocumentObject) Then '仅在assembly文档下才继续
                MsgBox("当前文档非装配体文档，请打开需要编辑的装配体文件")
            Else
                '基于plate模板新建零件，设置元件参数，并保存到路径
                g_inventorApplication.SilentOperation = True ' 静默操作，无提示
                On Error GoTo Fail '任一步失败：关闭隐藏零件，提示错误，窗口不关
                Dim PpartDoc As Inventor.PartDocument
                Dim ipt_path As String = template_path & "plate.ipt" '原文件
                Dim idw_path = template_path & "plate.idw" '源.idw文件
                PpartDoc = g_inventorApplication.Documents.Add(Inventor.DocumentTypeEnum.kPartDocumentObject, ipt_path, False)

                OParameter(PpartDoc, "LA").Expression = LA_TextBox.Text & " mm"
                OParameter(PpartDoc, "LB").Expression = LB_TextBox.Text & " mm"
                OParameter(PpartDoc, "厚度").Expression = T_TextBox.Text & " mm"

                '打开保存文件对话框，选择另存路径
                Dim Filedialog As Inventor.FileDialog = Nothing
                g_inventorApplication.CreateFileDialog(Filedialog)
                Filedialog.Filter = "Inventor Files (*.ipt)|*.ipt|All Files (*.*)|*.*"
                Filedialog.FilterIndex = 1
                Filedialog.DialogTitle = "保存平板为"
                Filedialog.InitialDirectory = "C:\Temp"
                Filedialog.CancelError = True

                On Error Resume Next '如果选择“取消”，则关闭对话框且不进行任何操作
                Filedialog.ShowSave()

                If Err.Number <> 0 Then '选择“取消”
                    PpartDoc.Close(True)
                    g_inventorApplication.SilentOperation = False
                Else
                    On Error GoTo Fail
                    If Filedialog.FileName <> "" Then
                        Dim savepath = Filedialog.FileName
                        PpartDoc.Update()
                        PpartDoc.SaveAs(savepath, False)
                        PpartDoc.Close(True)
                        PpartDoc = Nothing '已关闭，Fail 不再关闭
                        If IDW_CheckBox.Checked = True Then '同时生成工程图
                            Dim idw_FilePath As String = Path.ChangeExtension(savepath, ".idw") '同路径下修改后缀
                            File.Copy(idw_path, idw_FilePath) '复制文件
                            '如果有未解决文件，直接采用New选项生成idw，然后选择

                            Dim optionsMap As Inventor.NameValueMap = g_inventorApplication.TransientObjects.CreateNameValueMap
                            optionsMap.Add("SkipAllUnresolvedFiles", True)
                            Dim DrawingDoc As Inventor.DrawingDocument '工程图变量
                            DrawingDoc = g_inventorApplication.Documents.OpenWithOptions(idw_FilePath, optionsMap, False) '打开文件
                            Dim FileDes = DrawingDoc.ReferencedFileDescriptors.Item(1).DocumentDescriptor.ReferencedFileDescriptor
                            FileDes.ReplaceReference(savepath)

                            DrawingDoc.Update()
                            DrawingDoc.Save()
                            DrawingDoc.Close(False)
                        End If

                        Dim cm As Inventor.CommandManager
                        cm = g_inventorApplication.CommandManager
                        ' The file name must be posted before the place-component command runs, so
                        ' that the command offers the saved part for placement straight away.
                        cm.PostPrivateEvent(Inventor.PrivateEventTypeEnum.kFileNameEvent, savepath)
                        cm.ControlDefinitions.Item("AssemblyPlaceComponentCmd").Execute


                        g_inventorApplication.SilentOperation = False

                        Me.Close() '关闭窗口
                    End If
                End If
                Exit Sub
Fail:
                If PpartDoc IsNot Nothing Then PpartDoc.Close(True)
                g_inventorApplication.SilentOperation = False
                MsgBox("平板生成失败：" & Err.Description)
            End If

        End If

    End Sub

End Class
