<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class copyas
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(copyas))
        Me.FileNameLabel = New System.Windows.Forms.Label()
        Me.FileNameTextBox = New System.Windows.Forms.TextBox()
        Me.CopyCurrentDocCheckBox = New System.Windows.Forms.CheckBox()
        Me.ReplaceAllCheckBox = New System.Windows.Forms.CheckBox()
        Me.CopyToSourceCheckBox = New System.Windows.Forms.CheckBox()
        Me.ChooseFolderLabel = New System.Windows.Forms.Label()
        Me.TargetFolderPathTextBox = New System.Windows.Forms.TextBox()
        Me.CopyIdwCheckBox = New System.Windows.Forms.CheckBox()
        Me.CopyButton = New System.Windows.Forms.Button()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.ChooseFileLabel = New System.Windows.Forms.Label()
        Me.ChoosedFileTextBox = New System.Windows.Forms.TextBox()
        Me.DeleteSourceFileCheckBox = New System.Windows.Forms.CheckBox()
        Me.SingleRadioButton = New System.Windows.Forms.RadioButton()
        Me.MultipleRadioButton = New System.Windows.Forms.RadioButton()
        Me.FileNamesDataGridView = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ChoosedFileButton = New System.Windows.Forms.Button()
        Me.ChooseTargetFolderButton = New System.Windows.Forms.Button()
        Me.ChooseComponentButton = New System.Windows.Forms.Button()
        CType(Me.FileNamesDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FileNameLabel
        '
        Me.FileNameLabel.AutoSize = True
        Me.FileNameLabel.Location = New System.Drawing.Point(4, 19)
        Me.FileNameLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.FileNameLabel.Name = "FileNameLabel"
        Me.FileNameLabel.Size = New System.Drawing.Size(47, 12)
        Me.FileNameLabel.TabIndex = 0
        Me.FileNameLabel.Text = "文件名:"
        '
        'FileNameTextBox
        '
        Me.FileNameTextBox.Location = New System.Drawing.Point(54, 15)
        Me.FileNameTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.FileNameTextBox.Name = "FileNameTextBox"
        Me.FileNameTextBox.Size = New System.Drawing.Size(300, 21)
        Me.FileNameTextBox.TabIndex = 1
        '
        'CopyCurrentDocCheckBox
        '
        Me.CopyCurrentDocCheckBox.AutoSize = True
        Me.CopyCurrentDocCheckBox.Checked = True
        Me.CopyCurrentDocCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CopyCurrentDocCheckBox.Location = New System.Drawing.Point(17, 44)
        Me.CopyCurrentDocCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.CopyCurrentDocCheckBox.Name = "CopyCurrentDocCheckBox"
        Me.CopyCurrentDocCheckBox.Size = New System.Drawing.Size(96, 16)
        Me.CopyCurrentDocCheckBox.TabIndex = 2
        Me.CopyCurrentDocCheckBox.Text = "复制当前文件"
        Me.CopyCurrentDocCheckBox.UseVisualStyleBackColor = True
        '
        'ReplaceAllCheckBox
        '
        Me.ReplaceAllCheckBox.AutoSize = True
        Me.ReplaceAllCheckBox.Location = New System.Drawing.Point(289, 44)
        Me.ReplaceAllCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.ReplaceAllCheckBox.Name = "ReplaceAllCheckBox"
        Me.ReplaceAllCheckBox.Size = New System.Drawing.Size(72, 16)
        Me.ReplaceAllCheckBox.TabIndex = 4
        Me.ReplaceAllCheckBox.Text = "全部替换"
        Me.ReplaceAllCheckBox.UseVisualStyleBackColor = True
        Me.ReplaceAllCheckBox.Visible = False
        '
        'CopyToSourceCheckBox
        '
        Me.CopyToSourceCheckBox.AutoSize = True
        Me.CopyToSourceCheckBox.Checked = True
        Me.CopyToSourceCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CopyToSourceCheckBox.Location = New System.Drawing.Point(17, 92)
        Me.CopyToSourceCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.CopyToSourceCheckBox.Name = "CopyToSourceCheckBox"
        Me.CopyToSourceCheckBox.Size = New System.Drawing.Size(156, 16)
        Me.CopyToSourceCheckBox.TabIndex = 5
        Me.CopyToSourceCheckBox.Text = "复制到源文件相同文件夹"
        Me.CopyToSourceCheckBox.UseVisualStyleBackColor = True
        '
        'ChooseFolderLabel
        '
        Me.ChooseFolderLabel.AutoSize = True
        Me.ChooseFolderLabel.Location = New System.Drawing.Point(8, 118)
        Me.ChooseFolderLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ChooseFolderLabel.Name = "ChooseFolderLabel"
        Me.ChooseFolderLabel.Size = New System.Drawing.Size(89, 12)
        Me.ChooseFolderLabel.TabIndex = 6
        Me.ChooseFolderLabel.Text = "选择目标文件夹"
        Me.ChooseFolderLabel.Visible = False
        '
        'TargetFolderPathTextBox
        '
        Me.TargetFolderPathTextBox.Location = New System.Drawing.Point(97, 114)
        Me.TargetFolderPathTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.TargetFolderPathTextBox.Name = "TargetFolderPathTextBox"
        Me.TargetFolderPathTextBox.ReadOnly = True
        Me.TargetFolderPathTextBox.Size = New System.Drawing.Size(235, 21)
        Me.TargetFolderPathTextBox.TabIndex = 7
        Me.TargetFolderPathTextBox.Visible = False
        '
        'CopyIdwCheckBox
        '
        Me.CopyIdwCheckBox.AutoSize = True
        Me.CopyIdwCheckBox.Checked = True
        Me.CopyIdwCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CopyIdwCheckBox.Location = New System.Drawing.Point(17, 147)
        Me.CopyIdwCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.CopyIdwCheckBox.Name = "CopyIdwCheckBox"
        Me.CopyIdwCheckBox.Size = New System.Drawing.Size(144, 16)
        Me.CopyIdwCheckBox.TabIndex = 9
        Me.CopyIdwCheckBox.Text = "复制工程图(如果存在)"
        Me.CopyIdwCheckBox.UseVisualStyleBackColor = True
        '
        'CopyButton
        '
        Me.CopyButton.Location = New System.Drawing.Point(86, 174)
        Me.CopyButton.Margin = New System.Windows.Forms.Padding(2)
        Me.CopyButton.Name = "CopyButton"
        Me.CopyButton.Size = New System.Drawing.Size(56, 22)
        Me.CopyButton.TabIndex = 10
        Me.CopyButton.Text = "复制"
        Me.CopyButton.UseVisualStyleBackColor = True
        '
        'ExitButton
        '
        Me.ExitButton.Location = New System.Drawing.Point(225, 174)
        Me.ExitButton.Margin = New System.Windows.Forms.Padding(2)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(56, 22)
        Me.ExitButton.TabIndex = 11
        Me.ExitButton.Text = "退出"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'ChooseFileLabel
        '
        Me.ChooseFileLabel.AutoSize = True
        Me.ChooseFileLabel.Location = New System.Drawing.Point(8, 70)
        Me.ChooseFileLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ChooseFileLabel.Name = "ChooseFileLabel"
        Me.ChooseFileLabel.Size = New System.Drawing.Size(53, 12)
        Me.ChooseFileLabel.TabIndex = 12
        Me.ChooseFileLabel.Text = "选择文件"
        Me.ChooseFileLabel.Visible = False
        '
        'ChoosedFileTextBox
        '
        Me.ChoosedFileTextBox.Location = New System.Drawing.Point(63, 66)
        Me.ChoosedFileTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.ChoosedFileTextBox.Name = "ChoosedFileTextBox"
        Me.ChoosedFileTextBox.ReadOnly = True
        Me.ChoosedFileTextBox.Size = New System.Drawing.Size(269, 21)
        Me.ChoosedFileTextBox.TabIndex = 13
        Me.ChoosedFileTextBox.Visible = False
        '
        'DeleteSourceFileCheckBox
        '
        Me.DeleteSourceFileCheckBox.AutoSize = True
        Me.DeleteSourceFileCheckBox.ForeColor = System.Drawing.Color.Red
        Me.DeleteSourceFileCheckBox.Location = New System.Drawing.Point(278, 147)
        Me.DeleteSourceFileCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.DeleteSourceFileCheckBox.Name = "DeleteSourceFileCheckBox"
        Me.DeleteSourceFileCheckBox.Size = New System.Drawing.Size(84, 16)
        Me.DeleteSourceFileCheckBox.TabIndex = 15
        Me.DeleteSourceFileCheckBox.Text = "删除源文件"
        Me.DeleteSourceFileCheckBox.UseVisualStyleBackColor = True
        '
        'SingleRadioButton
        '
        Me.SingleRadioButton.AutoSize = True
        Me.SingleRadioButton.Checked = True
        Me.SingleRadioButton.FlatAppearance.BorderSize = 0
        Me.SingleRadioButton.Location = New System.Drawing.Point(188, 43)
        Me.SingleRadioButton.Margin = New System.Windows.Forms.Padding(2)
        Me.SingleRadioButton.Name = "SingleRadioButton"
        Me.SingleRadioButton.Size = New System.Drawing.Size(47, 16)
        Me.SingleRadioButton.TabIndex = 16
        Me.SingleRadioButton.TabStop = True
        Me.SingleRadioButton.Text = "单选"
        Me.SingleRadioButton.UseVisualStyleBackColor = True
        '
        'MultipleRadioButton
        '
        Me.MultipleRadioButton.AutoSize = True
        Me.MultipleRadioButton.Location = New System.Drawing.Point(233, 43)
        Me.MultipleRadioButton.Margin = New System.Windows.Forms.Padding(2)
        Me.MultipleRadioButton.Name = "MultipleRadioButton"
        Me.MultipleRadioButton.Size = New System.Drawing.Size(47, 16)
        Me.MultipleRadioButton.TabIndex = 17
        Me.MultipleRadioButton.Text = "多选"
        Me.MultipleRadioButton.UseVisualStyleBackColor = True
        '
        'FileNamesDataGridView
        '
        Me.FileNamesDataGridView.AllowUserToAddRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FileNamesDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.FileNamesDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FileNamesDataGridView.ContextMenuStrip = Me.ContextMenuStrip1
        Me.FileNamesDataGridView.EnableHeadersVisualStyles = False
        Me.FileNamesDataGridView.Location = New System.Drawing.Point(367, 5)
        Me.FileNamesDataGridView.Name = "FileNamesDataGridView"
        Me.FileNamesDataGridView.RowHeadersVisible = False
        Me.FileNamesDataGridView.RowHeadersWidth = 51
        Me.FileNamesDataGridView.RowTemplate.Height = 23
        Me.FileNamesDataGridView.Size = New System.Drawing.Size(250, 195)
        Me.FileNamesDataGridView.TabIndex = 18
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteToolStripMenuItem, Me.AddRowToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(101, 48)
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.DeleteToolStripMenuItem.Text = "删除"
        '
        'AddRowToolStripMenuItem
        '
        Me.AddRowToolStripMenuItem.Name = "AddRowToolStripMenuItem"
        Me.AddRowToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.AddRowToolStripMenuItem.Text = "添加"
        '
        'ChoosedFileButton
        '
        Me.ChoosedFileButton.BackgroundImage = My.Resources.Resources.openfile32_32
        Me.ChoosedFileButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ChoosedFileButton.Location = New System.Drawing.Point(335, 65)
        Me.ChoosedFileButton.Margin = New System.Windows.Forms.Padding(2)
        Me.ChoosedFileButton.Name = "ChoosedFileButton"
        Me.ChoosedFileButton.Size = New System.Drawing.Size(24, 26)
        Me.ChoosedFileButton.TabIndex = 14
        Me.ChoosedFileButton.UseVisualStyleBackColor = True
        Me.ChoosedFileButton.Visible = False
        '
        'ChooseTargetFolderButton
        '
        Me.ChooseTargetFolderButton.FlatAppearance.BorderSize = 0
        Me.ChooseTargetFolderButton.Image = My.Resources.Resources.folder32_32
        Me.ChooseTargetFolderButton.Location = New System.Drawing.Point(335, 111)
        Me.ChooseTargetFolderButton.Margin = New System.Windows.Forms.Padding(0)
        Me.ChooseTargetFolderButton.Name = "ChooseTargetFolderButton"
        Me.ChooseTargetFolderButton.Size = New System.Drawing.Size(24, 26)
        Me.ChooseTargetFolderButton.TabIndex = 8
        Me.ChooseTargetFolderButton.UseVisualStyleBackColor = True
        Me.ChooseTargetFolderButton.Visible = False
        '
        'ChooseComponentButton
        '
        Me.ChooseComponentButton.BackColor = System.Drawing.SystemColors.Control
        Me.ChooseComponentButton.BackgroundImage = My.Resources.Resources.choose
        Me.ChooseComponentButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ChooseComponentButton.FlatAppearance.BorderColor = System.Drawing.Color.Red
        Me.ChooseComponentButton.FlatAppearance.BorderSize = 2
        Me.ChooseComponentButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Red
        Me.ChooseComponentButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ChooseComponentButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ChooseComponentButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ChooseComponentButton.Location = New System.Drawing.Point(108, 38)
        Me.ChooseComponentButton.Margin = New System.Windows.Forms.Padding(0)
        Me.ChooseComponentButton.Name = "ChooseComponentButton"
        Me.ChooseComponentButton.Size = New System.Drawing.Size(75, 26)
        Me.ChooseComponentButton.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.ChooseComponentButton, "选择零部件")
        Me.ChooseComponentButton.UseVisualStyleBackColor = False
        '
        'copyas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(621, 206)
        Me.Controls.Add(Me.FileNamesDataGridView)
        Me.Controls.Add(Me.MultipleRadioButton)
        Me.Controls.Add(Me.SingleRadioButton)
        Me.Controls.Add(Me.DeleteSourceFileCheckBox)
        Me.Controls.Add(Me.ChoosedFileButton)
        Me.Controls.Add(Me.ChoosedFileTextBox)
        Me.Controls.Add(Me.ChooseFileLabel)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.CopyButton)
        Me.Controls.Add(Me.CopyIdwCheckBox)
        Me.Controls.Add(Me.ChooseTargetFolderButton)
        Me.Controls.Add(Me.TargetFolderPathTextBox)
        Me.Controls.Add(Me.ChooseFolderLabel)
        Me.Controls.Add(Me.CopyToSourceCheckBox)
        Me.Controls.Add(Me.ReplaceAllCheckBox)
        Me.Controls.Add(Me.ChooseComponentButton)
        Me.Controls.Add(Me.CopyCurrentDocCheckBox)
        Me.Controls.Add(Me.FileNameTextBox)
        Me.Controls.Add(Me.FileNameLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "copyas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Copy Assistant"
        CType(Me.FileNamesDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents FileNameLabel As Label
    Friend WithEvents FileNameTextBox As TextBox
    Friend WithEvents CopyCurrentDocCheckBox As CheckBox
    Friend WithEvents ChooseComponentButton As Button
    Friend WithEvents ReplaceAllCheckBox As CheckBox
    Friend WithEvents CopyToSourceCheckBox As CheckBox
    Friend WithEvents ChooseFolderLabel As Label
    Friend WithEvents TargetFolderPathTextBox As TextBox
    Friend WithEvents ChooseTargetFolderButton As Button
    Friend WithEvents CopyIdwCheckBox As CheckBox
    Friend WithEvents CopyButton As Button
    Friend WithEvents ExitButton As Button
    Friend WithEvents ChooseFileLabel As Label
    Friend WithEvents ChoosedFileTextBox As TextBox
    Friend WithEvents ChoosedFileButton As Button
    Friend WithEvents DeleteSourceFileCheckBox As CheckBox
    Friend WithEvents SingleRadioButton As RadioButton
    Friend WithEvents MultipleRadioButton As RadioButton
    Friend WithEvents FileNamesDataGridView As DataGridView
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents DeleteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddRowToolStripMenuItem As ToolStripMenuItem
End Class
