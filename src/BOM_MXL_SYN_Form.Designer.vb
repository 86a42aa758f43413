<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BOM_MXL_SYN_Form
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.zhankai_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Send_singleMX_Button = New System.Windows.Forms.Button()
        Me.state_TextBox = New System.Windows.Forms.TextBox()
        Me.serverstate = New System.Windows.Forms.Label()
        Me.zhudaihao_TextBox = New System.Windows.Forms.TextBox()
        Me.zhudaihao = New System.Windows.Forms.Label()
        Me.GetMX_Button = New System.Windows.Forms.Button()
        Me.MxbDataGridView = New System.Windows.Forms.DataGridView()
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
        CType(Me.MxbDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'zhankai_CheckBox
        '
        Me.zhankai_CheckBox.AutoSize = True
        Me.zhankai_CheckBox.Location = New System.Drawing.Point(719, 16)
        Me.zhankai_CheckBox.Name = "zhankai_CheckBox"
        Me.zhankai_CheckBox.Size = New System.Drawing.Size(48, 16)
        Me.zhankai_CheckBox.TabIndex = 21
        Me.zhankai_CheckBox.Text = "展开"
        Me.zhankai_CheckBox.UseVisualStyleBackColor = True
        '
        'Send_singleMX_Button
        '
        Me.Send_singleMX_Button.Location = New System.Drawing.Point(786, 12)
        Me.Send_singleMX_Button.Name = "Send_singleMX_Button"
        Me.Send_singleMX_Button.Size = New System.Drawing.Size(75, 23)
        Me.Send_singleMX_Button.TabIndex = 20
        Me.Send_singleMX_Button.Text = "发送"
        Me.Send_singleMX_Button.UseVisualStyleBackColor = True
        '
        'state_TextBox
        '
        Me.state_TextBox.Location = New System.Drawing.Point(547, 12)
        Me.state_TextBox.Name = "state_TextBox"
        Me.state_TextBox.Size = New System.Drawing.Size(141, 21)
        Me.state_TextBox.TabIndex = 19
        '
        'serverstate
        '
        Me.serverstate.AutoSize = True
        Me.serverstate.Location = New System.Drawing.Point(488, 17)
        Me.serverstate.Name = "serverstate"
        Me.serverstate.Size = New System.Drawing.Size(53, 12)
        Me.serverstate.TabIndex = 18
        Me.serverstate.Text = "服务状态"
        '
        'zhudaihao_TextBox
        '
        Me.zhudaihao_TextBox.Location = New System.Drawing.Point(189, 12)
        Me.zhudaihao_TextBox.Name = "zhudaihao_TextBox"
        Me.zhudaihao_TextBox.Size = New System.Drawing.Size(286, 21)
        Me.zhudaihao_TextBox.TabIndex = 17
        '
        'zhudaihao
        '
        Me.zhudaihao.AutoSize = True
        Me.zhudaihao.Location = New System.Drawing.Point(130, 17)
        Me.zhudaihao.Name = "zhudaihao"
        Me.zhudaihao.Size = New System.Drawing.Size(53, 12)
        Me.zhudaihao.TabIndex = 16
        Me.zhudaihao.Text = "代号名称"
        '
        'GetMX_Button
        '
        Me.GetMX_Button.Location = New System.Drawing.Point(12, 12)
        Me.GetMX_Button.Name = "GetMX_Button"
        Me.GetMX_Button.Size = New System.Drawing.Size(99, 23)
        Me.GetMX_Button.TabIndex = 15
        Me.GetMX_Button.Text = "载入当前明细栏"
        Me.GetMX_Button.UseVisualStyleBackColor = True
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
        Me.MxbDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.xuhao, Me.daihao, Me.mingcheng, Me.shuliang, Me.cailiao, Me.zhongliang, Me.beizhu, Me.idw, Me.liaohao, Me.path, Me.zhankai, Me.state, Me.addtime})
        Me.MxbDataGridView.Location = New System.Drawing.Point(12, 52)
        Me.MxbDataGridView.Name = "MxbDataGridView"
        Me.MxbDataGridView.RowHeadersVisible = False
        Me.MxbDataGridView.RowTemplate.Height = 23
        Me.MxbDataGridView.Size = New System.Drawing.Size(1040, 461)
        Me.MxbDataGridView.TabIndex = 14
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
        Me.idw.Visible = False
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
        Me.zhankai.Visible = False
        '
        'state
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.state.DefaultCellStyle = DataGridViewCellStyle8
        Me.state.HeaderText = "服务状态"
        Me.state.Name = "state"
        Me.state.ReadOnly = True
        Me.state.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.state.Visible = False
        '
        'addtime
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.addtime.DefaultCellStyle = DataGridViewCellStyle9
        Me.addtime.HeaderText = "添加时间"
        Me.addtime.Name = "addtime"
        Me.addtime.ReadOnly = True
        Me.addtime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.addtime.Visible = False
        '
        'BOM_MXL_SYN_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1069, 533)
        Me.Controls.Add(Me.zhankai_CheckBox)
        Me.Controls.Add(Me.Send_singleMX_Button)
        Me.Controls.Add(Me.state_TextBox)
        Me.Controls.Add(Me.serverstate)
        Me.Controls.Add(Me.zhudaihao_TextBox)
        Me.Controls.Add(Me.zhudaihao)
        Me.Controls.Add(Me.GetMX_Button)
        Me.Controls.Add(Me.MxbDataGridView)
        Me.Name = "BOM_MXL_SYN_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "同步当前明细栏"
        CType(Me.MxbDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents zhankai_CheckBox As CheckBox
    Friend WithEvents Send_singleMX_Button As Button
    Friend WithEvents state_TextBox As TextBox
    Friend WithEvents serverstate As Label
    Friend WithEvents zhudaihao_TextBox As TextBox
    Friend WithEvents zhudaihao As Label
    Friend WithEvents GetMX_Button As Button
    Friend WithEvents MxbDataGridView As DataGridView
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
End Class
