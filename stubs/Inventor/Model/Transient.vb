' Part of the stand-in CAD program (not a CAD system): transient objects and geometry.
Imports Inventor
Namespace StandIn
  Public Class StandInTransientObjects
    Implements TransientObjects
    Public Function CreateObjectCollection(Optional Collection As Object = Nothing) As ObjectCollection Implements TransientObjects.CreateObjectCollection
      Dim c As New StandInObjectCollection
      If TypeOf Collection Is IEnumerable Then c.Items.AddRange(CType(Collection, IEnumerable).Cast(Of Object))
      Return c
    End Function
    Public Function CreateNameValueMap() As NameValueMap Implements TransientObjects.CreateNameValueMap
      Return New StandInNameValueMap
    End Function
    Public Function CreateTranslationContext() As TranslationContext Implements TransientObjects.CreateTranslationContext
      Return New StandInTranslationContext
    End Function
    Public Function CreateDataMedium() As DataMedium Implements TransientObjects.CreateDataMedium
      Return New StandInDataMedium
    End Function
    ''' <summary>
    ''' The colour comes back as a plain StandInColor, not the library's Color object, and an
    ''' opacity passed as Nothing or Missing becomes 1.0.
    ''' </summary>
    Public Function CreateColor(Red As Byte, Green As Byte, Blue As Byte, Optional Opacity As Object = Nothing) As Object Implements TransientObjects.CreateColor
      Return New StandInColor With {.Red = Red, .Green = Green, .Blue = Blue, .Opacity = If(Opacity Is Nothing OrElse TypeOf Opacity Is Reflection.Missing, 1.0, CDbl(Opacity))}
    End Function
  End Class

  ''' <summary>
  ''' Only CreatePoint2d is provided here, while the library's TransientGeometry also creates 3D
  ''' points, vectors, matrices and other geometry.
  ''' </summary>
  Public Class StandInTransientGeometry
    Implements TransientGeometry
    Public Function CreatePoint2d(Optional XCoord As Double = 0, Optional YCoord As Double = 0) As Point2d Implements TransientGeometry.CreatePoint2d
      Return New StandInPoint2d With {.X = XCoord, .Y = YCoord}
    End Function
  End Class

  Public Class StandInObjectCollection
    Inherits ItemList(Of Object)
    Implements ObjectCollection
    Public Shadows ReadOnly Property Count As Integer Implements ObjectCollection.Count
      Get
        Return Items.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Integer) As Object
      Get
        Return Find(Index)
      End Get
    End Property
    Public Sub Add(Item As Object) Implements ObjectCollection.Add
      Items.Add(Item)
    End Sub
  End Class

  ''' <summary>For the App's selection events: the objects just (un)selected.</summary>
  Public Class StandInObjectsEnumerator
    Inherits ItemList(Of Object)
    Implements ObjectsEnumerator
    Public Sub New(objs As IEnumerable(Of Object))
      MyBase.New(objs)
    End Sub
    Public Shadows ReadOnly Property Count As Integer Implements ObjectsEnumerator.Count
      Get
        Return Items.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Integer) As Object Implements ObjectsEnumerator.Item
      Get
        Return Find(Index)
      End Get
    End Property
  End Class

  Public Class StandInNameValueMap
    Implements NameValueMap
    Public ReadOnly Values As New Dictionary(Of String, Object)
    Public Sub Add(Name As String, Value As Object) Implements NameValueMap.Add
      Values(Name) = Value
    End Sub
    Public Property Value(Name As String) As Object Implements NameValueMap.Value
      Get
        Return Values(Name)
      End Get
      Set(v As Object)
        Values(Name) = v
      End Set
    End Property
    Public Overrides Function ToString() As String
      Return String.Join(", ", Values.Select(Function(kv) kv.Key & "=" & CStr(kv.Value)))
    End Function
  End Class

  Public Class StandInTranslationContext
    Implements TranslationContext
    Public Property Type As IOMechanismEnum = IOMechanismEnum.kUnspecifiedIOMechanism Implements TranslationContext.Type
  End Class

  Public Class StandInDataMedium
    Implements DataMedium
    Public Property FileName As String = "" Implements DataMedium.FileName
  End Class

  ''' <summary>The program's colour object (what CreateColor returns).</summary>
  Public Class StandInColor
    Public Property Red As Byte
    Public Property Green As Byte
    Public Property Blue As Byte
    Public Property Opacity As Double = 1
    Public Overrides Function ToString() As String
      Return Red & "," & Green & "," & Blue
    End Function
  End Class

  Public Class StandInPoint
    Implements Point
    Public Property X As Double
    Public Property Y As Double
    Public Property Z As Double
  End Class

  Public Class StandInPoint2d
    Implements Point2d
    Public Property X As Double Implements Point2d.X
    Public Property Y As Double Implements Point2d.Y
  End Class

  Public Class StandInBox2d
    Implements Box2d
    Public Max As StandInPoint2d
    Public Min As StandInPoint2d
    Public ReadOnly Property MaxPoint As Point2d Implements Box2d.MaxPoint
      Get
        Return Max
      End Get
    End Property
    Public ReadOnly Property MinPoint As Point2d
      Get
        Return Min
      End Get
    End Property
  End Class
End Namespace
