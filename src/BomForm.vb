' A WinForms dialog for an Inventor drawing that collects BOM data for the assembly the drawing
' shows and posts it as JSON to a BOM server. On load it reads the assembly's code and name and
' asks the server whether that BOM is already stored. The extract button fills the grid from a
' ClsBom query and keeps the result in expandable_mxlist. The send button then walks the ticked
' grid rows and looks child lists up in that same list, so extraction must run before sending.
' Other helpers expand, collapse or read the sheet's first parts list.
Imports Inventor
Imports System.IO
Imports Newtonsoft.Json
Imports Microsoft.VisualBasic.Logging

Public Class BomForm

    Private zong_mxl_list As New List(Of ZiMingxi)
    ''' <summary>
    ''' Filled by Load_iam_Button_Click and read again by Send_to_server_Button_Click, which finds
    ''' each row's child list here by matching sequence number.
    ''' </summary>
    Private expandable_mxlist As New List(Of ExpandableMX)

    Private Sub BomForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The drawing's first referenced document is taken as the main assembly; the same choice
        ' is repeated when sending, so both handlers refer to one model.
        Dim odoc As Document = g_inventorApplication.ActiveDocument
        If odoc.ReferencedDocuments.Count = 0 Then
            MsgBox("工程图中没有模型。")
            ' Close does not end this handler, so Exit Sub is needed to skip the lookups that
            ' would fail on an empty reference list.
            Me.Close()
            Exit Sub
        End If

        Dim asmdoc As Document = odoc.ReferencedDocuments(1)
        Dim asminfo As New clsDocInfo
        asminfo.odoc = asmdoc
        Dim daihao As String = asminfo.DaiHao
        Dim mingcheng As String = asminfo.MingCheng

        ' The "code name" text shown here is compared again before sending, to detect that the
        ' user has switched to a different drawing.
        zhudaihao_TextBox.Text = daihao & " " & mingcheng

        Dim ozhu_state As Check_zhumx_state_res = Check_zhumx_state(asmdoc.FullDocumentName, daihao)

        state_TextBox.Text = ozhu_state.state

        ' Only the exact "not on server" state text turns red; every other state, including
        ' unexpected replies, shows green.
        If state_TextBox.Text = "服务器中不存在此明细" Then
            state_TextBox.ForeColor = Color.Red
        Else
            state_TextBox.ForeColor = Color.Green
        End If

        send_mainMX_CheckBox.Checked = True

        count_Label.Text = ""

    End Sub


    ''' <summary>
    ''' Builds one record per expandable parts-list row by matching column titles, with whitespace
    ''' removed, against the seven known headings; columns with other titles are ignored and
    ''' unmatched fields stay at their defaults.
    ''' </summary>
    Private Function Get_expandable_rows(ByVal opartslist As PartsList) As List(Of ZiMingxi)
        Dim return_expand_row_mxlist As New List(Of ZiMingxi)

        For Each orow As PartsListRow In opartslist.PartsListRows

            If orow.Expandable = True Then

                Dim ozimx As New ZiMingxi()


                Dim column_c As Long = opartslist.PartsListColumns.Count
                For i As Long = 1 To column_c

                    Dim odata As String = orow.Item(i).Value
                    Dim ctitle As String = RemoveWhitespace(opartslist.PartsListColumns(i).Title)

                    Select Case ctitle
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


                    ' These fixed values and the path are written on every column pass, which
                    ' gives the same result as writing them once, as long as the list has at least
                    ' one column.
                    ozimx.liaohao = "8888888"

                    ozimx.path = PartslistRow_to_filename(orow)

                    ozimx.zhankai = "是"

                    ozimx.state = "暂时不存在"

                Next

                return_expand_row_mxlist.Add(ozimx)

            End If
        Next


        Return return_expand_row_mxlist


    End Function

    ''' <summary>
    ''' 仅用快速保存，可保存到明细变更表
    ''' </summary>
    ''' <param name="opartslist"></param>
    ''' <returns></returns>
    Private Function Get_expandable_rows_and_child(ByVal opartslist As PartsList) As List(Of ExpandableMingxi)
        Dim return_expand_row_mxlist As New List(Of ExpandableMingxi)

        Dim oProgressBar As ProgressBar
        oProgressBar = g_inventorApplication.CreateProgressBar(False, opartslist.PartsListRows.Count, "正在处理可展开装配体及其子明细数据，请稍后", False, 0)

        For Each orow As PartsListRow In opartslist.PartsListRows

            If orow.Expandable Then

                Dim omx As New ExpandableMingxi()

                ' Column values are mapped by title as in Get_expandable_rows; unlike that method,
                ' material number, drawing existence and server state are looked up per row
                ' instead of fixed.
                Dim column_c As Long = opartslist.PartsListColumns.Count
                For i As Long = 1 To column_c

                    Dim odata As String = orow.Item(i).Value
                    Dim ctitle As String = RemoveWhitespace(opartslist.PartsListColumns(i).Title)

                    Select Case ctitle
                        Case "序号"
                            omx.xuhao = odata
                        Case "代号"
                            omx.daihao = odata
                        Case "名称"
                            omx.mingcheng = odata
                        Case "数量"
                            omx.shuliang = odata
                        Case "材料"
                            omx.cailiao = odata
                        Case "单重"
                            omx.weight = odata
                        Case "备注"
                            omx.beizhu = odata
                    End Select


                Next

                omx.liaohao = Get_liaohao_from_doc_by_partslistRow(orow)

                omx.path = PartslistRow_to_filename(orow)

                ' The drawing is assumed to sit beside the model with the same name and an .idw
                ' extension; the result says whether the Vault check found it.
                Dim dw_fname As String = System.IO.Path.ChangeExtension(PartslistRow_to_filename(orow), "idw")
                Dim check_file As New Cls_OpenVault
                omx.idw = check_file.Check_file_exist_by_path(dw_fname)

                Dim ostate As Check_zhumx_state_res = Check_zhumx_state(omx.path, omx.daihao)

                omx.state = ostate.state
                omx.zhankai = ostate.zhankai
                omx.adtime = ostate.adtime

                Dim omx_childlist As New List(Of String)()
                ' The first referenced BOM row gives the assembly's BOM entry, and its direct
                ' children's item numbers form the child list, so only one level is recorded.
                Dim pbomRow As BOMRow = orow.ReferencedRows(1).BOMRow
                For Each childbomRow As BOMRow In pbomRow.ChildRows
                    omx_childlist.Add(childbomRow.ItemNumber)
                Next

                omx.childlist = omx_childlist

                return_expand_row_mxlist.Add(omx)

                oProgressBar.Message = "正在获取数据：" & omx.daihao & " " & omx.mingcheng
                oProgressBar.UpdateProgress()

            End If
        Next

        oProgressBar.Close()

        Return return_expand_row_mxlist


    End Function

    Private Sub Expand_partslist()

        ' Silent mode suppresses Inventor dialogs while rows expand and is turned off again at the
        ' end.
        g_inventorApplication.SilentOperation = True

        Dim odraw As DrawingDocument = g_inventorApplication.ActiveDocument
        Dim osheet As Sheet = odraw.ActiveSheet
        Dim opartslist As PartsList = osheet.PartsLists(1)

        '遍历用到的装配体文档数量
        Dim d_count As Integer = 0
        ' The progress total is the number of referenced assemblies, used as an estimate of how
        ' many expansions will be reported.
        For Each f As Document In odraw.AllReferencedDocuments
            If f.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                d_count += 1
            End If
        Next

        Dim oProgressBar As ProgressBar
        oProgressBar = g_inventorApplication.CreateProgressBar(False, d_count, "正在自动展开当前总成明细栏", False, 0)

        Dim dynamicRowCount As Integer = opartslist.PartsListRows.Count
        '实时计数
        Dim CurCount As Integer = 1
        ' Expanding a row inserts its children directly below it, so the row count grows during a
        ' pass. The For bound is fixed at the pass start, and rows pushed past it are scanned in
        ' the next pass. The loop ends when a pass adds no rows. Example: 10 rows, row 4 expands
        ' into 3 children; this pass scans indices 1–10, reaching the children at 5–7; old rows
        ' 8–10 move to 11–13; the count becomes 13 and the next pass scans 11–13.
        Do While CurCount - 1 <> dynamicRowCount
            For i As Integer = CurCount To dynamicRowCount
                Debug.Print("实时位置：" & CurCount)
                Dim orow As PartsListRow = opartslist.PartsListRows.Item(i)
                Dim listrowname As String = PartslistRow_to_filename(orow)
                If orow.Visible Then
                    If orow.Expandable Then

                        Dim boo_forbid_expand As Boolean = Check_forbid_expand(New ZCMingxi With {.path = listrowname}) '如果当前装配体.idw明细中有禁止展开标识，返回true

                        ' Code and name are read by column position 2 and 3, not by title, so this
                        ' relies on the parts-list column order.
                        Dim daihao As String = orow.Item(2).Value
                        Dim mingcheng As String = orow.Item(3).Value

                        '胶管类的代号文件不展开
                        If mingcheng = "胶管" Or mingcheng = "胶管总成" Or mingcheng = "铜球阀" Or mingcheng = "高压球阀(普通手柄)" Then
                            orow.Expanded = False
                        Else
                            If boo_forbid_expand = True Then
                                orow.Expanded = False
                            Else
                                orow.Expanded = True
                            End If
                        End If

                        oProgressBar.Message = "当前处理：" & daihao & " " & mingcheng
                        oProgressBar.UpdateProgress()


                        Debug.Print("可分离位置：" & CurCount)
                    End If
                End If

                CurCount += 1

            Next
            dynamicRowCount = opartslist.PartsListRows.Count
            Debug.Print("CurCount:" & Str(CurCount))
            Debug.Print("DyRowCount:" & Str(dynamicRowCount))

        Loop
        oProgressBar.Close()

        g_inventorApplication.SilentOperation = False

    End Sub

    Private Sub Expand_partslist_T()

        Dim oapp As Application = g_inventorApplication
        Dim odraw As DrawingDocument = oapp.ActiveDocument

        Dim osheet As Sheet = odraw.ActiveSheet
        Dim opartslist As PartsList = osheet.PartsLists(1)

        Dim orow As PartsListRow

        ' last_row_c starts at 0 so at least one pass runs; an empty list gives 0 = 0 and skips
        ' the loop.
        Dim row_c As Integer = opartslist.PartsListRows.Count
        Dim last_row_c As Integer = 0

        '由于展开分离会改变行数，所以要全部循环展开一遍才行，如全部展开后行数没有改变才停止。
        While row_c <> last_row_c
            row_c = opartslist.PartsListRows.Count
            For Each orow In opartslist.PartsListRows
                Try
                    ' Rows that cannot be expanded throw, and the error is ignored so the pass
                    ' continues.
                    orow.Expanded = True
                Catch ex As Exception

                End Try
            Next
            last_row_c = opartslist.PartsListRows.Count
        End While

    End Sub

    ''' <summary>
    ''' Collapses every expandable row, from the last up, so the child rows a collapse removes are
    ''' all below the rows still to come.
    ''' </summary>
    Private Sub Dis_Expand_partslist(ByVal opartslist As PartsList)

        Dim row_c As Integer = opartslist.PartsListRows.Count

        ' Rows are indexed from 1 in the parts list collection.
        For i = row_c To 1 Step -1
            Dim orow As PartsListRow = opartslist.PartsListRows.Item(i)
            If orow.Expandable = True Then
                orow.Expanded = False
            End If

        Next
    End Sub

    Private Sub all_select_Button_Click(sender As Object, e As EventArgs) Handles all_select_Button.Click
        Dim dgv_row_c As Integer = MxbDataGridView.Rows.Count
        For i = 0 To dgv_row_c - 1
            ' Only the tick column changes; the rows' data and state text stay as they are.
            MxbDataGridView("check", i).Value = True
        Next
    End Sub

    Private Sub unselect_all_Button_Click(sender As Object, e As EventArgs) Handles unselect_all_Button.Click
        Dim dgv_row_c As Integer = MxbDataGridView.Rows.Count
        For i = 0 To dgv_row_c - 1
            MxbDataGridView("check", i).Value = False
        Next
    End Sub

    Private Sub Load_iam_Button_Click(sender As Object, e As EventArgs) Handles Load_iam_Button.Click
        ' Clearing first means the row-count difference below always equals the full list size.
        MxbDataGridView.Rows.Clear()

        Dim odraw As DrawingDocument = g_inventorApplication.ActiveDocument
        Dim osheet As Sheet = odraw.ActiveSheet
        Dim opartslist As PartsList = osheet.PartsLists(1)


        Dim oasm As Document = odraw.ReferencedDocuments(1)

        ' Only an assembly is queried; a drawing of a part stops here with a message.
        If oasm.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then
            MsgBox("工程图关联的文件不是装配体文件")
            Exit Sub
        End If

        Dim obom As New ClsBom(oasm)
        ' BOMQuery fills asmDoclist with the expandable assemblies and their children, which is
        ' then kept for sending.
        obom.BOMQuery(oasm, False)
        expandable_mxlist = obom.asmDoclist


        obom.Dispose()

        Dim now_count As Integer = MxbDataGridView.Rows.Count
        Dim d_count As Integer = expandable_mxlist.Count - now_count

        If d_count > 0 Then
            MxbDataGridView.Rows.Add(expandable_mxlist.Count - now_count)
        End If

        Dim dgv_row_c As Integer = expandable_mxlist.Count - 1
        For i = 0 To dgv_row_c

            Dim ozmx As ExpandableMX
            ozmx = expandable_mxlist.Item(i)

            MxbDataGridView("xuhao", i).Value = ozmx.xuhao
            MxbDataGridView("liaohao", i).Value = ozmx.liaohao
            MxbDataGridView("daihao", i).Value = ozmx.daihao
            MxbDataGridView("mingcheng", i).Value = ozmx.mingcheng

            MxbDataGridView("shuliang", i).Value = ozmx.shuliang

            MxbDataGridView("cailiao", i).Value = ozmx.cailiao
            MxbDataGridView("zhongliang", i).Value = ozmx.weight
            MxbDataGridView("beizhu", i).Value = ozmx.beizhu
            MxbDataGridView("path", i).Value = ozmx.path
            MxbDataGridView("zhankai", i).Value = ozmx.zhankai
            MxbDataGridView("state", i).Value = ozmx.state
            MxbDataGridView("idw", i).Value = ozmx.idw
            MxbDataGridView("addtime", i).Value = ozmx.adtime

            ' Rows already stored on the server start unticked and green; every other state starts
            ' ticked and red, so by default only new BOMs are sent.
            If ozmx.state = "服务器中已存在此明细" Then
                MxbDataGridView("check", i).Value = False
                MxbDataGridView("state", i).Style.ForeColor = Color.Green
            Else
                MxbDataGridView("check", i).Value = True
                MxbDataGridView("state", i).Style.ForeColor = Color.Red
            End If


            ' Each row gets the context menu whose open item reads the current row.
            MxbDataGridView.Rows(i).ContextMenuStrip = ContextMenuStrip_row
        Next

        MxbDataGridView.AutoResizeColumns()

        count_Label.Text = "总行数：" & Str(MxbDataGridView.Rows.Count)
        count_Label.ForeColor = Color.Red

        MsgBox("数据提取操作完成")

    End Sub

    Private Sub Send_to_server_Button_Click(sender As Object, e As EventArgs) Handles Send_to_server_Button.Click

        ' All posts, main BOM and sub-assemblies alike, go to the same /inv/ endpoint.
        Dim urlpath As String = BomServerUrl & "/inv/"

        Dim odoc As Document = g_inventorApplication.ActiveDocument
        Dim asmdoc As Document = odoc.ReferencedDocuments(1)
        Dim asminfo As New clsDocInfo
        asminfo.odoc = asmdoc
        Dim daihao As String = asminfo.DaiHao
        Dim mingcheng As String = asminfo.MingCheng

        Dim zhudoc_daihao As String = daihao & " " & mingcheng

        ' Sending is refused when the active document's code and name no longer match what was
        ' loaded, since the grid rows belong to that earlier assembly.
        If zhudoc_daihao <> zhudaihao_TextBox.Text Then

            MsgBox("当前活动文档与主代号名称显示的不一致，请回到总成图文档")

            Exit Sub

        End If

        Dim dgv_row_c As Integer = MxbDataGridView.Rows.Count
        Dim oProgressBar As ProgressBar
        oProgressBar = g_inventorApplication.CreateProgressBar(False, dgv_row_c, "发送数据到服务器，请稍后", False, 0)

        Try


            '将主明细表发送到服务器
            If send_mainMX_CheckBox.Checked = True Then

                ' The main BOM is read from the active drawing and always sent marked as expanded.
                Dim omxzhu As Mingxi = Get_mx(odoc)
                omxzhu.zhankai = "是"
                Dim child_serialj As String = JsonConvert.SerializeObject(omxzhu)
                '接收发送网页返回状态
                Dim post_result_id As String = PostData(urlpath, child_serialj)

                ' PostData returns "ok" on success; any other reply leaves the state text
                ' unchanged for the main BOM.
                If post_result_id = "ok" Then
                    state_TextBox.Text = "已发送"
                    oProgressBar.Message = "主明细发送完成"
                    oProgressBar.UpdateProgress()
                End If

            End If

            Dim ovault As New Cls_OpenVault


            For i = 0 To dgv_row_c - 1

                Dim omingxi As New Mingxi

                ' Only ticked rows are sent; unticked rows neither post nor advance the progress
                ' bar.
                If MxbDataGridView("check", i).Value = True Then
                    Dim xpath As String = MxbDataGridView("path", i).Value
                    Dim x_idw_path As String = System.IO.Path.ChangeExtension(xpath, "idw")


                    '如果文件夹中有idw,直接读取工程图明细表,保存为json,然后发送到服务器
                    If ovault.VaultIdwExist(x_idw_path) Then

                        g_inventorApplication.SilentOperation = True

                        '打开关联的工程图文件,读取明细表,保存为json,然后发送到服务器
                        Dim oDrawDoc As DrawingDocument

                        ' Opened invisibly so the user's view does not change; it is closed
                        ' without saving after the post.
                        oDrawDoc = g_inventorApplication.Documents.Open(x_idw_path, False)

                        Try
                            ' On failure the row is marked as failed, the drawing is closed and
                            ' the loop moves to the next row.
                            omingxi = Get_mx(oDrawDoc)

                        Catch ex As Exception
                            MsgBox(ex.ToString)
                            MxbDataGridView("state", i).Value = "获取工程图明细失败"
                            oDrawDoc.Close(False)
                            g_inventorApplication.SilentOperation = False
                            Continue For
                        End Try

                        ' The expand flag comes from the grid, not from the drawing, so an edited
                        ' grid value is what the server receives.
                        omingxi.zhankai = MxbDataGridView("zhankai", i).Value

                        Dim child_serialj As String = JsonConvert.SerializeObject(omingxi)
                        '接收发送网页返回状态
                        Dim post_result_id As String = PostData(urlpath, child_serialj)

                        If post_result_id = "ok" Then
                            MxbDataGridView("state", i).Value = "已发送"
                        Else
                            MsgBox(post_result_id)
                            MxbDataGridView("state", i).Value = "发送失败"
                        End If

                        oDrawDoc.Close(False)
                        oDrawDoc = Nothing

                        g_inventorApplication.SilentOperation = False

                    Else

                        omingxi.liaohao = MxbDataGridView("liaohao", i).Value
                        omingxi.daihao = MxbDataGridView("daihao", i).Value
                        omingxi.mingcheng = MxbDataGridView("mingcheng", i).Value
                        omingxi.cailiao = MxbDataGridView("cailiao", i).Value
                        omingxi.weight = MxbDataGridView("zhongliang", i).Value

                        omingxi.zhankai = MxbDataGridView("zhankai", i).Value
                        omingxi.path = MxbDataGridView("path", i).Value

                        Dim x_listNum As String = MxbDataGridView("xuhao", i).Value

                        Dim mxl As New List(Of ZiMingxi)

                        ' Sequence numbers link grid rows back to expandable_mxlist; if none
                        ' match, an empty child list is sent, and if several match, the last one
                        ' wins.
                        For Each ozmx As ExpandableMX In expandable_mxlist

                            If ozmx.xuhao = x_listNum Then
                                mxl = ozmx.childlist
                            End If

                        Next

                        omingxi.mxl = mxl

                        Dim child_serialj As String = JsonConvert.SerializeObject(omingxi)
                        '接收发送网页返回状态
                        Dim post_result_id As String = PostData(urlpath, child_serialj)

                        If post_result_id = "ok" Then
                            MxbDataGridView("state", i).Value = "已发送"
                        Else
                            MsgBox(post_result_id)
                            MxbDataGridView("state", i).Value = "发送失败"
                        End If

                    End If

                    Dim idw_types As String = ""
                    If MxbDataGridView("idw", i).Value = "是" Then
                        idw_types = "工程图明细栏数据"
                    End If

                    ' The note is appended when the idw column says "是", marking that drawing
                    ' parts-list data was used.
                    oProgressBar.Message = "当前发送：" + MxbDataGridView("daihao", i).Value + " " + MxbDataGridView("mingcheng", i).Value + " " + idw_types
                    oProgressBar.UpdateProgress()

                End If


            Next

            oProgressBar.Close()

            MsgBox("操作完成")

        Catch ex As Exception

            ' Any exception outside the per-row drawing read stops the whole send, so later rows
            ' are not processed.
            MsgBox(ex.ToString)

            oProgressBar.Close()

        End Try

    End Sub

    Private Sub MxbDataGridView_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles MxbDataGridView.CellMouseDown
        If e.Button = MouseButtons.Right Then
            ' Header cells have index -1 and are ignored.
            If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
                ' Right-clicking an unselected row replaces the selection with that row;
                ' right-clicking a row that is already selected keeps the multi-row selection.
                If Not MxbDataGridView.Rows(e.RowIndex).Selected Then
                    MxbDataGridView.ClearSelection()
                    MxbDataGridView.Rows(e.RowIndex).Selected = True
                End If

                ' The clicked cell becomes current, since the menu reads CurrentRow; moving it clears
                ' the selection, so a multi-row selection made earlier is selected again.
                Dim kept_rows = MxbDataGridView.SelectedRows.Cast(Of DataGridViewRow).ToList()
                MxbDataGridView.CurrentCell = MxbDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
                kept_rows.ForEach(Sub(r) r.Selected = True)
            End If
        End If

    End Sub

    Private Sub 打开ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 打开ToolStripMenuItem.Click
        Dim crow As Integer = MxbDataGridView.CurrentRow.Index
        ' The cell is read by index 10, so the grid's column order must keep the model path in
        ' that position.
        Dim fname As String = MxbDataGridView.Item(10, crow).Value

        Dim idw_path As String = System.IO.Path.ChangeExtension(fname, "idw")

        ' The drawing next to the model opens when it exists on disk; otherwise the model file
        ' itself opens, both visibly.
        If Boo_FileExist(idw_path) Then
            g_inventorApplication.Documents.Open(idw_path, True)
        Else
            g_inventorApplication.Documents.Open(fname, True)
        End If


    End Sub
End Class
