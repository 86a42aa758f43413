' Handles the form's toolbar and parts-list controls, which act on the active Inventor document
' through g_inventorApplication. The parts-list handlers find columns by exact title and then read
' or write their widths. The four editable widths appear on the form at ten times the API value,
' and a status box shows how far their sum falls short of 136. Other buttons edit a picked drawing
' dimension's text, place a center-of-mass work point, exchange part-number and BOM data with
' BomServerUrl, or open helper forms owned by the Inventor main window. Most handlers first check
' that an open document of the needed type is active.
Imports Inventor
Imports Newtonsoft.Json

Partial Public Class DORDERIXForm
    Inherits System.Windows.Forms.Form

    Private Sub Current_pl_Button_Click(sender As Object, e As EventArgs) Handles Current_pl_Button.Click
        Dim oDrawDoc As Document = g_inventorApplication.ActiveDocument
        If oDrawDoc Is Nothing OrElse oDrawDoc.DocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("The Selected document Is Not a drawing document please select a drawing document And continue", , "Edit Revision Table  Column Width:")
            Return
        End If
        ' Every parts list on every sheet is visited in turn, so if several lists have the same
        ' title, the box keeps the value from the last one visited.
        For Each sSheet As Sheet In oDrawDoc.Sheets
            sSheet.Activate()
            For Each plst As PartsList In sSheet.PartsLists
                For Each pl_col As PartsListColumn In plst.PartsListColumns
                    Dim oVal As Double = pl_col.Width
                    Select Case pl_col.Title
                        Case "代          号"
                            ' Width comes from the API in centimeters, and multiplying by ten
                            ' gives millimeters, so a width of 5.2 shows as 52.
                            Daihao_Nud.Text = (oVal * 10)
                        Case "名     称"
                            Mingcheng_Nud.Text = (oVal * 10)
                        Case "材   料"
                            Cailiao_Nud.Text = (oVal * 10)
                        Case "备 注"
                            Beizhu_Nud.Text = (oVal * 10)
                    End Select
                Next
            Next
        Next
        ' Val reads this text as 0, so the status TextChanged handler turns the box green,
        ' replacing the remainders shown while the boxes were filled.
        Partslist_state_RichTextBox.Text = "当前列宽"
    End Sub
    Private Sub Default_pl_Button_Click(sender As Object, e As EventArgs) Handles Default_pl_Button.Click
        ' These defaults add up to 136 (52+36+28+20), so the remainder the box handlers compute is
        ' 0 before the label text below replaces it.
        Daihao_Nud.Text = "52"
        Mingcheng_Nud.Text = "36"
        Cailiao_Nud.Text = "28"
        Beizhu_Nud.Text = "20"
        Partslist_state_RichTextBox.Text = "默认值"
    End Sub

    Private Sub Apply_pl_Button_Click(sender As Object, e As EventArgs) Handles Apply_pl_Button.Click
        Dim oDrawDoc As Document = g_inventorApplication.ActiveDocument
        If oDrawDoc Is Nothing OrElse oDrawDoc.DocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("The Selected document Is Not a drawing document please select a drawing document And continue", , "Edit Revision Table  Column Width:")
            Return
        End If
        For Each sSheet As Sheet In oDrawDoc.Sheets
            sSheet.Activate()
            For Each plst As PartsList In sSheet.PartsLists
                For Each pl_col As PartsListColumn In plst.PartsListColumns
                    Dim oVal As Double
                    ' Titles not listed get 0 and keep their current width, while the four
                    ' editable titles take the form value divided by ten, so 52 becomes 5.2.
                    Select Case pl_col.Title
                        Case "序号"
                            oVal = 0.8
                        Case "代          号"
                            oVal = Val(Daihao_Nud.Text) / 10
                        Case "名     称"
                            oVal = Val(Mingcheng_Nud.Text) / 10
                        Case "数量"
                            oVal = 0.8
                        Case "材   料"
                            oVal = Val(Cailiao_Nud.Text) / 10
                        Case "单重"
                            oVal = 1.4
                        Case "总计"
                            oVal = 1.4
                        Case "备 注"
                            oVal = Val(Beizhu_Nud.Text) / 10
                        Case Else
                            oVal = 0
                    End Select

                    ' A blank or non-numeric box gives Val 0, so that column is left unchanged
                    ' rather than set to zero width.
                    If oVal > 0 Then
                        pl_col.Width = oVal
                    End If

                Next
            Next
        Next
    End Sub

    Private Sub Partslist_state_RichTextBox_TextChanged(sender As Object, e As EventArgs) Handles Partslist_state_RichTextBox.TextChanged
        ' Red means the four widths do not add up to 136; for example 52+36+28+21 leaves -1. Any
        ' text that Val reads as 0, including a non-numeric label, shows green.
        If Val(Partslist_state_RichTextBox.Text) <> 0 Then
            Partslist_state_RichTextBox.BackColor = Color.Red
        Else
            Partslist_state_RichTextBox.BackColor = Color.Green
        End If

    End Sub

    Private Sub Daihao_Nud_TextChanged(sender As Object, e As EventArgs) Handles Daihao_Nud.TextChanged
        ' All four box handlers compute the same remainder, so editing any one box refreshes the
        ' status; for example 50+36+28+20 gives 2.
        Partslist_state_RichTextBox.Text = 136 - (Val(Daihao_Nud.Text) + Val(Mingcheng_Nud.Text) + Val(Cailiao_Nud.Text) + Val(Beizhu_Nud.Text))
    End Sub

    Private Sub Mingcheng_Nud_TextChanged(sender As Object, e As EventArgs) Handles Mingcheng_Nud.TextChanged
        Partslist_state_RichTextBox.Text = 136 - (Val(Daihao_Nud.Text) + Val(Mingcheng_Nud.Text) + Val(Cailiao_Nud.Text) + Val(Beizhu_Nud.Text))
    End Sub

    Private Sub Cailiao_Nud_TextChanged(sender As Object, e As EventArgs) Handles Cailiao_Nud.TextChanged
        Partslist_state_RichTextBox.Text = 136 - (Val(Daihao_Nud.Text) + Val(Mingcheng_Nud.Text) + Val(Cailiao_Nud.Text) + Val(Beizhu_Nud.Text))
    End Sub

    Private Sub Beizhu_Nud_TextChanged(sender As Object, e As EventArgs) Handles Beizhu_Nud.TextChanged
        Partslist_state_RichTextBox.Text = 136 - (Val(Daihao_Nud.Text) + Val(Mingcheng_Nud.Text) + Val(Cailiao_Nud.Text) + Val(Beizhu_Nud.Text))
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开零件文档")
            Return
        End If
        Dim openDoc As Document = g_inventorApplication.ActiveDocument
        If openDoc.DocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("请打开工程图。")
            Return
        End If
        Try
            ' Pick waits until the user selects a dimension. An exception from the pick or the
            ' text edit ends the handler without a message.
            Dim en_dim As DrawingDimension = g_inventorApplication.CommandManager.Pick(SelectionFilterEnum.kDrawingDimensionFilter, "选择尺寸标注")
            If Not en_dim Is Nothing Then
                ' Keeping the <DimensionValue/> tag keeps the measured value before the tolerance.
                en_dim.Text.FormattedText = "<DimensionValue/>±0.5"
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        CailiaoTextBox.Text = "Q235B"
    End Sub

    Private Sub ChangeThickness_Button_Click(sender As Object, e As EventArgs) Handles ChangeThickness_Button.Click
        ' The thickness change runs only when the focused document's SubType equals this fixed
        ' GUID; otherwise the click does nothing.
        If TheFocusDoc.SubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
            ChangeSheetmetalThick(TheFocusDoc, Thickness_TextBox.Text)
        End If
    End Sub

    Private Sub UnfoldDwgOut_Click(sender As Object, e As EventArgs) Handles UnfoldDwgOut.Click
        ' Uses the same SubType test as the thickness button, so the drawing is created only for
        ' documents with that GUID.
        If TheFocusDoc.SubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
            Call CreateSheetMetalDrawing(TheFocusDoc)
        End If
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开零件文档")
            Return
        End If
        Dim openDoc As Document = g_inventorApplication.ActiveDocument
        If openDoc.DocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("请打开工程图。")
            Return
        End If
        Try
            ' An empty or cancelled input returns here, before the user is asked to pick a
            ' dimension.
            Dim shuliang As String = InputBox("输入数量", , , -1, -1)
            If String.IsNullOrEmpty(shuliang) Then Return
            Dim en_dim As DrawingDimension = g_inventorApplication.CommandManager.Pick(SelectionFilterEnum.kDrawingDimensionFilter, "选择尺寸标注")
            If Not en_dim Is Nothing Then
                ' The quantity goes in front of the measured value, so an input of 4 on a 20
                ' dimension reads 4-20.
                en_dim.Text.FormattedText = shuliang & "-<DimensionValue/>"
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Dim SheetMetalForm As New SheetMetalForm
        ' Each click creates a new form owned by the Inventor main window through its handle.
        SheetMetalForm.Show(New WindowWrapper(g_inventorApplication.MainFrameHWND))
    End Sub

    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        Dim VaultInfoInput As New LOGIN
        VaultInfoInput.Show(New WindowWrapper(g_inventorApplication.MainFrameHWND))
    End Sub

    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开零件文档")
            Return
        End If
        Dim openDoc As Document = g_inventorApplication.ActiveDocument
        Select Case openDoc.DocumentType
            Case DocumentTypeEnum.kPartDocumentObject
            Case DocumentTypeEnum.kAssemblyDocumentObject
            Case Else
                MsgBox("请打开具备质量的装配体或者零件图。")
                Return
        End Select
        Dim zhongxindian As Inventor.Point
        ' The center of mass comes from the component definition's mass properties, which is why
        ' only part and assembly documents get past the check above.
        zhongxindian = openDoc.ComponentDefinition.MassProperties.CenterOfMass

        Dim exiwpt As WorkPoint

        On Error Resume Next
        ' Looking up a name that does not exist raises an error. Resume Next lets Err.Number
        ' decide whether the existing point is moved or a new one is created.
        exiwpt = openDoc.ComponentDefinition.WorkPoints.Item("重心点")

        If Err.Number = 0 Then

            Dim wptDef As FixedWorkPointDef
            ' The existing point's definition is treated as a fixed point, and Update refreshes
            ' the model after the point moves.
            wptDef = exiwpt.Definition
            wptDef.Point = zhongxindian
            openDoc.Update()
        Else
            exiwpt = openDoc.ComponentDefinition.WorkPoints.AddFixed(zhongxindian)
            ' The new point gets the same name, so the next run finds it and moves it instead of
            ' adding another.
            exiwpt.Name = "重心点"
        End If

    End Sub

    Private Sub LiaoHaoTextBox_GotFocus(sender As Object, e As EventArgs) Handles LiaoHaoTextBox.GotFocus
        ' Both single-field buttons appear when the part-number box gains focus. Each one hides
        ' itself after its click, or when no document is open.
        OnlyLiaohaoButton.Visible = True
        OnlyWriteLiaoHaoButton.Visible = True
    End Sub

    Private Sub OnlyLiaohaoButton_Click(sender As Object, e As EventArgs) Handles OnlyLiaohaoButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyLiaohaoButton.Visible = False
            Return
        End If
        Dim openDoc As Document = g_inventorApplication.ActiveDocument
        GetDataFromDocument(openDoc, "liaohao")
        OnlyLiaohaoButton.Visible = False
    End Sub


    Private Sub OnlyWriteLiaoHaoButton_Click(sender As Object, e As EventArgs) Handles OnlyWriteLiaoHaoButton.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开文档")
            OnlyWriteLiaoHaoButton.Visible = False
            Return
        End If
        Dim openDoc As Document = g_inventorApplication.ActiveDocument
        WriteDataToDocument(openDoc, "liaohao")
        OnlyWriteLiaoHaoButton.Visible = False
    End Sub

    Private Sub Label14_Click(sender As Object, e As EventArgs) Handles Label14.Click
        If LiaoHaoTextBox.Text <> "" Then

            Dim url As String = BomServerUrl & "/kucun"


            ' The part-number text is sent to the /kucun endpoint, and the raw reply is shown as
            ' it comes back.
            Dim oData As String = GetData(url, LiaoHaoTextBox.Text)

            MsgBox(oData)
        End If
    End Sub

    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开零件或者装配体文档")
            Return
        End If
        Dim openDoc As Document = g_inventorApplication.ActiveDocument
        If openDoc.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("工程图视图不能进行复制设计。")
            Return
        End If
        ' Only one copy form is kept: a new one is made only when none exists or the last was
        ' closed; otherwise the open one is brought to the front.
        If copyAsForm Is Nothing OrElse copyAsForm.IsDisposed Then
            copyAsForm = New copyas
            copyAsForm.Show(New WindowWrapper(g_inventorApplication.MainFrameHWND))
        Else
            copyAsForm.BringToFront()
        End If

    End Sub

    Private Sub syn_mx_Button_Click(sender As Object, e As EventArgs) Handles syn_mx_Button.Click
        ' This label text is set only by a successful upload below, so a second sync asks before
        ' overwriting the server copy.
        If state_Label.Text = "当前明细在线" Then
            Dim gengxin As String = MsgBox("服务器中已经存在此明细，是否将表格中的数据覆盖更新到服务器？", vbYesNo)
            If gengxin = vbYes Then

            Else
                Return
            End If

        End If

        Dim url As String = BomServerUrl & "/inv/"


        Dim oDrawDoc As Document = g_inventorApplication.ActiveDocument

        ' Get_mx builds the record from the active document, and the check box sets its zhankai
        ' field before the record is serialized to JSON.
        Dim newmx As Mingxi = Get_mx(oDrawDoc)
        If zhankai_CheckBox.Checked = True Then
            newmx.zhankai = "是"
        Else
            newmx.zhankai = "否"
        End If
        Dim strJson As String = JsonConvert.SerializeObject(newmx)

        Dim oData As String = PostData(url, strJson)
        ' Only the exact reply ok counts as success; any other reply is shown to the user and the
        ' label stays as it was.
        If oData = "ok" Then
            state_Label.Text = "当前明细在线"
            state_Label.ForeColor = Color.Green
            MsgBox("成功发送到服务器")
        Else
            MsgBox(oData)
        End If
    End Sub

    Private Sub check_zcmx_Button_Click(sender As Object, e As EventArgs) Handles check_zcmx_Button.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开零件文档")
            Return
        End If
        Dim openDoc As Document = g_inventorApplication.ActiveDocument
        If openDoc.DocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("请打开工程图。")
            Return
        End If
        Dim ZongC_Form As New BOM_ZONG_C_Form
        ZongC_Form.Show(New WindowWrapper(g_inventorApplication.MainFrameHWND))
    End Sub

    Private Sub Ti_ZMX_Button_Click(sender As Object, e As EventArgs) Handles Ti_ZMX_Button.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开零件文档")
            Return
        End If
        Dim openDoc As Document = g_inventorApplication.ActiveDocument
        If openDoc.DocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("请打开工程图。")
            Return
        End If

        Dim BomForm As New BomForm
        BomForm.Show(New WindowWrapper(g_inventorApplication.MainFrameHWND))
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim oDrawDoc As Document = g_inventorApplication.ActiveDocument
        If oDrawDoc Is Nothing OrElse oDrawDoc.DocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("The Selected document Is Not a drawing document please select a drawing document And continue", , "Edit Revision Table  Column Width:")
            Return
        End If
        ' Uses the same title matching as the apply button, but with fixed widths in centimeters;
        ' the editable boxes are not read.
        For Each sSheet As Sheet In oDrawDoc.Sheets
            sSheet.Activate()
            For Each plst As PartsList In sSheet.PartsLists
                For Each pl_col As PartsListColumn In plst.PartsListColumns
                    Dim oVal As Double
                    Select Case pl_col.Title
                        Case "序号"
                            oVal = 0.8
                        Case "代          号"
                            oVal = 4
                        Case "名     称"
                            oVal = 4.4
                        Case "数量"
                            oVal = 0.8
                        Case "材   料"
                            oVal = 3.8
                        Case "单重"
                            oVal = 1
                        Case "总计"
                            oVal = 1.2
                        Case "备 注"
                            oVal = 2
                        Case Else
                            oVal = 0
                    End Select

                    If oVal > 0 Then
                        pl_col.Width = oVal
                    End If

                Next
            Next
        Next
    End Sub

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开装配体文档")
            Return
        End If
        Dim openDoc As Document = g_inventorApplication.ActiveDocument
        If openDoc.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then
            MsgBox("需要在装配体环境下使用。")
            Return
        End If
        ReplaceComponent()
    End Sub

    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click
        ' The about form follows the same single-instance pattern as the copy form.
        If About_Form Is Nothing OrElse About_Form.IsDisposed Then
            About_Form = New about
            About_Form.Show(New WindowWrapper(g_inventorApplication.MainFrameHWND))
        Else
            About_Form.BringToFront()
        End If
    End Sub

    Private Sub ToolStripStatusLabel1_Click(sender As Object, e As EventArgs) Handles ToolStripStatusLabel1.Click
        Dim lnvurl As New Action(
            Sub()
                Try
                    Process.Start("https://www.vendor.example")
                Catch ex As Exception

                End Try
            End Sub)
        ' Process.Start runs on a thread-pool task so the click returns at once, and any error
        ' while starting it is ignored inside the task.
        Task.Run(lnvurl)
    End Sub

End Class
