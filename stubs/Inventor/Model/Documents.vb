' Part of the stand-in CAD program (not a CAD system): the open documents.
Namespace StandIn
  Public Class StandInDocuments
    Implements Inventor.Documents
    Public ReadOnly App As Inventor.Application
    Public Sub New(app As Inventor.Application)
      Me.App = app
    End Sub
    Public Event Activating(doc As Inventor.Document)
    Public Event Activated(doc As Inventor.Document)
    Public Event ListChanged()
    Public ReadOnly Property Active As Inventor.Document
      Get
        Throw New NotImplementedException()
      End Get
    End Property
    Public ReadOnly Property All As IList(Of Inventor.Document)
      Get
        Throw New NotImplementedException()
      End Get
    End Property
    Public Sub Activate(doc As Inventor.Document)
      Throw New NotImplementedException()
    End Sub
    Public Sub CloseDocument(doc As Inventor.Document)
      Throw New NotImplementedException()
    End Sub
    Public ReadOnly Property Count As Integer Implements Inventor.DocumentsEnumerator.Count
      Get
        Throw New NotImplementedException()
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Integer) As Inventor.Document Implements Inventor.DocumentsEnumerator.Item
      Get
        Throw New NotImplementedException()
      End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      Throw New NotImplementedException()
    End Function
    Public Function Add(DocumentType As Inventor.DocumentTypeEnum, Optional TemplateFileName As String = "", Optional CreateVisible As Boolean = True) As Inventor.Document Implements Inventor.Documents.Add
      Throw New NotImplementedException()
    End Function
    Public Function Open(FullDocumentName As String, Optional OpenVisible As Boolean = True) As Inventor.Document Implements Inventor.Documents.Open
      Throw New NotImplementedException()
    End Function
    Public Function OpenWithOptions(FullDocumentName As String, Options As Inventor.NameValueMap, Optional OpenVisible As Boolean = True) As Inventor.Document Implements Inventor.Documents.OpenWithOptions
      Throw New NotImplementedException()
    End Function
  End Class

  Public Module Selection
    Public Function Selectables(doc As Inventor.Document) As IList(Of Object)
      Throw New NotImplementedException()
    End Function
    Public Function Matches(obj As Object, filter As Inventor.SelectionFilterEnum) As Boolean
      Throw New NotImplementedException()
    End Function
  End Module
End Namespace
