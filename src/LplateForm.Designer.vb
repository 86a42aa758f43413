<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LplateForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LA_TextBox = New System.Windows.Forms.TextBox()
        Me.LB_TextBox = New System.Windows.Forms.TextBox()
        Me.LC_TextBox = New System.Windows.Forms.TextBox()
        Me.T_TextBox = New System.Windows.Forms.TextBox()
        Me.Open_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Return_Button = New System.Windows.Forms.Button()
        Me.Insert_Button = New System.Windows.Forms.Button()
        Me.IDW_CheckBox = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.LPLATE
        Me.PictureBox1.Location = New System.Drawing.Point(12, 8)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(280, 252)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'LA_TextBox
        '
        Me.LA_TextBox.Location = New System.Drawing.Point(400, 38)
        Me.LA_TextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LA_TextBox.Name = "LA_TextBox"
        Me.LA_TextBox.Size = New System.Drawing.Size(100, 25)
        Me.LA_TextBox.TabIndex = 1
        '
        'LB_TextBox
        '
        Me.LB_TextBox.Location = New System.Drawing.Point(400, 69)
        Me.LB_TextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LB_TextBox.Name = "LB_TextBox"
        Me.LB_TextBox.Size = New System.Drawing.Size(100, 25)
        Me.LB_TextBox.TabIndex = 2
        '
        'LC_TextBox
        '
        Me.LC_TextBox.Location = New System.Drawing.Point(400, 100)
        Me.LC_TextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LC_TextBox.Name = "LC_TextBox"
        Me.LC_TextBox.Size = New System.Drawing.Size(100, 25)
        Me.LC_TextBox.TabIndex = 3
        '
        'T_TextBox
        '
        Me.T_TextBox.Location = New System.Drawing.Point(400, 131)
        Me.T_TextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.T_TextBox.Name = "T_TextBox"
        Me.T_TextBox.Size = New System.Drawing.Size(100, 25)
        Me.T_TextBox.TabIndex = 4
        '
        'Open_Button
        '
        Me.Open_Button.Location = New System.Drawing.Point(383, 216)
        Me.Open_Button.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Open_Button.Name = "Open_Button"
        Me.Open_Button.Size = New System.Drawing.Size(87, 29)
        Me.Open_Button.TabIndex = 5
        Me.Open_Button.Text = "独立打开"
        Me.Open_Button.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(352, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "LA"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(352, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 15)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "LB"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(352, 102)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 15)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "LC"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(339, 134)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 15)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "厚度"
        '
        'Return_Button
        '
        Me.Return_Button.Location = New System.Drawing.Point(313, 216)
        Me.Return_Button.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Return_Button.Name = "Return_Button"
        Me.Return_Button.Size = New System.Drawing.Size(60, 29)
        Me.Return_Button.TabIndex = 10
        Me.Return_Button.Text = "返回"
        Me.Return_Button.UseVisualStyleBackColor = True
        '
        'Insert_Button
        '
        Me.Insert_Button.Location = New System.Drawing.Point(480, 216)
        Me.Insert_Button.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Insert_Button.Name = "Insert_Button"
        Me.Insert_Button.Size = New System.Drawing.Size(64, 29)
        Me.Insert_Button.TabIndex = 11
        Me.Insert_Button.Text = "插入"
        Me.Insert_Button.UseVisualStyleBackColor = True
        '
        'IDW_CheckBox
        '
        Me.IDW_CheckBox.AutoSize = True
        Me.IDW_CheckBox.Location = New System.Drawing.Point(365, 172)
        Me.IDW_CheckBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.IDW_CheckBox.Name = "IDW_CheckBox"
        Me.IDW_CheckBox.Size = New System.Drawing.Size(134, 19)
        Me.IDW_CheckBox.TabIndex = 12
        Me.IDW_CheckBox.Text = "同时生成工程图"
        Me.IDW_CheckBox.UseVisualStyleBackColor = True
        '
        'LplateForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(556, 266)
        Me.Controls.Add(Me.IDW_CheckBox)
        Me.Controls.Add(Me.Insert_Button)
        Me.Controls.Add(Me.Return_Button)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Open_Button)
        Me.Controls.Add(Me.T_TextBox)
        Me.Controls.Add(Me.LC_TextBox)
        Me.Controls.Add(Me.LB_TextBox)
        Me.Controls.Add(Me.LA_TextBox)
        Me.Controls.Add(Me.PictureBox1)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LplateForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "L板生成"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents LA_TextBox As TextBox
    Friend WithEvents LB_TextBox As TextBox
    Friend WithEvents LC_TextBox As TextBox
    Friend WithEvents T_TextBox As TextBox
    Friend WithEvents Open_Button As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Return_Button As Button
    Friend WithEvents Insert_Button As Button
    Friend WithEvents IDW_CheckBox As CheckBox
End Class
