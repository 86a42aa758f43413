' A window that creates a new Inventor part, sheet metal part, assembly or weldment from a
' template, saves it under a name the user picks, and reopens it visible. The template is either
' the default file in Inventor's templates folder or a custom path; custom paths are remembered in
' a key=value ini file through LoadConfig, GetConfig, SetConfig and SaveConfig. Online,
' GetPartNo_Click can fetch one part number, held in singleModePartNo, which ButtonCreate_Click
' can put into the file name. The number is marked used once a file is saved with it. If it goes
' unused, TakeBackPartNo or OnFormClosing hands it back through CallRecycleApiAsync.
Imports System.IO

Public Class NewFile

    ''' <summary>
    ''' Lives under the common application data folder, so every user of the machine reads and
    ''' writes the same ini.
    ''' </summary>
    Private configPath As String
    ''' <summary>
    ''' Keys are the document type strings "Part", "SheetMetal", "Assembly" and "Weldment"; values
    ''' are template paths.
    ''' </summary>
    Private config As New Dictionary(Of String, String)
    Private templateFolder As String
    ''' <summary>
    ''' Captured in the constructor from the designer layout, so each template mode places the
    ''' buttons relative to these values rather than to their current position.
    ''' </summary>
    Private ButtonCreateDefaultTop As Integer
    Private ButtonInsertDefaultTop As Integer
    ''' <summary>
    ''' Full height including the custom template group box; custom mode restores it.
    ''' </summary>
    Private FormHeight As Integer
    ' 单次工作流涉及到获取与消耗时的临时变量,用于存储与判断
    Private singleModePartNo As String = ""
    ''' <summary>
    ''' Set only after SaveAs succeeds with the number; while it is True, no path hands the number
    ''' back.
    ''' </summary>
    Private singleModePartNoUsed As Boolean = False
    ' 初始化
Public Sub New()

    ' 此调用是设计器所必需的。
    InitializeComponent()

    ' 在 InitializeComponent() 调用之后添加任何初始化。
    templateFolder = g_inventorApplication.FileOptions.TemplatesPath
    Dim appDataFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
    configPath = Path.Combine(appDataFolder, "Autodesk\ApplicationPlugins\Selnotra.bundle\Contents\Windows\template_config.ini")
    ButtonCreateDefaultTop = ButtonCreate.Top
    ButtonInsertDefaultTop = ButtonInsert.Top
    ' Recorded before any template mode is chosen, so it is the height with the group box shown.
    Me.FormHeight = Me.Height
End Sub

    ' 窗体加载事件
    Private Sub NewFile_Load(sender As Object, e As EventArgs) Handles Me.Load
        RadioButtonPart.Checked = True
        RadioButtonDefaultTemplate.Checked = True
        SetTemplateControlsEnabled(False)
        ' Must run before UpdateTemplateTextBoxes, which reads the dictionary this fills.
        LoadConfig()
        UpdateTemplateTextBoxes()
    End Sub

    ' 模板选择事件
    Private Sub RadioButtonDefaultTemplate_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonDefaultTemplate.CheckedChanged
        SetTemplateControlsEnabled(False)
        GroupBoxTemplatePath.Visible = False
        ' The window shrinks by the hidden group box height, for example 400 minus 120 gives 280.
        Me.Height = Me.Height - GroupBoxTemplatePath.Height
        ButtonCreate.Top = ButtonCreateDefaultTop - GroupBoxTemplatePath.Height
        ButtonInsert.Top = ButtonInsertDefaultTop - GroupBoxTemplatePath.Height
    End Sub

    Private Sub RadioButtonCustomTemplate_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonCustomTemplate.CheckedChanged
        SetTemplateControlsEnabled(True)
        GroupBoxTemplatePath.Visible = True
        Me.Height = Me.FormHeight
        ButtonCreate.Top = ButtonCreateDefaultTop
        ButtonInsert.Top = ButtonInsertDefaultTop
    End Sub

    Private Sub SetTemplateControlsEnabled(enabled As Boolean)
        TextBoxPartTemplate.Enabled = enabled
        ButtonBrowsePart.Enabled = enabled
        TextBoxSheetMetalTemplate.Enabled = enabled
        ButtonBrowseSheetMetal.Enabled = enabled
        TextBoxAssemblyTemplate.Enabled = enabled
        ButtonBrowseAssembly.Enabled = enabled
        TextBoxWeldmentTemplate.Enabled = enabled
        ButtonBrowseWeldment.Enabled = enabled
    End Sub

    ' 更新模板文本框
    Private Sub UpdateTemplateTextBoxes()
        ' A type with no saved path falls back to the matching default file in the templates
        ' folder.
        TextBoxPartTemplate.Text = GetConfig("Part", Path.Combine(templateFolder, "Standard.ipt"))
        TextBoxSheetMetalTemplate.Text = GetConfig("SheetMetal", Path.Combine(templateFolder, "Sheet Metal.ipt"))
        TextBoxAssemblyTemplate.Text = GetConfig("Assembly", Path.Combine(templateFolder, "Standard.iam"))
        TextBoxWeldmentTemplate.Text = GetConfig("Weldment", Path.Combine(templateFolder, "Weldment.iam"))
    End Sub

    ' 浏览模板文件
    Private Sub ButtonBrowsePart_Click(sender As Object, e As EventArgs) Handles ButtonBrowsePart.Click
        BrowseTemplate(TextBoxPartTemplate, "ipt")
    End Sub

    Private Sub ButtonBrowseSheetMetal_Click(sender As Object, e As EventArgs) Handles ButtonBrowseSheetMetal.Click
        BrowseTemplate(TextBoxSheetMetalTemplate, "ipt")
    End Sub

    Private Sub ButtonBrowseAssembly_Click(sender As Object, e As EventArgs) Handles ButtonBrowseAssembly.Click
        BrowseTemplate(TextBoxAssemblyTemplate, "iam")
    End Sub

    Private Sub ButtonBrowseWeldment_Click(sender As Object, e As EventArgs) Handles ButtonBrowseWeldment.Click
        BrowseTemplate(TextBoxWeldmentTemplate, "iam")
    End Sub

    Private Sub BrowseTemplate(textBox As TextBox, ext As String)
        Using ofd As New OpenFileDialog()
            ' For ext "ipt" the filter reads "Inventor 模板 (*.ipt)|*.ipt".
            ofd.Filter = $"Inventor 模板 (*.{ext})|*.{ext}"
            ofd.InitialDirectory = templateFolder
            If ofd.ShowDialog() = DialogResult.OK Then
                textBox.Text = ofd.FileName
            End If
        End Using
    End Sub

    ' 获取选择类型
    Private Function GetSelectedDocType() As String
        If RadioButtonPart.Checked Then Return "Part"
        If RadioButtonSheetMetal.Checked Then Return "SheetMetal"
        If RadioButtonAssembly.Checked Then Return "Assembly"
        If RadioButtonWeldment.Checked Then Return "Weldment"
        ' Reached only when no type button is checked; Load checks the part button first.
        Return "Part"
    End Function

    Private Function DocumentTypeFromString(docType As String) As Inventor.DocumentTypeEnum
        Select Case docType
            ' Sheet metal is still a part document; the template decides that the result is sheet
            ' metal.
            Case "Part", "SheetMetal"
                Return Inventor.DocumentTypeEnum.kPartDocumentObject
            Case "Assembly", "Weldment"
                Return Inventor.DocumentTypeEnum.kAssemblyDocumentObject
            Case Else
                Return Inventor.DocumentTypeEnum.kPartDocumentObject
        End Select
    End Function

    Private Sub LoadConfig()
        config.Clear()
        If File.Exists(configPath) Then
            For Each line In File.ReadAllLines(configPath)
                ' The limit of 2 keeps any later '=' in the value, so "Part=C:\a=b.ipt" gives key
                ' "Part" and value "C:\a=b.ipt". Lines without '=' are skipped, keys are not
                ' trimmed, and a repeated key keeps its last value.
                Dim parts = line.Split(New Char() {"="c}, 2)
                If parts.Length = 2 Then
                    config(parts(0)) = parts(1)
                End If
            Next
        End If
    End Sub

    Private Sub SaveConfig()
        Try
            ' Creates the whole missing folder chain; any error here or in writing is swallowed,
            ' so creation goes on with the path held only in memory.
            Directory.CreateDirectory(Path.GetDirectoryName(configPath))
            ' False overwrites the file, so it always holds exactly the current dictionary.
            Using sw As New StreamWriter(configPath, False)
                For Each kvp In config
                    sw.WriteLine($"{kvp.Key}={kvp.Value}")
                Next
            End Using
        Catch ex As Exception
            ' 忽略配置保存错误
        End Try
    End Sub

    Private Function GetConfig(key As String, defaultValue As String) As String
        If config.ContainsKey(key) Then
            Return config(key)
        Else
            Return defaultValue
        End If
    End Function

    Private Sub SetConfig(key As String, value As String)
        config(key) = value
    End Sub

    ' 钣金件的厚度输入与初始变量，不用之类给出。
    Private Sub RadioButtonSheetMetal_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSheetMetal.CheckedChanged
        ' Thickness input shows only while the sheet metal type is checked.
        Labelthick.Visible = RadioButtonSheetMetal.Checked
        Thickness_TextBox.Visible = RadioButtonSheetMetal.Checked
    End Sub

    ' 新建按钮事件
    Private Async Sub ButtonCreate_Click(sender As Object, e As EventArgs) Handles ButtonCreate.Click

        Dim docType As String = GetSelectedDocType()
        Dim templatePath As String = ""

        ' 获取最终路径和类型
        If RadioButtonDefaultTemplate.Checked Then
            Select Case docType
                Case "Part"
                    templatePath = Path.Combine(templateFolder, "Standard.ipt")
                Case "SheetMetal"
                    templatePath = Path.Combine(templateFolder, "Sheet Metal.ipt")
                Case "Assembly"
                    templatePath = Path.Combine(templateFolder, "Standard.iam")
                Case "Weldment"
                    templatePath = Path.Combine(templateFolder, "Weldment.iam")
            End Select
        Else
            Select Case docType
                Case "Part"
                    templatePath = TextBoxPartTemplate.Text
                Case "SheetMetal"
                    templatePath = TextBoxSheetMetalTemplate.Text
                Case "Assembly"
                    templatePath = TextBoxAssemblyTemplate.Text
                Case "Weldment"
                    templatePath = TextBoxWeldmentTemplate.Text
            End Select
            ' The custom path is stored and written before its existence is checked, so a missing
            ' path is still remembered.
            SetConfig(docType, templatePath)
            SaveConfig()
        End If

        ' On this early exit the held number is taken back, so the user must fetch again.
        If Not File.Exists(templatePath) Then
            MessageBox.Show("模板文件不存在: " & templatePath)
            ' The template is missing, so a fetched but unused part number is handed back before
            ' leaving, and cleared so that it is neither used nor handed back again.
            If Not String.IsNullOrEmpty(Me.singleModePartNo) AndAlso Not Me.singleModePartNoUsed Then
                Await CallRecycleApiAsync(TakeBackPartNo())
            End If
            Return
        End If

        ' Suppresses Inventor prompts while the hidden document is built; each later branch sets
        ' it back to False.
        g_inventorApplication.SilentOperation = True
        Dim newDoc As Inventor.Document = Nothing
        Dim dialog As Inventor.FileDialog = Nothing
        Dim asDoc As clsDocInfo = Nothing

        ' Read before the first Await so later steps use the values shown at click time.
        Dim oDaihao = TextBoxPartNo.Text.Trim
        Dim oMingcheng = TextBoxDescription.Text.Trim

        Try
            ' The last argument False creates the document without showing it.
            newDoc = g_inventorApplication.Documents.Add(DocumentTypeFromString(docType), templatePath, False)

            ' 针对钣金件可设置厚度
            If docType = "SheetMetal" Then
                ChangeSheetmetalThick(newDoc, Thickness_TextBox.Text)
            End If

            ' With CancelError True, cancelling the save dialog raises an error, so a cancel ends
            ' in the Catch block, which closes the document and returns the number.
            g_inventorApplication.CreateFileDialog(dialog)
            dialog.Filter = "Inventor Files (*." & If(docType = "Assembly" Or docType = "Weldment", "iam", "ipt") & ")|*." & If(docType = "Assembly" Or docType = "Weldment", "iam", "ipt") & "|All Files (*.*)|*.*"
            dialog.FilterIndex = 1
            dialog.DialogTitle = "保存新文件为"
            dialog.InitialDirectory = "C:\Temp"
            dialog.CancelError = True

            Dim showFilename As String
            If CheckBoxAsFileName.Checked Then
                ' With part number "A-001" and an empty description, the outer Trim drops the
                ' space, giving "A-001.ipt".
                showFilename = (TextBoxPartNo.Text.Trim & " " & TextBoxDescription.Text.Trim).Trim
                dialog.FileName = showFilename & "." & If(docType = "Assembly" Or docType = "Weldment", "iam", "ipt")
                asDoc = New clsDocInfo With {
                    .odoc = newDoc,
                    .DaiHao = oDaihao,
                    .MingCheng = oMingcheng
                    }
            End If

            dialog.ShowSave()

            If dialog.FileName <> "" Then
                Dim saveFileName As String = dialog.FileName

                newDoc.Update()
                ' False makes the saved file the document's own file rather than a copy.
                newDoc.SaveAs(saveFileName, False)
                ' 标记为已转换：文件已用此编号保存，之后重开失败也不归还
                Me.singleModePartNoUsed = True
                ' True closes without saving again; the file is then reopened visible with
                ' SilentOperation off.
                newDoc.Close(True)
                ' 已关闭，出错时 Catch 不再关闭它
                newDoc = Nothing
                g_inventorApplication.SilentOperation = False
                g_inventorApplication.Documents.Open(saveFileName, True)

                ' asDoc is set only when the part number was used as the file name, so the server
                ' update runs only for that path and only online with a non-empty number.
                If CheckBoxAsFileName.Checked AndAlso asDoc IsNot Nothing AndAlso OnLineMode() AndAlso Not String.IsNullOrEmpty(oDaihao) Then
                    ' 离线状态无法访问服务器，只能自己设定文件名！！！
                    ' 成功新建后，更新代号！
                    Await Task.Run(Sub() UpdatePdmPartNumber(oDaihao, oMingcheng, UserToken))
                End If
                ' The code after an Await may resume off the UI thread, so closing is marshalled
                ' when needed.
                If Me.InvokeRequired Then
                    Me.Invoke(Sub() Me.Close())
                Else
                    Me.Close()
                End If
            Else
                ' An empty file name without an error also counts as a cancel, so the unused
                ' number is returned and cleared, so that closing does not return it again.
                newDoc.Close(True)
                g_inventorApplication.SilentOperation = False
                If Not String.IsNullOrEmpty(Me.singleModePartNo) AndAlso Not Me.singleModePartNoUsed Then
                    Await CallRecycleApiAsync(TakeBackPartNo())
                End If
            End If


        Catch ex As Exception
            ' newDoc is Nothing once the saved file was closed, so a later failure does not close
            ' it twice.
            If newDoc IsNot Nothing Then newDoc.Close(True)
            g_inventorApplication.SilentOperation = False
            If Not String.IsNullOrEmpty(Me.singleModePartNo) AndAlso Not Me.singleModePartNoUsed Then
                ' Visual Basic does not allow Await inside a Catch block, so the unused part
                ' number is returned without waiting for the result, and cleared.
                Dim recycled = TakeBackPartNo()
                Task.Run(Sub() CallRecycleApiAsync(recycled))
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The unused number, taken out of the window (box emptied, 获取 enabled again) so that it is
    ''' handed back once and not used.
    ''' </summary>
    Private Function TakeBackPartNo() As String
        ' Emptying the field first means later checks in ButtonCreate_Click and OnFormClosing find
        ' no number to return.
        Dim recycled = Me.singleModePartNo
        Me.singleModePartNo = "" : TextBoxPartNo.Text = "" : GetPartNo.Enabled = True
        Return recycled
    End Function

    Private Async Sub GetPartNo_Click(sender As Object, e As EventArgs) Handles GetPartNo.Click

        If Not OnLineMode() Then
            MessageBox.Show("当前为离线模式，无法获取PartNo。") : Exit Sub
        End If

        ' Only one unused number may be held at a time.
        If Not String.IsNullOrEmpty(Me.singleModePartNo) AndAlso Not Me.singleModePartNoUsed Then
            MessageBox.Show("已获取PartNumber，请先用完或重置后再获取。") : Exit Sub
        End If

        If TextBoxPartNo.InvokeRequired Then
            TextBoxPartNo.Invoke(Sub() TextBoxPartNo.Text = "正在获取...")
        Else
            TextBoxPartNo.Text = "正在获取..."
        End If
        ' Refreshes the token before the server request when it is no longer valid.
        If Not IsUserTokenValid() Then Await RefreshAccessTokenAsync()

        ' Part and sheet metal both request with the part document type, assembly and weldment
        ' with the assembly type.
        Dim oDocType As Inventor.DocumentTypeEnum = DocumentTypeFromString(GetSelectedDocType)

        ' The request runs on a worker thread so the window stays responsive.
        Dim latestNumber As String = Await Task.Run(Function() GetLatestPdmPartNumber(oDocType, UserToken))

        ' 主线程操作 UI
        If TextBoxPartNo.InvokeRequired Then
            TextBoxPartNo.Invoke(Sub() TextBoxPartNo.Text = latestNumber)
        Else
            TextBoxPartNo.Text = latestNumber
        End If

        Me.singleModePartNo = latestNumber
        ' A freshly fetched number starts unused even if an earlier one had been saved.
        Me.singleModePartNoUsed = False

        If Me.GetPartNo.InvokeRequired Then
            Me.GetPartNo.Invoke(Sub() Me.GetPartNo.Enabled = False)
        Else
            Me.GetPartNo.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Returns an unused part number only when online, because the server cannot be reached
    ''' offline. The FormClosing handlers run first, while the close can still be cancelled; a
    ''' cancelled close keeps the number.
    ''' </summary>
    Protected Overrides Async Sub OnFormClosing(e As FormClosingEventArgs)
        ' The base call raises FormClosing first, so handlers can still set e.Cancel before the
        ' number is returned.
        MyBase.OnFormClosing(e)
        If OnLineMode() AndAlso Not e.Cancel Then
            If Not String.IsNullOrEmpty(Me.singleModePartNo) AndAlso Not Me.singleModePartNoUsed Then
                ' The field is not cleared here because the window is closing.
                Await CallRecycleApiAsync(Me.singleModePartNo)
            End If
        End If

    End Sub

End Class
