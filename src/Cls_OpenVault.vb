Imports System.Windows.Forms
Imports Inventor
Imports Newtonsoft.Json
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Public Class Cls_OpenVault
    Sub Open_idw_from_Vault(ByVal ODoc As Inventor.Document)
        ' Drawing documents only get a message here; every other document type goes on to the
        ' branch below.
        If ODoc.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("当前文档是工程图")
        Else
            ' Only Server(0) is passed on below, so the lookup always goes to VaultServer;
            ' Server(1) never reaches the request.
            Dim Server(1) As String
            Server(0) = VaultServer
            Server(1) = "vault.example"

            Dim Doc_Name As String = ODoc.FullFileName
            ' Swaps only the extension, so C:\parts\A.ipt becomes C:\parts\A.idw beside the model,
            ' and that path is both the lookup key and the save target.
            Dim idw_path As String = Path.ChangeExtension(Doc_Name, "idw")
            Dim data As Byte() = VaultDrawing(Server(0), idw_path)
            If data Is Nothing Then
                MsgBox("Vault中没有此工程图")
            Else
                ' WriteAllBytes replaces any local file already at that path before Inventor opens
                ' it visibly.
                File.WriteAllBytes(idw_path, data)
                g_inventorApplication.Documents.Open(idw_path, True)
            End If
        End If
    End Sub
    Function VaultIdwExist(ByVal path As String) As Boolean
        Dim Server(1) As String
        Server(0) = VaultServer
        Server(1) = "vault.example"
        ' True only when the download returned bytes, so a network failure reads the same as a
        ' missing drawing.
        Return VaultDrawing(Server(0), path) IsNot Nothing
    End Function
    ' 从Vault取同名工程图；没有时返回Nothing
    Private Function VaultDrawing(server As String, idw_path As String) As Byte()
        Try
            Using client As New Net.WebClient
                ' Only the escaped file name is sent, so A.idw from two different folders asks for
                ' the same drawing.
                Return client.DownloadData("http://" & server & "/vault/idw?q=" & Uri.EscapeDataString(Path.GetFileName(idw_path)))
            End Using
        Catch ex As Exception
            ' Any exception, including an HTTP error status, becomes Nothing.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns "是" when Boo_FileExist accepts the path; otherwise flag is never assigned, so the
    ''' result is Nothing.
    ''' </summary>
    Function Check_file_exist_by_path(ByVal path As String) As String
        Dim flag As String
        Dim Server(1) As String
        Server(0) = VaultServer
        Server(1) = "vault.example"

        If Boo_FileExist(path) Then
            flag = "是"
        End If
        Return flag
    End Function

End Class
