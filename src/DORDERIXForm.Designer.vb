Partial Class DORDERIXForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Ti_Button = New System.Windows.Forms.Button()
        Me.FN_TextBox = New System.Windows.Forms.TextBox()
        Me.DaihaoTextBox = New System.Windows.Forms.TextBox()
        Me.MingchengTextBox = New System.Windows.Forms.TextBox()
        Me.CailiaoTextBox = New System.Windows.Forms.TextBox()
        Me.BiaozhuTextBox = New System.Windows.Forms.TextBox()
        Me.ZhongliangTextBox = New System.Windows.Forms.TextBox()
        Me.BeizhuTextBox = New System.Windows.Forms.TextBox()
        Me.ShejiTextBox = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Write_Button = New System.Windows.Forms.Button()
        Me.CpInfoButton = New System.Windows.Forms.Button()
        Me.OnlyDaihaoButton = New System.Windows.Forms.Button()
        Me.OnlyMingChengButton = New System.Windows.Forms.Button()
        Me.OnlyMassButton = New System.Windows.Forms.Button()
        Me.OnlyBeiZhuButton = New System.Windows.Forms.Button()
        Me.OnlySheJiButton = New System.Windows.Forms.Button()
        Me.ChooseMaterialButton = New System.Windows.Forms.Button()
        Me.OnlyCailiaoButton = New System.Windows.Forms.Button()
        Me.OnlyWriteCaiLiaoButton = New System.Windows.Forms.Button()
        Me.OnlyWriteBiaoZhuButton = New System.Windows.Forms.Button()
        Me.OnlyBiaoZhuButton = New System.Windows.Forms.Button()
        Me.OnlyWriteDaihaoButton = New System.Windows.Forms.Button()
        Me.OnlyWriteMingChengButton = New System.Windows.Forms.Button()
        Me.OnlyWriteMassButton = New System.Windows.Forms.Button()
        Me.OnlyWriteBeiZhuButton = New System.Windows.Forms.Button()
        Me.OnlyWriteSheJiButton = New System.Windows.Forms.Button()
        Me.Idw_GroupBox = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.UpdateIdwTemplate_Button = New System.Windows.Forms.Button()
        Me.DwgOut_Button = New System.Windows.Forms.Button()
        Me.SurfaceTexture_Button = New System.Windows.Forms.Button()
        Me.PrintA4_Button = New System.Windows.Forms.Button()
        Me.PrintA3_Button = New System.Windows.Forms.Button()
        Me.PartsList_Out_Button = New System.Windows.Forms.Button()
        Me.PartslistAl_Button = New System.Windows.Forms.Button()
        Me.Partslist_Button = New System.Windows.Forms.Button()
        Me.Printer_ComboBox = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.AdjustPartslist_GroupBox = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.state_Label = New System.Windows.Forms.Label()
        Me.zhankai_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Ti_ZMX_Button = New System.Windows.Forms.Button()
        Me.check_zcmx_Button = New System.Windows.Forms.Button()
        Me.syn_mx_Button = New System.Windows.Forms.Button()
        Me.Partslist_state_RichTextBox = New System.Windows.Forms.RichTextBox()
        Me.Current_pl_Button = New System.Windows.Forms.Button()
        Me.Default_pl_Button = New System.Windows.Forms.Button()
        Me.Apply_pl_Button = New System.Windows.Forms.Button()
        Me.Beizhu_Nud = New System.Windows.Forms.NumericUpDown()
        Me.Cailiao_Nud = New System.Windows.Forms.NumericUpDown()
        Me.Mingcheng_Nud = New System.Windows.Forms.NumericUpDown()
        Me.Daihao_Nud = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ChangeThickness_Button = New System.Windows.Forms.Button()
        Me.OnlyWriteLiaoHaoButton = New System.Windows.Forms.Button()
        Me.OnlyLiaohaoButton = New System.Windows.Forms.Button()
        Me.Printer_GroupBox = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.SheetMetal_GroupBox = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.UnfoldDwgOut = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Thickness_TextBox = New System.Windows.Forms.TextBox()
        Me.LiaoHaoTextBox = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileLocationButton = New System.Windows.Forms.Button()
        Me.OpenModelButton = New System.Windows.Forms.Button()
        Me.OpenIdwButton = New System.Windows.Forms.Button()
        Me.ThumbnailPictureBox = New System.Windows.Forms.PictureBox()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        Me.Idw_GroupBox.SuspendLayout()
        Me.AdjustPartslist_GroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Beizhu_Nud, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Cailiao_Nud, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mingcheng_Nud, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Daihao_Nud, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Printer_GroupBox.SuspendLayout()
        Me.SheetMetal_GroupBox.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.ThumbnailPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Ti_Button
        '
        Me.Ti_Button.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.Ti_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ti_Button.Location = New System.Drawing.Point(12, 451)
        Me.Ti_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Ti_Button.Name = "Ti_Button"
        Me.Ti_Button.Size = New System.Drawing.Size(87, 31)
        Me.Ti_Button.TabIndex = 0
        Me.Ti_Button.Text = "提取"
        Me.ToolTip1.SetToolTip(Me.Ti_Button, "提取所有项目")
        Me.Ti_Button.UseVisualStyleBackColor = False
        '
        'FN_TextBox
        '
        Me.FN_TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FN_TextBox.Font = New System.Drawing.Font("微软雅黑", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FN_TextBox.Location = New System.Drawing.Point(12, 60)
        Me.FN_TextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.FN_TextBox.Multiline = True
        Me.FN_TextBox.Name = "FN_TextBox"
        Me.FN_TextBox.Size = New System.Drawing.Size(130, 131)
        Me.FN_TextBox.TabIndex = 1
        '
        'DaihaoTextBox
        '
        Me.DaihaoTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DaihaoTextBox.Location = New System.Drawing.Point(61, 194)
        Me.DaihaoTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DaihaoTextBox.Name = "DaihaoTextBox"
        Me.DaihaoTextBox.Size = New System.Drawing.Size(222, 25)
        Me.DaihaoTextBox.TabIndex = 2
        '
        'MingchengTextBox
        '
        Me.MingchengTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MingchengTextBox.Location = New System.Drawing.Point(61, 226)
        Me.MingchengTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MingchengTextBox.Name = "MingchengTextBox"
        Me.MingchengTextBox.Size = New System.Drawing.Size(222, 25)
        Me.MingchengTextBox.TabIndex = 3
        '
        'CailiaoTextBox
        '
        Me.CailiaoTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CailiaoTextBox.Location = New System.Drawing.Point(61, 258)
        Me.CailiaoTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CailiaoTextBox.Name = "CailiaoTextBox"
        Me.CailiaoTextBox.Size = New System.Drawing.Size(222, 25)
        Me.CailiaoTextBox.TabIndex = 4
        '
        'BiaozhuTextBox
        '
        Me.BiaozhuTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BiaozhuTextBox.Location = New System.Drawing.Point(61, 290)
        Me.BiaozhuTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BiaozhuTextBox.Name = "BiaozhuTextBox"
        Me.BiaozhuTextBox.Size = New System.Drawing.Size(222, 25)
        Me.BiaozhuTextBox.TabIndex = 5
        '
        'ZhongliangTextBox
        '
        Me.ZhongliangTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ZhongliangTextBox.Location = New System.Drawing.Point(61, 324)
        Me.ZhongliangTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ZhongliangTextBox.Name = "ZhongliangTextBox"
        Me.ZhongliangTextBox.Size = New System.Drawing.Size(222, 25)
        Me.ZhongliangTextBox.TabIndex = 6
        '
        'BeizhuTextBox
        '
        Me.BeizhuTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BeizhuTextBox.Location = New System.Drawing.Point(61, 358)
        Me.BeizhuTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BeizhuTextBox.Name = "BeizhuTextBox"
        Me.BeizhuTextBox.Size = New System.Drawing.Size(222, 25)
        Me.BeizhuTextBox.TabIndex = 7
        '
        'ShejiTextBox
        '
        Me.ShejiTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ShejiTextBox.Location = New System.Drawing.Point(61, 420)
        Me.ShejiTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ShejiTextBox.Name = "ShejiTextBox"
        Me.ShejiTextBox.Size = New System.Drawing.Size(222, 25)
        Me.ShejiTextBox.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.Label8.Location = New System.Drawing.Point(12, 291)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 22)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "标注"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.Label7.Location = New System.Drawing.Point(12, 358)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 22)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "备注"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.Label5.Location = New System.Drawing.Point(12, 420)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 22)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "设计"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.Label4.Location = New System.Drawing.Point(12, 325)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 22)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "重量"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.Label3.Location = New System.Drawing.Point(12, 258)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 22)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "材料"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.Label2.Location = New System.Drawing.Point(12, 228)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 22)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "名称"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.Label1.Location = New System.Drawing.Point(12, 195)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 22)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "代号"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.Label6.Location = New System.Drawing.Point(13, 34)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(270, 24)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "文档信息"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton8, Me.ToolStripButton5, Me.ToolStripButton4, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton10, Me.ToolStripButton7, Me.ToolStripButton9, Me.ToolStripButton6})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(284, 31)
        Me.ToolStrip1.TabIndex = 40
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Write_Button
        '
        Me.Write_Button.BackColor = System.Drawing.Color.Lime
        Me.Write_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Write_Button.Location = New System.Drawing.Point(195, 451)
        Me.Write_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Write_Button.Name = "Write_Button"
        Me.Write_Button.Size = New System.Drawing.Size(84, 31)
        Me.Write_Button.TabIndex = 41
        Me.Write_Button.Text = "写入"
        Me.ToolTip1.SetToolTip(Me.Write_Button, "写入所有项目")
        Me.Write_Button.UseVisualStyleBackColor = False
        '
        'CpInfoButton
        '
        Me.CpInfoButton.BackColor = System.Drawing.Color.Yellow
        Me.CpInfoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CpInfoButton.Location = New System.Drawing.Point(107, 451)
        Me.CpInfoButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CpInfoButton.Name = "CpInfoButton"
        Me.CpInfoButton.Size = New System.Drawing.Size(80, 31)
        Me.CpInfoButton.TabIndex = 43
        Me.CpInfoButton.Text = "复制"
        Me.ToolTip1.SetToolTip(Me.CpInfoButton, "复制文本信息到剪切板")
        Me.CpInfoButton.UseVisualStyleBackColor = False
        '
        'OnlyDaihaoButton
        '
        Me.OnlyDaihaoButton.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.OnlyDaihaoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyDaihaoButton.Location = New System.Drawing.Point(233, 195)
        Me.OnlyDaihaoButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyDaihaoButton.Name = "OnlyDaihaoButton"
        Me.OnlyDaihaoButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyDaihaoButton.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.OnlyDaihaoButton, "仅提取该项")
        Me.OnlyDaihaoButton.UseVisualStyleBackColor = False
        '
        'OnlyMingChengButton
        '
        Me.OnlyMingChengButton.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.OnlyMingChengButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyMingChengButton.Location = New System.Drawing.Point(233, 228)
        Me.OnlyMingChengButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyMingChengButton.Name = "OnlyMingChengButton"
        Me.OnlyMingChengButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyMingChengButton.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.OnlyMingChengButton, "仅提取该项")
        Me.OnlyMingChengButton.UseVisualStyleBackColor = False
        '
        'OnlyMassButton
        '
        Me.OnlyMassButton.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.OnlyMassButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyMassButton.Location = New System.Drawing.Point(233, 325)
        Me.OnlyMassButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyMassButton.Name = "OnlyMassButton"
        Me.OnlyMassButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyMassButton.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.OnlyMassButton, "仅提取该项")
        Me.OnlyMassButton.UseVisualStyleBackColor = False
        '
        'OnlyBeiZhuButton
        '
        Me.OnlyBeiZhuButton.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.OnlyBeiZhuButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyBeiZhuButton.Location = New System.Drawing.Point(233, 359)
        Me.OnlyBeiZhuButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyBeiZhuButton.Name = "OnlyBeiZhuButton"
        Me.OnlyBeiZhuButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyBeiZhuButton.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.OnlyBeiZhuButton, "仅提取该项")
        Me.OnlyBeiZhuButton.UseVisualStyleBackColor = False
        '
        'OnlySheJiButton
        '
        Me.OnlySheJiButton.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.OnlySheJiButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlySheJiButton.Location = New System.Drawing.Point(233, 421)
        Me.OnlySheJiButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlySheJiButton.Name = "OnlySheJiButton"
        Me.OnlySheJiButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlySheJiButton.TabIndex = 48
        Me.ToolTip1.SetToolTip(Me.OnlySheJiButton, "仅提取该项")
        Me.OnlySheJiButton.UseVisualStyleBackColor = False
        '
        'ChooseMaterialButton
        '
        Me.ChooseMaterialButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChooseMaterialButton.Location = New System.Drawing.Point(245, 260)
        Me.ChooseMaterialButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChooseMaterialButton.Name = "ChooseMaterialButton"
        Me.ChooseMaterialButton.Size = New System.Drawing.Size(37, 58)
        Me.ChooseMaterialButton.TabIndex = 52
        Me.ChooseMaterialButton.Text = "材料"
        Me.ChooseMaterialButton.UseVisualStyleBackColor = True
        Me.ChooseMaterialButton.Visible = False
        '
        'OnlyCailiaoButton
        '
        Me.OnlyCailiaoButton.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.OnlyCailiaoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyCailiaoButton.Location = New System.Drawing.Point(233, 259)
        Me.OnlyCailiaoButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyCailiaoButton.Name = "OnlyCailiaoButton"
        Me.OnlyCailiaoButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyCailiaoButton.TabIndex = 53
        Me.ToolTip1.SetToolTip(Me.OnlyCailiaoButton, "仅提取该项")
        Me.OnlyCailiaoButton.UseVisualStyleBackColor = False
        '
        'OnlyWriteCaiLiaoButton
        '
        Me.OnlyWriteCaiLiaoButton.BackColor = System.Drawing.Color.Lime
        Me.OnlyWriteCaiLiaoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyWriteCaiLiaoButton.Location = New System.Drawing.Point(259, 259)
        Me.OnlyWriteCaiLiaoButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyWriteCaiLiaoButton.Name = "OnlyWriteCaiLiaoButton"
        Me.OnlyWriteCaiLiaoButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyWriteCaiLiaoButton.TabIndex = 54
        Me.ToolTip1.SetToolTip(Me.OnlyWriteCaiLiaoButton, "仅写入该项")
        Me.OnlyWriteCaiLiaoButton.UseVisualStyleBackColor = False
        '
        'OnlyWriteBiaoZhuButton
        '
        Me.OnlyWriteBiaoZhuButton.BackColor = System.Drawing.Color.Lime
        Me.OnlyWriteBiaoZhuButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyWriteBiaoZhuButton.Location = New System.Drawing.Point(259, 291)
        Me.OnlyWriteBiaoZhuButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyWriteBiaoZhuButton.Name = "OnlyWriteBiaoZhuButton"
        Me.OnlyWriteBiaoZhuButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyWriteBiaoZhuButton.TabIndex = 56
        Me.ToolTip1.SetToolTip(Me.OnlyWriteBiaoZhuButton, "仅写入该项")
        Me.OnlyWriteBiaoZhuButton.UseVisualStyleBackColor = False
        '
        'OnlyBiaoZhuButton
        '
        Me.OnlyBiaoZhuButton.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.OnlyBiaoZhuButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyBiaoZhuButton.Location = New System.Drawing.Point(233, 291)
        Me.OnlyBiaoZhuButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyBiaoZhuButton.Name = "OnlyBiaoZhuButton"
        Me.OnlyBiaoZhuButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyBiaoZhuButton.TabIndex = 55
        Me.ToolTip1.SetToolTip(Me.OnlyBiaoZhuButton, "仅提取该项")
        Me.OnlyBiaoZhuButton.UseVisualStyleBackColor = False
        '
        'OnlyWriteDaihaoButton
        '
        Me.OnlyWriteDaihaoButton.BackColor = System.Drawing.Color.Lime
        Me.OnlyWriteDaihaoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyWriteDaihaoButton.Location = New System.Drawing.Point(257, 195)
        Me.OnlyWriteDaihaoButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyWriteDaihaoButton.Name = "OnlyWriteDaihaoButton"
        Me.OnlyWriteDaihaoButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyWriteDaihaoButton.TabIndex = 57
        Me.ToolTip1.SetToolTip(Me.OnlyWriteDaihaoButton, "仅写入该项")
        Me.OnlyWriteDaihaoButton.UseVisualStyleBackColor = False
        '
        'OnlyWriteMingChengButton
        '
        Me.OnlyWriteMingChengButton.BackColor = System.Drawing.Color.Lime
        Me.OnlyWriteMingChengButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyWriteMingChengButton.Location = New System.Drawing.Point(257, 228)
        Me.OnlyWriteMingChengButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyWriteMingChengButton.Name = "OnlyWriteMingChengButton"
        Me.OnlyWriteMingChengButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyWriteMingChengButton.TabIndex = 58
        Me.ToolTip1.SetToolTip(Me.OnlyWriteMingChengButton, "仅写入该项")
        Me.OnlyWriteMingChengButton.UseVisualStyleBackColor = False
        '
        'OnlyWriteMassButton
        '
        Me.OnlyWriteMassButton.BackColor = System.Drawing.Color.Lime
        Me.OnlyWriteMassButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyWriteMassButton.Location = New System.Drawing.Point(257, 325)
        Me.OnlyWriteMassButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyWriteMassButton.Name = "OnlyWriteMassButton"
        Me.OnlyWriteMassButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyWriteMassButton.TabIndex = 59
        Me.ToolTip1.SetToolTip(Me.OnlyWriteMassButton, "仅写入该项")
        Me.OnlyWriteMassButton.UseVisualStyleBackColor = False
        '
        'OnlyWriteBeiZhuButton
        '
        Me.OnlyWriteBeiZhuButton.BackColor = System.Drawing.Color.Lime
        Me.OnlyWriteBeiZhuButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyWriteBeiZhuButton.Location = New System.Drawing.Point(257, 359)
        Me.OnlyWriteBeiZhuButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyWriteBeiZhuButton.Name = "OnlyWriteBeiZhuButton"
        Me.OnlyWriteBeiZhuButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyWriteBeiZhuButton.TabIndex = 60
        Me.ToolTip1.SetToolTip(Me.OnlyWriteBeiZhuButton, "仅写入该项")
        Me.OnlyWriteBeiZhuButton.UseVisualStyleBackColor = False
        '
        'OnlyWriteSheJiButton
        '
        Me.OnlyWriteSheJiButton.BackColor = System.Drawing.Color.Lime
        Me.OnlyWriteSheJiButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyWriteSheJiButton.Location = New System.Drawing.Point(257, 421)
        Me.OnlyWriteSheJiButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyWriteSheJiButton.Name = "OnlyWriteSheJiButton"
        Me.OnlyWriteSheJiButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyWriteSheJiButton.TabIndex = 61
        Me.ToolTip1.SetToolTip(Me.OnlyWriteSheJiButton, "仅写入该项")
        Me.OnlyWriteSheJiButton.UseVisualStyleBackColor = False
        '
        'Idw_GroupBox
        '
        Me.Idw_GroupBox.Controls.Add(Me.Label17)
        Me.Idw_GroupBox.Controls.Add(Me.UpdateIdwTemplate_Button)
        Me.Idw_GroupBox.Controls.Add(Me.DwgOut_Button)
        Me.Idw_GroupBox.Controls.Add(Me.SurfaceTexture_Button)
        Me.Idw_GroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Idw_GroupBox.Location = New System.Drawing.Point(7, 489)
        Me.Idw_GroupBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Idw_GroupBox.Name = "Idw_GroupBox"
        Me.Idw_GroupBox.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Idw_GroupBox.Size = New System.Drawing.Size(275, 65)
        Me.Idw_GroupBox.TabIndex = 62
        Me.Idw_GroupBox.TabStop = False
        Me.Idw_GroupBox.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(19, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(52, 15)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "工程图"
        '
        'UpdateIdwTemplate_Button
        '
        Me.UpdateIdwTemplate_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.UpdateIdwTemplate_Button.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.UpdateIdwTemplate_Button.Location = New System.Drawing.Point(100, 25)
        Me.UpdateIdwTemplate_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.UpdateIdwTemplate_Button.Name = "UpdateIdwTemplate_Button"
        Me.UpdateIdwTemplate_Button.Size = New System.Drawing.Size(85, 31)
        Me.UpdateIdwTemplate_Button.TabIndex = 7
        Me.UpdateIdwTemplate_Button.Text = "刷新模板"
        Me.ToolTip1.SetToolTip(Me.UpdateIdwTemplate_Button, "将老图模板或者样式刷新到最新的状态")
        Me.UpdateIdwTemplate_Button.UseVisualStyleBackColor = True
        Me.UpdateIdwTemplate_Button.Visible = False
        '
        'DwgOut_Button
        '
        Me.DwgOut_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DwgOut_Button.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.DwgOut_Button.Location = New System.Drawing.Point(188, 25)
        Me.DwgOut_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DwgOut_Button.Name = "DwgOut_Button"
        Me.DwgOut_Button.Size = New System.Drawing.Size(84, 31)
        Me.DwgOut_Button.TabIndex = 5
        Me.DwgOut_Button.Text = "导出DWG"
        Me.ToolTip1.SetToolTip(Me.DwgOut_Button, "不解释了")
        Me.DwgOut_Button.UseVisualStyleBackColor = True
        '
        'SurfaceTexture_Button
        '
        Me.SurfaceTexture_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SurfaceTexture_Button.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.SurfaceTexture_Button.Location = New System.Drawing.Point(11, 25)
        Me.SurfaceTexture_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SurfaceTexture_Button.Name = "SurfaceTexture_Button"
        Me.SurfaceTexture_Button.Size = New System.Drawing.Size(87, 31)
        Me.SurfaceTexture_Button.TabIndex = 2
        Me.SurfaceTexture_Button.Text = "其余加工"
        Me.ToolTip1.SetToolTip(Me.SurfaceTexture_Button, "工程图右上角添加其余加工或者其余不加工，重复点击以切换")
        Me.SurfaceTexture_Button.UseVisualStyleBackColor = True
        '
        'PrintA4_Button
        '
        Me.PrintA4_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PrintA4_Button.Location = New System.Drawing.Point(39, 56)
        Me.PrintA4_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PrintA4_Button.Name = "PrintA4_Button"
        Me.PrintA4_Button.Size = New System.Drawing.Size(84, 31)
        Me.PrintA4_Button.TabIndex = 1
        Me.PrintA4_Button.Text = "A4打印"
        Me.ToolTip1.SetToolTip(Me.PrintA4_Button, "自动在默认打印机上以最佳比例打印A4图纸")
        Me.PrintA4_Button.UseVisualStyleBackColor = True
        '
        'PrintA3_Button
        '
        Me.PrintA3_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PrintA3_Button.Location = New System.Drawing.Point(152, 56)
        Me.PrintA3_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PrintA3_Button.Name = "PrintA3_Button"
        Me.PrintA3_Button.Size = New System.Drawing.Size(84, 31)
        Me.PrintA3_Button.TabIndex = 0
        Me.PrintA3_Button.Text = "A3打印"
        Me.ToolTip1.SetToolTip(Me.PrintA3_Button, "自动在默认打印机上以最佳比例打印A3图纸")
        Me.PrintA3_Button.UseVisualStyleBackColor = True
        '
        'PartsList_Out_Button
        '
        Me.PartsList_Out_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PartsList_Out_Button.Location = New System.Drawing.Point(187, 25)
        Me.PartsList_Out_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PartsList_Out_Button.Name = "PartsList_Out_Button"
        Me.PartsList_Out_Button.Size = New System.Drawing.Size(85, 31)
        Me.PartsList_Out_Button.TabIndex = 6
        Me.PartsList_Out_Button.Text = "导出明细"
        Me.ToolTip1.SetToolTip(Me.PartsList_Out_Button, "导出明细栏到Excel")
        Me.PartsList_Out_Button.UseVisualStyleBackColor = True
        Me.PartsList_Out_Button.Visible = False
        '
        'PartslistAl_Button
        '
        Me.PartslistAl_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PartslistAl_Button.Location = New System.Drawing.Point(147, 25)
        Me.PartslistAl_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PartslistAl_Button.Name = "PartslistAl_Button"
        Me.PartslistAl_Button.Size = New System.Drawing.Size(87, 31)
        Me.PartslistAl_Button.TabIndex = 4
        Me.PartslistAl_Button.Text = "对齐明细"
        Me.ToolTip1.SetToolTip(Me.PartslistAl_Button, "如果明细栏发生位移，可用此功能自动复位")
        Me.PartslistAl_Button.UseVisualStyleBackColor = True
        '
        'Partslist_Button
        '
        Me.Partslist_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Partslist_Button.Location = New System.Drawing.Point(45, 25)
        Me.Partslist_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Partslist_Button.Name = "Partslist_Button"
        Me.Partslist_Button.Size = New System.Drawing.Size(87, 31)
        Me.Partslist_Button.TabIndex = 3
        Me.Partslist_Button.Text = "生成明细"
        Me.ToolTip1.SetToolTip(Me.Partslist_Button, "自动在标题栏上生成明细栏")
        Me.Partslist_Button.UseVisualStyleBackColor = True
        '
        'Printer_ComboBox
        '
        Me.Printer_ComboBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Printer_ComboBox.FormattingEnabled = True
        Me.Printer_ComboBox.Location = New System.Drawing.Point(13, 25)
        Me.Printer_ComboBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Printer_ComboBox.Name = "Printer_ComboBox"
        Me.Printer_ComboBox.Size = New System.Drawing.Size(253, 23)
        Me.Printer_ComboBox.TabIndex = 38
        '
        'AdjustPartslist_GroupBox
        '
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Label16)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Button1)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.GroupBox1)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Partslist_state_RichTextBox)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Current_pl_Button)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Default_pl_Button)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Apply_pl_Button)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Beizhu_Nud)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Cailiao_Nud)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Mingcheng_Nud)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Daihao_Nud)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Label9)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Label10)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Label11)
        Me.AdjustPartslist_GroupBox.Controls.Add(Me.Label12)
        Me.AdjustPartslist_GroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AdjustPartslist_GroupBox.Location = New System.Drawing.Point(7, 672)
        Me.AdjustPartslist_GroupBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.AdjustPartslist_GroupBox.Name = "AdjustPartslist_GroupBox"
        Me.AdjustPartslist_GroupBox.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.AdjustPartslist_GroupBox.Size = New System.Drawing.Size(275, 332)
        Me.AdjustPartslist_GroupBox.TabIndex = 64
        Me.AdjustPartslist_GroupBox.TabStop = False
        Me.ToolTip1.SetToolTip(Me.AdjustPartslist_GroupBox, "调整明细栏部分列宽，以实现最近展示")
        Me.AdjustPartslist_GroupBox.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(15, 1)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(82, 15)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "明细表列宽"
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(85, 136)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(43, 31)
        Me.Button1.TabIndex = 26
        Me.Button1.Text = "GB"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.state_Label)
        Me.GroupBox1.Controls.Add(Me.zhankai_CheckBox)
        Me.GroupBox1.Controls.Add(Me.Ti_ZMX_Button)
        Me.GroupBox1.Controls.Add(Me.check_zcmx_Button)
        Me.GroupBox1.Controls.Add(Me.syn_mx_Button)
        Me.GroupBox1.Controls.Add(Me.PartslistAl_Button)
        Me.GroupBox1.Controls.Add(Me.PartsList_Out_Button)
        Me.GroupBox1.Controls.Add(Me.Partslist_Button)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 199)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(267, 125)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(11, 1)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(67, 15)
        Me.Label15.TabIndex = 75
        Me.Label15.Text = "明细处理"
        '
        'state_Label
        '
        Me.state_Label.AutoSize = True
        Me.state_Label.Location = New System.Drawing.Point(164, 69)
        Me.state_Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.state_Label.Name = "state_Label"
        Me.state_Label.Size = New System.Drawing.Size(97, 15)
        Me.state_Label.TabIndex = 74
        Me.state_Label.Text = "当前明细离线"
        Me.state_Label.Visible = False
        '
        'zhankai_CheckBox
        '
        Me.zhankai_CheckBox.AutoSize = True
        Me.zhankai_CheckBox.Checked = True
        Me.zhankai_CheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.zhankai_CheckBox.Location = New System.Drawing.Point(105, 68)
        Me.zhankai_CheckBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.zhankai_CheckBox.Name = "zhankai_CheckBox"
        Me.zhankai_CheckBox.Size = New System.Drawing.Size(59, 19)
        Me.zhankai_CheckBox.TabIndex = 73
        Me.zhankai_CheckBox.Text = "展开"
        Me.zhankai_CheckBox.UseVisualStyleBackColor = True
        Me.zhankai_CheckBox.Visible = False
        '
        'Ti_ZMX_Button
        '
        Me.Ti_ZMX_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ti_ZMX_Button.Location = New System.Drawing.Point(48, 108)
        Me.Ti_ZMX_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Ti_ZMX_Button.Name = "Ti_ZMX_Button"
        Me.Ti_ZMX_Button.Size = New System.Drawing.Size(87, 31)
        Me.Ti_ZMX_Button.TabIndex = 72
        Me.Ti_ZMX_Button.Text = "数据提取"
        Me.ToolTip1.SetToolTip(Me.Ti_ZMX_Button, "导出明细栏到Excel")
        Me.Ti_ZMX_Button.UseVisualStyleBackColor = True
        Me.Ti_ZMX_Button.Visible = False
        '
        'check_zcmx_Button
        '
        Me.check_zcmx_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.check_zcmx_Button.Location = New System.Drawing.Point(147, 108)
        Me.check_zcmx_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.check_zcmx_Button.Name = "check_zcmx_Button"
        Me.check_zcmx_Button.Size = New System.Drawing.Size(87, 31)
        Me.check_zcmx_Button.TabIndex = 71
        Me.check_zcmx_Button.Text = "明细导出"
        Me.ToolTip1.SetToolTip(Me.check_zcmx_Button, "导出明细栏到Excel")
        Me.check_zcmx_Button.UseVisualStyleBackColor = True
        Me.check_zcmx_Button.Visible = False
        '
        'syn_mx_Button
        '
        Me.syn_mx_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.syn_mx_Button.Location = New System.Drawing.Point(13, 62)
        Me.syn_mx_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.syn_mx_Button.Name = "syn_mx_Button"
        Me.syn_mx_Button.Size = New System.Drawing.Size(87, 31)
        Me.syn_mx_Button.TabIndex = 70
        Me.syn_mx_Button.Text = "同步明细"
        Me.ToolTip1.SetToolTip(Me.syn_mx_Button, "导出明细栏到Excel")
        Me.syn_mx_Button.UseVisualStyleBackColor = True
        Me.syn_mx_Button.Visible = False
        '
        'Partslist_state_RichTextBox
        '
        Me.Partslist_state_RichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Partslist_state_RichTextBox.Font = New System.Drawing.Font("Trebuchet MS", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Partslist_state_RichTextBox.Location = New System.Drawing.Point(19, 94)
        Me.Partslist_state_RichTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Partslist_state_RichTextBox.Name = "Partslist_state_RichTextBox"
        Me.Partslist_state_RichTextBox.Size = New System.Drawing.Size(235, 32)
        Me.Partslist_state_RichTextBox.TabIndex = 24
        Me.Partslist_state_RichTextBox.Text = ""
        '
        'Current_pl_Button
        '
        Me.Current_pl_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Current_pl_Button.Location = New System.Drawing.Point(8, 136)
        Me.Current_pl_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Current_pl_Button.Name = "Current_pl_Button"
        Me.Current_pl_Button.Size = New System.Drawing.Size(73, 31)
        Me.Current_pl_Button.TabIndex = 23
        Me.Current_pl_Button.Text = "当前"
        Me.Current_pl_Button.UseVisualStyleBackColor = True
        '
        'Default_pl_Button
        '
        Me.Default_pl_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Default_pl_Button.Location = New System.Drawing.Point(131, 136)
        Me.Default_pl_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Default_pl_Button.Name = "Default_pl_Button"
        Me.Default_pl_Button.Size = New System.Drawing.Size(63, 31)
        Me.Default_pl_Button.TabIndex = 22
        Me.Default_pl_Button.Text = "默认"
        Me.Default_pl_Button.UseVisualStyleBackColor = True
        '
        'Apply_pl_Button
        '
        Me.Apply_pl_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Apply_pl_Button.Location = New System.Drawing.Point(195, 136)
        Me.Apply_pl_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Apply_pl_Button.Name = "Apply_pl_Button"
        Me.Apply_pl_Button.Size = New System.Drawing.Size(77, 31)
        Me.Apply_pl_Button.TabIndex = 21
        Me.Apply_pl_Button.Text = "应用"
        Me.Apply_pl_Button.UseVisualStyleBackColor = True
        '
        'Beizhu_Nud
        '
        Me.Beizhu_Nud.Location = New System.Drawing.Point(197, 60)
        Me.Beizhu_Nud.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Beizhu_Nud.Name = "Beizhu_Nud"
        Me.Beizhu_Nud.Size = New System.Drawing.Size(56, 25)
        Me.Beizhu_Nud.TabIndex = 15
        Me.Beizhu_Nud.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Cailiao_Nud
        '
        Me.Cailiao_Nud.Location = New System.Drawing.Point(64, 60)
        Me.Cailiao_Nud.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Cailiao_Nud.Name = "Cailiao_Nud"
        Me.Cailiao_Nud.Size = New System.Drawing.Size(56, 25)
        Me.Cailiao_Nud.TabIndex = 14
        Me.Cailiao_Nud.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Mingcheng_Nud
        '
        Me.Mingcheng_Nud.Location = New System.Drawing.Point(197, 26)
        Me.Mingcheng_Nud.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Mingcheng_Nud.Name = "Mingcheng_Nud"
        Me.Mingcheng_Nud.Size = New System.Drawing.Size(56, 25)
        Me.Mingcheng_Nud.TabIndex = 13
        Me.Mingcheng_Nud.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Daihao_Nud
        '
        Me.Daihao_Nud.Location = New System.Drawing.Point(64, 26)
        Me.Daihao_Nud.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Daihao_Nud.Name = "Daihao_Nud"
        Me.Daihao_Nud.Size = New System.Drawing.Size(56, 25)
        Me.Daihao_Nud.TabIndex = 12
        Me.Daihao_Nud.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(148, 61)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 17)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "备注"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(15, 61)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(39, 17)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "材料"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Location = New System.Drawing.Point(148, 28)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(39, 17)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "名称"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Location = New System.Drawing.Point(15, 28)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(39, 17)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "代号"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChangeThickness_Button
        '
        Me.ChangeThickness_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChangeThickness_Button.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ChangeThickness_Button.Location = New System.Drawing.Point(121, 26)
        Me.ChangeThickness_Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChangeThickness_Button.Name = "ChangeThickness_Button"
        Me.ChangeThickness_Button.Size = New System.Drawing.Size(64, 31)
        Me.ChangeThickness_Button.TabIndex = 42
        Me.ChangeThickness_Button.Text = "确定"
        Me.ToolTip1.SetToolTip(Me.ChangeThickness_Button, "更改钣金件厚度")
        Me.ChangeThickness_Button.UseVisualStyleBackColor = True
        '
        'OnlyWriteLiaoHaoButton
        '
        Me.OnlyWriteLiaoHaoButton.BackColor = System.Drawing.Color.Lime
        Me.OnlyWriteLiaoHaoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyWriteLiaoHaoButton.Location = New System.Drawing.Point(257, 390)
        Me.OnlyWriteLiaoHaoButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyWriteLiaoHaoButton.Name = "OnlyWriteLiaoHaoButton"
        Me.OnlyWriteLiaoHaoButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyWriteLiaoHaoButton.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.OnlyWriteLiaoHaoButton, "仅写入该项")
        Me.OnlyWriteLiaoHaoButton.UseVisualStyleBackColor = False
        '
        'OnlyLiaohaoButton
        '
        Me.OnlyLiaohaoButton.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.OnlyLiaohaoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlyLiaohaoButton.Location = New System.Drawing.Point(233, 390)
        Me.OnlyLiaohaoButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OnlyLiaohaoButton.Name = "OnlyLiaohaoButton"
        Me.OnlyLiaohaoButton.Size = New System.Drawing.Size(24, 22)
        Me.OnlyLiaohaoButton.TabIndex = 68
        Me.ToolTip1.SetToolTip(Me.OnlyLiaohaoButton, "仅提取该项")
        Me.OnlyLiaohaoButton.UseVisualStyleBackColor = False
        '
        'Printer_GroupBox
        '
        Me.Printer_GroupBox.Controls.Add(Me.Label18)
        Me.Printer_GroupBox.Controls.Add(Me.Printer_ComboBox)
        Me.Printer_GroupBox.Controls.Add(Me.PrintA4_Button)
        Me.Printer_GroupBox.Controls.Add(Me.PrintA3_Button)
        Me.Printer_GroupBox.Location = New System.Drawing.Point(7, 561)
        Me.Printer_GroupBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Printer_GroupBox.Name = "Printer_GroupBox"
        Me.Printer_GroupBox.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Printer_GroupBox.Size = New System.Drawing.Size(272, 101)
        Me.Printer_GroupBox.TabIndex = 63
        Me.Printer_GroupBox.TabStop = False
        Me.Printer_GroupBox.Visible = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(17, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(82, 15)
        Me.Label18.TabIndex = 39
        Me.Label18.Text = "工程图打印"
        '
        'SheetMetal_GroupBox
        '
        Me.SheetMetal_GroupBox.Controls.Add(Me.Label19)
        Me.SheetMetal_GroupBox.Controls.Add(Me.UnfoldDwgOut)
        Me.SheetMetal_GroupBox.Controls.Add(Me.Label13)
        Me.SheetMetal_GroupBox.Controls.Add(Me.ChangeThickness_Button)
        Me.SheetMetal_GroupBox.Controls.Add(Me.Thickness_TextBox)
        Me.SheetMetal_GroupBox.Location = New System.Drawing.Point(17, 1010)
        Me.SheetMetal_GroupBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SheetMetal_GroupBox.Name = "SheetMetal_GroupBox"
        Me.SheetMetal_GroupBox.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SheetMetal_GroupBox.Size = New System.Drawing.Size(267, 74)
        Me.SheetMetal_GroupBox.TabIndex = 65
        Me.SheetMetal_GroupBox.TabStop = False
        Me.SheetMetal_GroupBox.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(11, 1)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(52, 15)
        Me.Label19.TabIndex = 45
        Me.Label19.Text = "钣金件"
        '
        'UnfoldDwgOut
        '
        Me.UnfoldDwgOut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.UnfoldDwgOut.Location = New System.Drawing.Point(187, 26)
        Me.UnfoldDwgOut.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.UnfoldDwgOut.Name = "UnfoldDwgOut"
        Me.UnfoldDwgOut.Size = New System.Drawing.Size(75, 31)
        Me.UnfoldDwgOut.TabIndex = 44
        Me.UnfoldDwgOut.Text = "下料图"
        Me.UnfoldDwgOut.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Location = New System.Drawing.Point(11, 30)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(39, 17)
        Me.Label13.TabIndex = 43
        Me.Label13.Text = "厚度"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Thickness_TextBox
        '
        Me.Thickness_TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Thickness_TextBox.Location = New System.Drawing.Point(57, 29)
        Me.Thickness_TextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Thickness_TextBox.Name = "Thickness_TextBox"
        Me.Thickness_TextBox.Size = New System.Drawing.Size(57, 25)
        Me.Thickness_TextBox.TabIndex = 0
        Me.Thickness_TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LiaoHaoTextBox
        '
        Me.LiaoHaoTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LiaoHaoTextBox.Location = New System.Drawing.Point(61, 389)
        Me.LiaoHaoTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.LiaoHaoTextBox.Name = "LiaoHaoTextBox"
        Me.LiaoHaoTextBox.Size = New System.Drawing.Size(222, 25)
        Me.LiaoHaoTextBox.TabIndex = 66
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.Label14.Location = New System.Drawing.Point(12, 389)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 22)
        Me.Label14.TabIndex = 67
        Me.Label14.Text = "料号"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 1084)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 13, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(284, 26)
        Me.StatusStrip1.TabIndex = 72
        Me.StatusStrip1.Text = "SELNOTRA Tools @ SELNOTRA.example"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(128, 20)
        Me.ToolStripStatusLabel1.Text = "Tools @ SELNOTRA.example"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(73, 20)
        Me.ToolStripStatusLabel2.Text = "BY JDOE"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(My.Resources.logo32, System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(34, 24)
        Me.ToolStripDropDownButton1.Text = "ToolStripDropDownButton1"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(122, 26)
        Me.AboutToolStripMenuItem.Text = "关于"
        '
        'OpenFileLocationButton
        '
        Me.OpenFileLocationButton.BackColor = System.Drawing.SystemColors.Control
        Me.OpenFileLocationButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.OpenFileLocationButton.Image = CType(My.Resources.mulu, System.Drawing.Image)
        Me.OpenFileLocationButton.Location = New System.Drawing.Point(115, 164)
        Me.OpenFileLocationButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OpenFileLocationButton.Name = "OpenFileLocationButton"
        Me.OpenFileLocationButton.Size = New System.Drawing.Size(24, 22)
        Me.OpenFileLocationButton.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.OpenFileLocationButton, "转到文件夹")
        Me.OpenFileLocationButton.UseVisualStyleBackColor = False
        '
        'OpenModelButton
        '
        Me.OpenModelButton.BackColor = System.Drawing.SystemColors.Control
        Me.OpenModelButton.BackgroundImage = CType(My.Resources.ipticon, System.Drawing.Image)
        Me.OpenModelButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.OpenModelButton.Location = New System.Drawing.Point(155, 164)
        Me.OpenModelButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OpenModelButton.Name = "OpenModelButton"
        Me.OpenModelButton.Size = New System.Drawing.Size(24, 22)
        Me.OpenModelButton.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.OpenModelButton, "打开模型")
        Me.OpenModelButton.UseVisualStyleBackColor = False
        '
        'OpenIdwButton
        '
        Me.OpenIdwButton.BackColor = System.Drawing.SystemColors.Control
        Me.OpenIdwButton.BackgroundImage = CType(My.Resources.idwicon, System.Drawing.Image)
        Me.OpenIdwButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.OpenIdwButton.Location = New System.Drawing.Point(255, 164)
        Me.OpenIdwButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OpenIdwButton.Name = "OpenIdwButton"
        Me.OpenIdwButton.Size = New System.Drawing.Size(24, 22)
        Me.OpenIdwButton.TabIndex = 49
        Me.ToolTip1.SetToolTip(Me.OpenIdwButton, "打开工程图")
        Me.OpenIdwButton.UseVisualStyleBackColor = False
        '
        'ThumbnailPictureBox
        '
        Me.ThumbnailPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ThumbnailPictureBox.InitialImage = Nothing
        Me.ThumbnailPictureBox.Location = New System.Drawing.Point(152, 60)
        Me.ThumbnailPictureBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ThumbnailPictureBox.Name = "ThumbnailPictureBox"
        Me.ThumbnailPictureBox.Size = New System.Drawing.Size(130, 130)
        Me.ThumbnailPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ThumbnailPictureBox.TabIndex = 42
        Me.ThumbnailPictureBox.TabStop = False
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(My.Resources.muru, System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(29, 28)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        Me.ToolStripButton1.ToolTipText = "转到文件"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Image = CType(My.Resources.copy2, System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(29, 28)
        Me.ToolStripButton8.Text = "ToolStripButton8"
        Me.ToolStripButton8.ToolTipText = "复制设计"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = CType(My.Resources.replace32, System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(29, 28)
        Me.ToolStripButton5.Text = "ToolStripButton5"
        Me.ToolStripButton5.ToolTipText = "实体替换"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(My.Resources.sheetmetalico32, System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(29, 28)
        Me.ToolStripButton4.Text = "ToolStripButton4"
        Me.ToolStripButton4.ToolTipText = "生成常规钣金件"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(My.Resources.plus_minus, System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(29, 28)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        Me.ToolStripButton2.ToolTipText = "标注±0.5"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(My.Resources.R, System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(29, 28)
        Me.ToolStripButton3.Text = "ToolStripButton3"
        Me.ToolStripButton3.ToolTipText = "R个数"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = CType(My.Resources.pingmian32, System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(29, 28)
        Me.ToolStripButton10.Text = "ToolStripButton10"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(My.Resources.centre_of_gravity, System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(29, 28)
        Me.ToolStripButton7.Text = "重心标记"
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton9.Image = CType(My.Resources.logo32, System.Drawing.Image)
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(29, 24)
        Me.ToolStripButton9.Text = "ToolStripButton9"
        Me.ToolStripButton9.ToolTipText = "关于LNV"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton6.Image = CType(My.Resources.setting, System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(29, 24)
        Me.ToolStripButton6.Text = "Vault信息输入"
        Me.ToolStripButton6.Visible = False
        '
        'DORDERIXForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(300, 1100)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.OnlyWriteLiaoHaoButton)
        Me.Controls.Add(Me.OnlyLiaohaoButton)
        Me.Controls.Add(Me.LiaoHaoTextBox)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.SheetMetal_GroupBox)
        Me.Controls.Add(Me.AdjustPartslist_GroupBox)
        Me.Controls.Add(Me.Printer_GroupBox)
        Me.Controls.Add(Me.Idw_GroupBox)
        Me.Controls.Add(Me.OnlyWriteSheJiButton)
        Me.Controls.Add(Me.OnlyWriteBeiZhuButton)
        Me.Controls.Add(Me.OnlyWriteMassButton)
        Me.Controls.Add(Me.OnlyWriteMingChengButton)
        Me.Controls.Add(Me.OnlyWriteDaihaoButton)
        Me.Controls.Add(Me.OnlyWriteBiaoZhuButton)
        Me.Controls.Add(Me.OnlyBiaoZhuButton)
        Me.Controls.Add(Me.OnlyWriteCaiLiaoButton)
        Me.Controls.Add(Me.OnlyCailiaoButton)
        Me.Controls.Add(Me.ChooseMaterialButton)
        Me.Controls.Add(Me.OpenFileLocationButton)
        Me.Controls.Add(Me.OpenModelButton)
        Me.Controls.Add(Me.OpenIdwButton)
        Me.Controls.Add(Me.OnlySheJiButton)
        Me.Controls.Add(Me.OnlyBeiZhuButton)
        Me.Controls.Add(Me.OnlyMassButton)
        Me.Controls.Add(Me.OnlyMingChengButton)
        Me.Controls.Add(Me.OnlyDaihaoButton)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Ti_Button)
        Me.Controls.Add(Me.CpInfoButton)
        Me.Controls.Add(Me.FN_TextBox)
        Me.Controls.Add(Me.ThumbnailPictureBox)
        Me.Controls.Add(Me.Write_Button)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.DaihaoTextBox)
        Me.Controls.Add(Me.MingchengTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CailiaoTextBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ShejiTextBox)
        Me.Controls.Add(Me.BiaozhuTextBox)
        Me.Controls.Add(Me.BeizhuTextBox)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ZhongliangTextBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DORDERIXForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "DORDERIXForm"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Idw_GroupBox.ResumeLayout(False)
        Me.Idw_GroupBox.PerformLayout()
        Me.AdjustPartslist_GroupBox.ResumeLayout(False)
        Me.AdjustPartslist_GroupBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Beizhu_Nud, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Cailiao_Nud, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Mingcheng_Nud, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Daihao_Nud, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Printer_GroupBox.ResumeLayout(False)
        Me.Printer_GroupBox.PerformLayout()
        Me.SheetMetal_GroupBox.ResumeLayout(False)
        Me.SheetMetal_GroupBox.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.ThumbnailPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Ti_Button As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ZhongliangTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BeizhuTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BiaozhuTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ShejiTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MingchengTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CailiaoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DaihaoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents FN_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents ThumbnailPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Write_Button As System.Windows.Forms.Button
    Friend WithEvents CpInfoButton As System.Windows.Forms.Button
    Friend WithEvents OnlySheJiButton As System.Windows.Forms.Button
    Friend WithEvents OnlyBeiZhuButton As System.Windows.Forms.Button
    Friend WithEvents OnlyMassButton As System.Windows.Forms.Button
    Friend WithEvents OnlyMingChengButton As System.Windows.Forms.Button
    Friend WithEvents OnlyDaihaoButton As System.Windows.Forms.Button
    Friend WithEvents OpenIdwButton As System.Windows.Forms.Button
    Friend WithEvents OpenModelButton As System.Windows.Forms.Button
    Friend WithEvents OpenFileLocationButton As System.Windows.Forms.Button
    Friend WithEvents ChooseMaterialButton As System.Windows.Forms.Button
    Friend WithEvents OnlyCailiaoButton As System.Windows.Forms.Button
    Friend WithEvents OnlyWriteCaiLiaoButton As System.Windows.Forms.Button
    Friend WithEvents OnlyWriteBiaoZhuButton As System.Windows.Forms.Button
    Friend WithEvents OnlyBiaoZhuButton As System.Windows.Forms.Button
    Friend WithEvents OnlyWriteSheJiButton As System.Windows.Forms.Button
    Friend WithEvents OnlyWriteBeiZhuButton As System.Windows.Forms.Button
    Friend WithEvents OnlyWriteMassButton As System.Windows.Forms.Button
    Friend WithEvents OnlyWriteMingChengButton As System.Windows.Forms.Button
    Friend WithEvents OnlyWriteDaihaoButton As System.Windows.Forms.Button
    Friend WithEvents Idw_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents UpdateIdwTemplate_Button As System.Windows.Forms.Button
    Friend WithEvents DwgOut_Button As System.Windows.Forms.Button
    Friend WithEvents SurfaceTexture_Button As System.Windows.Forms.Button
    Friend WithEvents PartsList_Out_Button As System.Windows.Forms.Button
    Friend WithEvents PartslistAl_Button As System.Windows.Forms.Button
    Friend WithEvents Partslist_Button As System.Windows.Forms.Button
    Friend WithEvents PrintA3_Button As System.Windows.Forms.Button
    Friend WithEvents Printer_ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PrintA4_Button As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents AdjustPartslist_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents state_Label As System.Windows.Forms.Label
    Friend WithEvents zhankai_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Ti_ZMX_Button As System.Windows.Forms.Button
    Friend WithEvents check_zcmx_Button As System.Windows.Forms.Button
    Friend WithEvents syn_mx_Button As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Daihao_Nud As System.Windows.Forms.NumericUpDown
    Friend WithEvents Cailiao_Nud As System.Windows.Forms.NumericUpDown
    Friend WithEvents Mingcheng_Nud As System.Windows.Forms.NumericUpDown
    Friend WithEvents Beizhu_Nud As System.Windows.Forms.NumericUpDown
    Friend WithEvents Apply_pl_Button As System.Windows.Forms.Button
    Friend WithEvents Current_pl_Button As System.Windows.Forms.Button
    Friend WithEvents Default_pl_Button As System.Windows.Forms.Button
    Friend WithEvents ChangeThickness_Button As System.Windows.Forms.Button
    Friend WithEvents Partslist_state_RichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents Printer_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents UnfoldDwgOut As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Thickness_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents SheetMetal_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LiaoHaoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OnlyWriteLiaoHaoButton As System.Windows.Forms.Button
    Friend WithEvents OnlyLiaohaoButton As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
End Class
