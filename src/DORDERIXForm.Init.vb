' Binds Inventor application and user-input events to the form, applies the dark theme at
' construction when Inventor uses one, and shows the version status in the status bar, moving that
' update onto the UI thread when needed.
Imports Inventor

Partial Public Class DORDERIXForm
    Inherits System.Windows.Forms.Form

    Private WithEvents FormEvents As ApplicationEvents = g_inventorApplication.ApplicationEvents   ' 为窗体绑定事件
    Private WithEvents OuserInputEvents As UserInputEvents = g_inventorApplication.CommandManager.UserInputEvents '检测用户行为

    Public isUpdateAvailable As Boolean = False
    Public one_is_selected As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' 检查 Inventor 是否启用了暗色主题
        If IsInventorUsingDarkTheme() Then
            SwitchTheme(Me, True)
        End If
    End Sub

    '版本
    Private Sub UpdateVersionStatus(currentVersion As String, latestVersion As String)
        If Me.InvokeRequired Then
            ' Re-enters this same method on the form's thread, so the status label is only touched
            ' there; the caller waits until it finishes.
            Me.Invoke(New Action(Sub() UpdateVersionStatus(currentVersion, latestVersion)))
        Else
            ' Plain string inequality, so any non-empty latest value that differs, e.g. "1.1" vs
            ' "1.2", flags an update; a null or empty latest value shows the current version.
            If Not String.IsNullOrEmpty(latestVersion) AndAlso currentVersion <> latestVersion Then
                ' 假设当前版本号低于最新版本号时表示有更新  
                ToolStripStatusLabel2.Text = "可更新"
                ToolStripStatusLabel2.ForeColor = Color.Red
                ' isUpdateAvailable is set only here and at the matching line in the other branch.
                isUpdateAvailable = True
            Else
                ToolStripStatusLabel2.Text = "Ver: " & currentVersion
                ToolStripStatusLabel2.ForeColor = SystemColors.ControlText
                isUpdateAvailable = False
            End If
        End If
    End Sub

End Class
