<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VaultInfoInput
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
        Me.Button_Vault_Sure = New System.Windows.Forms.Button()
        Me.TextBox_user = New System.Windows.Forms.TextBox()
        Me.TextBox_pass = New System.Windows.Forms.TextBox()
        Me.Label_user = New System.Windows.Forms.Label()
        Me.Label_pass = New System.Windows.Forms.Label()
        Me.offline_CheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Button_Vault_Sure
        '
        Me.Button_Vault_Sure.Location = New System.Drawing.Point(58, 125)
        Me.Button_Vault_Sure.Name = "Button_Vault_Sure"
        Me.Button_Vault_Sure.Size = New System.Drawing.Size(75, 23)
        Me.Button_Vault_Sure.TabIndex = 0
        Me.Button_Vault_Sure.Text = "确定"
        Me.Button_Vault_Sure.UseVisualStyleBackColor = True
        '
        'TextBox_user
        '
        Me.TextBox_user.Location = New System.Drawing.Point(58, 46)
        Me.TextBox_user.Name = "TextBox_user"
        Me.TextBox_user.Size = New System.Drawing.Size(136, 21)
        Me.TextBox_user.TabIndex = 1
        '
        'TextBox_pass
        '
        Me.TextBox_pass.Location = New System.Drawing.Point(58, 73)
        Me.TextBox_pass.Name = "TextBox_pass"
        Me.TextBox_pass.Size = New System.Drawing.Size(136, 21)
        Me.TextBox_pass.TabIndex = 2
        '
        'Label_user
        '
        Me.Label_user.AutoSize = True
        Me.Label_user.Location = New System.Drawing.Point(6, 49)
        Me.Label_user.Name = "Label_user"
        Me.Label_user.Size = New System.Drawing.Size(41, 12)
        Me.Label_user.TabIndex = 3
        Me.Label_user.Text = "用户名"
        '
        'Label_pass
        '
        Me.Label_pass.AutoSize = True
        Me.Label_pass.Location = New System.Drawing.Point(12, 76)
        Me.Label_pass.Name = "Label_pass"
        Me.Label_pass.Size = New System.Drawing.Size(29, 12)
        Me.Label_pass.TabIndex = 4
        Me.Label_pass.Text = "密码"
        '
        'offline_CheckBox
        '
        Me.offline_CheckBox.AutoSize = True
        Me.offline_CheckBox.Location = New System.Drawing.Point(58, 100)
        Me.offline_CheckBox.Name = "offline_CheckBox"
        Me.offline_CheckBox.Size = New System.Drawing.Size(72, 16)
        Me.offline_CheckBox.TabIndex = 5
        Me.offline_CheckBox.Text = "离线模式"
        Me.offline_CheckBox.UseVisualStyleBackColor = True
        '
        'VaultInfoInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(205, 160)
        Me.Controls.Add(Me.offline_CheckBox)
        Me.Controls.Add(Me.Label_pass)
        Me.Controls.Add(Me.Label_user)
        Me.Controls.Add(Me.TextBox_pass)
        Me.Controls.Add(Me.TextBox_user)
        Me.Controls.Add(Me.Button_Vault_Sure)
        Me.Name = "VaultInfoInput"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Vault用户信息输入"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button_Vault_Sure As Button
    Friend WithEvents TextBox_user As TextBox
    Friend WithEvents TextBox_pass As TextBox
    Friend WithEvents Label_user As Label
    Friend WithEvents Label_pass As Label
    Friend WithEvents offline_CheckBox As CheckBox
End Class
