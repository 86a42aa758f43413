<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BOM_ZONG_C_Form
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
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MxbDataGridView = New System.Windows.Forms.DataGridView()
        Me.xuhao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.daihao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.mingcheng = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.shuliang = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cailiao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.zhongliang = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.beizhu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.fuxiang = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.liaohao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.zhankai = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.path = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ContextMenuStrip_row = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.T1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.T2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.count_Label = New System.Windows.Forms.Label()
        Me.daochu_Button = New System.Windows.Forms.Button()
        CType(Me.MxbDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip_row.SuspendLayout()
        Me.SuspendLayout()
        '
        'MxbDataGridView
        '
        Me.MxbDataGridView.AllowUserToAddRows = False
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle19.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MxbDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.MxbDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MxbDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.xuhao, Me.daihao, Me.mingcheng, Me.shuliang, Me.cailiao, Me.zhongliang, Me.beizhu, Me.fuxiang, Me.liaohao, Me.zhankai, Me.path})
        Me.MxbDataGridView.Location = New System.Drawing.Point(37, 66)
        Me.MxbDataGridView.Name = "MxbDataGridView"
        Me.MxbDataGridView.RowHeadersVisible = False
        Me.MxbDataGridView.RowTemplate.Height = 23
        Me.MxbDataGridView.Size = New System.Drawing.Size(1040, 461)
        Me.MxbDataGridView.TabIndex = 2
        '
        'xuhao
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.xuhao.DefaultCellStyle = DataGridViewCellStyle21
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
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.shuliang.DefaultCellStyle = DataGridViewCellStyle22
        Me.shuliang.HeaderText = "数量"
        Me.shuliang.Name = "shuliang"
        Me.shuliang.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'cailiao
        '
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.cailiao.DefaultCellStyle = DataGridViewCellStyle23
        Me.cailiao.HeaderText = "材料"
        Me.cailiao.Name = "cailiao"
        Me.cailiao.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'zhongliang
        '
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.zhongliang.DefaultCellStyle = DataGridViewCellStyle24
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
        'fuxiang
        '
        Me.fuxiang.HeaderText = "父项"
        Me.fuxiang.Name = "fuxiang"
        Me.fuxiang.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'liaohao
        '
        Me.liaohao.HeaderText = "料号"
        Me.liaohao.Name = "liaohao"
        Me.liaohao.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'zhankai
        '
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.zhankai.DefaultCellStyle = DataGridViewCellStyle25
        Me.zhankai.HeaderText = "是否展开"
        Me.zhankai.Items.AddRange(New Object() {"是", "否"})
        Me.zhankai.Name = "zhankai"
        Me.zhankai.Visible = False
        '
        'path
        '
        Me.path.HeaderText = "路径"
        Me.path.Name = "path"
        Me.path.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(234, 22)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(276, 21)
        Me.TextBox1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(199, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "总成"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(516, 22)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "获取"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip_row
        '
        Me.ContextMenuStrip_row.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.T1ToolStripMenuItem, Me.T2ToolStripMenuItem})
        Me.ContextMenuStrip_row.Name = "ContextMenuStrip_row"
        Me.ContextMenuStrip_row.Size = New System.Drawing.Size(101, 48)
        '
        'T1ToolStripMenuItem
        '
        Me.T1ToolStripMenuItem.Name = "T1ToolStripMenuItem"
        Me.T1ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.T1ToolStripMenuItem.Text = "打开"
        '
        'T2ToolStripMenuItem
        '
        Me.T2ToolStripMenuItem.Name = "T2ToolStripMenuItem"
        Me.T2ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.T2ToolStripMenuItem.Text = "展开"
        '
        'count_Label
        '
        Me.count_Label.AutoSize = True
        Me.count_Label.Location = New System.Drawing.Point(614, 27)
        Me.count_Label.Name = "count_Label"
        Me.count_Label.Size = New System.Drawing.Size(29, 12)
        Me.count_Label.TabIndex = 6
        Me.count_Label.Text = "行数"
        '
        'daochu_Button
        '
        Me.daochu_Button.Location = New System.Drawing.Point(1002, 22)
        Me.daochu_Button.Name = "daochu_Button"
        Me.daochu_Button.Size = New System.Drawing.Size(75, 23)
        Me.daochu_Button.TabIndex = 7
        Me.daochu_Button.Text = "导出"
        Me.daochu_Button.UseVisualStyleBackColor = True
        '
        'BOM_ZONG_C_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1104, 567)
        Me.Controls.Add(Me.daochu_Button)
        Me.Controls.Add(Me.count_Label)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.MxbDataGridView)
        Me.Name = "BOM_ZONG_C_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "总成明细调整"
        CType(Me.MxbDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_row.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MxbDataGridView As DataGridView
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents xuhao As DataGridViewTextBoxColumn
    Friend WithEvents daihao As DataGridViewTextBoxColumn
    Friend WithEvents mingcheng As DataGridViewTextBoxColumn
    Friend WithEvents shuliang As DataGridViewTextBoxColumn
    Friend WithEvents cailiao As DataGridViewTextBoxColumn
    Friend WithEvents zhongliang As DataGridViewTextBoxColumn
    Friend WithEvents beizhu As DataGridViewTextBoxColumn
    Friend WithEvents fuxiang As DataGridViewTextBoxColumn
    Friend WithEvents liaohao As DataGridViewTextBoxColumn
    Friend WithEvents zhankai As DataGridViewComboBoxColumn
    Friend WithEvents path As DataGridViewTextBoxColumn
    Friend WithEvents ContextMenuStrip_row As ContextMenuStrip
    Friend WithEvents T1ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents T2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents count_Label As Label
    Friend WithEvents daochu_Button As Button
End Class
