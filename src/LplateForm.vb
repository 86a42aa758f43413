' Builds an L-shaped plate part from a template part file: the four text boxes become parameter
' expressions, the user picks a save path, and the part is saved there. When the checkbox is
' ticked, a template drawing is copied next to the saved part with the same base name, and its
' first file reference is repointed to the new part. Insert then starts Inventor's place-component
' command with the new file in the active assembly, while Open opens the new part as its own
' document. Both handlers follow the same sequence, and each has an On Error Fail label that
' closes the hidden part and shows the error. Return goes back to the sheet metal form.
Imports Inventor

Public Class LplateForm

    ''' <summary>
    ''' The defaults give a 60 x 40 x 30 plate of thickness 3. The texts are later assigned as
    ''' parameter expressions without any numeric check, so an invalid entry only fails at that
    ''' assignment and goes to Fail.
    ''' </summary>
    Private Sub LplateForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LA_TextBox.Text = "60"
        LB_TextBox.Text = "40"
        LC_TextBox.Text = "30"
        T_TextBox.Text = "3"

        IDW_CheckBox.Checked = True
    End Sub

    ''' <summary>
    ''' Opens a new SheetMetalForm owned by the Inventor main window through WindowWrapper, then
    ''' closes this form.
    ''' </summary>
    Private Sub Return_Button_Click(sender As Object, e As EventArgs) Handles Return_Button.Click
        Dim sheetMetalDialog = New SheetMetalForm
        sheetMetalDialog.Show(New WindowWrapper(CType(g_inventorApplication.MainFrameHWND, IntPtr)))
        Me.Close()
    End Sub

    Private Sub Insert_Button_Click(sender As Object, e As EventArgs) Handles Insert_Button.Click

        ' With no document open, the form just closes and nothing is created.
        If g_inventorApplication.Documents.Count = 0 Then
            Me.Close()
            Return
        End If

        'Insertion can only be operated in an assembly file

        Dim invDoc As Inventor.Document
        invDoc = g_inventorApplication.ActiveDocument
        ' Insert ends by placing the part into the active document, so it needs an assembly. Any
        ' other document type gets a message, and the form stays open.
        If invDoc.DocumentType <> Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then
            MsgBox("当前文档非装配体文档，请打开需要编辑的装配体文件")
            Return
        End If

        '/// <summary>
        '/// Main procedure
        '/// </summary>
        Dim LplateDoc As PartDocument
        Dim LplateTemplate As String
        Dim LplateDrawing As String


        ' Suppresses Inventor prompts while the template is handled; it is set back to False on
        ' cancel, at the end and at Fail, where any failing step goes (the hidden part is closed
        ' and the error shown, with this form left open).
        g_inventorApplication.SilentOperation = True
        On Error GoTo Fail
        '/// <summary>
        '/// Open template file
        '/// </summary>
        '==============================================================================

        LplateTemplate = template_path & "Lplate.ipt"
        ' Both paths are template_path joined directly to a fixed file name, so template_path must
        ' end with a path separator. The part is then created from the template with visibility
        ' off, so it stays hidden while being edited and saved.
        LplateDrawing = template_path & "Lplate.idw"

        '/// <summary>
        '/// Saving file
        '/// </summary>
        '==============================================================================

        LplateDoc = g_inventorApplication.Documents.Add(DocumentTypeEnum.kPartDocumentObject, LplateTemplate, False)

        '/// <summary>
        '/// Modify model parameters
        '/// </summary>
        '==============================================================================

        OParameter(LplateDoc, "LA").Expression = LA_TextBox.Text
        ' Each parameter takes the text box contents exactly as typed. A failing assignment goes
        ' to Fail, which closes the unsaved hidden part.
        OParameter(LplateDoc, "LB").Expression = LB_TextBox.Text
        OParameter(LplateDoc, "LC").Expression = LC_TextBox.Text
        OParameter(LplateDoc, "厚度").Expression = T_TextBox.Text

        '/// <summary>
        '/// Using the invoking file dialogue
        '/// </summary>
        '==============================================================================
        Dim FileDialogUsage As FileDialog = Nothing

        ' CreateFileDialog fills the ByRef variable with a new FileDialog, which the With block
        ' below configures.
        g_inventorApplication.CreateFileDialog(FileDialogUsage)

        '设置对话框属性
        With FileDialogUsage
            .Filter = "Inventor Files (*.ipt)|*.ipt|All Files (*.*)|*.*"
            .FilterIndex = 1
            .DialogTitle = "保存L板为"
            .InitialDirectory = "C:\Temp"
            ' With CancelError set, pressing Cancel makes ShowSave raise an error instead of
            ' returning normally, and that error is how a cancel is detected just below.
            .CancelError = True
            ' Only for the dialog: after the cancel check, failures such as SaveAs or File.Copy
            ' go to Fail again.
            On Error Resume Next

            '显示对话框
            .ShowSave()
            ' Any nonzero Err.Number, whether from a cancel or another dialog error, closes the
            ' part without saving and restores SilentOperation.
            If Err.Number Then
                LplateDoc.Close(True)
                g_inventorApplication.SilentOperation = False
                Return
            End If
        End With
        On Error GoTo Fail

        '/// <summary>
        '/// Save file
        '/// </summary>
        '==============================================================================
        If FileDialogUsage.FileName = "" Then
            Return
        End If

        Dim Lplate As String = FileDialogUsage.FileName

        ' Update rebuilds the part with the new parameter values before writing it. SaveAs with
        ' False saves and renames the document itself rather than writing a copy.
        LplateDoc.Update()
        LplateDoc.SaveAs(Lplate, False)

        LplateDoc.Close(True)
        LplateDoc = Nothing '已关闭，Fail 不再关闭

        '/// <summary>
        '/// Start to open drawing file and replace the reference of part files
        '/// </summary>
        '==============================================================================

        If IDW_CheckBox.Checked = True Then

            ' For example, C:\Temp\plate1.ipt gives C:\Temp\plate1.idw. File.Copy does not
            ' overwrite, so an existing drawing with that name raises an error and lands in Fail
            ' after the part is already saved.
            Dim DWGpath As String = System.IO.Path.ChangeExtension(Lplate, ".idw")

            System.IO.File.Copy(LplateDrawing, DWGpath)

            Dim openOptions = g_inventorApplication.TransientObjects.CreateNameValueMap

            openOptions.Add("SkipAllUnresolvedFiles", True)

            Dim oDrawDoc As DrawingDocument
            ' The drawing is opened hidden with unresolved files skipped, because the copy still
            ' references the template part.
            oDrawDoc = g_inventorApplication.Documents.OpenWithOptions(DWGpath, openOptions, False)

            Dim Referenced_File As FileDescriptor
            ' Only the first referenced file descriptor is repointed, so the template drawing is
            ' expected to reference just the template part.
            Referenced_File = oDrawDoc.ReferencedFileDescriptors(1).DocumentDescriptor.ReferencedFileDescriptor

            Referenced_File.ReplaceReference(Lplate)

            oDrawDoc.Update()
            oDrawDoc.Save()
            oDrawDoc.Close(False)
        End If

        Dim oCmdMgr As CommandManager = g_inventorApplication.CommandManager

        ' The posted file-name event hands the new part to the place-component command executed
        ' next, so the user only has to position it in the assembly.
        oCmdMgr.PostPrivateEvent(PrivateEventTypeEnum.kFileNameEvent, Lplate)
        oCmdMgr.ControlDefinitions.Item("AssemblyPlaceComponentCmd").Execute()

        ' SilentOperation is restored before the form closes, so later Inventor prompts appear
        ' normally.
        g_inventorApplication.SilentOperation = False

        Me.Close()
        Exit Sub
Fail:
        If LplateDoc IsNot Nothing Then LplateDoc.Close(True)
        g_inventorApplication.SilentOperation = False
        MsgBox("L板生成失败：" & Err.Description)
    End Sub

    ''' <summary>
    ''' Same steps as Insert_Button_Click up to the drawing, but with no check on the document count
    ''' or the active document type, because the result is opened on its own rather than placed into
    ''' an assembly.
    ''' </summary>
    Private Sub Open_Button_Click(sender As Object, e As EventArgs) Handles Open_Button.Click

        '/// <summary>
        '/// Main procedure
        '/// </summary>
        Dim LplateDoc As PartDocument
        Dim LplateTemplate As String
        Dim LplateDrawing As String


        g_inventorApplication.SilentOperation = True
        On Error GoTo Fail
        '/// <summary>
        '/// Open template file
        '/// </summary>
        '==============================================================================

        LplateTemplate = template_path & "Lplate.ipt"
        LplateDrawing = template_path & "Lplate.idw"


        '/// <summary>
        '/// Saving file
        '/// </summary>
        '==============================================================================


        LplateDoc = g_inventorApplication.Documents.Add(DocumentTypeEnum.kPartDocumentObject, LplateTemplate, False)

        '/// <summary>
        '/// Modify model parameters
        '/// </summary>
        '==============================================================================

        OParameter(LplateDoc, "LA").Expression = LA_TextBox.Text
        OParameter(LplateDoc, "LB").Expression = LB_TextBox.Text
        OParameter(LplateDoc, "LC").Expression = LC_TextBox.Text
        OParameter(LplateDoc, "厚度").Expression = T_TextBox.Text

        '/// <summary>
        '/// Using the invoking file dialogue
        '/// </summary>
        '==============================================================================
        Dim FileDialogUsage As FileDialog = Nothing

        g_inventorApplication.CreateFileDialog(FileDialogUsage)

        '设置对话框属性
        With FileDialogUsage
            .Filter = "Inventor Files (*.ipt)|*.ipt|All Files (*.*)|*.*"
            .FilterIndex = 1
            .DialogTitle = "保存L板为"
            .InitialDirectory = "C:\Temp"
            .CancelError = True
            On Error Resume Next

            '显示对话框
            .ShowSave()
            If Err.Number Then
                LplateDoc.Close(True)
                g_inventorApplication.SilentOperation = False
                Return
            End If
        End With
        On Error GoTo Fail

        '/// <summary>
        '/// Save file
        '/// </summary>
        '==============================================================================
        If FileDialogUsage.FileName = "" Then
            Return
        End If

        Dim Lplate As String = FileDialogUsage.FileName

        LplateDoc.Update()
        LplateDoc.SaveAs(Lplate, False)

        LplateDoc.Close(True)
        LplateDoc = Nothing '已关闭，Fail 不再关闭

        '/// <summary>
        '/// Start to open drawing file and replace the reference of part files
        '/// </summary>
        '==============================================================================

        If IDW_CheckBox.Checked = True Then

            Dim DWGpath As String = System.IO.Path.ChangeExtension(Lplate, ".idw")

            System.IO.File.Copy(LplateDrawing, DWGpath)

            Dim openOptions = g_inventorApplication.TransientObjects.CreateNameValueMap

            openOptions.Add("SkipAllUnresolvedFiles", True)

            Dim oDrawDoc As DrawingDocument
            oDrawDoc = g_inventorApplication.Documents.OpenWithOptions(DWGpath, openOptions, False)

            Dim Referenced_File As FileDescriptor
            Referenced_File = oDrawDoc.ReferencedFileDescriptors(1).DocumentDescriptor.ReferencedFileDescriptor

            Referenced_File.ReplaceReference(Lplate)

            oDrawDoc.Update()
            oDrawDoc.Save()
            oDrawDoc.Close(False)
        End If

        ' SilentOperation is reset before the part is opened, and Open with True makes the new
        ' part visible as the active document.
        g_inventorApplication.SilentOperation = False

        g_inventorApplication.Documents.Open(Lplate, True)

        Me.Close()
        Exit Sub
Fail:
        If LplateDoc IsNot Nothing Then LplateDoc.Close(True)
        g_inventorApplication.SilentOperation = False
        MsgBox("L板生成失败：" & Err.Description)
    End Sub

End Class
