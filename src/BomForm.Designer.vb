<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BomForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MxbDataGridView = New System.Windows.Forms.DataGridView()
        Me.check = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.xuhao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.daihao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.mingcheng = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.shuliang = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cailiao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.zhongliang = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.beizhu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.idw = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.liaohao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.path = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.zhankai = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.state = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.addtime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Send_to_server_Button = New System.Windows.Forms.Button()
        Me.all_select_Button = New System.Windows.Forms.Button()
        Me.unselect_all_Button = New System.Windows.Forms.Button()
        Me.Load_iam_Button = New System.Windows.Forms.Button()
        Me.zhudaihao = New System.Windows.Forms.Label()
        Me.zhudaihao_TextBox = New System.Windows.Forms.TextBox()
        Me.serverstate = New System.Windows.Forms.Label()
        Me.state_TextBox = New System.Windows.Forms.TextBox()
        Me.send_mainMX_CheckBox = New System.Windows.Forms.CheckBox()
        Me.count_Label = New System.Windows.Forms.Label()
        Me.shoulongMX_CheckBox = New System.Windows.Forms.CheckBox()
        Me.ContextMenuStrip_row = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.打开ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.MxbDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip_row.SuspendLayout()
        Me.SuspendLayout()
        '
        'MxbDataGridView
        '
        Me.MxbDataGridView.AllowUserToAddRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MxbDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.MxbDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MxbDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.check, Me.xuhao, Me.daihao, Me.mingcheng, Me.shuliang, Me.cailiao, Me.zhongliang, Me.beizhu, Me.idw, Me.liaohao, Me.path, Me.zhankai, Me.state, Me.addtime})
        Me.MxbDataGridView.Location = New System.Drawing.Point(43, 62)
        Me.MxbDataGridView.Name = "MxbDataGridView"
        Me.MxbDataGridView.RowHeadersVisible = False
        Me.MxbDataGridView.RowTemplate.Height = 23
        Me.MxbDataGridView.Size = New System.Drawing.Size(1040, 513)
        Me.MxbDataGridView.TabIndex = 1
        '
        'check
        '
        Me.check.HeaderText = "选择"
        Me.check.Name = "check"
        '
        'xuhao
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.xuhao.DefaultCellStyle = DataGridViewCellStyle2
        Me.xuhao.HeaderText = "序号"
        Me.xuhao.Name = "xuhao"
        Me.xuhao.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'daihao
        '
        Me.daihao.HeaderText = "代号"
        Me.daihao.Name = "daihao"
        Me.daihao.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'mingcheng
        '
        Me.mingcheng.HeaderText = "名称"
        Me.mingcheng.Name = "mingcheng"
        Me.mingcheng.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'shuliang
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.shuliang.DefaultCellStyle = DataGridViewCellStyle3
        Me.shuliang.HeaderText = "数量"
        Me.shuliang.Name = "shuliang"
        Me.shuliang.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'cailiao
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.cailiao.DefaultCellStyle = DataGridViewCellStyle4
        Me.cailiao.HeaderText = "材料"
        Me.cailiao.Name = "cailiao"
        Me.cailiao.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'zhongliang
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.zhongliang.DefaultCellStyle = DataGridViewCellStyle5
        Me.zhongliang.HeaderText = "重量"
        Me.zhongliang.Name = "zhongliang"
        Me.zhongliang.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'beizhu
        '
        Me.beizhu.HeaderText = "备注"
        Me.beizhu.Name = "beizhu"
        Me.beizhu.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'idw
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.idw.DefaultCellStyle = DataGridViewCellStyle6
        Me.idw.HeaderText = "工程图"
        Me.idw.Name = "idw"
        Me.idw.ReadOnly = True
        Me.idw.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'liaohao
        '
        Me.liaohao.HeaderText = "料号"
        Me.liaohao.Name = "liaohao"
        Me.liaohao.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'path
        '
        Me.path.HeaderText = "文件路径"
        Me.path.Name = "path"
        Me.path.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.path.Visible = False
        '
        'zhankai
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.zhankai.DefaultCellStyle = DataGridViewCellStyle7
        Me.zhankai.HeaderText = "是否展开"
        Me.zhankai.Items.AddRange(New Object() {"是", "否"})
        Me.zhankai.Name = "zhankai"
        '
        'state
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.state.DefaultCellStyle = DataGridViewCellStyle8
        Me.state.HeaderText = "服务状态"
        Me.state.Name = "state"
        Me.state.ReadOnly = True
        Me.state.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'addtime
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.addtime.DefaultCellStyle = DataGridViewCellStyle9
        Me.addtime.HeaderText = "添加时间"
        Me.addtime.Name = "addtime"
        Me.addtime.ReadOnly = True
        Me.addtime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Send_to_server_Button
        '
        Me.Send_to_server_Button.BackColor = System.Drawing.Color.Red
        Me.Send_to_server_Button.Font = New System.Drawing.Font("宋体", 10.0!)
        Me.Send_to_server_Button.Location = New System.Drawing.Point(532, 581)
        Me.Send_to_server_Button.Name = "Send_to_server_Button"
        Me.Send_to_server_Button.Size = New System.Drawing.Size(105, 33)
        Me.Send_to_server_Button.TabIndex = 3
        Me.Send_to_server_Button.Text = "发送到服务器"
        Me.Send_to_server_Button.UseVisualStyleBackColor = False
        '
        'all_select_Button
        '
        Me.all_select_Button.Location = New System.Drawing.Point(43, 584)
        Me.all_select_Button.Name = "all_select_Button"
        Me.all_select_Button.Size = New System.Drawing.Size(65, 23)
        Me.all_select_Button.TabIndex = 4
        Me.all_select_Button.Text = "全选"
        Me.all_select_Button.UseVisualStyleBackColor = True
        '
        'unselect_all_Button
        '
        Me.unselect_all_Button.Location = New System.Drawing.Point(114, 584)
        Me.unselect_all_Button.Name = "unselect_all_Button"
        Me.unselect_all_Button.Size = New System.Drawing.Size(62, 23)
        Me.unselect_all_Button.TabIndex = 5
        Me.unselect_all_Button.Text = "全不选"
        Me.unselect_all_Button.UseVisualStyleBackColor = True
        '
        'Load_iam_Button
        '
        Me.Load_iam_Button.Location = New System.Drawing.Point(216, 587)
        Me.Load_iam_Button.Name = "Load_iam_Button"
        Me.Load_iam_Button.Size = New System.Drawing.Size(90, 23)
        Me.Load_iam_Button.TabIndex = 6
        Me.Load_iam_Button.Text = "加载子装配体"
        Me.Load_iam_Button.UseVisualStyleBackColor = True
        '
        'zhudaihao
        '
        Me.zhudaihao.AutoSize = True
        Me.zhudaihao.Location = New System.Drawing.Point(161, 27)
        Me.zhudaihao.Name = "zhudaihao"
        Me.zhudaihao.Size = New System.Drawing.Size(65, 12)
        Me.zhudaihao.TabIndex = 7
        Me.zhudaihao.Text = "主代号名称"
        '
        'zhudaihao_TextBox
        '
        Me.zhudaihao_TextBox.Location = New System.Drawing.Point(231, 22)
        Me.zhudaihao_TextBox.Name = "zhudaihao_TextBox"
        Me.zhudaihao_TextBox.Size = New System.Drawing.Size(286, 21)
        Me.zhudaihao_TextBox.TabIndex = 8
        '
        'serverstate
        '
        Me.serverstate.AutoSize = True
        Me.serverstate.Location = New System.Drawing.Point(528, 27)
        Me.serverstate.Name = "serverstate"
        Me.serverstate.Size = New System.Drawing.Size(89, 12)
        Me.serverstate.TabIndex = 9
        Me.serverstate.Text = "主明细服务状态"
        '
        'state_TextBox
        '
        Me.state_TextBox.Location = New System.Drawing.Point(624, 22)
        Me.state_TextBox.Name = "state_TextBox"
        Me.state_TextBox.Size = New System.Drawing.Size(141, 21)
        Me.state_TextBox.TabIndex = 10
        '
        'send_mainMX_CheckBox
        '
        Me.send_mainMX_CheckBox.AutoSize = True
        Me.send_mainMX_CheckBox.Location = New System.Drawing.Point(644, 591)
        Me.send_mainMX_CheckBox.Name = "send_mainMX_CheckBox"
        Me.send_mainMX_CheckBox.Size = New System.Drawing.Size(120, 16)
        Me.send_mainMX_CheckBox.TabIndex = 12
        Me.send_mainMX_CheckBox.Text = "同时发送主明细表"
        Me.send_mainMX_CheckBox.UseVisualStyleBackColor = True
        '
        'count_Label
        '
        Me.count_Label.AutoSize = True
        Me.count_Label.Location = New System.Drawing.Point(845, 27)
        Me.count_Label.Name = "count_Label"
        Me.count_Label.Size = New System.Drawing.Size(29, 12)
        Me.count_Label.TabIndex = 13
        Me.count_Label.Text = "行数"
        '
        'shoulongMX_CheckBox
        '
        Me.shoulongMX_CheckBox.AutoSize = True
        Me.shoulongMX_CheckBox.Checked = True
        Me.shoulongMX_CheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.shoulongMX_CheckBox.Location = New System.Drawing.Point(311, 591)
        Me.shoulongMX_CheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.shoulongMX_CheckBox.Name = "shoulongMX_CheckBox"
        Me.shoulongMX_CheckBox.Size = New System.Drawing.Size(144, 16)
        Me.shoulongMX_CheckBox.TabIndex = 14
        Me.shoulongMX_CheckBox.Text = "完成后自动收拢明细栏"
        Me.shoulongMX_CheckBox.UseVisualStyleBackColor = True
        Me.shoulongMX_CheckBox.Visible = False
        '
        'ContextMenuStrip_row
        '
        Me.ContextMenuStrip_row.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.打开ToolStripMenuItem})
        Me.ContextMenuStrip_row.Name = "ContextMenuStrip_row"
        Me.ContextMenuStrip_row.Size = New System.Drawing.Size(181, 48)
        '
        '打开ToolStripMenuItem
        '
        Me.打开ToolStripMenuItem.Name = "打开ToolStripMenuItem"
        Me.打开ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.打开ToolStripMenuItem.Text = "打开"
        '
        'BomForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1116, 617)
        Me.Controls.Add(Me.shoulongMX_CheckBox)
        Me.Controls.Add(Me.count_Label)
        Me.Controls.Add(Me.send_mainMX_CheckBox)
        Me.Controls.Add(Me.state_TextBox)
        Me.Controls.Add(Me.serverstate)
        Me.Controls.Add(Me.zhudaihao_TextBox)
        Me.Controls.Add(Me.zhudaihao)
        Me.Controls.Add(Me.Load_iam_Button)
        Me.Controls.Add(Me.unselect_all_Button)
        Me.Controls.Add(Me.all_select_Button)
        Me.Controls.Add(Me.Send_to_server_Button)
        Me.Controls.Add(Me.MxbDataGridView)
        Me.Name = "BomForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "总成明细数据提取及发送"
        CType(Me.MxbDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_row.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MxbDataGridView As DataGridView
    Friend WithEvents Send_to_server_Button As Button
    Friend WithEvents all_select_Button As Button
    Friend WithEvents unselect_all_Button As Button
    Friend WithEvents Load_iam_Button As Button
    Friend WithEvents zhudaihao As Label
    Friend WithEvents zhudaihao_TextBox As TextBox
    Friend WithEvents serverstate As Label
    Friend WithEvents state_TextBox As TextBox
    Friend WithEvents check As DataGridViewCheckBoxColumn
    Friend WithEvents xuhao As DataGridViewTextBoxColumn
    Friend WithEvents daihao As DataGridViewTextBoxColumn
    Friend WithEvents mingcheng As DataGridViewTextBoxColumn
    Friend WithEvents shuliang As DataGridViewTextBoxColumn
    Friend WithEvents cailiao As DataGridViewTextBoxColumn
    Friend WithEvents zhongliang As DataGridViewTextBoxColumn
    Friend WithEvents beizhu As DataGridViewTextBoxColumn
    Friend WithEvents idw As DataGridViewTextBoxColumn
    Friend WithEvents liaohao As DataGridViewTextBoxColumn
    Friend WithEvents path As DataGridViewTextBoxColumn
    Friend WithEvents zhankai As DataGridViewComboBoxColumn
    Friend WithEvents state As DataGridViewTextBoxColumn
    Friend WithEvents addtime As DataGridViewTextBoxColumn
    Friend WithEvents send_mainMX_CheckBox As CheckBox
    Friend WithEvents count_Label As Label
    Friend WithEvents shoulongMX_CheckBox As CheckBox
    Friend WithEvents ContextMenuStrip_row As ContextMenuStrip
    Friend WithEvents 打开ToolStripMenuItem As ToolStripMenuItem
End Class
