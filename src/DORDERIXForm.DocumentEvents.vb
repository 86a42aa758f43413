' Keeps a docked property panel in step with the Inventor document the user is working on, and
' hands the panel's text box values back to documents. Activation, selection, unselection and
' double-click events decide the target document: the active part or assembly itself, the first
' model a drawing references, or the component behind a selected occurrence or drawing balloon.
' ReadProToTextBox and SetToTextBox fill the text boxes from a target. WriteToDocument copies the
' boxes into a clsDocInfo bound to a target, and WriteDataToDocument picks that target and asks
' for confirmation first. The selection handlers share the one_is_selected flag, and the
' activation handler keeps the chosen target in TheFocusDoc.
Imports SELNOTRA.DORDERIXModule
Imports Inventor
Imports System.IO

Partial Public Class DORDERIXForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only in the kAfter phase, so ActiveDocument is already the newly activated document. It
    ''' resets the per-field buttons, shows the group boxes that suit the document type, and fills
    ''' the panel from the document whose properties the panel edits.
    ''' </summary>
    Private Sub FormEvents_OnActivateDocument(DocumentObject As _Document, BeforeOrAfter As EventTimingEnum, Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum) Handles FormEvents.OnActivateDocument
        If BeforeOrAfter = EventTimingEnum.kAfter Then
            If Not DockWindow.DockShown Then DockWindow.DockVis(True)
            '默认隐藏按钮
            OnlyDaihaoButton.Visible = False
            OnlyMingChengButton.Visible = False
            OnlyMassButton.Visible = False
            OnlyBeiZhuButton.Visible = False
            OnlySheJiButton.Visible = False
            OnlyCailiaoButton.Visible = False
            OnlyBiaoZhuButton.Visible = False
            OnlyLiaohaoButton.Visible = False
            OnlyWriteDaihaoButton.Visible = False
            OnlyWriteMingChengButton.Visible = False
            OnlyWriteMassButton.Visible = False
            OnlyWriteCaiLiaoButton.Visible = False
            OnlyWriteBeiZhuButton.Visible = False
            OnlyWriteBiaoZhuButton.Visible = False
            OnlyWriteSheJiButton.Visible = False
            OnlyWriteLiaoHaoButton.Visible = False
            Dim odoc As Inventor.Document
            odoc = g_inventorApplication.ActiveDocument

            '获取当前文档
            TheFocusDoc = odoc

            ' TheFocusDoc first holds the active document. The drawing branch replaces it with the
            ' referenced model, but only after that model has been read without error.
            Select Case odoc.DocumentType

                Case DocumentTypeEnum.kDrawingDocumentObject
                    Try
                        Dim idwdoc As Inventor.Document
                        ' ReferencedDocuments is 1-based, so Item(1) is the first model placed in
                        ' the drawing. A drawing with no views has none, so Item(1) throws and the
                        ' Catch below runs without reading any properties. That leaves the text
                        ' boxes as they were and TheFocusDoc on the drawing itself.
                        idwdoc = odoc.ReferencedDocuments.Item(1)
                        ReadProToTextBox(idwdoc)
                        CheckValue(idwdoc)
                        TheFocusDoc = idwdoc
                        Idw_GroupBox.Visible = True
                        Printer_GroupBox.Visible = True
                        SheetMetal_GroupBox.Visible = False
                        If idwdoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                            AdjustPartslist_GroupBox.Visible = True
                            ' ShowPartlistColwidth gets the drawing itself, not the referenced
                            ' assembly.
                            ShowPartlistColwidth(odoc)
                        Else
                            AdjustPartslist_GroupBox.Visible = False
                        End If
                        '检测是否是零件是否是钣金
                        If idwdoc.SubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                            SheetMetal_GroupBox.Visible = True
                            ' Places the sheet-metal group 1 px right of Printer_GroupBox and 144
                            ' px below its top, so the group follows Printer_GroupBox wherever the
                            ' layout puts it.
                            SheetMetal_GroupBox.Location = New System.Drawing.Point(Printer_GroupBox.Location.X + 1, Printer_GroupBox.Location.Y + 144)
                            Dim iSheetMetalCompDef As SheetMetalComponentDefinition = idwdoc.ComponentDefinition
                            ' Parameter.Value is in Inventor's internal length unit, centimetres,
                            ' so multiplying by 10 gives millimetres. Str puts a leading space
                            ' before positive numbers, so a 0.2 cm sheet shows as " 2".
                            Dim idw_thichness As Parameter = iSheetMetalCompDef.Thickness
                            ' 将读取的厚度赋值到相关参数
                            Thickness_TextBox.Text = Str(idw_thichness.Value * 10)
                        Else
                            SheetMetal_GroupBox.Visible = False
                        End If

                    Catch ex As Exception
                        ' Any failure in this branch, whether a missing referenced model or a
                        ' failed sheet-metal cast, still leaves the drawing and printer groups
                        ' visible and hides the sheet-metal group. The parts-list group keeps
                        ' whatever visibility it already had.
                        Idw_GroupBox.Visible = True
                        Printer_GroupBox.Visible = True
                        SheetMetal_GroupBox.Visible = False
                    Finally
                    End Try

                ' Parts never show the drawing, printer or parts-list groups.
                ' CheckAndToggleOpenIdwButton is called only in the non-drawing branches.
                Case DocumentTypeEnum.kPartDocumentObject
                    ReadProToTextBox(odoc)
                    CheckValue(odoc)
                    CheckAndToggleOpenIdwButton(odoc, OpenIdwButton)
                    Idw_GroupBox.Visible = False
                    Printer_GroupBox.Visible = False
                    AdjustPartslist_GroupBox.Visible = False
                    ' 检测是否是零件是否是钣金
                    If odoc.SubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                        SheetMetal_GroupBox.Visible = True
                        ' 将SheetMetal_GroupBox移到Ti_Button下面
                        SheetMetal_GroupBox.Location = New System.Drawing.Point(Ti_Button.Location.X + 1, Ti_Button.Location.Y + 44)
                        Dim iSheetMetalCompDef As SheetMetalComponentDefinition = odoc.ComponentDefinition
                        '获取选中零件内板厚并赋值到相关参数
                        Dim iPart_thichness As Parameter = iSheetMetalCompDef.Thickness
                        ' Same centimetre-to-millimetre conversion as in the drawing branch.
                        Thickness_TextBox.Text = Str(iPart_thichness.Value * 10)
                    Else
                        SheetMetal_GroupBox.Visible = False
                    End If

                ' Assemblies and every other document type are read directly, and every optional
                ' group, including sheet metal, is hidden.
                Case Else
                    ReadProToTextBox(odoc)
                    CheckValue(odoc)
                    CheckAndToggleOpenIdwButton(odoc, OpenIdwButton)
                    Idw_GroupBox.Visible = False
                    Printer_GroupBox.Visible = False
                    AdjustPartslist_GroupBox.Visible = False
                    SheetMetal_GroupBox.Visible = False
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Needs at least one open document, because ActiveDocument is used straight after the count
    ''' check. It then passes the active file's full path to OpenFolderAndSelectSpecialFile.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        '检查当前是否有文档打开
        If g_inventorApplication.Documents.Count = 0 Then
            MessageBox.Show("当前无正在打开的图档")
            Exit Sub
        End If

        Dim odoc As Document
        odoc = g_inventorApplication.ActiveDocument

        OpenFolderAndSelectSpecialFile(odoc.FullFileName)
    End Sub

    ''' <summary>
    ''' The work is queued with BeginInvoke, so it runs on the form's thread after this handler
    ''' returns. It reads the SelectSet as it stands at that moment, not as it was when the event
    ''' fired.
    ''' </summary>
    Private Sub OuserInputEvents_OnUnSelect(UnSelectedEntities As ObjectsEnumerator, SelectionDevice As SelectionDeviceEnum, ModelPosition As Point, ViewPosition As Point2d, View As View) Handles OuserInputEvents.OnUnSelect
        BeginInvoke(New MethodInvoker(Sub()
                                          Dim odoc As Document
                                          Dim sel As SelectSet
                                          odoc = g_inventorApplication.ActiveDocument
                                          sel = odoc.SelectSet

                                          ' When nothing is left selected after an earlier
                                          ' OnSelect, the panel returns to the document the view
                                          ' belongs to. For a drawing that is its first referenced
                                          ' model; otherwise it is the active part or assembly,
                                          ' which also becomes TheFocusDoc again.
                                          If sel.Count = 0 Then
                                              If one_is_selected Then
                                                  Select Case odoc.DocumentType
                                                      Case DocumentTypeEnum.kDrawingDocumentObject
                                                          ' A drawing with no model view references nothing,
                                                          ' and the panel keeps what it shows, as on activation.
                                                          If odoc.ReferencedDocuments.Count = 0 Then Exit Select
                                                          Dim odrawdoc As Document
                                                          odrawdoc = odoc.ReferencedDocuments.Item(1)
                                                          ReadProToTextBox(odrawdoc)
                                                          CheckValue(odrawdoc)
                                                      Case Else
                                                          ReadProToTextBox(odoc)
                                                          CheckValue(odoc)
                                                          CheckAndToggleOpenIdwButton(odoc, OpenIdwButton)
                                                          TheFocusDoc = odoc
                                                          ' Hides the sheet-metal group even when the active
                                                          ' part is sheet metal; only document activation
                                                          ' shows it again.
                                                          SheetMetal_GroupBox.Visible = False
                                                  End Select
                                              End If
                                          End If
                                          ' When one item remains selected and it is not an
                                          ' occurrence, proxy or balloon, the panel is refreshed
                                          ' from the containing document in the same way. Those
                                          ' three types leave the panel unchanged, and this branch
                                          ' does not touch TheFocusDoc.
                                          If sel.Count = 1 Then
                                              If one_is_selected Then
                                                  If sel(1).Type <> ObjectTypeEnum.kComponentOccurrenceObject And sel(1).Type <> ObjectTypeEnum.kComponentOccurrenceProxyObject And sel(1).Type <> ObjectTypeEnum.kBalloonObject Then
                                                      Select Case odoc.DocumentType
                                                          Case DocumentTypeEnum.kDrawingDocumentObject
                                                              If odoc.ReferencedDocuments.Count = 0 Then Exit Select
                                                              Dim odrawdoc As Document
                                                              odrawdoc = odoc.ReferencedDocuments.Item(1)
                                                              ReadProToTextBox(odrawdoc)
                                                              CheckValue(odrawdoc)
                                                          Case Else
                                                              ReadProToTextBox(odoc)
                                                              CheckValue(odoc)
                                                              CheckAndToggleOpenIdwButton(odoc, OpenIdwButton)
                                                      End Select
                                                  End If
                                              End If
                                          End If

                                          ' Cleared after every unselect, so the next unselect
                                          ' refreshes the panel only if an OnSelect ran in
                                          ' between. Both handlers queue through BeginInvoke,
                                          ' whose delegates run in the order they were posted, so
                                          ' the flag changes follow the event order.
                                          one_is_selected = False

                                      End Sub))
    End Sub
    ''' <summary>
    ''' Only sets one_is_selected, through the same BeginInvoke queue as OnUnSelect, so a later
    ''' OnUnSelect can tell that a selection came before it.
    ''' </summary>
    Private Sub OuserInputEvents_OnSelect(JustSelectedEntities As ObjectsEnumerator, ByRef MoreSelectedEntities As ObjectCollection, SelectionDevice As SelectionDeviceEnum, ModelPosition As Point, ViewPosition As Point2d, View As View) Handles OuserInputEvents.OnSelect
        BeginInvoke(New MethodInvoker(Sub()
                                          Dim vjustselectedobj As Object
                                          vjustselectedobj = JustSelectedEntities.Item(1)
                                          one_is_selected = True
                                      End Sub))
    End Sub

    ''' <summary>
    ''' Refreshes only the text boxes, without CheckValue, and only when nothing is selected at the
    ''' time of the double-click. HandlingCode is left as Inventor passed it.
    ''' </summary>
    Private Sub OuserInputEvents_OnDoubleClick(SelectedEntities As ObjectsEnumerator, SelectionDevice As SelectionDeviceEnum, Button As MouseButtonEnum, ShiftKeys As ShiftStateEnum, ModelPosition As Point, ViewPosition As Point2d, View As View, AdditionalInfo As NameValueMap, ByRef HandlingCode As HandlingCodeEnum) Handles OuserInputEvents.OnDoubleClick
        Dim odoc As Document
        Dim sel As SelectSet

        '若选择模型零件，将选中模型属性信息；若选择图纸视图或零件，则将选中图纸属性信息
        odoc = g_inventorApplication.ActiveDocument
        sel = odoc.SelectSet

        If sel.Count = 0 Then
            Select Case odoc.DocumentType
                Case DocumentTypeEnum.kDrawingDocumentObject
                    If odoc.ReferencedDocuments.Count = 0 Then Exit Select
                    Dim idwdoc As Document
                    idwdoc = odoc.ReferencedDocuments.Item(1)
                    ReadProToTextBox(idwdoc)
                Case Else

                    ReadProToTextBox(odoc)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Decides which model document receives the panel values and asks the user to confirm, showing
    ''' the file name. It then calls WriteToDocument with InfoType, followed by CheckValue, on that
    ''' document. InfoType is passed through unchanged, so a key WriteToDocument does not handle
    ''' assigns no field.
    ''' </summary>
    Public Sub WriteDataToDocument(odoc As Document, Optional InfoType As String = "all")
        Dim sel As SelectSet = odoc.SelectSet
        Select Case odoc.DocumentType
            Case DocumentTypeEnum.kAssemblyDocumentObject

                ' In an assembly, a single selected occurrence or proxy redirects the write to the
                ' document of its definition, so the values go to the component file rather than
                ' the assembly. Any other single selection, or two or more selected items, falls
                ' through every check and does nothing.
                If sel.Count = 1 Then
                    Dim selobject As Object
                    selobject = sel(1)

                    If selobject.Type = ObjectTypeEnum.kComponentOccurrenceObject Then
                        '如果选中的是零部件，则检测当前选中零部件文档名
                        Dim icomponentOccurrence As ComponentOccurrence
                        icomponentOccurrence = selobject
                        Dim icomponentDefinition As ComponentDefinition
                        icomponentDefinition = icomponentOccurrence.Definition
                        Dim iDocument As Document
                        iDocument = icomponentDefinition.Document

                        '询问参项是否修改内容，选择是函数继续，否则直接退出
                        Dim msgbox_result As String = MsgBox("是否确定将表中数据写入选中的零件？" + vbCrLf + "选中零件模型文档名：" + System.IO.Path.GetFileNameWithoutExtension(iDocument.FullFileName), MsgBoxStyle.YesNo)
                        If msgbox_result = MsgBoxResult.Yes Then
                            WriteToDocument(iDocument, InfoType)
                            CheckValue(iDocument)
                            sel.Select((selobject))
                        Else
                            Exit Sub
                        End If
                        Exit Sub
                    End If
                    ' Occurrences reached through a subassembly are selected as
                    ' ComponentOccurrenceProxy. Its Definition leads to the component document
                    ' just as a direct occurrence does, and it is handled identically.
                    If selobject.Type = ObjectTypeEnum.kComponentOccurrenceProxyObject Then
                        '如果选中的是零部件代理，则检测当前选中零部件文档名
                        Dim icomponentOccurrenceProxy As ComponentOccurrenceProxy
                        icomponentOccurrenceProxy = selobject
                        Dim icomponentDefinition As ComponentDefinition
                        icomponentDefinition = icomponentOccurrenceProxy.Definition
                        Dim iDocument As Document
                        iDocument = icomponentDefinition.Document

                        '询问参项是否修改内容，选择是函数继续，否则直接退出
                        Dim msgbox_result As String = MsgBox("是否确定将表中数据写入选中的零件？" + vbCrLf + "选中零件模型文档名：" + System.IO.Path.GetFileNameWithoutExtension(iDocument.FullFileName), MsgBoxStyle.YesNo)
                        If msgbox_result = MsgBoxResult.Yes Then
                            WriteToDocument(iDocument, InfoType)
                            CheckValue(iDocument)
                            sel.Select((selobject))
                        Else
                            Exit Sub
                        End If
                        Exit Sub
                    End If
                End If


                ' With nothing selected, the assembly file itself is the target.
                If sel.Count = 0 Then
                    '询问参项是否修改内容，选择是函数继续，否则直接退出
                    Dim msgbox_result As String = MsgBox("是否确定将表中数据写入选中的零件？" + vbCrLf + "选中零件模型文档名：" + System.IO.Path.GetFileNameWithoutExtension(odoc.FullFileName), MsgBoxStyle.YesNo)
                    If msgbox_result = MsgBoxResult.Yes Then
                        WriteToDocument(odoc, InfoType)
                        CheckValue(odoc)
                    Else
                        Exit Sub
                    End If
                    Exit Sub
                End If

            ' In a part document the selection is ignored and the part itself is the target.
            Case DocumentTypeEnum.kPartDocumentObject
                Dim msgbox_result As String = MsgBox("是否确定将表中数据写入选中的零件？" + vbCrLf + "选中零件模型文档名：" + System.IO.Path.GetFileNameWithoutExtension(odoc.FullFileName), MsgBoxStyle.YesNo)
                If msgbox_result = MsgBoxResult.Yes Then
                    WriteToDocument(odoc, InfoType)
                    CheckValue(odoc)
                Else
                    Exit Sub
                End If
                Exit Sub

            Case DocumentTypeEnum.kDrawingDocumentObject
                ' In a drawing with nothing selected, the first referenced model is the target,
                ' and odoc.Update() then refreshes the drawing after the write.
                If sel.Count = 0 Then
                    If odoc.ReferencedDocuments.Count = 0 Then
                        MsgBox("工程图中没有模型。")
                        Exit Sub
                    End If
                    Dim idwdoc As Document
                    idwdoc = odoc.ReferencedDocuments.Item(1)
                    '询问参项是否修改内容，选择是函数继续，否则直接退出
                    Dim msgbox_result As String = MsgBox("是否确定将表中数据写入选中的零件？" + vbCrLf + "选中零件模型文档名：" + System.IO.Path.GetFileNameWithoutExtension(idwdoc.FullFileName), MsgBoxStyle.YesNo)
                    If msgbox_result = MsgBoxResult.Yes Then
                        WriteToDocument(idwdoc, InfoType)
                        CheckValue(idwdoc)
                        odoc.Update()
                    Else
                        Exit Sub
                    End If
                End If
                ' A single selected balloon is followed to the parts list rows it points to, and
                ' each component definition in each non-custom, non-virtual row gets its own
                ' prompt. For example, a balloon with two value sets, each backed by one
                ' definition, gives two prompts, and answering No to the first skips the second.
                If sel.Count = 1 Then
                    Dim vjustselectedobj As Object
                    vjustselectedobj = sel(1)
                    If vjustselectedobj.Type = ObjectTypeEnum.kBalloonObject Then
                        Try
                            Dim iballoon As Balloon
                            iballoon = vjustselectedobj


                            '遍历序号选中的行
                            For Each bvs As BalloonValueSet In iballoon.BalloonValueSets

                                Dim ir As DrawingBOMRow = bvs.ReferencedRow
                                If ir.Custom = True Then
                                    Continue For
                                End If
                                Dim ibomr As BOMRow = ir.BOMRow
                                Dim icompdefs As ComponentDefinitionsEnumerator = ibomr.ComponentDefinitions

                                If ir.Virtual = True Then
                                    Continue For
                                End If

                                For Each comp_def As ComponentDefinition In icompdefs
                                    ' 选中零部件下面的一个零件或者多个零件或者无零件
                                    Dim icomp_defDocument As Document
                                    icomp_defDocument = comp_def.Document

                                    '询问参项是否修改内容，选择是函数继续，否则直接退出
                                    Dim msgbox_result As String = MsgBox("是否确定将表中数据写入选中的零件？" + vbCrLf + "选中零件模型文档名：" + System.IO.Path.GetFileNameWithoutExtension(icomp_defDocument.FullFileName), MsgBoxStyle.YesNo)
                                    If msgbox_result = MsgBoxResult.Yes Then
                                        WriteToDocument(icomp_defDocument, InfoType)
                                        CheckValue(icomp_defDocument)
                                        odoc.Update()
                                        sel.Select((vjustselectedobj))
                                    Else
                                        ' Leaves both loops and the method at once, so no further
                                        ' definition behind this balloon is prompted for.
                                        GoTo Line_Exit
                                    End If

                                Next
                            Next
                        Catch ex As Exception
                            ' Any exception while walking the balloon's rows stops the walk here,
                            ' and the exception text is shown; writes already confirmed stay done.
                            MsgBox("请检查序号是否对应明细栏" + vbCrLf + "错误信息：" + ex.ToString)
                        End Try


                    End If
                End If
        End Select
Line_Exit:

    End Sub

    ''' <summary>
    ''' Hides all per-field buttons, as activation does, and then writes every field to the target
    ''' chosen by WriteDataToDocument.
    ''' </summary>
    Private Sub Write_Button_Click(sender As Object, e As EventArgs) Handles Write_Button.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            Exit Sub
        End If

        '默认隐藏按钮
        OnlyDaihaoButton.Visible = False
        OnlyMingChengButton.Visible = False
        OnlyMassButton.Visible = False
        OnlyBeiZhuButton.Visible = False
        OnlySheJiButton.Visible = False
        OnlyCailiaoButton.Visible = False
        OnlyBiaoZhuButton.Visible = False
        OnlyLiaohaoButton.Visible = False
        OnlyWriteDaihaoButton.Visible = False
        OnlyWriteMingChengButton.Visible = False
        OnlyWriteMassButton.Visible = False
        OnlyWriteCaiLiaoButton.Visible = False
        OnlyWriteBeiZhuButton.Visible = False
        OnlyWriteBiaoZhuButton.Visible = False
        OnlyWriteSheJiButton.Visible = False
        OnlyWriteLiaoHaoButton.Visible = False
        Dim odoc As Document
        odoc = g_inventorApplication.ActiveDocument
        WriteDataToDocument(odoc, "all")
    End Sub

    ''' <summary>
    ''' Binds a new clsDocInfo to idoc and assigns text box values to its properties. WriteMod "all"
    ''' assigns all eight, and a single key assigns just its field, with "zhongliang" going to Mass
    ''' and "sheji" to Designer. An unknown key assigns nothing. FN_TextBox shows the full path
    ''' here, while ReadProToTextBox shows the name without its extension.
    ''' </summary>
    Public Sub WriteToDocument(idoc As Document, Optional WriteMod As String = "all")
        Dim docinf As New clsDocInfo
        docinf.odoc = idoc

        FN_TextBox.Text = idoc.FullFileName
        Select Case WriteMod
            Case "all"
                docinf.DaiHao = DaihaoTextBox.Text
                docinf.MingCheng = MingchengTextBox.Text
                docinf.Cailiao = CailiaoTextBox.Text
                docinf.BiaoZhu = BiaozhuTextBox.Text
                docinf.Mass = ZhongliangTextBox.Text
                docinf.Designer = ShejiTextBox.Text
                docinf.BeiZhu = BeizhuTextBox.Text
                docinf.LiaoHao = LiaoHaoTextBox.Text
            Case "daihao"
                docinf.DaiHao = DaihaoTextBox.Text
            Case "mingcheng"
                docinf.MingCheng = MingchengTextBox.Text
            Case "cailiao"
                docinf.Cailiao = CailiaoTextBox.Text
            Case "biaozhu"
                docinf.BiaoZhu = BiaozhuTextBox.Text
            Case "zhongliang"
                docinf.Mass = ZhongliangTextBox.Text
            Case "sheji"
                docinf.Designer = ShejiTextBox.Text
            Case "beizhu"
                docinf.BeiZhu = BeizhuTextBox.Text
            Case "liaohao"
                docinf.LiaoHao = LiaoHaoTextBox.Text
        End Select
        docinf = Nothing
    End Sub
    ''' <summary>
    ''' Fills every text box from idoc. Most fields come from getipro, given a property name and one
    ''' of Inventor's standard property set names. The Cailiao text and the thumbnail come from the
    ''' clsDocInfo bound to idoc instead.
    ''' </summary>
    Public Sub ReadProToTextBox(idoc As Document)
        Dim docinf As New clsDocInfo
        docinf.odoc = idoc

        FN_TextBox.Text = System.IO.Path.GetFileNameWithoutExtension(idoc.FullFileName)
        DaihaoTextBox.Text = getipro(idoc, "代号", "Inventor User Defined Properties")

        MingchengTextBox.Text = getipro(idoc, "名称", "Inventor User Defined Properties")
        CailiaoTextBox.Text = docinf.Cailiao

        BiaozhuTextBox.Text = getipro(idoc, "规格材料", "Inventor User Defined Properties")

        ZhongliangTextBox.Text = getipro(idoc, "重量", "Inventor User Defined Properties")

        ' Designer is read from the Design Tracking set and Comments from the Summary Information
        ' set, not from the user-defined properties.
        ShejiTextBox.Text = getipro(idoc, "Designer", "Design Tracking Properties")


        BeizhuTextBox.Text = getipro(idoc, "Comments", "Inventor Summary Information")

        Dim ihaoText As String = getipro(idoc, "物料编码", "Inventor User Defined Properties")
        If ihaoText = "...请尝试提取..." Then
            LiaoHaoTextBox.Text = ihaoText
        Else
            LiaoHaoTextBox.Text = ihaoText
        End If


        ThumbnailPictureBox.Image = docinf.Thumbnail
        docinf = Nothing
    End Sub
    ''' <summary>
    ''' Uses the same keys as WriteToDocument but in the read direction, taking values from
    ''' clsDocInfo instead of getipro. Both "all" and "sheji" fill ShejiTextBox with the Inventor
    ''' application's UserName rather than a document value. "all" does not touch LiaoHaoTextBox;
    ''' only the "liaohao" key fills it.
    ''' </summary>
    Public Sub SetToTextBox(idoc As Document, Optional TiMod As String = "all")
        Dim docinf As New clsDocInfo
        docinf.odoc = idoc

        FN_TextBox.Text = idoc.FullFileName
        Select Case TiMod
            Case "all"
                DaihaoTextBox.Text = docinf.DaiHao
                MingchengTextBox.Text = docinf.MingCheng
                CailiaoTextBox.Text = docinf.Cailiao
                BiaozhuTextBox.Text = docinf.BiaoZhu
                ZhongliangTextBox.Text = docinf.Mass
                ShejiTextBox.Text = g_inventorApplication.UserName
                BeizhuTextBox.Text = docinf.BeiZhu
            Case "daihao"
                DaihaoTextBox.Text = docinf.DaiHao
            Case "mingcheng"
                MingchengTextBox.Text = docinf.MingCheng
            Case "cailiao"
                CailiaoTextBox.Text = docinf.Cailiao
            Case "biaozhu"
                BiaozhuTextBox.Text = docinf.BiaoZhu
            Case "zhongliang"
                ZhongliangTextBox.Text = docinf.Mass
            Case "sheji"
                ShejiTextBox.Text = g_inventorApplication.UserName
            Case "beizhu"
                BeizhuTextBox.Text = docinf.BeiZhu
            Case "liaohao"
                LiaoHaoTextBox.Text = docinf.LiaoHao
        End Select
        docinf = Nothing
    End Sub
End Class
