<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SheetMetalForm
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
        Me.Lplate_PictureBox = New System.Windows.Forms.PictureBox()
        Me.Uplate_PictureBox = New System.Windows.Forms.PictureBox()
        Me.Pplate_PictureBox = New System.Windows.Forms.PictureBox()
        CType(Me.Lplate_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Uplate_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Pplate_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'Lplate_PictureBox
        '
        Me.Lplate_PictureBox.Image = My.Resources.Resources.LPLATE
        Me.Lplate_PictureBox.Location = New System.Drawing.Point(8, 12)
        Me.Lplate_PictureBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Lplate_PictureBox.Name = "Lplate_PictureBox"
        Me.Lplate_PictureBox.Size = New System.Drawing.Size(205, 195)
        Me.Lplate_PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Lplate_PictureBox.TabIndex = 0
        Me.Lplate_PictureBox.TabStop = false
        '
        'Uplate_PictureBox
        '
        Me.Uplate_PictureBox.Image = My.Resources.Resources.UPLATE
        Me.Uplate_PictureBox.Location = New System.Drawing.Point(427, 12)
        Me.Uplate_PictureBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Uplate_PictureBox.Name = "Uplate_PictureBox"
        Me.Uplate_PictureBox.Size = New System.Drawing.Size(212, 195)
        Me.Uplate_PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Uplate_PictureBox.TabIndex = 1
        Me.Uplate_PictureBox.TabStop = false
        '
        'Pplate_PictureBox
        '
        Me.Pplate_PictureBox.Image = My.Resources.Resources.PPLATE
        Me.Pplate_PictureBox.Location = New System.Drawing.Point(218, 12)
        Me.Pplate_PictureBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Pplate_PictureBox.Name = "Pplate_PictureBox"
        Me.Pplate_PictureBox.Size = New System.Drawing.Size(203, 195)
        Me.Pplate_PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pplate_PictureBox.TabIndex = 2
        Me.Pplate_PictureBox.TabStop = false
        '
        'SheetMetalForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 15!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(644, 212)
        Me.Controls.Add(Me.Pplate_PictureBox)
        Me.Controls.Add(Me.Uplate_PictureBox)
        Me.Controls.Add(Me.Lplate_PictureBox)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "SheetMetalForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SheetMetalForm"
        CType(Me.Lplate_PictureBox,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Uplate_PictureBox,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Pplate_PictureBox,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents Lplate_PictureBox As PictureBox
    Friend WithEvents Uplate_PictureBox As PictureBox
    Friend WithEvents Pplate_PictureBox As PictureBox
End Class
