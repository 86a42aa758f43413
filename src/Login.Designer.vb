<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LOGIN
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
        Me.Button_Login = New System.Windows.Forms.Button()
        Me.TextBox_user = New System.Windows.Forms.TextBox()
        Me.TextBox_pass = New System.Windows.Forms.TextBox()
        Me.Label_user = New System.Windows.Forms.Label()
        Me.Label_pass = New System.Windows.Forms.Label()
        Me.offline_CheckBox = New System.Windows.Forms.CheckBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Button_Logout = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Button_Login
        '
        Me.Button_Login.Location = New System.Drawing.Point(109, 100)
        Me.Button_Login.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button_Login.Name = "Button_Login"
        Me.Button_Login.Size = New System.Drawing.Size(85, 29)
        Me.Button_Login.TabIndex = 2
        Me.Button_Login.Text = "登录"
        Me.Button_Login.UseVisualStyleBackColor = True
        '
        'TextBox_user
        '
        Me.TextBox_user.Location = New System.Drawing.Point(86, 18)
        Me.TextBox_user.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBox_user.Name = "TextBox_user"
        Me.TextBox_user.Size = New System.Drawing.Size(202, 27)
        Me.TextBox_user.TabIndex = 0
        '
        'TextBox_pass
        '
        Me.TextBox_pass.Location = New System.Drawing.Point(86, 63)
        Me.TextBox_pass.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBox_pass.Name = "TextBox_pass"
        Me.TextBox_pass.Size = New System.Drawing.Size(202, 27)
        Me.TextBox_pass.TabIndex = 1
        '
        'Label_user
        '
        Me.Label_user.AutoSize = True
        Me.Label_user.Location = New System.Drawing.Point(8, 23)
        Me.Label_user.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label_user.Name = "Label_user"
        Me.Label_user.Size = New System.Drawing.Size(54, 20)
        Me.Label_user.TabIndex = 3
        Me.Label_user.Text = "用户名"
        '
        'Label_pass
        '
        Me.Label_pass.AutoSize = True
        Me.Label_pass.Location = New System.Drawing.Point(17, 68)
        Me.Label_pass.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label_pass.Name = "Label_pass"
        Me.Label_pass.Size = New System.Drawing.Size(39, 20)
        Me.Label_pass.TabIndex = 4
        Me.Label_pass.Text = "密码"
        '
        'offline_CheckBox
        '
        Me.offline_CheckBox.AutoSize = True
        Me.offline_CheckBox.Location = New System.Drawing.Point(173, 207)
        Me.offline_CheckBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.offline_CheckBox.Name = "offline_CheckBox"
        Me.offline_CheckBox.Size = New System.Drawing.Size(91, 24)
        Me.offline_CheckBox.TabIndex = 5
        Me.offline_CheckBox.Text = "离线模式"
        Me.offline_CheckBox.UseVisualStyleBackColor = True
        Me.offline_CheckBox.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(109, 134)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(144, 20)
        Me.lblStatus.TabIndex = 6
        Me.lblStatus.Text = "请输入用户名和密码"
        '
        'Button_Logout
        '
        Me.Button_Logout.Location = New System.Drawing.Point(194, 100)
        Me.Button_Logout.Name = "Button_Logout"
        Me.Button_Logout.Size = New System.Drawing.Size(94, 29)
        Me.Button_Logout.TabIndex = 7
        Me.Button_Logout.Text = "注销"
        Me.Button_Logout.UseVisualStyleBackColor = True
        Me.Button_Logout.Visible = False
        '
        'LOGIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(308, 161)
        Me.Controls.Add(Me.Button_Logout)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.offline_CheckBox)
        Me.Controls.Add(Me.Label_pass)
        Me.Controls.Add(Me.Label_user)
        Me.Controls.Add(Me.TextBox_pass)
        Me.Controls.Add(Me.TextBox_user)
        Me.Controls.Add(Me.Button_Login)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "LOGIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LOGIN"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button_Login As Button
    Friend WithEvents TextBox_user As TextBox
    Friend WithEvents TextBox_pass As TextBox
    Friend WithEvents Label_user As Label
    Friend WithEvents Label_pass As Label
    Friend WithEvents offline_CheckBox As CheckBox
    Friend WithEvents lblStatus As Label
    Friend WithEvents Button_Logout As Button
End Class
