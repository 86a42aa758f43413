' Reads single fields from the Inventor document the user is working on into a form, writes single
' fields back, and starts drawing utilities: opening models and drawings, printing, PDF/DWG export
' and parts list work. GetDataFromDocument chooses which document to read. It can be the active
' part, a selected assembly component, a drawing's first model, or the components behind a
' selected balloon. Each chosen document goes to SetToTextBox with an InfoType key, which is "all"
' for a full refresh. Focusing a field's text box shows that field's read and write buttons, and
' each button acts on that one field of the active document and then hides itself. Most button
' handlers first check that Inventor has a document open, and several depend on the form's
' TheFocusDoc.
Imports System.IO

Partial Public Class DORDERIXForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks the document to read from the active document's type and the current selection, then
    ''' calls SetToTextBox with it and InfoType. Parts are read whatever is selected. In an
    ''' assembly, two or more selected objects lead to nothing being read. In a drawing, any
    ''' selection other than one balloon also leads to nothing being read.
    ''' </summary>
    Public Sub GetDataFromDocument(odoc As Inventor.Document, Optional InfoType As String = "all")
        Dim componentDoc As Inventor.Document
        Dim oSelSet As Inventor.SelectSet
        oSelSet = odoc.SelectSet
        Select Case odoc.DocumentType
            Case Inventor.DocumentTypeEnum.kAssemblyDocumentObject
                ' Only a single selected object is followed, and it must be an occurrence or an
                ' occurrence proxy. The two type tests below cannot both match, so at most one
                ' document is read.
                If oSelSet.Count = 1 Then
                    If oSelSet(1).Type = Inventor.ObjectTypeEnum.kComponentOccurrenceObject Then
                        Dim ocomp As Inventor.ComponentOccurrence = oSelSet(1)
                        Dim odef As Inventor.ComponentDefinition = ocomp.Definition
                        componentDoc = odef.Document
                        SetToTextBox(componentDoc, InfoType)
                    End If

                    ' A proxy is an occurrence picked inside a subassembly as seen from the top
                    ' assembly; its Definition still leads to the component's own document.
                    If oSelSet(1).Type = Inventor.ObjectTypeEnum.kComponentOccurrenceProxyObject Then
                        Dim ocomp As Inventor.ComponentOccurrenceProxy = oSelSet(1)
                        Dim odef As Inventor.ComponentDefinition = ocomp.Definition
                        componentDoc = odef.Document
                        SetToTextBox(componentDoc, InfoType)
                    End If
                End If
                ' With nothing selected, the assembly itself is read.
                If oSelSet.Count = 0 Then
                    SetToTextBox(odoc, InfoType)
                End If

            Case Inventor.DocumentTypeEnum.kPartDocumentObject

                SetToTextBox(odoc, InfoType)
            Case Inventor.DocumentTypeEnum.kDrawingDocumentObject
                If oSelSet.Count = 0 Then
                    ' A drawing with no referenced model has nothing to read, so the user is told
                    ' and the method stops.
                    If odoc.ReferencedDocuments.Count = 0 Then
                        MsgBox("工程图中没有模型。")
                        Exit Sub
                    End If
                    Dim oTargetDoc As Inventor.Document
                    ' Inventor collections are 1-based, so this is the first model the drawing
                    ' references.
                    oTargetDoc = odoc.ReferencedDocuments(1)
                    SetToTextBox(oTargetDoc, InfoType)
                End If
                ' A single selected balloon is traced through its value sets to the parts list
                ' rows it points at, and from each row to the model documents behind it.
                If oSelSet.Count = 1 Then
                    If oSelSet(1).Type = Inventor.ObjectTypeEnum.kBalloonObject Then
                        Try
                            Dim oBalloon As Inventor.Balloon
                            oBalloon = oSelSet(1)
                            Dim ball As Inventor.BalloonValueSet
                            For Each ball In oBalloon.BalloonValueSets
                                Dim drawingBomRow As Inventor.DrawingBOMRow
                                drawingBomRow = ball.ReferencedRow
                                ' A custom row is typed into the parts list and has no model
                                ' behind it. GoTo 300 jumps to the value-set loop's Next, so it
                                ' works as a continue.
                                If drawingBomRow.Custom Then
                                    GoTo 300
                                End If
                                Dim row As Inventor.BOMRow
                                row = drawingBomRow.BOMRow
                                Dim rowCompDefs As Inventor.ComponentDefinitionsEnumerator
                                rowCompDefs = row.ComponentDefinitions
                                ' Virtual rows are skipped the same way, before any definition's
                                ' document is read.
                                If drawingBomRow.Virtual Then
                                    GoTo 300
                                End If
                                ' SetToTextBox is called once for each definition of the row, in
                                ' the order the row lists them, so one balloon can trigger several
                                ' calls.
                                For Each compentDef As Inventor.ComponentDefinition In rowCompDefs
                                    componentDoc = compentDef.Document
                                    SetToTextBox(componentDoc, InfoType)
                                Next
