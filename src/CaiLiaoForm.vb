Imports Inventor

''' <summary>
''' 材料选择：列出当前零件材料库中的材料，双击或确定后填入边栏的材料框
''' </summary>
Public Class CaiLiaoForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Added to Controls before the button, so the button docks first at the bottom and the list
    ''' fills only the space above it.
    ''' </summary>
    Private ReadOnly MaterialListBox As New ListBox With {.Dock = DockStyle.Fill}

    Public Sub New()
        Me.Text = "选择材料"
        Me.ClientSize = New Size(240, 320)
        Dim ok As New Button With {.Text = "确定", .Dock = DockStyle.Bottom}
        AddHandler ok.Click, AddressOf Choose
        AddHandler MaterialListBox.DoubleClick, AddressOf Choose
        Me.Controls.Add(MaterialListBox)
        Me.Controls.Add(ok)
        ' Documents.Count is checked before ActiveDocument is read. With no document, or one that
        ' is not a part, the list stays empty.
        If g_inventorApplication.Documents.Count > 0 AndAlso g_inventorApplication.ActiveDocument.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            Dim partDoc As PartDocument = g_inventorApplication.ActiveDocument
            For Each oMat As Material In partDoc.Materials
                MaterialListBox.Items.Add(oMat.Name)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shared by the button and the double-click. With nothing selected the form stays open, and a
    ''' choice only sets the sidebar text, not the document.
    ''' </summary>
    Private Sub Choose(sender As Object, e As EventArgs)
        If MaterialListBox.SelectedItem Is Nothing Then Exit Sub
        DockWindow.PanelForm.CailiaoTextBox.Text = MaterialListBox.SelectedItem.ToString()
        Me.Close()
    End Sub
End Class
