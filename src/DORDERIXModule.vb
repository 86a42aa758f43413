Imports Inventor
Imports System.IO
Imports System.Net.Http
Imports System.Text
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' 公共功能：打印、导出、主题、颜色、明细、服务器与门户接口
''' </summary>
Public Module DORDERIXModule

    ''' <summary>
    ''' Filled by GetInventorInfoAndMachineCode. GetEnableFromUrl sends it URL-escaped in the
    ''' version query parameter, so call that routine first.
    ''' </summary>
    Public InventorVersion As String = ""
    ''' <summary>
    ''' Also filled by GetInventorInfoAndMachineCode. It holds 32 uppercase hex characters and goes
    ''' unescaped into the machine query parameter of GetEnableFromUrl.
    ''' </summary>
    Public MachineCode As String = ""

    Private Const SheetMetalSubType As String = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}"
    Private Const UserSet As String = "Inventor User Defined Properties"

#Region "文件与目录"
    '在资源管理器中打开文件所在目录并选中该文件
    Public Sub OpenFolderAndSelectSpecialFile(ByVal filePath As String)
        ' The path is wrapped in double quotes so that a path with spaces reaches explorer's
        ' /select switch as one argument.
        Process.Start("explorer.exe", "/select,""" & filePath & """")
    End Sub

    Public Function Boo_FileExist(ByVal Str_Path As String) As Boolean
        Return System.IO.File.Exists(Str_Path)
    End Function

    '同名工程图存在时才可打开
    Public Sub CheckAndToggleOpenIdwButton(odoc As Document, button As Control)
        ' The drawing is looked for next to the model with the same base name. For example,
        ' C:\w\a.ipt is checked as C:\w\a.idw, and the button is enabled only if that file exists.
        button.Enabled = Boo_FileExist(Path.ChangeExtension(odoc.FullFileName, "idw"))
    End Sub

    Public Function getipro(odoc As Document, proName As String, setName As String) As String
        ' Builds a clsDocInfo around the document and reads its default indexed property with the
        ' property name and the property set name.
        Return New clsDocInfo With {.odoc = odoc}(proName, setName)
    End Function

    Public Function RemoveWhitespace(text As String) As String
        ' Drops every Unicode whitespace character, inner ones included. For example, "序 号"
        ' becomes "序号", which is how Get_mx matches column titles.
        Return New String(text.Where(Function(c) Not Char.IsWhiteSpace(c)).ToArray())
    End Function
#End Region

#Region "打印与导出"
    Public Sub A4(printerName As String)
        PrintDrawing(printerName, PaperSizeEnum.kPaperSizeA4)
    End Sub

    Public Sub A3(printerName As String)
        PrintDrawing(printerName, PaperSizeEnum.kPaperSizeA3)
    End Sub

    '打印当前工程图的全部图纸，最佳比例；打印机名为空时使用默认打印机
    Private Sub PrintDrawing(printerName As String, paper As PaperSizeEnum)
        ' OrElse stops evaluation before ActiveDocument is read when no document is open.
        If g_inventorApplication.Documents.Count = 0 OrElse g_inventorApplication.ActiveDocument.DocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("请打开工程图。")
            Exit Sub
        End If
        Dim oDrawDoc As DrawingDocument = g_inventorApplication.ActiveDocument
        Dim oSheet As Sheet = oDrawDoc.ActiveSheet
        Dim oPrintMgr As DrawingPrintManager = oDrawDoc.PrintManager
        ' An empty name leaves the print manager's current printer in place.
        If printerName <> "" Then oPrintMgr.Printer = printerName
        ' Prints every sheet, not just the active one, and each is scaled to best fit the chosen
        ' paper.
        oPrintMgr.PrintRange = PrintRangeEnum.kPrintAllSheets
        oPrintMgr.ScaleMode = PrintScaleModeEnum.kPrintBestFitScale
        oPrintMgr.PaperSize = paper
        ' Orientation follows only the active sheet's shape, and a square sheet counts as
        ' landscape. For example, a 42 by 29.7 sheet prints landscape.
        oPrintMgr.Orientation = If(oSheet.Width >= oSheet.Height, PrintOrientationEnum.kLandscapeOrientation, PrintOrientationEnum.kPortraitOrientation)
        oPrintMgr.SubmitPrint()
    End Sub

    Public Sub PublishPDF(odoc As Document)
        ExportDrawing(odoc, "{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}", ".pdf")
    End Sub

    Public Sub output_dwg(odoc As Document)
        ExportDrawing(odoc, "{C24E3AC2-122E-11D5-8E91-0010B541CD80}", ".dwg")
    End Sub

    '通过转换器插件把工程图另存到同目录；失败时抛出异常
    Private Sub ExportDrawing(odoc As Document, translatorId As String, ext As String)
        ' Looks up the translator add-in by its ID. The cast fails if that add-in is not a
        ' translator.
        Dim transAddIn As TranslatorAddIn = CType(g_inventorApplication.ApplicationAddIns.ItemById(translatorId), TranslatorAddIn)
        Dim context As TranslationContext = g_inventorApplication.TransientObjects.CreateTranslationContext()
        ' HasSaveCopyAsOptions fills the options map with the translator's defaults for this
        ' context.
        context.Type = IOMechanismEnum.kFileBrowseIOMechanism
        Dim options As NameValueMap = g_inventorApplication.TransientObjects.CreateNameValueMap()
        ' Because AndAlso evaluates the left side first, defaults are fetched for every format.
        ' Only PDF export then overrides colour handling and the sheet range.
        If transAddIn.HasSaveCopyAsOptions(odoc, context, options) AndAlso ext = ".pdf" Then
            options.Value("All_Color_AS_Black") = 0
            options.Value("Sheet_Range") = PrintRangeEnum.kPrintAllSheets
        End If
        Dim oDataMedium As DataMedium = g_inventorApplication.TransientObjects.CreateDataMedium()
        ' The output goes to the drawing's own folder with only the extension changed. For
        ' example, D:\p\x.idw becomes D:\p\x.pdf.
        oDataMedium.FileName = Path.ChangeExtension(odoc.FullFileName, ext)
        transAddIn.SaveCopyAs(odoc, context, options, oDataMedium)
    End Sub
#End Region

#Region "主题"
    '暗色：窗体与全部控件着暗色，原颜色存入AddinGlobal；亮色：恢复原颜色
    Public Sub SwitchTheme(frm As Control, dark As Boolean)
        ' Colours are captured only on the first switch to dark, while BackColour is still empty.
        ' Later dark switches keep the first capture. The control colours come from system
        ' colours, not from the form.
        If dark AndAlso AddinGlobal.BackColour.IsEmpty Then
            AddinGlobal.BackColour = frm.BackColor
            AddinGlobal.ForeColour = frm.ForeColor
            AddinGlobal.ControlBackColour = SystemColors.Window
            AddinGlobal.ControlHighlightedColour = SystemColors.Control
        End If
        ' A light switch before any dark switch has nothing to restore, so it leaves the form
        ' alone.
        If Not dark AndAlso AddinGlobal.BackColour.IsEmpty Then Exit Sub
        ApplyTheme(frm, dark)
    End Sub

    '每个控件着暗色前的背景色与前景色
    Private ReadOnly themeOriginals As New Dictionary(Of Control, Color())

    Private Sub ApplyTheme(ctl As Control, dark As Boolean)
        '子控件先行：它们继承的颜色在父控件变色前读取
        For Each child As Control In ctl.Controls
            ' Recursion covers every nested control, including panels and group boxes, before the
            ' parent itself.
            ApplyTheme(child, dark)
        Next
        Dim isInput As Boolean = TypeOf ctl Is TextBoxBase OrElse TypeOf ctl Is ComboBox OrElse TypeOf ctl Is ListBox
        Dim isButton As Boolean = TypeOf ctl Is ButtonBase
        ' Inputs and buttons get a lighter grey (62,62,66) than plain containers and labels
        ' (45,45,48), so they stay distinct on a dark form.
        Dim darkBack = If(isInput OrElse isButton, Color.FromArgb(62, 62, 66), Color.FromArgb(45, 45, 48))
        If dark Then
            ' The original colours are recorded only once. A second dark pass must not overwrite
            ' them with the dark colours already applied.
            If Not themeOriginals.ContainsKey(ctl) Then themeOriginals(ctl) = {ctl.BackColor, ctl.ForeColor}
            ctl.BackColor = darkBack
            ctl.ForeColor = Color.Gainsboro
        Else
            '恢复控件自己的原颜色（无记录时用AddinGlobal的）；暗色期间被改过的颜色（如CheckValue的红绿）保留
            Dim original As Color() = Nothing
            If themeOriginals.TryGetValue(ctl, original) Then
                themeOriginals.Remove(ctl)
            Else
                ' A control created while dark has no record, so the values saved by SwitchTheme
                ' stand in, picked by control kind.
                original = {If(isInput, AddinGlobal.ControlBackColour, If(isButton, AddinGlobal.ControlHighlightedColour, AddinGlobal.BackColour)), AddinGlobal.ForeColour}
            End If
            ' Only a colour still equal to the dark value is restored, so a red or green set
            ' during dark mode survives the switch.
            If ctl.BackColor = darkBack Then ctl.BackColor = original(0)
            If ctl.ForeColor = Color.Gainsboro Then ctl.ForeColor = original(1)
        End If
    End Sub

    Public Function IsInventorUsingDarkTheme() As Boolean
        Try
            ' Any failure reading the theme, including a missing theme manager, counts as not
            ' dark.
            Return g_inventorApplication.ThemeManager.ActiveTheme.Name = "DarkTheme"
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "装配体"
    '替换选中的零部件为用户选择的文件
    Public Sub ReplaceComponent()
        ' Pick blocks until the user selects an occurrence. It returns Nothing when the selection
        ' is cancelled.
        Dim oOcc As ComponentOccurrence = g_inventorApplication.CommandManager.Pick(SelectionFilterEnum.kAssemblyOccurrenceFilter, "选择要替换的零部件")
        If oOcc Is Nothing Then Exit Sub
        Dim dialog As FileDialog = Nothing
        g_inventorApplication.CreateFileDialog(dialog)
        dialog.Filter = "Inventor Files (*.ipt;*.iam)|*.ipt;*.iam"
        dialog.DialogTitle = "选择替换文件"
        ' With CancelError set, cancelling the dialog raises an exception, which the Try below
        ' turns into a silent exit.
        dialog.CancelError = True
        Try
            dialog.ShowOpen()
        Catch ex As Exception
            Exit Sub
        End Try
        If dialog.FileName = "" Then Exit Sub
        ' False replaces only the picked occurrence, not every occurrence of the same file.
        oOcc.Replace(dialog.FileName, False)
    End Sub

    '为装配体中每个零部件设置随机颜色
    Public Sub RandomColor()
        ' The active document is used as an assembly without a type check. Occurrences covers only
        ' the top level of the assembly.
        Dim asmDoc As AssemblyDocument = g_inventorApplication.ActiveDocument
        Dim rnd As New Random()
        For Each oOcc As ComponentOccurrence In asmDoc.ComponentDefinition.Occurrences
            ' Each occurrence gets its own new appearance asset. The GUID in N format (32 hex
            ' digits without hyphens) keeps every asset name unique within the document.
            Dim oAsset As Asset = asmDoc.Assets.Add(AssetTypeEnum.kAssetTypeAppearance, "Generic", "SEL_" & Guid.NewGuid().ToString("N"), "随机颜色")
            Dim oColor As ColorAssetValue = oAsset.Item("generic_diffuse")
            ' Next(256) returns 0 to 255 inclusive, so each channel covers the full byte range.
            oColor.Value = g_inventorApplication.TransientObjects.CreateColor(rnd.Next(256), rnd.Next(256), rnd.Next(256))
            oOcc.Appearance = oAsset
        Next
        g_inventorApplication.ActiveView.Update()
    End Sub

    Public Sub ClearColor()
        Dim asmDoc As AssemblyDocument = g_inventorApplication.ActiveDocument
        ' Missing.Value leaves the optional argument of ClearAppearanceOverrides at its default.
        asmDoc.ComponentDefinition.ClearAppearanceOverrides(Reflection.Missing.Value)
        g_inventorApplication.ActiveView.Update()
    End Sub
#End Region

#Region "工程图"
    '明细表放在标题栏右上角
    Private Function TitleBlockCorner(oSheet As Sheet) As Point2d
        ' MaxPoint of the title block's range box is its upper-right corner.
        Dim maxPt As Point2d = oSheet.TitleBlock.RangeBox.MaxPoint
        ' A new point is built from the coordinates, so the caller's placement does not share the
        ' range box's point object.
        Return g_inventorApplication.TransientGeometry.CreatePoint2d(maxPt.X, maxPt.Y)
    End Function

    Private Function ActiveDrawing() As DrawingDocument
        ' This check matches PrintDrawing's. Callers must test the result for Nothing after the
        ' message is shown.
        If g_inventorApplication.Documents.Count = 0 OrElse g_inventorApplication.ActiveDocument.DocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("请打开工程图。")
            Return Nothing
        End If
        Return g_inventorApplication.ActiveDocument
    End Function

    '生成明细：在当前图纸标题栏上方添加模型的明细表
    Public Sub shengchenmingxi()
        Dim oDrawDoc As DrawingDocument = ActiveDrawing()
        If oDrawDoc Is Nothing Then Exit Sub
        If oDrawDoc.ReferencedDocuments.Count = 0 Then
            MsgBox("工程图中没有模型。")
            Exit Sub
        End If
        Dim oSheet As Sheet = oDrawDoc.ActiveSheet
        ' The parts list is built from the first referenced model (the collection is 1-based) and
        ' anchored at the title block corner.
        oSheet.PartsLists.Add(oDrawDoc.ReferencedDocuments.Item(1), TitleBlockCorner(oSheet))
    End Sub

    '对齐明细：明细表移回标题栏上方
    Public Sub Duiqimingxi()
        Dim oDrawDoc As DrawingDocument = ActiveDrawing()
        If oDrawDoc Is Nothing Then Exit Sub
        Dim oSheet As Sheet = oDrawDoc.ActiveSheet
        If oSheet.PartsLists.Count = 0 Then
            MsgBox("工程图中没有明细表。")
            Exit Sub
        End If
        ' Only the first parts list on the active sheet is moved, and any others stay where they
        ' are.
        oSheet.PartsLists.Item(1).Position = TitleBlockCorner(oSheet)
    End Sub

    '其余加工：图纸右上角的注释，再次点击切换为其余不加工
    Public Sub CustomSurfaceTextureSymbol()
        Dim oDrawDoc As DrawingDocument = ActiveDrawing()
        If oDrawDoc Is Nothing Then Exit Sub
        Dim oSheet As Sheet = oDrawDoc.ActiveSheet
        ' The first note whose text matches either phrase is toggled, and the routine stops there.
        ' Only when neither is found is a new note added.
        For Each oNote As GeneralNote In oSheet.DrawingNotes.GeneralNotes
            If oNote.Text = "其余加工" Then
                oNote.FormattedText = "其余不加工"
                Exit Sub
            ElseIf oNote.Text = "其余不加工" Then
                oNote.FormattedText = "其余加工"
                Exit Sub
            End If
        Next
        ' The point sits 4 units left of the right edge and 1 below the top edge, in the sheet's
        ' own length units.
        Dim pt As Point2d = g_inventorApplication.TransientGeometry.CreatePoint2d(oSheet.Width - 4, oSheet.Height - 1)
        oSheet.DrawingNotes.GeneralNotes.AddFitted(pt, "其余加工")
    End Sub

    Private Function OpenDrawingTemplate() As DrawingDocument
        ' The template opens invisibly (False). Callers close it in Finally without saving.
        Return g_inventorApplication.Documents.Open(template_path & "template.idw", False)
    End Function

    '用模板的标题栏替换每张图纸的标题栏
    Public Sub TitleBlock_StylesCopy()
        Dim oDrawDoc As DrawingDocument = g_inventorApplication.ActiveDocument
        Dim oTemplate As DrawingDocument = OpenDrawingTemplate()
        Try
            ' True lets the copied definition replace a same-named definition already in the
            ' target drawing.
            Dim oDef As TitleBlockDefinition = oTemplate.ActiveSheet.TitleBlock.Definition.CopyTo(oDrawDoc, True)
            For Each oSheet As Sheet In oDrawDoc.Sheets
                ' Any existing title block is deleted first so that AddTitleBlock can place the
                ' new one on the sheet.
                If oSheet.TitleBlock IsNot Nothing Then oSheet.TitleBlock.Delete()
                oSheet.AddTitleBlock(oDef)
            Next
        Finally
            oTemplate.Close(True)
        End Try
    End Sub

    '按模板的标准样式更新工程图样式
    Public Sub Changeidwstyle()
        Dim oDrawDoc As DrawingDocument = g_inventorApplication.ActiveDocument
        Dim oTemplate As DrawingDocument = OpenDrawingTemplate()
        Try
            Dim styleName As String = oTemplate.StylesManager.ActiveStandardStyle.Name
            ' The template's standard must already exist in the drawing by the same name,
            ' otherwise Item throws. The Finally block still closes the template.
            oDrawDoc.StylesManager.ActiveStandardStyle = oDrawDoc.StylesManager.StandardStyles.Item(styleName)
            ' After switching, the active standard is refreshed from the global style library.
            oDrawDoc.StylesManager.ActiveStandardStyle.UpdateFromGlobal()
        Finally
            oTemplate.Close(True)
        End Try
    End Sub
#End Region

#Region "钣金"
    '按输入的毫米值设置钣金厚度
    Public Sub ChangeSheetmetalThick(odoc As Document, thickText As String)
        Dim smDef As SheetMetalComponentDefinition = odoc.ComponentDefinition
        smDef.UseSheetMetalStyleThickness = False
        ' Val reads the leading number of the text, and non-numeric text gives 0. Dividing by 10
        ' turns millimetres into Inventor's centimetre database units. For example, "3" becomes
        ' 0.3.
        smDef.Thickness.Value = Val(thickText) / 10
        odoc.Update()
    End Sub

    '钣金展开图导出为同目录下的dxf
    Public Sub CreateSheetMetalDrawing(odoc As Document)
        Dim smDef As SheetMetalComponentDefinition = odoc.ComponentDefinition
        If smDef.FlatPattern Is Nothing Then
            ' Unfold creates the flat pattern and enters its edit mode, so ExitEdit returns to the
            ' folded model before the export.
            smDef.Unfold()
            smDef.FlatPattern.ExitEdit()
        End If
        Dim dxfPath As String = Path.ChangeExtension(odoc.FullFileName, "dxf")
        ' The format string asks the data IO for a flat pattern DXF, with export options after the
        ' question mark. The file lands next to the part.
        smDef.DataIO.WriteDataToFile("FLAT PATTERN DXF?AcadVersion=2000&OuterProfileLayer=0", dxfPath)
        MsgBox("展开图已导出：" & dxfPath)
    End Sub
#End Region

#Region "明细"
    Private Function RowDocument(orow As PartsListRow) As Document
        ' This takes the first referenced BOM row and its first component definition. Callers
        ' catch the exception raised when a row has none.
        Return orow.ReferencedRows(1).BOMRow.ComponentDefinitions.Item(1).Document
    End Function

    Public Function PartslistRow_to_filename(orow As PartsListRow) As String
        Try
            Return RowDocument(orow).FullFileName
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads the 物料编码 property from the user-defined set of the row's model. Any failure gives an
    ''' empty string.
    ''' </summary>
    Public Function Get_liaohao_from_doc_by_partslistRow(orow As PartsListRow) As String
        Try
            Return getipro(RowDocument(orow), "物料编码", UserSet)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    '工程图的主模型和明细表行
    Public Function Get_mx(oDrawDoc As DrawingDocument) As Mingxi
        ' The first referenced document is treated as the main model.
        Dim mainDoc As Document = oDrawDoc.ReferencedDocuments.Item(1)
        Dim info As New clsDocInfo With {.odoc = mainDoc}
        Dim mx As New Mingxi With {
            .daihao = info.DaiHao,
            .mingcheng = info.MingCheng,
            .cailiao = info.Cailiao,
            .weight = info.Mass,
            .liaohao = getipro(mainDoc, "物料编码", UserSet),
            .path = mainDoc.FullFileName,
            .mxl = New List(Of ZiMingxi)}
        ' A parts list must already be on the active sheet, or Item(1) throws to the caller.
        Dim opartslist As PartsList = oDrawDoc.ActiveSheet.PartsLists.Item(1)
        For Each orow As PartsListRow In opartslist.PartsListRows
            Dim ozimx As New ZiMingxi With {
                .path = PartslistRow_to_filename(orow),
                .liaohao = Get_liaohao_from_doc_by_partslistRow(orow),
                .expandable = orow.Expandable}
            For i As Integer = 1 To opartslist.PartsListColumns.Count
                Dim odata As String = orow.Item(i).Value
                ' Columns are matched by title after whitespace is removed. Columns with other
                ' titles are skipped, and fields without a matching column stay unset.
                Select Case RemoveWhitespace(opartslist.PartsListColumns(i).Title)
                    Case "序号"
                        ozimx.xuhao = odata
                    Case "代号"
                        ozimx.daihao = odata
                    Case "名称"
                        ozimx.mingcheng = odata
                    Case "数量"
                        ozimx.shuliang = odata
                    Case "材料"
                        ozimx.cailiao = odata
                    Case "单重"
                        ozimx.weight = odata
                    Case "备注"
                        ozimx.beizhu = odata
                End Select
            Next
            mx.mxl.Add(ozimx)
        Next
        Return mx
    End Function
#End Region

#Region "网络"
    Private Function Http() As HttpClient
        ' Each caller gets its own client with a 10-second timeout and disposes it through Using.
        Return New HttpClient() With {.Timeout = TimeSpan.FromSeconds(10)}
    End Function

    '失败时返回空字符串
    Public Function GetData(url As String, value As String) As String
        Try
            Using client = Http()
                ' Result blocks the calling thread until the response arrives. The value is
                ' escaped, so "a b" is sent as "a%20b".
                Dim response = client.GetAsync(url & "?q=" & Uri.EscapeDataString(value)).Result
                If Not response.IsSuccessStatusCode Then Return ""
                Return response.Content.ReadAsStringAsync().Result
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    '返回服务器的应答；失败时返回错误信息
    Public Function PostData(url As String, json As String) As String
        Try
            Using client = Http()
                Dim response = client.PostAsync(url, New StringContent(json, Encoding.UTF8, "application/json")).Result
                ' A non-success status still returns the server's body. Only a thrown exception
                ' produces the 网络错误 text.
                Return response.Content.ReadAsStringAsync().Result
            End Using
        Catch ex As Exception
            Return "网络错误：" & ex.GetBaseException().Message
        End Try
    End Function

    Public Async Function GetMessageFromUrl(url As String, key As String) As Task(Of String)
        Try
            Using client = Http()
                Dim answer As String = Await client.GetStringAsync(url)
                ' Any non-JSON body or failed request lands in the Catch and returns "". A missing
                ' key returns "" as well.
                Dim token = JObject.Parse(answer)(key)
                Return If(token Is Nothing, "", token.ToString())
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function GetEnableFromUrl(url As String, key As String, clientType As String) As Task(Of String)
        ' clientType is appended directly to the URL before /?machine=, so the URL must already
        ' end where the client segment belongs.
        Return GetMessageFromUrl(url & clientType & "/?machine=" & MachineCode & "&version=" & Uri.EscapeDataString(InventorVersion), key)
    End Function

    Public Function GetAssemblyVersion() As String
        ' The result is the four-part assembly version, such as 1.2.3.4. The load handler compares
        ' it with the latest version.
        Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
    End Function

    'Inventor版本和机器码
    Public Sub GetInventorInfoAndMachineCode()
        InventorVersion = g_inventorApplication.SoftwareVersion.DisplayVersion
        Using md5 As MD5 = MD5.Create()
            ' The hash depends only on the machine name and the processor count. The same pair
            ' always gives the same code, so two machines sharing both get the same code.
            Dim hash = md5.ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName & "|" & Environment.ProcessorCount))
            ' BitConverter writes pairs such as "AB-CD". Removing the hyphens leaves 32 uppercase
            ' hex characters.
            MachineCode = BitConverter.ToString(hash).Replace("-", "")
        End Using
    End Sub
#End Region

#Region "物料编码"
    Public Function FormatMate(text As String) As String
        Return RemoveWhitespace(text)
    End Function

    '应答 {"liaohao": "..."}，没有时返回空字符串
    Public Function GetLiaoHao(answer As String) As String
        Try
            ' A body that is not a JSON object lands in the Catch and returns "".
            Dim token = JObject.Parse(answer)("liaohao")
            Return If(token Is Nothing, "", token.ToString())
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region

#Region "明细服务器"
    Private Function Get_mx_from_server(path As String) As Mingxi
        Try
            ' The file path is the query value. A failed fetch or parse returns Nothing.
            Return JsonConvert.DeserializeObject(Of Mingxi)(GetData(BomServerUrl & "/inv/", path))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function Check_zhumx_state(path As String, daihao As String) As Check_zhumx_state_res
        Dim mx As Mingxi = Get_mx_from_server(path)
        ' A server record whose 代号 differs from the drawing's counts as absent, so it reports not
        ' expanded with no time.
        If mx Is Nothing OrElse mx.daihao <> daihao Then
            Return New Check_zhumx_state_res With {.state = "服务器中不存在此明细", .zhankai = "否", .adtime = ""}
        End If
        Return New Check_zhumx_state_res With {.state = "服务器中已存在此明细", .zhankai = mx.zhankai, .adtime = mx.adtime}
    End Function

    '服务器中标记为不展开时返回True
    Public Function Check_forbid_expand(zc As ZCMingxi) As Boolean
        Dim mx As Mingxi = Get_mx_from_server(zc.path)
        ' Only an explicit 否 from the server returns True. A missing record allows expansion.
        Return mx IsNot Nothing AndAlso mx.zhankai = "否"
    End Function

    Public Function Get_zcmx_from_server(zc As ZCMingxi) As List(Of ZCMingxi)
        Try
            Return JsonConvert.DeserializeObject(Of List(Of ZCMingxi))(GetData(BomServerUrl & "/zcmx", zc.path))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function Set_zhankai(zc As ZCMingxi) As Boolean
        ' Success requires the reply body to be exactly "ok". An error message from PostData gives
        ' False.
        Return PostData(BomServerUrl & "/zhankai", JsonConvert.SerializeObject(zc)) = "ok"
    End Function
#End Region

#Region "门户：登录令牌与零件编号"
    Public Function OnLineMode() As Boolean
        ' This checks only that a token is held, not that the server accepts it. IsUserTokenValid
        ' makes that check.
        Return Not String.IsNullOrEmpty(UserToken)
    End Function

    Private Function PortalClient(Optional token As String = Nothing) As HttpClient
        Dim client = Http()
        ' If replaces only Nothing, so an explicit empty token is sent as is rather than falling
        ' back to UserToken.
        client.DefaultRequestHeaders.Authorization = New Headers.AuthenticationHeaderValue("Bearer", If(token, UserToken))
        Return client
    End Function

    Public Function IsUserTokenValid() As Boolean
        If String.IsNullOrEmpty(UserToken) Then Return False
        Try
            Using client = PortalClient()
                ' Any success status from the user info endpoint counts as valid. Timeouts and
                ' network errors give False.
                Return client.GetAsync(PortalUrl & "/api/userinfo/").Result.IsSuccessStatusCode
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Async Function PortalPost(path As String, body As Object) As Task(Of JObject)
        Using client = PortalClient()
            Dim content = New StringContent(JsonConvert.SerializeObject(body), Encoding.UTF8, "application/json")
            Dim response = Await client.PostAsync(PortalUrl & path, content)
            Dim answer = Await response.Content.ReadAsStringAsync()
            ' The body is read before the status check. A failing status returns Nothing, while
            ' exceptions reach the caller.
            If Not response.IsSuccessStatusCode Then Return Nothing
            Return JObject.Parse(answer)
        End Using
    End Function

    Public Async Function RefreshAccessTokenAsync() As Task(Of Boolean)
        If String.IsNullOrEmpty(RefreshToken) Then Return False
        Try
            Dim result = Await PortalPost("/api/token/refresh/", New With {Key .refresh = RefreshToken})
            If result Is Nothing OrElse result("access") Is Nothing Then Return False
            ' UserToken is replaced only after the reply contains an access value. Otherwise the
            ' old token is kept.
            UserToken = result("access").ToString()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function GetLatestPdmPartNumber(docType As DocumentTypeEnum, token As String) As String
        Try
            Using client = PortalClient(token)
                ' The document type is sent as its numeric enum value.
                Dim answer = client.GetStringAsync(PortalUrl & "/api/partnumber/latest/?doc_type=" & CInt(docType)).Result
                ' A reply without part_number throws here, and the Catch turns that into "".
                Return JObject.Parse(answer)("part_number").ToString()
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Sub UpdatePdmPartNumber(daihao As String, mingcheng As String, token As String)
        Try
            Using client = PortalClient(token)
                Dim body = JsonConvert.SerializeObject(New With {Key .part_number = daihao, Key .description = mingcheng})
                ' Wait blocks until the post completes. The reply status is not inspected, and
                ' every error is ignored.
                client.PostAsync(PortalUrl & "/api/partnumber/update/", New StringContent(body, Encoding.UTF8, "application/json")).Wait()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    '归还未使用的零件编号
    Public Async Function CallRecycleApiAsync(partNo As String) As Task
        Try
            ' The reply is discarded, and failures are swallowed, so the caller never learns
            ' whether recycling succeeded.
            Await PortalPost("/api/partnumber/recycle/", New With {Key .part_number = partNo})
        Catch ex As Exception
        End Try
    End Function
#End Region

End Module

''' <summary>
''' 打印A4：PrinterName为打印机名称
''' </summary>
Public Class A4Printer
    Public PrinterName As String
    ''' <summary>
    ''' Wraps the stored printer name so A4 printing can run through a parameterless call, with the
    ''' name set beforehand.
    ''' </summary>
    Public Sub PrintA4()
        A4(PrinterName)
    End Sub
End Class
