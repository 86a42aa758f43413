' Builds a U-shaped plate part from the Uplate.ipt template under template_path, using the four
' lengths and the thickness typed into the form. The Open and Insert buttons both create the part
' hidden, write the text box values into its parameters, ask where to save it and, when the
' checkbox is ticked, copy the Uplate.idw template beside it and repoint that drawing at the new
' part. Open then opens the saved part in Inventor. Insert instead posts the part's path and
' starts the place-component command in the active assembly.
Imports Inventor

Public Class Uplate_Form

    Private Sub Uplate_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' These are only defaults. Each text box value is later passed to the part unchanged, as a
        ' parameter expression string.
        LA_TextBox.Text = "50"
        LB_TextBox.Text = "50"
        LC_TextBox.Text = "100"
        LD_TextBox.Text = "100"

        T_TextBox.Text = "3"

        IDW_CheckBox.Checked = True
    End Sub

    Private Sub Return_Button_Click(sender As Object, e As EventArgs) Handles Return_Button.Click
        Dim sheetMetalForm As New SheetMetalForm
        ' Wrapping Inventor's main frame handle makes the Inventor window the owner of the new
        ' form before this one closes.
        sheetMetalForm.Show(New WindowWrapper(g_inventorApplication.MainFrameHWND))
        Me.Close()
    End Sub

    Private Sub Open_Button_Click(sender As Object, e As EventArgs) Handles Open_Button.Click
        ' This stops Inventor's prompts during generation. It is set back to False on cancel, on
        ' success and in Fail.
        g_inventorApplication.SilentOperation = True
        ' Any failing step goes to Fail: the hidden part is closed, prompts come back on and the
        ' error is shown, with this form left open.
        On Error GoTo Fail
        Dim oPartTemplate As String
        Dim oPartDoc As PartDocument
        oPartTemplate = template_path & "Uplate.ipt"

        Dim draw_file As String
        draw_file = template_path & "Uplate.idw"

        ' The final False creates the part from the template without a window, so the user sees it
        ' only through the later Open.
        oPartDoc = g_inventorApplication.Documents.Add(DocumentTypeEnum.kPartDocumentObject, oPartTemplate, False)

        ' The text goes in as expressions, not numbers, so Inventor evaluates it. A value it
        ' cannot evaluate raises an error and jumps to Fail, which closes the unsaved part.
        OParameter(oPartDoc, "LA").Expression = LA_TextBox.Text
        OParameter(oPartDoc, "LB").Expression = LB_TextBox.Text
        OParameter(oPartDoc, "LC").Expression = LC_TextBox.Text
        OParameter(oPartDoc, "LD").Expression = LD_TextBox.Text

        OParameter(oPartDoc, "厚度").Expression = T_TextBox.Text

        Dim saveDialog As FileDialog = Nothing
        g_inventorApplication.CreateFileDialog(saveDialog)
        saveDialog.Filter = "Inventor Files (*.ipt)|*.ipt|All Files (*.*)|*.*"

        saveDialog.FilterIndex = 1
        saveDialog.DialogTitle = "保存U型板为"
        saveDialog.InitialDirectory = "C:\Temp"
        saveDialog.CancelError = True
        ' Because CancelError is True, cancelling the save dialog raises an error, which the
        ' Err.Number check below catches; after it, a failing step goes to Fail again.
        On Error Resume Next
        saveDialog.ShowSave()

        If Err.Number <> 0 Then
            oPartDoc.Close(True)
            g_inventorApplication.SilentOperation = False
            Exit Sub
        End If
        On Error GoTo Fail

        If saveDialog.FileName = "" Then Exit Sub
        Dim ipt_filepath As String
        ipt_filepath = saveDialog.FileName

        ' The part is updated before SaveAs so the saved file holds geometry rebuilt from the new
        ' parameter values.
        oPartDoc.Update()
        oPartDoc.SaveAs(ipt_filepath, False)
        ' Close(True) closes without a save prompt, because SaveAs has just written the file.
        oPartDoc.Close(True)
        oPartDoc = Nothing '已关闭，Fail 不再关闭

        '如果勾选生成idw
        If IDW_CheckBox.Checked Then
            ' The drawing gets the part's folder and name, so D:\Parts\plate1.ipt gives
            ' D:\Parts\plate1.idw.
            Dim path_idw As String = System.IO.Path.ChangeExtension(ipt_filepath, ".idw")
            ' Copy does not overwrite, so an existing drawing of that name raises an error into
            ' Fail. By then the part file is already saved.
            System.IO.File.Copy(draw_file, path_idw)

            Dim NameValues As NameValueMap
            NameValues = g_inventorApplication.TransientObjects.CreateNameValueMap
            ' The copied template still points at its own part, so unresolved references are
            ' skipped instead of prompting when it opens.
            NameValues.Add("SkipAllUnresolvedFiles", True)

            Dim idwdoc As DrawingDocument
            idwdoc = g_inventorApplication.Documents.OpenWithOptions(path_idw, NameValues, False)

            Dim descriptor As FileDescriptor
            ' The drawing's first referenced document is taken as the template's part and swapped
            ' for the newly saved file.
            descriptor = idwdoc.ReferencedFileDescriptors(1).DocumentDescriptor.ReferencedFileDescriptor
            descriptor.ReplaceReference(ipt_filepath)

            idwdoc.Update()
            idwdoc.Save()
            idwdoc.Close(False)
        End If


        ' Prompts come back on before opening, so the part opens visibly (True) as a normal
        ' document.
        g_inventorApplication.SilentOperation = False
        g_inventorApplication.Documents.Open(ipt_filepath, True)


        Me.Close()
        Exit Sub
