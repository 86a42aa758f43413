''' <summary>
''' 关于窗口：软件名称与版本
''' </summary>
Public Class about
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "关于"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ClientSize = New Size(320, 120)
        Dim logo As New PictureBox With {.Image = My.Resources.logo32, .Location = New Point(16, 16), .Size = New Size(32, 32)}
        Dim info As New Label With {.Text = "SELNOTRA tools" & vbCrLf & "Ver: " & DORDERIXModule.GetAssemblyVersion(), .Location = New Point(64, 16), .AutoSize = True}
        ' DialogResult OK already closes the form when it is shown with ShowDialog; the Click
        ' handler also closes it when shown with Show, and AcceptButton lets Enter press it.
        Dim ok As New Button With {.Text = "确定", .DialogResult = DialogResult.OK, .Location = New Point(232, 84)}
        AddHandler ok.Click, Sub() Me.Close()
        Me.Controls.AddRange({logo, info, ok})
        Me.AcceptButton = ok
    End Sub
End Class
