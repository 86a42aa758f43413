<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Pplate_Form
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.IDW_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Insert_Button = New System.Windows.Forms.Button()
        Me.Return_Button = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Open_Button = New System.Windows.Forms.Button()
        Me.T_TextBox = New System.Windows.Forms.TextBox()
        Me.LB_TextBox = New System.Windows.Forms.TextBox()
        Me.LA_TextBox = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.PPLATE
        Me.PictureBox1.Location = New System.Drawing.Point(3, 6)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(280, 252)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = false
        '
        'IDW_CheckBox
        '
        Me.IDW_CheckBox.AutoSize = true
        Me.IDW_CheckBox.Location = New System.Drawing.Point(359, 164)
        Me.IDW_CheckBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.IDW_CheckBox.Name = "IDW_CheckBox"
        Me.IDW_CheckBox.Size = New System.Drawing.Size(134, 19)
        Me.IDW_CheckBox.TabIndex = 22
        Me.IDW_CheckBox.Text = "同时生成工程图"
        Me.IDW_CheckBox.UseVisualStyleBackColor = true
        '
        'Insert_Button
        '
        Me.Insert_Button.Location = New System.Drawing.Point(473, 208)
        Me.Insert_Button.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Insert_Button.Name = "Insert_Button"
        Me.Insert_Button.Size = New System.Drawing.Size(64, 29)
        Me.Insert_Button.TabIndex = 21
        Me.Insert_Button.Text = "插入"
        Me.Insert_Button.UseVisualStyleBackColor = true
        '
        'Return_Button
        '
        Me.Return_Button.Location = New System.Drawing.Point(307, 208)
        Me.Return_Button.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Return_Button.Name = "Return_Button"
        Me.Return_Button.Size = New System.Drawing.Size(60, 29)
        Me.Return_Button.TabIndex = 20
        Me.Return_Button.Text = "返回"
        Me.Return_Button.UseVisualStyleBackColor = true
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(332, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 15)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "厚度"
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(345, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 15)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "LB"
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(345, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 15)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "LA"
        '
        'Open_Button
        '
        Me.Open_Button.Location = New System.Drawing.Point(376, 208)
        Me.Open_Button.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Open_Button.Name = "Open_Button"
        Me.Open_Button.Size = New System.Drawing.Size(87, 29)
        Me.Open_Button.TabIndex = 16
        Me.Open_Button.Text = "独立打开"
        Me.Open_Button.UseVisualStyleBackColor = true
        '
        'T_TextBox
        '
        Me.T_TextBox.Location = New System.Drawing.Point(393, 120)
        Me.T_TextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.T_TextBox.Name = "T_TextBox"
        Me.T_TextBox.Size = New System.Drawing.Size(100, 25)
        Me.T_TextBox.TabIndex = 15
        '
        'LB_TextBox
        '
        Me.LB_TextBox.Location = New System.Drawing.Point(393, 89)
        Me.LB_TextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LB_TextBox.Name = "LB_TextBox"
        Me.LB_TextBox.Size = New System.Drawing.Size(100, 25)
        Me.LB_TextBox.TabIndex = 14
        '
        'LA_TextBox
        '
        Me.LA_TextBox.Location = New System.Drawing.Point(393, 58)
        Me.LA_TextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LA_TextBox.Name = "LA_TextBox"
        Me.LA_TextBox.Size = New System.Drawing.Size(100, 25)
        Me.LA_TextBox.TabIndex = 13
        '
        'Pplate_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 15!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(556, 266)
        Me.Controls.Add(Me.IDW_CheckBox)
        Me.Controls.Add(Me.Insert_Button)
        Me.Controls.Add(Me.Return_Button)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Open_Button)
        Me.Controls.Add(Me.T_TextBox)
        Me.Controls.Add(Me.LB_TextBox)
        Me.Controls.Add(Me.LA_TextBox)
        Me.Controls.Add(Me.PictureBox1)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "Pplate_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pplate_Form"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents IDW_CheckBox As CheckBox
    Friend WithEvents Insert_Button As Button
    Friend WithEvents Return_Button As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Open_Button As Button
    Friend WithEvents T_TextBox As TextBox
    Friend WithEvents LB_TextBox As TextBox
    Friend WithEvents LA_TextBox As TextBox
End Class
