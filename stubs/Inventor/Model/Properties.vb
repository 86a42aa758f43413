' Part of the stand-in CAD program (not a CAD system): property sets, parameters, materials, work features, mass.
Imports Inventor
Namespace StandIn
  ''' <summary>A list with the program's 1-based Item and For Each; the interface classes below derive from it.</summary>
  Public Class ItemList(Of T)
    Implements IEnumerable
    Public ReadOnly Items As New List(Of T)
    Public Sub New()
    End Sub
    Public Sub New(src As IEnumerable(Of T))
      Items.AddRange(src)
    End Sub
    Public ReadOnly Property Count As Integer
      Get
        Return Items.Count
      End Get
    End Property
    ''' <summary>Index: a 1-based number, or a name compared with each item's ToString().</summary>
    Public Function Find(index As Object) As T
      If TypeOf index Is String Then
        For Each x In Items
          If x.ToString() = CStr(index) Then Return x
        Next
        If Not IsNumeric(index) Then Throw New ArgumentException("找不到项目：" & CStr(index))
      End If
      Dim i = CInt(index)
      If i < 1 OrElse i > Items.Count Then Throw New ArgumentException("索引超出范围：" & i)
      Return Items(i - 1)
    End Function
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      Return Items.ToList().GetEnumerator()
    End Function
  End Class

  Public Class StandInProperty
    Implements [Property]
    Public Name As String
    Private val As Object
    Public Owner As StandInDocument
    Public Property Value As Object Implements [Property].Value
      Get
        Return val
      End Get
      Set(v As Object)
        val = v
        If Owner IsNot Nothing Then Owner.Dirty = True
      End Set
    End Property
    Public Overrides Function ToString() As String
      Return Name
    End Function
  End Class

  ''' <summary>Item of a property the set lacks raises an error, as the program does.</summary>
  Public Class StandInPropertySet
    Inherits ItemList(Of StandInProperty)
    Implements PropertySet
    Public Name As String
    Public Owner As StandInDocument
    Default Public ReadOnly Property Item(Index As Object) As [Property] Implements PropertySet.Item
      Get
        Return Find(Index)
      End Get
    End Property
    Public Function Add(PropValue As Object, Optional Name As Object = Nothing, Optional PropId As Object = Nothing) As [Property] Implements PropertySet.Add
      If Items.Any(Function(q) q.Name = CStr(Name)) Then Throw New ArgumentException("属性已存在：" & CStr(Name))
      Dim p As New StandInProperty With {.Name = CStr(Name), .Value = PropValue, .Owner = Owner}
      Items.Add(p)
      If Owner IsNot Nothing Then Owner.Dirty = True
      Return p
    End Function
    ''' <summary>The value, or "" when the set lacks the property.</summary>
    Public Function ValueOf(propName As String) As String
      Dim p = Items.FirstOrDefault(Function(x) x.Name = propName)
      Return If(p Is Nothing OrElse p.Value Is Nothing, "", CStr(p.Value))
    End Function
    Public Sub SetValue(propName As String, value As Object)
      Dim p = Items.FirstOrDefault(Function(x) x.Name = propName)
      If p Is Nothing Then Items.Add(New StandInProperty With {.Name = propName, .Value = value, .Owner = Owner}) Else p.Value = value
    End Sub
    Public Overrides Function ToString() As String
      Return Name
    End Function
  End Class

  ''' <summary>The four sets; the built-in ones always hold their usual properties, the user-defined one only what was added.</summary>
  Public Class StandInPropertySets
    Inherits ItemList(Of StandInPropertySet)
    Implements PropertySets
    Public Const UserSet = "Inventor User Defined Properties"
    ''' <summary>
    ''' Only these few names are created, far fewer than Inventor's built-in sets hold, so Item of
    ''' another built-in property name raises an error here.
    ''' </summary>
    Public Shared ReadOnly BuiltIn As New Dictionary(Of String, String()) From {
      {"Inventor Summary Information", {"Title", "Subject", "Author", "Keywords", "Comments"}},
      {"Inventor Document Summary Information", {"Category", "Manager", "Company"}},
      {"Design Tracking Properties", {"Part Number", "Description", "Designer", "Project", "Stock Number", "Vendor", "Revision Number"}},
      {UserSet, {}}}
    Public Sub New(owner As StandInDocument)
      For Each kv In BuiltIn
        Dim s As New StandInPropertySet With {.Name = kv.Key, .Owner = owner}
        For Each n In kv.Value
          s.Items.Add(New StandInProperty With {.Name = n, .Value = "", .Owner = owner})
        Next
        Items.Add(s)
      Next
    End Sub
    Default Public ReadOnly Property Item(Index As Object) As PropertySet Implements PropertySets.Item
      Get
        Return Find(Index)
      End Get
    End Property
    Public Function [Get](name As String) As StandInPropertySet
      Return Find(name)
    End Function
  End Class

  ''' <summary>A length parameter: Value in cm, Expression as typed ("3", "3 mm", "0.3 cm"; no unit = mm).</summary>
  Public Class StandInParameter
    Implements Parameter
    Public Name As String
    Public Owner As StandInDocument
    Private expr As String = "0 mm"
    Public Property Value As Object Implements Parameter.Value
      Get
        Return ToCm(expr)
      End Get
      Set(v As Object)
        Expression = Math.Round(CDbl(v) * 10, 6).ToString(Globalization.CultureInfo.InvariantCulture) & " mm"
      End Set
    End Property
    Public Property Expression As String Implements Parameter.Expression
      Get
        Return expr
      End Get
      Set(v As String)
        ' Only a number with an optional mm, cm or m suffix is accepted; formulas and other units
        ' that Inventor parameters accept raise an error here.
        ToCm(v)
        expr = v
        If Owner IsNot Nothing Then Owner.Dirty = True
      End Set
    End Property
    Public Shared Function ToCm(e As String) As Double
      Dim t = e.Trim().ToLowerInvariant()
      Dim factor = 0.1
      For Each u In {New KeyValuePair(Of String, Double)("mm", 0.1), New KeyValuePair(Of String, Double)("cm", 1), New KeyValuePair(Of String, Double)("m", 100)}
        If t.EndsWith(u.Key) Then
          factor = u.Value
          t = t.Substring(0, t.Length - u.Key.Length).Trim()
          Exit For
        End If
      Next
      Dim d As Double
      If Not Double.TryParse(t, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then Throw New ArgumentException("参数表达式无效：" & e)
      Return d * factor
    End Function
    Public Overrides Function ToString() As String
      Return Name
    End Function
  End Class

  Public Class StandInParameters
    Inherits ItemList(Of StandInParameter)
    Implements Parameters
    Default Public ReadOnly Property Item(Index As Object) As Parameter Implements Parameters.Item
      Get
        Return Find(Index)
      End Get
    End Property
  End Class

  Public Class StandInMaterial
    Implements Material
    Public Property Name As String Implements Material.Name
    Public Overrides Function ToString() As String
      Return Name
    End Function
  End Class

  ''' <summary>The part's material library; Item of a name it lacks raises an error.</summary>
  Public Class StandInMaterials
    Inherits ItemList(Of StandInMaterial)
    Implements Materials
    Default Public ReadOnly Property Item(Index As Object) As Material Implements Materials.Item
      Get
        Return Find(Index)
      End Get
    End Property
  End Class

  Public Class StandInWorkPlane
    Implements WorkPlane
    Public Name As String
    Public Property Visible As Boolean Implements WorkPlane.Visible
    Public ReadOnly Property Type As ObjectTypeEnum
      Get
        ' Type is always 0 here, where Inventor returns the work-plane object type.
        Return 0
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return "工作平面 " & Name
    End Function
  End Class

  Public Class StandInWorkPlanes
    Inherits ItemList(Of StandInWorkPlane)
    Default Public ReadOnly Property Item(Index As Object) As WorkPlane
      Get
        If TypeOf Index Is String Then Return Items.First(Function(w) w.Name = CStr(Index))
        Return Find(Index)
      End Get
    End Property
  End Class

  Public Class StandInWorkPoint
    Implements WorkPoint, FixedWorkPointDef
    Public Property Name As String Implements WorkPoint.Name
    Public Property Point As Point Implements FixedWorkPointDef.Point
    Public ReadOnly Property Definition As Object Implements WorkPoint.Definition
      Get
        Return Me
      End Get
    End Property
    Public ReadOnly Property Type As ObjectTypeEnum
      Get
        ' Type is always 0 here, where Inventor returns the work-point object type.
        Return 0
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return "工作点 " & Name
    End Function
  End Class

  Public Class StandInWorkPoints
    Inherits ItemList(Of StandInWorkPoint)
    Public Owner As StandInDocument
    ''' <summary>By name or 1-based number; a name no point has raises an error.</summary>
    Default Public ReadOnly Property Item(Index As Object) As WorkPoint
      Get
        If TypeOf Index Is String Then
          Dim w = Items.FirstOrDefault(Function(p) p.Name = CStr(Index))
          If w Is Nothing Then Throw New ArgumentException("找不到工作点：" & CStr(Index))
          Return w
        End If
        Return Find(Index)
      End Get
    End Property
    Public Function AddFixed(Point As Object, Optional Construction As Boolean = False) As WorkPoint
      ' Construction is ignored; in Inventor, True makes a construction work point.
      Dim w As New StandInWorkPoint With {.Name = "工作点" & (Items.Count + 1), .Point = Point}
      Items.Add(w)
      Owner.Dirty = True
      Return w
    End Function
  End Class

  Public Class StandInMassProperties
    Implements MassProperties
    Private ReadOnly doc As StandInDocument
    Public Sub New(doc As StandInDocument)
      Me.doc = doc
    End Sub
    ''' <summary>kg: a part's mass attribute; an assembly sums its unsuppressed occurrences.</summary>
    Public ReadOnly Property Mass As Double Implements MassProperties.Mass
      Get
        Return doc.ComputeMass()
      End Get
    End Property
    Public ReadOnly Property CenterOfMass As Point Implements MassProperties.CenterOfMass
      Get
        ' Gives a new point each time that is not computed from the model, unlike Inventor's
        ' centre of mass.
        Return New StandInPoint()
      End Get
    End Property
  End Class
End Namespace
