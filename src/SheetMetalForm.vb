''' <summary>
''' Lets the user choose a plate type. Clicking one of three pictures opens the matching form, owned
''' by Inventor's main window, and closes this chooser. Pplate_Form's Return button opens a new
''' chooser, so moving between forms swaps windows rather than stacking them.
''' </summary>
Public Class SheetMetalForm
    Private Sub Lplate_PictureBox_Click(sender As Object, e As EventArgs) Handles Lplate_PictureBox.Click
        Dim lplateDialog = New LplateForm
        lplateDialog.Show(New WindowWrapper(g_inventorApplication.MainFrameHWND))
        Me.Close() '关闭窗口
    End Sub

    Private Sub Pplate_PictureBox_Click(sender As Object, e As EventArgs) Handles Pplate_PictureBox.Click
        Dim pplateDialog = New Pplate_Form
        pplateDialog.Show(New WindowWrapper(g_inventorApplication.MainFrameHWND))
        Me.Close() '关闭窗口
    End Sub

    Private Sub Uplate_PictureBox_Click(sender As Object, e As EventArgs) Handles Uplate_PictureBox.Click
        Dim uplateDialog = New Uplate_Form
        uplateDialog.Show(New WindowWrapper(g_inventorApplication.MainFrameHWND))
        Me.Close() '关闭窗口
    End Sub
End Class
