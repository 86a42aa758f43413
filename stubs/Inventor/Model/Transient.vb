' Part of the stand-in CAD program (not a CAD system): transient objects and geometry.
Namespace StandIn
  Public Class StandInTransientObjects
    Implements Inventor.TransientObjects
    Public Function CreateObjectCollection(Optional Collection As Object = Nothing) As Inventor.ObjectCollection Implements Inventor.TransientObjects.CreateObjectCollection
      Throw New NotImplementedException()
    End Function
    Public Function CreateNameValueMap() As Inventor.NameValueMap Implements Inventor.TransientObjects.CreateNameValueMap
      Throw New NotImplementedException()
    End Function
    Public Function CreateTranslationContext() As Inventor.TranslationContext Implements Inventor.TransientObjects.CreateTranslationContext
      Throw New NotImplementedException()
    End Function
    Public Function CreateDataMedium() As Inventor.DataMedium Implements Inventor.TransientObjects.CreateDataMedium
      Throw New NotImplementedException()
    End Function
    Public Function CreateColor(Red As Byte, Green As Byte, Blue As Byte, Optional Opacity As Object = Nothing) As Object Implements Inventor.TransientObjects.CreateColor
      Throw New NotImplementedException()
    End Function
  End Class

  Public Class StandInTransientGeometry
    Implements Inventor.TransientGeometry
    Public Function CreatePoint2d(Optional XCoord As Double = 0, Optional YCoord As Double = 0) As Inventor.Point2d Implements Inventor.TransientGeometry.CreatePoint2d
      Throw New NotImplementedException()
    End Function
  End Class
End Namespace
