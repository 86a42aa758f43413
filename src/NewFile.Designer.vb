<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewFile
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
        Me.GroupBoxType = New System.Windows.Forms.GroupBox()
        Me.Labelthick = New System.Windows.Forms.Label()
        Me.Thickness_TextBox = New System.Windows.Forms.TextBox()
        Me.RadioButtonWeldment = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAssembly = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSheetMetal = New System.Windows.Forms.RadioButton()
        Me.RadioButtonPart = New System.Windows.Forms.RadioButton()
        Me.GroupBoxTemplate = New System.Windows.Forms.GroupBox()
        Me.RadioButtonCustomTemplate = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDefaultTemplate = New System.Windows.Forms.RadioButton()
        Me.LabelPart = New System.Windows.Forms.Label()
        Me.TextBoxPartTemplate = New System.Windows.Forms.TextBox()
        Me.ButtonBrowsePart = New System.Windows.Forms.Button()
        Me.LabelSheetMetal = New System.Windows.Forms.Label()
        Me.TextBoxSheetMetalTemplate = New System.Windows.Forms.TextBox()
        Me.ButtonBrowseSheetMetal = New System.Windows.Forms.Button()
        Me.LabelAssembly = New System.Windows.Forms.Label()
        Me.TextBoxAssemblyTemplate = New System.Windows.Forms.TextBox()
        Me.ButtonBrowseAssembly = New System.Windows.Forms.Button()
        Me.LabelWeldment = New System.Windows.Forms.Label()
        Me.TextBoxWeldmentTemplate = New System.Windows.Forms.TextBox()
        Me.ButtonBrowseWeldment = New System.Windows.Forms.Button()
        Me.ButtonCreate = New System.Windows.Forms.Button()
        Me.GroupBoxPartinfo = New System.Windows.Forms.GroupBox()
        Me.GetPartNo = New System.Windows.Forms.Button()
        Me.CheckBoxAsFileName = New System.Windows.Forms.CheckBox()
        Me.TextBoxDescription = New System.Windows.Forms.TextBox()
        Me.TextBoxPartNo = New System.Windows.Forms.TextBox()
        Me.LabelDescription = New System.Windows.Forms.Label()
        Me.LabelPartNo = New System.Windows.Forms.Label()
        Me.GroupBoxTemplatePath = New System.Windows.Forms.GroupBox()
        Me.ButtonInsert = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBoxType.SuspendLayout()
        Me.GroupBoxTemplate.SuspendLayout()
        Me.GroupBoxPartinfo.SuspendLayout()
        Me.GroupBoxTemplatePath.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxType
        '
        Me.GroupBoxType.Controls.Add(Me.Labelthick)
        Me.GroupBoxType.Controls.Add(Me.Thickness_TextBox)
        Me.GroupBoxType.Controls.Add(Me.RadioButtonWeldment)
        Me.GroupBoxType.Controls.Add(Me.RadioButtonAssembly)
        Me.GroupBoxType.Controls.Add(Me.RadioButtonSheetMetal)
        Me.GroupBoxType.Controls.Add(Me.RadioButtonPart)
        Me.GroupBoxType.Location = New System.Drawing.Point(18, 20)
        Me.GroupBoxType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBoxType.Name = "GroupBoxType"
        Me.GroupBoxType.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBoxType.Size = New System.Drawing.Size(300, 217)
        Me.GroupBoxType.TabIndex = 0
        Me.GroupBoxType.TabStop = False
        Me.GroupBoxType.Text = "文件类型"
        '
        'Labelthick
        '
        Me.Labelthick.AutoSize = True
        Me.Labelthick.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Labelthick.Location = New System.Drawing.Point(113, 80)
        Me.Labelthick.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Labelthick.Name = "Labelthick"
        Me.Labelthick.Size = New System.Drawing.Size(41, 22)
        Me.Labelthick.TabIndex = 45
        Me.Labelthick.Text = "厚度"
        Me.Labelthick.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Labelthick.Visible = False
        '
        'Thickness_TextBox
        '
        Me.Thickness_TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Thickness_TextBox.Location = New System.Drawing.Point(162, 79)
        Me.Thickness_TextBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Thickness_TextBox.Name = "Thickness_TextBox"
        Me.Thickness_TextBox.Size = New System.Drawing.Size(44, 27)
        Me.Thickness_TextBox.TabIndex = 44
        Me.Thickness_TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Thickness_TextBox.Visible = False
        '
        'RadioButtonWeldment
        '
        Me.RadioButtonWeldment.AutoSize = True
        Me.RadioButtonWeldment.Location = New System.Drawing.Point(30, 167)
        Me.RadioButtonWeldment.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButtonWeldment.Name = "RadioButtonWeldment"
        Me.RadioButtonWeldment.Size = New System.Drawing.Size(75, 24)
        Me.RadioButtonWeldment.TabIndex = 3
        Me.RadioButtonWeldment.TabStop = True
        Me.RadioButtonWeldment.Text = "焊接件"
        Me.RadioButtonWeldment.UseVisualStyleBackColor = True
        '
        'RadioButtonAssembly
        '
        Me.RadioButtonAssembly.AutoSize = True
        Me.RadioButtonAssembly.Location = New System.Drawing.Point(30, 123)
        Me.RadioButtonAssembly.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButtonAssembly.Name = "RadioButtonAssembly"
        Me.RadioButtonAssembly.Size = New System.Drawing.Size(75, 24)
        Me.RadioButtonAssembly.TabIndex = 2
        Me.RadioButtonAssembly.TabStop = True
        Me.RadioButtonAssembly.Text = "装配体"
        Me.RadioButtonAssembly.UseVisualStyleBackColor = True
        '
        'RadioButtonSheetMetal
        '
        Me.RadioButtonSheetMetal.AutoSize = True
        Me.RadioButtonSheetMetal.Location = New System.Drawing.Point(30, 80)
        Me.RadioButtonSheetMetal.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButtonSheetMetal.Name = "RadioButtonSheetMetal"
        Me.RadioButtonSheetMetal.Size = New System.Drawing.Size(75, 24)
        Me.RadioButtonSheetMetal.TabIndex = 1
        Me.RadioButtonSheetMetal.TabStop = True
        Me.RadioButtonSheetMetal.Text = "钣金件"
        Me.RadioButtonSheetMetal.UseVisualStyleBackColor = True
        '
        'RadioButtonPart
        '
        Me.RadioButtonPart.AutoSize = True
        Me.RadioButtonPart.Location = New System.Drawing.Point(30, 37)
        Me.RadioButtonPart.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButtonPart.Name = "RadioButtonPart"
        Me.RadioButtonPart.Size = New System.Drawing.Size(60, 24)
        Me.RadioButtonPart.TabIndex = 0
        Me.RadioButtonPart.TabStop = True
        Me.RadioButtonPart.Text = "零件"
        Me.RadioButtonPart.UseVisualStyleBackColor = True
        '
        'GroupBoxTemplate
        '
        Me.GroupBoxTemplate.Controls.Add(Me.RadioButtonCustomTemplate)
        Me.GroupBoxTemplate.Controls.Add(Me.RadioButtonDefaultTemplate)
        Me.GroupBoxTemplate.Location = New System.Drawing.Point(345, 20)
        Me.GroupBoxTemplate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBoxTemplate.Name = "GroupBoxTemplate"
        Me.GroupBoxTemplate.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBoxTemplate.Size = New System.Drawing.Size(300, 82)
        Me.GroupBoxTemplate.TabIndex = 1
        Me.GroupBoxTemplate.TabStop = False
        Me.GroupBoxTemplate.Text = "模板选择"
        '
        'RadioButtonCustomTemplate
        '
        Me.RadioButtonCustomTemplate.AutoSize = True
        Me.RadioButtonCustomTemplate.Location = New System.Drawing.Point(165, 33)
        Me.RadioButtonCustomTemplate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButtonCustomTemplate.Name = "RadioButtonCustomTemplate"
        Me.RadioButtonCustomTemplate.Size = New System.Drawing.Size(105, 24)
        Me.RadioButtonCustomTemplate.TabIndex = 1
        Me.RadioButtonCustomTemplate.TabStop = True
        Me.RadioButtonCustomTemplate.Text = "自定义模板"
        Me.RadioButtonCustomTemplate.UseVisualStyleBackColor = True
        '
        'RadioButtonDefaultTemplate
        '
        Me.RadioButtonDefaultTemplate.AutoSize = True
        Me.RadioButtonDefaultTemplate.Location = New System.Drawing.Point(30, 33)
        Me.RadioButtonDefaultTemplate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButtonDefaultTemplate.Name = "RadioButtonDefaultTemplate"
        Me.RadioButtonDefaultTemplate.Size = New System.Drawing.Size(90, 24)
        Me.RadioButtonDefaultTemplate.TabIndex = 0
        Me.RadioButtonDefaultTemplate.TabStop = True
        Me.RadioButtonDefaultTemplate.Text = "默认模板"
        Me.RadioButtonDefaultTemplate.UseVisualStyleBackColor = True
        '
        'LabelPart
        '
        Me.LabelPart.AutoSize = True
        Me.LabelPart.Location = New System.Drawing.Point(13, 39)
        Me.LabelPart.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPart.Name = "LabelPart"
        Me.LabelPart.Size = New System.Drawing.Size(54, 20)
        Me.LabelPart.TabIndex = 2
        Me.LabelPart.Text = "零件："
        '
        'TextBoxPartTemplate
        '
        Me.TextBoxPartTemplate.Location = New System.Drawing.Point(78, 34)
        Me.TextBoxPartTemplate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxPartTemplate.Name = "TextBoxPartTemplate"
        Me.TextBoxPartTemplate.Size = New System.Drawing.Size(448, 27)
        Me.TextBoxPartTemplate.TabIndex = 3
        '
        'ButtonBrowsePart
        '
        Me.ButtonBrowsePart.Location = New System.Drawing.Point(534, 30)
        Me.ButtonBrowsePart.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonBrowsePart.Name = "ButtonBrowsePart"
        Me.ButtonBrowsePart.Size = New System.Drawing.Size(90, 38)
        Me.ButtonBrowsePart.TabIndex = 4
        Me.ButtonBrowsePart.Text = "浏览..."
        Me.ButtonBrowsePart.UseVisualStyleBackColor = True
        '
        'LabelSheetMetal
        '
        Me.LabelSheetMetal.AutoSize = True
        Me.LabelSheetMetal.Location = New System.Drawing.Point(13, 89)
        Me.LabelSheetMetal.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSheetMetal.Name = "LabelSheetMetal"
        Me.LabelSheetMetal.Size = New System.Drawing.Size(69, 20)
        Me.LabelSheetMetal.TabIndex = 5
        Me.LabelSheetMetal.Text = "钣金件："
        '
        'TextBoxSheetMetalTemplate
        '
        Me.TextBoxSheetMetalTemplate.Location = New System.Drawing.Point(78, 84)
        Me.TextBoxSheetMetalTemplate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxSheetMetalTemplate.Name = "TextBoxSheetMetalTemplate"
        Me.TextBoxSheetMetalTemplate.Size = New System.Drawing.Size(448, 27)
        Me.TextBoxSheetMetalTemplate.TabIndex = 6
        '
        'ButtonBrowseSheetMetal
        '
        Me.ButtonBrowseSheetMetal.Location = New System.Drawing.Point(534, 80)
        Me.ButtonBrowseSheetMetal.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonBrowseSheetMetal.Name = "ButtonBrowseSheetMetal"
        Me.ButtonBrowseSheetMetal.Size = New System.Drawing.Size(90, 38)
        Me.ButtonBrowseSheetMetal.TabIndex = 7
        Me.ButtonBrowseSheetMetal.Text = "浏览..."
        Me.ButtonBrowseSheetMetal.UseVisualStyleBackColor = True
        '
        'LabelAssembly
        '
        Me.LabelAssembly.AutoSize = True
        Me.LabelAssembly.Location = New System.Drawing.Point(13, 139)
        Me.LabelAssembly.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelAssembly.Name = "LabelAssembly"
        Me.LabelAssembly.Size = New System.Drawing.Size(69, 20)
        Me.LabelAssembly.TabIndex = 8
        Me.LabelAssembly.Text = "装配体："
        '
        'TextBoxAssemblyTemplate
        '
        Me.TextBoxAssemblyTemplate.Location = New System.Drawing.Point(78, 134)
        Me.TextBoxAssemblyTemplate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxAssemblyTemplate.Name = "TextBoxAssemblyTemplate"
        Me.TextBoxAssemblyTemplate.Size = New System.Drawing.Size(448, 27)
        Me.TextBoxAssemblyTemplate.TabIndex = 9
        '
        'ButtonBrowseAssembly
        '
        Me.ButtonBrowseAssembly.Location = New System.Drawing.Point(534, 130)
        Me.ButtonBrowseAssembly.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonBrowseAssembly.Name = "ButtonBrowseAssembly"
        Me.ButtonBrowseAssembly.Size = New System.Drawing.Size(90, 38)
        Me.ButtonBrowseAssembly.TabIndex = 10
        Me.ButtonBrowseAssembly.Text = "浏览..."
        Me.ButtonBrowseAssembly.UseVisualStyleBackColor = True
        '
        'LabelWeldment
        '
        Me.LabelWeldment.AutoSize = True
        Me.LabelWeldment.Location = New System.Drawing.Point(13, 189)
        Me.LabelWeldment.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelWeldment.Name = "LabelWeldment"
        Me.LabelWeldment.Size = New System.Drawing.Size(69, 20)
        Me.LabelWeldment.TabIndex = 11
        Me.LabelWeldment.Text = "焊接件："
        '
        'TextBoxWeldmentTemplate
        '
        Me.TextBoxWeldmentTemplate.Location = New System.Drawing.Point(78, 184)
        Me.TextBoxWeldmentTemplate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxWeldmentTemplate.Name = "TextBoxWeldmentTemplate"
        Me.TextBoxWeldmentTemplate.Size = New System.Drawing.Size(448, 27)
        Me.TextBoxWeldmentTemplate.TabIndex = 12
        '
        'ButtonBrowseWeldment
        '
        Me.ButtonBrowseWeldment.Location = New System.Drawing.Point(534, 180)
        Me.ButtonBrowseWeldment.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonBrowseWeldment.Name = "ButtonBrowseWeldment"
        Me.ButtonBrowseWeldment.Size = New System.Drawing.Size(90, 38)
        Me.ButtonBrowseWeldment.TabIndex = 13
        Me.ButtonBrowseWeldment.Text = "浏览..."
        Me.ButtonBrowseWeldment.UseVisualStyleBackColor = True
        '
        'ButtonCreate
        '
        Me.ButtonCreate.Location = New System.Drawing.Point(532, 486)
        Me.ButtonCreate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonCreate.Name = "ButtonCreate"
        Me.ButtonCreate.Size = New System.Drawing.Size(112, 50)
        Me.ButtonCreate.TabIndex = 14
        Me.ButtonCreate.Text = "新建"
        Me.ButtonCreate.UseVisualStyleBackColor = True
        '
        'GroupBoxPartinfo
        '
        Me.GroupBoxPartinfo.Controls.Add(Me.GetPartNo)
        Me.GroupBoxPartinfo.Controls.Add(Me.CheckBoxAsFileName)
        Me.GroupBoxPartinfo.Controls.Add(Me.TextBoxDescription)
        Me.GroupBoxPartinfo.Controls.Add(Me.TextBoxPartNo)
        Me.GroupBoxPartinfo.Controls.Add(Me.LabelDescription)
        Me.GroupBoxPartinfo.Controls.Add(Me.LabelPartNo)
        Me.GroupBoxPartinfo.Location = New System.Drawing.Point(345, 110)
        Me.GroupBoxPartinfo.Name = "GroupBoxPartinfo"
        Me.GroupBoxPartinfo.Size = New System.Drawing.Size(299, 127)
        Me.GroupBoxPartinfo.TabIndex = 15
        Me.GroupBoxPartinfo.TabStop = False
        Me.GroupBoxPartinfo.Text = "基础属性(文件名)"
        '
        'GetPartNo
        '
        Me.GetPartNo.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.GetPartNo.Location = New System.Drawing.Point(269, 30)
        Me.GetPartNo.Name = "GetPartNo"
        Me.GetPartNo.Size = New System.Drawing.Size(24, 25)
        Me.GetPartNo.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.GetPartNo, "从服务器获取自定义代号")
        Me.GetPartNo.UseVisualStyleBackColor = False
        '
        'CheckBoxAsFileName
        '
        Me.CheckBoxAsFileName.AutoSize = True
        Me.CheckBoxAsFileName.Checked = True
        Me.CheckBoxAsFileName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAsFileName.Location = New System.Drawing.Point(64, 97)
        Me.CheckBoxAsFileName.Name = "CheckBoxAsFileName"
        Me.CheckBoxAsFileName.Size = New System.Drawing.Size(181, 24)
        Me.CheckBoxAsFileName.TabIndex = 18
        Me.CheckBoxAsFileName.Text = "以代号名称作为文件名"
        Me.CheckBoxAsFileName.UseVisualStyleBackColor = True
        '
        'TextBoxDescription
        '
        Me.TextBoxDescription.Location = New System.Drawing.Point(51, 62)
        Me.TextBoxDescription.Name = "TextBoxDescription"
        Me.TextBoxDescription.Size = New System.Drawing.Size(242, 27)
        Me.TextBoxDescription.TabIndex = 3
        '
        'TextBoxPartNo
        '
        Me.TextBoxPartNo.Location = New System.Drawing.Point(51, 29)
        Me.TextBoxPartNo.Name = "TextBoxPartNo"
        Me.TextBoxPartNo.Size = New System.Drawing.Size(242, 27)
        Me.TextBoxPartNo.TabIndex = 2
        '
        'LabelDescription
        '
        Me.LabelDescription.AutoSize = True
        Me.LabelDescription.Location = New System.Drawing.Point(6, 65)
        Me.LabelDescription.Name = "LabelDescription"
        Me.LabelDescription.Size = New System.Drawing.Size(39, 20)
        Me.LabelDescription.TabIndex = 1
        Me.LabelDescription.Text = "名称"
        '
        'LabelPartNo
        '
        Me.LabelPartNo.AutoSize = True
        Me.LabelPartNo.Location = New System.Drawing.Point(6, 31)
        Me.LabelPartNo.Name = "LabelPartNo"
        Me.LabelPartNo.Size = New System.Drawing.Size(39, 20)
        Me.LabelPartNo.TabIndex = 0
        Me.LabelPartNo.Text = "代号"
        '
        'GroupBoxTemplatePath
        '
        Me.GroupBoxTemplatePath.Controls.Add(Me.ButtonBrowseWeldment)
        Me.GroupBoxTemplatePath.Controls.Add(Me.TextBoxWeldmentTemplate)
        Me.GroupBoxTemplatePath.Controls.Add(Me.LabelWeldment)
        Me.GroupBoxTemplatePath.Controls.Add(Me.ButtonBrowseAssembly)
        Me.GroupBoxTemplatePath.Controls.Add(Me.TextBoxAssemblyTemplate)
        Me.GroupBoxTemplatePath.Controls.Add(Me.LabelAssembly)
        Me.GroupBoxTemplatePath.Controls.Add(Me.ButtonBrowseSheetMetal)
        Me.GroupBoxTemplatePath.Controls.Add(Me.TextBoxSheetMetalTemplate)
        Me.GroupBoxTemplatePath.Controls.Add(Me.LabelSheetMetal)
        Me.GroupBoxTemplatePath.Controls.Add(Me.ButtonBrowsePart)
        Me.GroupBoxTemplatePath.Controls.Add(Me.TextBoxPartTemplate)
        Me.GroupBoxTemplatePath.Controls.Add(Me.LabelPart)
        Me.GroupBoxTemplatePath.Location = New System.Drawing.Point(18, 245)
        Me.GroupBoxTemplatePath.Name = "GroupBoxTemplatePath"
        Me.GroupBoxTemplatePath.Size = New System.Drawing.Size(627, 233)
        Me.GroupBoxTemplatePath.TabIndex = 16
        Me.GroupBoxTemplatePath.TabStop = False
        Me.GroupBoxTemplatePath.Text = "模板位置"
        '
        'ButtonInsert
        '
        Me.ButtonInsert.Location = New System.Drawing.Point(412, 486)
        Me.ButtonInsert.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonInsert.Name = "ButtonInsert"
        Me.ButtonInsert.Size = New System.Drawing.Size(112, 50)
        Me.ButtonInsert.TabIndex = 17
        Me.ButtonInsert.Text = "插入"
        Me.ButtonInsert.UseVisualStyleBackColor = True
        Me.ButtonInsert.Visible = False
        '
        'NewFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(662, 550)
        Me.Controls.Add(Me.ButtonInsert)
        Me.Controls.Add(Me.GroupBoxTemplatePath)
        Me.Controls.Add(Me.GroupBoxPartinfo)
        Me.Controls.Add(Me.ButtonCreate)
        Me.Controls.Add(Me.GroupBoxTemplate)
        Me.Controls.Add(Me.GroupBoxType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新建文件"
        Me.GroupBoxType.ResumeLayout(False)
        Me.GroupBoxType.PerformLayout()
        Me.GroupBoxTemplate.ResumeLayout(False)
        Me.GroupBoxTemplate.PerformLayout()
        Me.GroupBoxPartinfo.ResumeLayout(False)
        Me.GroupBoxPartinfo.PerformLayout()
        Me.GroupBoxTemplatePath.ResumeLayout(False)
        Me.GroupBoxTemplatePath.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxType As GroupBox
    Friend WithEvents RadioButtonWeldment As RadioButton
    Friend WithEvents RadioButtonAssembly As RadioButton
    Friend WithEvents RadioButtonSheetMetal As RadioButton
    Friend WithEvents RadioButtonPart As RadioButton
    Friend WithEvents GroupBoxTemplate As GroupBox
    Friend WithEvents RadioButtonCustomTemplate As RadioButton
    Friend WithEvents RadioButtonDefaultTemplate As RadioButton
    Friend WithEvents LabelPart As Label
    Friend WithEvents TextBoxPartTemplate As TextBox
    Friend WithEvents ButtonBrowsePart As Button
    Friend WithEvents LabelSheetMetal As Label
    Friend WithEvents TextBoxSheetMetalTemplate As TextBox
    Friend WithEvents ButtonBrowseSheetMetal As Button
    Friend WithEvents LabelAssembly As Label
    Friend WithEvents TextBoxAssemblyTemplate As TextBox
    Friend WithEvents ButtonBrowseAssembly As Button
    Friend WithEvents LabelWeldment As Label
    Friend WithEvents TextBoxWeldmentTemplate As TextBox
    Friend WithEvents ButtonBrowseWeldment As Button
    Friend WithEvents ButtonCreate As Button
    Friend WithEvents GroupBoxPartinfo As GroupBox
    Friend WithEvents TextBoxDescription As TextBox
    Friend WithEvents TextBoxPartNo As TextBox
    Friend WithEvents LabelDescription As Label
    Friend WithEvents LabelPartNo As Label
    Friend WithEvents GroupBoxTemplatePath As GroupBox
    Friend WithEvents ButtonInsert As Button
    Friend WithEvents CheckBoxAsFileName As CheckBox
    Friend WithEvents Labelthick As Label
    Friend WithEvents Thickness_TextBox As TextBox
    Friend WithEvents GetPartNo As Button
    Friend WithEvents ToolTip1 As ToolTip
End Class
