' Shows the parts list of the model that the active Inventor drawing references, and posts it as
' JSON to the BOM server. On load, it reads the main assembly's code and name and asks the server
' for that list's state. The result sets the send button's caption and the expand checkbox. The
' get button fills the grid from Get_mx and keeps those rows in loaded_mxl. The send button
' rebuilds the list from the drawing, swaps in the edited grid rows if a list was loaded, sets the
' expand flag and posts it.
Imports System.Net.Http

Public Class BOM_MXL_SYN_Form
    ' The parts list rows the grid was loaded from; the send writes the grid's cells back into them.
    Private loaded_mxl As List(Of ZiMingxi)
    Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    Private Sub BOM_MXL_SYN_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim oDoc As Inventor.Document
        Dim ZhuasyS As Inventor.Document

        oDoc = g_inventorApplication.ActiveDocument
        If oDoc.ReferencedDocuments.Count = 0 Then
            MsgBox("工程图中没有模型。")
            Me.Close()
            Exit Sub
        End If
        ' ReferencedDocuments is 1-based, so this takes the first document the drawing references
        ' as the main assembly.
        ZhuasyS = oDoc.ReferencedDocuments(1)

        Dim docinfo As New clsDocInfo
        docinfo.odoc = ZhuasyS
        Dim daihao = docinfo.DaiHao
        Dim mingcheng = docinfo.MingCheng

        zhudaihao_TextBox.Text = daihao & " " & mingcheng


        ' The state text is compared with the same fixed string here and in the send handler, so
        ' the server's reply must match it exactly for the button to become an update.
        Dim res = Check_zhumx_state(ZhuasyS.FullDocumentName, daihao)
        state_TextBox.Text = res.state
        If res.state = "服务器中已存在此明细" Then
            Send_singleMX_Button.Text = "更新"
        End If


        ' Any value other than exactly "是", including an empty one, leaves the box unchecked.
        If res.zhankai = "是" Then
            zhankai_CheckBox.Checked = True
        Else
            zhankai_CheckBox.Checked = False
        End If
    End Sub
    Private Sub Load_current_mx()
        ' Clearing first means the grid ends up with exactly one row per list item from this load,
        ' with none left over from a previous one.
        MxbDataGridView.Rows.Clear()
        Dim oDrawDoc As Inventor.DrawingDocument = g_inventorApplication.ActiveDocument


        '取Ｂom长 zi Mingxi 
        Dim row_index As Integer                                              '存储每一行的外层循环变量
        Dim rowscount_datagrid As Integer          'dataGrid 中已有的行数
        rowscount_datagrid = MxbDataGridView.Rows.Count
        Dim res As Mingxi = Get_mx(oDrawDoc)

        Dim ZimxList As List(Of ZiMingxi) = res.mxl
        ' The field holds the same list object the grid is filled from, so the send handler writes
        ' edits straight into these items.
        loaded_mxl = ZimxList
        Dim rows_left As Integer               '要添加的行数
        ' Only the shortfall is added. For example, 5 items and an empty grid gives 5 new rows,
        ' while a zero or negative count adds nothing.
        rows_left = ZimxList.Count - rowscount_datagrid

        If rows_left > 0 Then
            MxbDataGridView.Rows.Add(ZimxList.Count - rowscount_datagrid)
        End If

        ' Row i of the list always goes to grid row i; the send handler relies on this index
        ' pairing to read the edits back.
        For row_index = 0 To ZimxList.Count - 1
            Dim row As ZiMingxi = ZimxList.Item(row_index)

            MxbDataGridView.Item("xuhao", row_index).Value = row.xuhao
            MxbDataGridView.Item("liaohao", row_index).Value = row.liaohao
            MxbDataGridView.Item("daihao", row_index).Value = row.daihao
            MxbDataGridView.Item("mingcheng", row_index).Value = row.mingcheng
            MxbDataGridView.Item("shuliang", row_index).Value = row.shuliang
            MxbDataGridView.Item("cailiao", row_index).Value = row.cailiao
            MxbDataGridView.Item("zhongliang", row_index).Value = row.weight
            MxbDataGridView.Item("beizhu", row_index).Value = row.beizhu

        Next
        MxbDataGridView.AutoResizeColumns()

    End Sub

    Private Sub Send_singleMX_Button_Click(sender As Object, e As EventArgs) Handles Send_singleMX_Button.Click
        If state_TextBox.Text = "服务器中已存在此明细" Then
            ' Answering No abandons the send before anything is read or posted.
            Dim answer As String = MsgBox("服务器中已经存在此明细，是否将表格中的数据覆盖更新到服务器？", MsgBoxStyle.YesNo)
            If answer = vbYes Then
            Else
                Exit Sub
            End If
        End If

        Dim url As String = BomServerUrl & "/inv/"

        Dim odoc = g_inventorApplication.ActiveDocument
        ' The header fields are rebuilt from the active document on each send; only the row list
        ' may be replaced below.
        Dim mx As Mingxi = Get_mx(odoc)
        ' Once the list is loaded, the rows sent are the grid's, with the user's edits; each keeps
        ' its file and expandable flag from the load. A cleared cell (DBNull) goes as "".
        If loaded_mxl IsNot Nothing Then
            For row_index = 0 To loaded_mxl.Count - 1
                Dim row As ZiMingxi = loaded_mxl.Item(row_index)
                row.xuhao = Convert.ToString(MxbDataGridView.Item("xuhao", row_index).Value)
                row.liaohao = Convert.ToString(MxbDataGridView.Item("liaohao", row_index).Value)
                row.daihao = Convert.ToString(MxbDataGridView.Item("daihao", row_index).Value)
                row.mingcheng = Convert.ToString(MxbDataGridView.Item("mingcheng", row_index).Value)
                row.shuliang = Convert.ToString(MxbDataGridView.Item("shuliang", row_index).Value)
                row.cailiao = Convert.ToString(MxbDataGridView.Item("cailiao", row_index).Value)
                row.weight = Convert.ToString(MxbDataGridView.Item("zhongliang", row_index).Value)
                row.beizhu = Convert.ToString(MxbDataGridView.Item("beizhu", row_index).Value)
            Next
            mx.mxl = loaded_mxl
        End If
        If zhankai_CheckBox.Checked = True Then
            ' These are the same "是"/"否" values the load handler reads back from the server.
            mx.zhankai = "是"
        Else : mx.zhankai = "否"
        End If

        Dim jsondata As String = Newtonsoft.Json.JsonConvert.SerializeObject(mx)
        Dim result = PostData(url, jsondata)
        ' Only an exact "ok" reply counts as success; any other result leaves the state unchanged
        ' and shows no message.
        If result = "ok" Then
            state_TextBox.Text = "已发送"
            ' This second assignment is the one that stays, so the next send asks for confirmation
            ' before overwriting.
            state_TextBox.Text = "服务器中已存在此明细"
            MsgBox("成功发送到服务器")

        End If

    End Sub


    Private Sub GetMX_Button_Click(sender As Object, e As EventArgs) Handles GetMX_Button.Click
        ' Reloading replaces the grid and loaded_mxl, so edits not yet sent are lost.
        Load_current_mx()
    End Sub
End Class
