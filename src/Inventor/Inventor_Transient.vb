Namespace Global.Inventor
  ' Transient objects and geometry, object collections and enumerators, and the translator
  ' add-ins (PDF, DWG, DXF) with their context and data medium.

  Public Interface TransientObjects
    Function CreateObjectCollection(Optional Collection As Object = Nothing) As ObjectCollection
    Function CreateNameValueMap() As NameValueMap
    Function CreateTranslationContext() As TranslationContext
    Function CreateDataMedium() As DataMedium
    ''' <summary>
    ''' Returns the program's Color object, typed Object here: see ColorAssetValue.Value.
    ''' </summary>
    Function CreateColor(Red As Byte, Green As Byte, Blue As Byte, Optional Opacity As Object = Nothing) As Object
  End Interface

  Public Interface ObjectCollection
    ReadOnly Property Count As Integer
    Sub Add(Item As Object)
  End Interface

  Public Interface ObjectsEnumerator
    ReadOnly Property Count As Integer
    Default ReadOnly Property Item(Index As Integer) As Object
  End Interface

  Public Interface NameValueMap
    Sub Add(Name As String, Value As Object)
    Property Value(Name As String) As Object
  End Interface

  Public Interface TransientGeometry
    Function CreatePoint2d(Optional XCoord As Double = 0, Optional YCoord As Double = 0) As Point2d
  End Interface

  ''' <summary>
  ''' A model-space point; the add-in passes it on without reading it.
  ''' </summary>
  Public Interface Point
  End Interface

  Public Interface Point2d
    Property X As Double
    Property Y As Double
  End Interface

  Public Interface Box2d
    ReadOnly Property MaxPoint As Point2d
  End Interface

  ''' <summary>
  ''' A TranslatorAddIn is a kind of ApplicationAddIn: ApplicationAddIns.ItemById returns it.
  ''' </summary>
  Public Interface TranslatorAddIn
    Inherits ApplicationAddIn
    ReadOnly Property HasSaveCopyAsOptions(SourceObject As Object, Context As TranslationContext, DefaultOptions As NameValueMap) As Boolean
    Sub SaveCopyAs(SourceObject As Object, Context As TranslationContext, Options As NameValueMap, TargetData As DataMedium)
  End Interface

  Public Interface TranslationContext
    Property Type As IOMechanismEnum
  End Interface

  Public Interface DataMedium
    Property FileName As String
  End Interface
End Namespace
