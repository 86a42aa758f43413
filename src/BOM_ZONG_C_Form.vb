' Shows the detail list for the model referenced by the active Inventor drawing, fetched through
' DORDERIXModule using the model file path saved at load. Load_zcmx fills the grid, colours
' expandable rows red and attaches the row context menu to them. The right-click handler treats
' that red colour as the expandable marker, asks for the row's current expansion state to relabel
' the toggle item, and makes the clicked cell current. The menu handlers then read CurrentRow,
' either toggling expansion and reloading, or opening the row's drawing or model. Model_filepath
' must be set by the load handler before any reload.
Imports System.IO
Imports System.IO.Directory
Public Class BOM_ZONG_C_Form
    ''' <summary>
    ''' Full file name of the referenced model, set once in the load handler and used as the query
    ''' key by every reload.
    ''' </summary>
    Private Model_filepath As String = ""
    Private Sub BOM_ZONG_C_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim odoc = g_inventorApplication.ActiveDocument
        ' A drawing with no referenced documents has no model to list, so the form closes before
        ' any field is set.
        If odoc.ReferencedDocuments.Count = 0 Then
            MsgBox("工程图中没有模型。")
            Me.Close()
            Exit Sub
        End If
        ' Inventor collections are 1-based, so this takes the first referenced model.
        Dim model_doc = odoc.ReferencedDocuments.Item(1)
        Dim doc_inf = New clsDocInfo
        doc_inf.odoc = model_doc
        TextBox1.Text = doc_inf.DaiHao
        count_Label.Text = ""
        Model_filepath = model_doc.FullFileName

    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Load_zcmx()
    End Sub
    Private Sub Load_zcmx()
        MxbDataGridView.Rows.Clear()
        ' Rows are added only for the shortfall: five results against zero existing rows adds
        ' five, and the loop then writes by index from 0 to Count-1.
        Dim rows_now = MxbDataGridView.Rows.Count
        Dim zcmx_ls = DORDERIXModule.Get_zcmx_from_server(New ZCMingxi() With {.path = Model_filepath})
        ' A Nothing result leaves the grid empty and the label unchanged.
        If zcmx_ls Is Nothing Then
            MsgBox("没有找到结果")
            Exit Sub
        End If
        Dim add_rows = zcmx_ls.Count - rows_now
        If add_rows > 0 Then
            MxbDataGridView.Rows.Add(zcmx_ls.Count - rows_now)
        End If
        For i = 0 To zcmx_ls.Count - 1
            Dim item As ZCMingxi = zcmx_ls(i)
            MxbDataGridView.Item("xuhao", i).Value = item.xuhao
            MxbDataGridView.Item("liaohao", i).Value = item.liaohao
            MxbDataGridView.Item("daihao", i).Value = item.daihao
            MxbDataGridView.Item("mingcheng", i).Value = item.mingcheng
            MxbDataGridView.Item("shuliang", i).Value = item.shuliang
            MxbDataGridView.Item("cailiao", i).Value = item.cailiao
            MxbDataGridView.Item("zhongliang", i).Value = item.zhongliang
            MxbDataGridView.Item("beizhu", i).Value = item.beizhu
            MxbDataGridView.Item("fuxiang", i).Value = item.fuxiang
            MxbDataGridView.Item("path", i).Value = item.path
            ' CellMouseDown reads this red background back as the sign that a row can be expanded,
            ' so the colour and that check must stay in step.
            If item.expandable = True Then
                MxbDataGridView.Rows(i).DefaultCellStyle.BackColor = Color.Red
                MxbDataGridView.Rows(i).ContextMenuStrip = Me.ContextMenuStrip_row
            End If
        Next
        MxbDataGridView.AutoResizeColumns()
        count_Label.Text = "总行数：" & Str(MxbDataGridView.Rows.Count)
        count_Label.ForeColor = Color.Red
    End Sub
    Private Sub T2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles T2ToolStripMenuItem.Click
        Dim Row_i = MxbDataGridView.CurrentRow.Index '为什么会有两个currentcell
        ' Columns are read by index here (1, 2 and 10), so these indexes depend on the grid's
        ' column order matching the named columns filled in Load_zcmx.
        Dim daihao As String = MxbDataGridView.Item(1, Row_i).Value
        Dim mingcheng As String = MxbDataGridView.Item(2, Row_i).Value
        Dim path As String = MxbDataGridView.Item(10, Row_i).Value
        Dim zhu_zc_info = New ZCMingxi With {.daihao = daihao, .mingcheng = mingcheng, .path = path}
        Dim result = DORDERIXModule.Set_zhankai(zhu_zc_info)
        ' A successful toggle reloads the whole list, which clears the selection, so the same row
        ' index is made current and selected again.
        If result = True Then
            Load_zcmx()
            MxbDataGridView.ClearSelection()
            MxbDataGridView.CurrentCell = MxbDataGridView.Item(1, Row_i)
            MxbDataGridView.Rows(Row_i).Selected = True
        Else
            MsgBox("无法在数据库中查询到选定的明细")
            Exit Sub
        End If
    End Sub

    Private Sub MxbDataGridView_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles MxbDataGridView.CellMouseDown
        '右键点击选择
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
                ' Only rows coloured red in Load_zcmx get the menu relabelled and the selection
                ' handled; right-clicks on other rows change nothing.
                If MxbDataGridView.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Red Then
                    Dim daihao As String = MxbDataGridView.Item(1, e.RowIndex).Value
                    Dim path As String = MxbDataGridView.Item(10, e.RowIndex).Value
                    Dim state = DORDERIXModule.Check_zhumx_state(path, daihao)
                    ' The toggle item gets one label when the reported state matches this value
                    ' and the other label otherwise, so the same T2 handler serves both
                    ' directions.
                    If state.zhankai = "是" Then
                        For Each toolmenu As ToolStripMenuItem In ContextMenuStrip_row.Items
                            If toolmenu.Name = "T2ToolStripMenuItem" Then
                                toolmenu.Text = "取消展开"
                            End If
                        Next
                    Else
                        For Each toolmenu As ToolStripMenuItem In ContextMenuStrip_row.Items
                            If toolmenu.Name = "T2ToolStripMenuItem" Then
                                toolmenu.Text = "设置展开"
                            End If
                        Next
                    End If
                    ' If the clicked row is already selected, the existing multi-row selection is
                    ' kept; otherwise the selection narrows to the clicked row.
                    If MxbDataGridView.Rows(e.RowIndex).Selected = False Then
                        MxbDataGridView.ClearSelection()
                        MxbDataGridView.Rows(e.RowIndex).Selected = True
                    End If
                    ' The clicked cell becomes current, since the menu handlers read CurrentRow;
                    ' moving it clears the selection, so the kept rows are selected again.
                    Dim kept_rows = MxbDataGridView.SelectedRows.Cast(Of DataGridViewRow).ToList()
                    MxbDataGridView.CurrentCell = MxbDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
                    kept_rows.ForEach(Sub(r) r.Selected = True)

                End If
            End If
        End If
    End Sub

    Private Sub T1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles T1ToolStripMenuItem.Click
        Dim Row_i = MxbDataGridView.CurrentRow.Index '为什么会有两个currentcell
        Dim path As String = MxbDataGridView.Item(10, Row_i).Value
        ' The drawing is looked for beside the model under the same base name, so part.iam becomes
        ' part.idw; if that file is absent, the model itself is opened.
        Dim idw_file = IO.Path.ChangeExtension(path, "idw")
        If DORDERIXModule.Boo_FileExist(idw_file) = True Then
            g_inventorApplication.Documents.Open(idw_file, True)
        Else
            g_inventorApplication.Documents.Open(path, True)
        End If
    End Sub

    Private Sub daochu_Button_Click(sender As Object, e As EventArgs) Handles daochu_Button.Click
        Dim odoc = g_inventorApplication.ActiveDocument
        ' Uses the same first referenced model as the load handler.
        Dim model_doc = odoc.ReferencedDocuments.Item(1)
        Dim toexc = New ClsOutToExcel
        Try
            toexc.Daochu(MxbDataGridView, model_doc)
        Finally
            toexc.Dispose()
        End Try
    End Sub
End Class