Fail:
        If oPartDoc IsNot Nothing Then oPartDoc.Close(True)
        g_inventorApplication.SilentOperation = False
        MsgBox("U型板生成失败：" & Err.Description)
    End Sub

    Private Sub Insert_Button_Click(sender As Object, e As EventArgs) Handles Insert_Button.Click
        ' With no document open there is no assembly to insert into, so the form just closes.
        If g_inventorApplication.Documents.Count = 0 Then
            Me.Close()
            Exit Sub
        End If

        Dim oDoc As Document = g_inventorApplication.ActiveDocument
        If oDoc.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then
            MsgBox("当前文档非装配体文档，请打开需要编辑的装配体文件")
            Exit Sub
        End If

        g_inventorApplication.SilentOperation = True
        On Error GoTo Fail

        Dim oPartTemplate As String
        Dim oPartDoc As PartDocument
        oPartTemplate = template_path & "Uplate.ipt"

        Dim draw_file As String
        draw_file = template_path & "Uplate.idw"

        ' Generation from here through the drawing step matches Open_Button_Click, including the
        ' cancel and Fail handling.
        oPartDoc = g_inventorApplication.Documents.Add(DocumentTypeEnum.kPartDocumentObject, oPartTemplate, False)

        OParameter(oPartDoc, "LA").Expression = LA_TextBox.Text
        OParameter(oPartDoc, "LB").Expression = LB_TextBox.Text
        OParameter(oPartDoc, "LC").Expression = LC_TextBox.Text
        OParameter(oPartDoc, "LD").Expression = LD_TextBox.Text

        OParameter(oPartDoc, "厚度").Expression = T_TextBox.Text

        Dim saveDialog As FileDialog = Nothing
        g_inventorApplication.CreateFileDialog(saveDialog)
        saveDialog.Filter = "Inventor Files (*.ipt)|*.ipt|All Files (*.*)|*.*"

        saveDialog.FilterIndex = 1
        saveDialog.DialogTitle = "保存U型板为"
        saveDialog.InitialDirectory = "C:\Temp"
        saveDialog.CancelError = True
        On Error Resume Next
        saveDialog.ShowSave()

        If Err.Number <> 0 Then
            oPartDoc.Close(True)
            g_inventorApplication.SilentOperation = False
            Exit Sub
        End If
        On Error GoTo Fail

        If saveDialog.FileName = "" Then Exit Sub
        Dim ipt_filepath As String
        ipt_filepath = saveDialog.FileName

        oPartDoc.Update()
        oPartDoc.SaveAs(ipt_filepath, False)
        oPartDoc.Close(True)
        oPartDoc = Nothing '已关闭，Fail 不再关闭


        '如果勾选生成idw
        If IDW_CheckBox.Checked Then
            Dim path_idw As String = System.IO.Path.ChangeExtension(ipt_filepath, ".idw")
            System.IO.File.Copy(draw_file, path_idw)

            Dim NameValues As NameValueMap
            NameValues = g_inventorApplication.TransientObjects.CreateNameValueMap
            NameValues.Add("SkipAllUnresolvedFiles", True)

            Dim idwdoc As DrawingDocument
            idwdoc = g_inventorApplication.Documents.OpenWithOptions(path_idw, NameValues, False)

            Dim descriptor As FileDescriptor
            descriptor = idwdoc.ReferencedFileDescriptors(1).DocumentDescriptor.ReferencedFileDescriptor
            descriptor.ReplaceReference(ipt_filepath)

            idwdoc.Update()
            idwdoc.Save()
            idwdoc.Close(False)
        End If

        Dim oCommandMgr As CommandManager = g_inventorApplication.CommandManager
        ' The file name must be posted before the place command runs, because the command picks up
        ' the posted path as the component to place.
        oCommandMgr.PostPrivateEvent(PrivateEventTypeEnum.kFileNameEvent, ipt_filepath)

        'call placecomponent command
        oCommandMgr.ControlDefinitions.Item("AssemblyPlaceComponentCmd").Execute()

        ' Prompts come back on once the place command has been started.
        g_inventorApplication.SilentOperation = False

        Me.Close()
        Exit Sub
Fail:
        If oPartDoc IsNot Nothing Then oPartDoc.Close(True)
        g_inventorApplication.SilentOperation = False
        MsgBox("U型板生成失败：" & Err.Description)
    End Sub

End Class