300:
                            Next
                        Catch ex As Exception
                            ' Any exception on the balloon path ends up here. The other branches
                            ' have no handler, so their exceptions reach the caller.
                            MsgBox("请检查序号是否对应明细栏" + vbCrLf + "错误信息：" + ex.ToString)
                        End Try

                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs a full refresh. It first hides all sixteen single-field read and write buttons, which
    ''' otherwise appear only when a field gains focus, and then reads every field of the active
    ''' document.
    ''' </summary>
    Private Sub Ti_Button_Click(sender As Object, e As EventArgs) Handles Ti_Button.Click

        If (g_inventorApplication.Documents.Count = 0) Then
            MsgBox("请打开文档")
        Else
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

            ' InfoType is left out here, so it defaults to "all".
            GetDataFromDocument(odoc)


        End If


    End Sub

    ''' <summary>
    ''' Colours the field boxes by comparing what clsDocInfo reports for the document with the
    ''' user-defined properties read through getipro. Code, name and mass boxes turn green when they
    ''' match and red when they differ. The designer is compared against Inventor's UserName instead
    ''' of a property.
    ''' </summary>
    Public Sub CheckValue(odoc As Inventor.Document)

        Dim myDocInfo As New clsDocInfo
        myDocInfo.odoc = odoc
        Dim NowDaihao As String
        Dim NowMingCheng As String
        Dim NowCailiao As String
        Dim NowMass As String
        Dim NowDesigner As String
        Dim ENTDaihao As String
        Dim ENTMingCheng As String
        Dim ENTCailiao As String
        Dim ENTMass As String
        Dim ENTDesigner As String
        Dim IsMaterialContainInventorDefine As Boolean
        NowDaihao = myDocInfo.DaiHao
        NowMingCheng = myDocInfo.MingCheng
        NowCailiao = myDocInfo.Cailiao
        NowMass = myDocInfo.Mass
        NowDesigner = myDocInfo.Designer
        ENTDaihao = getipro(odoc, "代号", "Inventor User Defined Properties")
        ENTMingCheng = getipro(odoc, "名称", "Inventor User Defined Properties")
        ENTCailiao = getipro(odoc, "规格材料", "Inventor User Defined Properties")
        ENTMass = getipro(odoc, "重量", "Inventor User Defined Properties")
        ' The expected designer is the current Inventor user name, so a document whose designer is
        ' someone else shows red.
        ENTDesigner = g_inventorApplication.UserName

        ' These are plain string comparisons, so "10" and "10.0", or values with different
        ' spacing, count as mismatches.
        If NowDaihao = ENTDaihao Then
            DaihaoTextBox.ForeColor = Color.Green
        Else
            DaihaoTextBox.ForeColor = Color.Red
        End If
        If NowMingCheng = ENTMingCheng Then
            MingchengTextBox.ForeColor = Color.Green
        Else
            MingchengTextBox.ForeColor = Color.Red
        End If
        If NowMass = ENTMass Then
            ZhongliangTextBox.ForeColor = Color.Green
        Else
            ZhongliangTextBox.ForeColor = Color.Red
        End If
        If NowDesigner = ENTDesigner Then
            ShejiTextBox.ForeColor = Color.Green
        Else
            ShejiTextBox.ForeColor = Color.Red
        End If

        ' The material test is looser and sets BiaozhuTextBox. InStr returns the 1-based position
        ' of the clsDocInfo material inside the 规格材料 property, or 0 when it is absent. Stored in
        ' the Boolean, any position becomes True, which is not equal to 0, so the box goes black;
        ' 0 becomes False and the box goes red. Example: "Q235" inside "Plate Q235" is found at 7,
        ' so the box turns black.
        IsMaterialContainInventorDefine = InStr(ENTCailiao, NowCailiao)
        If (IsMaterialContainInventorDefine = 0) Then
            BiaozhuTextBox.ForeColor = Color.Red
        Else
            BiaozhuTextBox.ForeColor = Color.Black
        End If

        myDocInfo = Nothing
        NowDaihao = Nothing
        NowMingCheng = Nothing
        NowCailiao = Nothing
        NowMass = Nothing
        NowDesigner = Nothing
        ENTDaihao = Nothing
        ENTMingCheng = Nothing
        ENTCailiao = Nothing
        ENTMass = Nothing
        ENTDesigner = Nothing
        IsMaterialContainInventorDefine = Nothing
    End Sub

    ''' <summary>
    ''' Reads the widths of four known columns from every parts list on every sheet into the numeric
    ''' inputs. A title must match exactly, inner spaces included, or the column is ignored. When
    ''' several parts lists have the same column, the last one visited sets the value.
    ''' </summary>
    Public Sub ShowPartlistColwidth(oDoc As Inventor.Document)

        ' A non-drawing has no sheets or parts lists, so the method stops with a message.
        If oDoc.DocumentType <> Inventor.DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("The Selected document Is Not a drawing document please select a drawing document And continue", MsgBoxStyle.OkOnly, "Edit Revision Table  Column Width:")
            Exit Sub
        End If
        'Map Parts List column


        For Each oSheet As Inventor.Sheet In oDoc.Sheets
            ' Each sheet is activated as it is visited, so the drawing ends with its last sheet
            ' active.
            oSheet.Activate()
            For Each oPartlist As Inventor.PartsList In oSheet.PartsLists
                For Each plColumn As Inventor.PartsListColumn In oPartlist.PartsListColumns
                    Dim columnWidth As Double
                    columnWidth = plColumn.Width
                    Select Case plColumn.Title
                        Case "代          号"
                            ' Inventor reports lengths in centimetres, and multiplying by 10 shows
                            ' millimetres; a width of 2.5 is shown as 25.
                            Daihao_Nud.Text = columnWidth * 10

                        Case "名     称"
                            Mingcheng_Nud.Text = columnWidth * 10
                        Case "材   料"
                            Cailiao_Nud.Text = columnWidth * 10

                        Case "备 注"
                            Beizhu_Nud.Text = columnWidth * 10

                    End Select
                Next
            Next
        Next
        ' The status text is set even when no column title matched.
        Partslist_state_RichTextBox.Text = "当前列宽"
    End Sub

    ''' <summary>
    ''' Joins three field boxes with tabs, so pasting into a spreadsheet fills three side-by-side
    ''' cells of one row.
    ''' </summary>
    Private Sub CpInfoButton_Click(sender As Object, e As EventArgs) Handles CpInfoButton.Click
        Dim SingleRow As String
        SingleRow = DaihaoTextBox.Text & vbTab & MingchengTextBox.Text & vbTab & LiaoHaoTextBox.Text

        Clipboard.Clear()
        Clipboard.SetText(SingleRow)

        SingleRow = Nothing
        MsgBox("已将表格信息复制到剪切板")
    End Sub

    ''' <summary>
    ''' Focusing a field's text box shows its read and write buttons. The same pattern repeats for
    ''' each field below, and each button hides itself again after use.
    ''' </summary>
    Private Sub DaihaoTextBox_GotFocus(sender As Object, e As EventArgs) Handles DaihaoTextBox.GotFocus
        OnlyDaihaoButton.Visible = True

        OnlyWriteDaihaoButton.Visible = True
    End Sub

    ''' <summary>
    ''' Each single-field read reloads just that field from the active document, through the
    ''' InfoType key passed to GetDataFromDocument.
    ''' </summary>
    Private Sub OnlyDaihaoButton_Click(sender As Object, e As EventArgs) Handles OnlyDaihaoButton.Click
        ' The document check comes before ActiveDocument is used. The button is hidden on both
        ' paths, so it needs the text box to gain focus again before it reappears.
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyDaihaoButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        ' The key tells SetToTextBox which field to refresh; each single-field handler below
        ' passes its own key.
        Me.GetDataFromDocument(odoc, "daihao")
        OnlyDaihaoButton.Visible = False
    End Sub

    Private Sub MingchengTextBox_GotFocus(sender As Object, e As EventArgs) Handles MingchengTextBox.GotFocus
        OnlyMingChengButton.Visible = True

        OnlyWriteMingChengButton.Visible = True
    End Sub

    Private Sub OnlyMingChengButton_Click(sender As Object, e As EventArgs) Handles OnlyMingChengButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyMingChengButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        Me.GetDataFromDocument(odoc, "mingcheng")
        OnlyMingChengButton.Visible = False
    End Sub

    Private Sub ZhongliangTextBox_GotFocus(sender As Object, e As EventArgs) Handles ZhongliangTextBox.GotFocus
        OnlyMassButton.Visible = True

        OnlyWriteMassButton.Visible = True
    End Sub

    Private Sub OnlyMassButton_Click(sender As Object, e As EventArgs) Handles OnlyMassButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyMassButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        Me.GetDataFromDocument(odoc, "zhongliang")
        OnlyMassButton.Visible = False
    End Sub

    Private Sub BeizhuTextBox_GotFocus(sender As Object, e As EventArgs) Handles BeizhuTextBox.GotFocus
        OnlyBeiZhuButton.Visible = True

        OnlyWriteBeiZhuButton.Visible = True
    End Sub

    Private Sub OnlyBeiZhuButton_Click(sender As Object, e As EventArgs) Handles OnlyBeiZhuButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyBeiZhuButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        Me.GetDataFromDocument(odoc, "beizhu")
        OnlyBeiZhuButton.Visible = False
    End Sub

    Private Sub ShejiTextBox_GotFocus(sender As Object, e As EventArgs) Handles ShejiTextBox.GotFocus
        OnlySheJiButton.Visible = True

        OnlyWriteSheJiButton.Visible = True
    End Sub

    Private Sub OnlySheJiButton_Click(sender As Object, e As EventArgs) Handles OnlySheJiButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlySheJiButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        Me.GetDataFromDocument(odoc, "sheji")
        OnlySheJiButton.Visible = False
    End Sub

    Private Sub OpenFileLocationButton_Click(sender As Object, e As EventArgs) Handles OpenFileLocationButton.Click

        ' Nothing happens until TheFocusDoc has been set, for example by an earlier read.
        If TheFocusDoc Is Nothing Then
            Exit Sub
        End If
        OpenFolderAndSelectSpecialFile(TheFocusDoc.FullFileName)
    End Sub

    ''' <summary>
    ''' Acts only while a drawing is active. If TheFocusDoc is itself a drawing, the active
    ''' drawing's first referenced model is opened. Otherwise TheFocusDoc's own file is opened. The
    ''' True argument opens the document visibly.
    ''' </summary>
    Private Sub OpenModelButton_Click(sender As Object, e As EventArgs) Handles OpenModelButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlySheJiButton.Visible = False
            Exit Sub
        End If

        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument
        ' With a part or assembly active, the click is ignored.
        If odoc.DocumentType <> Inventor.DocumentTypeEnum.kDrawingDocumentObject Then
            Exit Sub
        End If
        If TheFocusDoc Is Nothing Then
            Exit Sub
        End If
        If TheFocusDoc.DocumentType = Inventor.DocumentTypeEnum.kDrawingDocumentObject Then
            If odoc.ReferencedDocuments.Count = 0 Then
                MsgBox("工程图中没有模型。")
                Exit Sub
            End If
            Dim TargetDoc As Inventor.Document
            TargetDoc = odoc.ReferencedDocuments(1)

            g_inventorApplication.Documents.Open(TargetDoc.FullFileName, True)
            Exit Sub
        End If

        g_inventorApplication.Documents.Open(TheFocusDoc.FullFileName, True)
    End Sub

    ''' <summary>
    ''' Opens the drawing that has TheFocusDoc's path with the extension changed to idw; part.ipt
    ''' becomes part.idw in the same folder. With a drawing active and a non-drawing TheFocusDoc, a
    ''' missing file leads to an offer to fetch it from Vault. With a model active, a missing file
    ''' only brings up a message. When both documents are drawings, nothing is done.
    ''' </summary>
    Private Sub OpenIdwButton_Click(sender As Object, e As EventArgs) Handles OpenIdwButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlySheJiButton.Visible = False
            Exit Sub
        End If
        If TheFocusDoc Is Nothing Then
            Exit Sub
        End If


        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument
        If odoc.DocumentType = Inventor.DocumentTypeEnum.kDrawingDocumentObject Then

            If TheFocusDoc.DocumentType = Inventor.DocumentTypeEnum.kDrawingDocumentObject Then

            Else

                Dim Idwpath As String


                Idwpath = Path.ChangeExtension(TheFocusDoc.FullFileName, "idw")
                ' This branch checks the file through Boo_FileExist, while the model branch below
                ' uses File.Exists.
                If Boo_FileExist(Idwpath) Then
                    g_inventorApplication.Documents.Open(Idwpath, True)
                Else
                    Dim xichao_vault As String
                    ' Answering yes passes TheFocusDoc to Cls_OpenVault to get the drawing;
                    ' answering no ends the click.
                    xichao_vault = MsgBox("本地没有找到工程图文件，是否尝试从Vault中查找？", MsgBoxStyle.YesNo)
                    If xichao_vault = vbYes Then
                        Dim VaultDownIdw_Class As New Cls_OpenVault
                        VaultDownIdw_Class.Open_idw_from_Vault(TheFocusDoc)
                    Else
                        Exit Sub
                    End If

                End If

            End If
        Else


            Dim Idwpath As String


            Idwpath = Path.ChangeExtension(TheFocusDoc.FullFileName, "idw")

            If System.IO.File.Exists(Idwpath) Then
                g_inventorApplication.Documents.Open(Idwpath, True)

            Else

                MsgBox("本地模型位置没有找到工程图文件，请确认工程图文件名是否与模型一致")

            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows CaiLiaoForm without blocking, with Inventor's main window as its owner through
    ''' WindowWrapper around that window's handle, so the form stays above Inventor.
    ''' </summary>
    Private Sub ChooseMaterialButton_Click(sender As Object, e As EventArgs) Handles ChooseMaterialButton.Click

        Dim materialForm As New CaiLiaoForm
        materialForm.Show(New WindowWrapper(g_inventorApplication.MainFrameHWND))


    End Sub


    Private Sub OnlyCailiaoButton_Click(sender As Object, e As EventArgs) Handles OnlyCailiaoButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyCailiaoButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        Me.GetDataFromDocument(odoc, "cailiao")

        OnlyCailiaoButton.Visible = False
    End Sub


    Private Sub CailiaoTextBox_GotFocus(sender As Object, e As EventArgs) Handles CailiaoTextBox.GotFocus
        OnlyCailiaoButton.Visible = True

        OnlyWriteCaiLiaoButton.Visible = True
    End Sub


    Private Sub OnlyBiaoZhuButton_Click(sender As Object, e As EventArgs) Handles OnlyBiaoZhuButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyBiaoZhuButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        Me.GetDataFromDocument(odoc, "biaozhu")
        OnlyBiaoZhuButton.Visible = False
    End Sub

    Private Sub BiaozhuTextBox_GotFocus(sender As Object, e As EventArgs) Handles BiaozhuTextBox.GotFocus
        OnlyBiaoZhuButton.Visible = True

        OnlyWriteBiaoZhuButton.Visible = True
    End Sub

    ''' <summary>
    ''' The write handlers mirror the read ones. Each checks for an open document, passes its field
    ''' key to WriteDataToDocument for the active document, and then hides itself.
    ''' </summary>
    Private Sub OnlyWriteCaiLiaoButton_Click(sender As Object, e As EventArgs) Handles OnlyWriteCaiLiaoButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyWriteCaiLiaoButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        WriteDataToDocument(odoc, "cailiao")

        OnlyWriteCaiLiaoButton.Visible = False
    End Sub

    Private Sub OnlyWriteBiaoZhuButton_Click(sender As Object, e As EventArgs) Handles OnlyWriteBiaoZhuButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyWriteBiaoZhuButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        WriteDataToDocument(odoc, "biaozhu")

        OnlyWriteBiaoZhuButton.Visible = False
    End Sub

    Private Sub OnlyWriteDaihaoButton_Click(sender As Object, e As EventArgs) Handles OnlyWriteDaihaoButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyWriteDaihaoButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        WriteDataToDocument(odoc, "daihao")

        OnlyWriteDaihaoButton.Visible = False
    End Sub

    Private Sub OnlyWriteMingChengButton_Click(sender As Object, e As EventArgs) Handles OnlyWriteMingChengButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyWriteMingChengButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        WriteDataToDocument(odoc, "mingcheng")

        OnlyWriteMingChengButton.Visible = False
    End Sub

    Private Sub OnlyWriteMassButton_Click(sender As Object, e As EventArgs) Handles OnlyWriteMassButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyWriteMassButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        WriteDataToDocument(odoc, "zhongliang")

        OnlyWriteMassButton.Visible = False
    End Sub

    Private Sub OnlyWriteBeiZhuButton_Click(sender As Object, e As EventArgs) Handles OnlyWriteBeiZhuButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyWriteBeiZhuButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        WriteDataToDocument(odoc, "beizhu")

        OnlyWriteBeiZhuButton.Visible = False
    End Sub

    Private Sub OnlyWriteSheJiButton_Click(sender As Object, e As EventArgs) Handles OnlyWriteSheJiButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyWriteSheJiButton.Visible = False
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument

        WriteDataToDocument(odoc, "sheji")

        OnlyWriteSheJiButton.Visible = False
    End Sub

    Private Sub PrintA4_Button_Click(sender As Object, e As EventArgs) Handles PrintA4_Button.Click

        Dim printer As New A4Printer
        ' The printer object is created before the checks, so it is built even when the click is
        ' refused.
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开零件文档")
            Exit Sub
        End If
        If g_inventorApplication.ActiveDocument.DocumentType <> Inventor.DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("请打开工程图。")

            Exit Sub
        End If
        ' The printer name typed or picked in the combo box goes to A4Printer.
        printer.PrinterName = Printer_ComboBox.Text
        printer.PrintA4()
        ' After printing, the box is set back to the printer that the active document's
        ' PrintManager reports.
        Printer_ComboBox.Text = g_inventorApplication.ActiveDocument.PrintManager.Printer
        printer.PrinterName = Nothing
    End Sub

    Private Sub PrintA3_Button_Click(sender As Object, e As EventArgs) Handles PrintA3_Button.Click

        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开零件文档")
            Exit Sub
        End If
        If g_inventorApplication.ActiveDocument.DocumentType <> Inventor.DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("请打开工程图。")

            Exit Sub
        End If
        ' A3 printing takes the printer name directly as an argument instead of through an object.
        DORDERIXModule.A3(Printer_ComboBox.Text)

        Printer_ComboBox.Text = g_inventorApplication.ActiveDocument.PrintManager.Printer
    End Sub

    Private Sub DwgOut_Button_Click(sender As Object, e As EventArgs) Handles DwgOut_Button.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开零件文档")
            Exit Sub
        End If
        Dim odoc As Inventor.Document
        odoc = g_inventorApplication.ActiveDocument
        If odoc.DocumentType <> Inventor.DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("请打开工程图。")

            Exit Sub
        End If

        ' The PDF is published first and the DWG export runs second. Both share one Try, so a PDF
        ' failure also skips the DWG export. Any failure shows a message asking the user to export
        ' a DWG once by hand, whose options the later automatic exports follow.
        Try
            DORDERIXModule.PublishPDF(odoc)
            output_dwg(odoc)
        Catch ex As Exception
            MsgBox("请手动按你的需求去导出一次dwg，后续将按此次的执行的选项进行自动导出dwg和PDF")
        End Try

    End Sub

    Private Sub Partslist_Button_Click(sender As Object, e As EventArgs) Handles Partslist_Button.Click
        ' Calls DORDERIXModule directly; unlike the print and export buttons, this handler checks
        ' for neither an open document nor a drawing.
        Call DORDERIXModule.shengchenmingxi

    End Sub

    ''' <summary>
    ''' Also calls the module with no document check.
    ''' </summary>
    Private Sub PartslistAl_Button_Click(sender As Object, e As EventArgs) Handles PartslistAl_Button.Click
        DORDERIXModule.Duiqimingxi()
    End Sub

    Private Sub SurfaceTexture_Button_Click(sender As Object, e As EventArgs) Handles SurfaceTexture_Button.Click
        ' Also calls the module with no document check.
        DORDERIXModule.CustomSurfaceTextureSymbol()
    End Sub

    Private Sub UpdateIdwTemplate_Button_Click(sender As Object, e As EventArgs) Handles UpdateIdwTemplate_Button.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开零件文档")
            Exit Sub
        End If
        If g_inventorApplication.ActiveDocument.DocumentType <> Inventor.DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("请打开工程图。")
            Exit Sub
        End If
        ' These two calls run before the error handler is set, so their errors are not reported by
        ' the failure message below.
        DORDERIXModule.TitleBlock_StylesCopy()
        DORDERIXModule.Changeidwstyle()
        ' From here on, a failing step skips to the message below instead of the completion
        ' message.
        On Error GoTo Failed
        ' The delete below only happens when this call has left more than one parts list on the
        ' active sheet.
        DORDERIXModule.shengchenmingxi()
        Dim oD As Inventor.DrawingDocument
        oD = g_inventorApplication.ActiveDocument

        Dim oS As Inventor.Sheet
        oS = oD.ActiveSheet
        ' Item(1) is the first parts list on the active sheet, the old one beside the new one.
        ' Only that one is removed.
        If oS.PartsLists.Count > 1 Then oS.PartsLists.Item(1).Delete()
        MsgBox("更新完成！")
        Exit Sub
Failed:
        ' Err.Description holds the text of the error that caused the jump.
        MsgBox("更新失败：" & Err.Description)
    End Sub

    Private Sub PartsList_Out_Button_Click(sender As Object, e As EventArgs) Handles PartsList_Out_Button.Click
        ' Only shows a notice; this button does no export.
        MsgBox("这是一个远古时代的明细导出功能，目前已经停止使用，请使用下面更加先进的明细导出功能")
    End Sub


End Class
