Namespace Global.Inventor
  ' Documents: the Documents collection, the Document object (_Document carries its members,
  ' Document is the kind every document is), the part, assembly and drawing documents, and what
  ' a document hands out (select set, property sets, file references, print manager, units).

  ''' <summary>
  ''' The members of the Document object. Application.ActiveDocument returns this type.
  ''' ComponentDefinition and Sheets are members of the document kinds in the reference
  ''' (PartDocument, AssemblyDocument, DrawingDocument), not of Document; the add-in calls them
  ''' on Document and _Document variables, so they are declared here As Object (bound by name at
  ''' run time, as the program's own Document interface does) and the kinds shadow them with
  ''' their typed properties.
  ''' </summary>
  Public Interface _Document
    ReadOnly Property DocumentType As DocumentTypeEnum
    ReadOnly Property SubType As String
    ReadOnly Property FullFileName As String
    ReadOnly Property FullDocumentName As String
    Property DisplayName As String
    ReadOnly Property InternalName As String
    Property Dirty As Boolean
    ReadOnly Property IsModifiable As Boolean
    ReadOnly Property Thumbnail As stdole.IPictureDisp
    ReadOnly Property PropertySets As PropertySets
    ReadOnly Property SelectSet As SelectSet
    ReadOnly Property ReferencedDocuments As DocumentsEnumerator
    ReadOnly Property AllReferencedDocuments As DocumentsEnumerator
    ReadOnly Property ReferencedFileDescriptors As ReferencedFileDescriptors
    ReadOnly Property PrintManager As PrintManager
    ReadOnly Property ComponentDefinition As Object
    ReadOnly Property Sheets As Object
    Sub Update()
    Sub Save()
    Sub SaveAs(FileName As String, SaveCopyAs As Boolean)
    Sub Close(Optional SkipSave As Boolean = False)
  End Interface

  Public Interface Document
    Inherits _Document
  End Interface

  Public Interface PartDocument
    Inherits Document
    Shadows ReadOnly Property ComponentDefinition As PartComponentDefinition
    ReadOnly Property Materials As Materials
  End Interface

  Public Interface AssemblyDocument
    Inherits Document
    Shadows ReadOnly Property ComponentDefinition As AssemblyComponentDefinition
    ReadOnly Property Assets As Assets
  End Interface

  Public Interface DrawingDocument
    Inherits Document
    Shadows ReadOnly Property Sheets As Sheets
    ReadOnly Property ActiveSheet As Sheet
    ReadOnly Property UnitsOfMeasure As UnitsOfMeasure
    ReadOnly Property StylesManager As DrawingStylesManager
  End Interface

  Public Interface DocumentsEnumerator
    Inherits IEnumerable
    ReadOnly Property Count As Integer
    Default ReadOnly Property Item(Index As Integer) As Document
  End Interface

  ''' <summary>
  ''' The reference lists Documents as derived from DocumentsEnumerator (Count, Item, walking).
  ''' </summary>
  Public Interface Documents
    Inherits DocumentsEnumerator
    Function Add(DocumentType As DocumentTypeEnum, Optional TemplateFileName As String = "", Optional CreateVisible As Boolean = True) As Document
    Function Open(FullDocumentName As String, Optional OpenVisible As Boolean = True) As Document
    Function OpenWithOptions(FullDocumentName As String, Options As NameValueMap, Optional OpenVisible As Boolean = True) As Document
  End Interface

  Public Interface SelectSet
    ReadOnly Property Count As Integer
    Default ReadOnly Property Item(Index As Integer) As Object
    Sub [Select](Entity As Object)
    Sub SelectMultiple(Entities As ObjectCollection)
    Sub Clear()
  End Interface

  Public Interface PropertySets
    Default ReadOnly Property Item(Index As Object) As PropertySet
  End Interface

  Public Interface PropertySet
    Default ReadOnly Property Item(Index As Object) As [Property]
    Function Add(PropValue As Object, Optional Name As Object = Nothing, Optional PropId As Object = Nothing) As [Property]
  End Interface

  Public Interface [Property]
    Property Value As Object
  End Interface

  Public Interface ReferencedFileDescriptors
    Inherits IEnumerable
    Default ReadOnly Property Item(Index As Integer) As ReferencedFileDescriptor
  End Interface

  Public Interface ReferencedFileDescriptor
    ReadOnly Property DocumentDescriptor As DocumentDescriptor
  End Interface

  Public Interface DocumentDescriptor
    ReadOnly Property ReferencedFileDescriptor As FileDescriptor
  End Interface

  Public Interface FileDescriptor
    ReadOnly Property FullFileName As String
    Sub ReplaceReference(FullFileName As String)
  End Interface

  Public Interface PrintManager
    Property Printer As String
    Property PaperSize As PaperSizeEnum
    Property Orientation As PrintOrientationEnum
    Sub SubmitPrint()
  End Interface

  ''' <summary>
  ''' What a drawing's PrintManager property returns.
  ''' </summary>
  Public Interface DrawingPrintManager
    Inherits PrintManager
    Property PrintRange As PrintRangeEnum
    Property ScaleMode As PrintScaleModeEnum
  End Interface

  Public Interface UnitsOfMeasure
    Property LengthUnits As UnitsTypeEnum
  End Interface
End Namespace
