<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Uplate_Form
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.IDW_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Insert_Button = New System.Windows.Forms.Button()
        Me.Return_Button = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Open_Button = New System.Windows.Forms.Button()
        Me.T_TextBox = New System.Windows.Forms.TextBox()
        Me.LC_TextBox = New System.Windows.Forms.TextBox()
        Me.LB_TextBox = New System.Windows.Forms.TextBox()
        Me.LA_TextBox = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LD_TextBox = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.UPLATE
        Me.PictureBox1.Location = New System.Drawing.Point(8, 5)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(210, 202)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'IDW_CheckBox
        '
        Me.IDW_CheckBox.AutoSize = True
        Me.IDW_CheckBox.Location = New System.Drawing.Point(272, 140)
        Me.IDW_CheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.IDW_CheckBox.Name = "IDW_CheckBox"
        Me.IDW_CheckBox.Size = New System.Drawing.Size(108, 16)
        Me.IDW_CheckBox.TabIndex = 24
        Me.IDW_CheckBox.Text = "同时生成工程图"
        Me.IDW_CheckBox.UseVisualStyleBackColor = True
        '
        'Insert_Button
        '
        Me.Insert_Button.Location = New System.Drawing.Point(358, 166)
        Me.Insert_Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Insert_Button.Name = "Insert_Button"
        Me.Insert_Button.Size = New System.Drawing.Size(48, 23)
        Me.Insert_Button.TabIndex = 23
        Me.Insert_Button.Text = "插入"
        Me.Insert_Button.UseVisualStyleBackColor = True
        '
        'Return_Button
        '
        Me.Return_Button.Location = New System.Drawing.Point(233, 166)
        Me.Return_Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Return_Button.Name = "Return_Button"
        Me.Return_Button.Size = New System.Drawing.Size(45, 23)
        Me.Return_Button.TabIndex = 22
        Me.Return_Button.Text = "返回"
        Me.Return_Button.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(252, 112)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "厚度"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(262, 61)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "LC"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(262, 37)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 12)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "LB"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(262, 12)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 12)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "LA"
        '
        'Open_Button
        '
        Me.Open_Button.Location = New System.Drawing.Point(285, 166)
        Me.Open_Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Open_Button.Name = "Open_Button"
        Me.Open_Button.Size = New System.Drawing.Size(65, 23)
        Me.Open_Button.TabIndex = 17
        Me.Open_Button.Text = "独立打开"
        Me.Open_Button.UseVisualStyleBackColor = True
        '
        'T_TextBox
        '
        Me.T_TextBox.Location = New System.Drawing.Point(298, 109)
        Me.T_TextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.T_TextBox.Name = "T_TextBox"
        Me.T_TextBox.Size = New System.Drawing.Size(76, 21)
        Me.T_TextBox.TabIndex = 16
        '
        'LC_TextBox
        '
        Me.LC_TextBox.Location = New System.Drawing.Point(298, 59)
        Me.LC_TextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.LC_TextBox.Name = "LC_TextBox"
        Me.LC_TextBox.Size = New System.Drawing.Size(76, 21)
        Me.LC_TextBox.TabIndex = 15
        '
        'LB_TextBox
        '
        Me.LB_TextBox.Location = New System.Drawing.Point(298, 34)
        Me.LB_TextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.LB_TextBox.Name = "LB_TextBox"
        Me.LB_TextBox.Size = New System.Drawing.Size(76, 21)
        Me.LB_TextBox.TabIndex = 14
        '
        'LA_TextBox
        '
        Me.LA_TextBox.Location = New System.Drawing.Point(298, 9)
        Me.LA_TextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.LA_TextBox.Name = "LA_TextBox"
        Me.LA_TextBox.Size = New System.Drawing.Size(76, 21)
        Me.LA_TextBox.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(262, 86)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 12)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "LD"
        '
        'LD_TextBox
        '
        Me.LD_TextBox.Location = New System.Drawing.Point(298, 84)
        Me.LD_TextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.LD_TextBox.Name = "LD_TextBox"
        Me.LD_TextBox.Size = New System.Drawing.Size(76, 21)
        Me.LD_TextBox.TabIndex = 25
        '
        'Uplate_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(417, 213)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LD_TextBox)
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
        Me.Name = "Uplate_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Uplate_Form"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents IDW_CheckBox As CheckBox
    Friend WithEvents Insert_Button As Button
    Friend WithEvents Return_Button As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Open_Button As Button
    Friend WithEvents T_TextBox As TextBox
    Friend WithEvents LC_TextBox As TextBox
    Friend WithEvents LB_TextBox As TextBox
    Friend WithEvents LA_TextBox As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents LD_TextBox As TextBox
End Class
