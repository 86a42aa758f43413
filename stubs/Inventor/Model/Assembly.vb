' Part of the stand-in CAD program (not a CAD system): the assembly document, its occurrences and appearance assets.
Imports Inventor
Imports System.Runtime.InteropServices
Namespace StandIn
  Public Class StandInAssemblyDocument
    Inherits StandInDocument
    Implements AssemblyDocument
    Public Const WeldmentSubType = "{28EC8354-9024-440F-A8A2-0E0E55D635B0}"
    Public ReadOnly Definition As StandInAssemblyDefinition
    Public ReadOnly Occs As New StandInOccurrences
    Public ReadOnly AssetList As New StandInAssets
    ''' <summary>Item numbers the user set, by the row document's full path.</summary>
    Public ReadOnly ItemOverrides As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public BomColumns As New List(Of String) From {"项目", "零件代号", "数量", "描述"}
    ''' <summary>Goes up whenever the occurrences change, so derived BOM rows are rebuilt.</summary>
    Public Version As Integer
    Public Sub New(docs As StandInDocuments)
      MyBase.New(docs, "{E60F81E1-49B3-11D0-93C3-7E0706000000}")
      Definition = New StandInAssemblyDefinition(Me)
    End Sub
    Public Overrides ReadOnly Property DocumentType As DocumentTypeEnum
      Get
        Return DocumentTypeEnum.kAssemblyDocumentObject
      End Get
    End Property
    Public Overrides ReadOnly Property RootName As String
      Get
        Return "assembly"
      End Get
    End Property
    Public Overrides ReadOnly Property NewName As String
      Get
        Return "部件"
      End Get
    End Property
    Protected Overrides Sub ReadBody(x As XElement)
      For Each o In x.Elements("occurrence")
        Dim file = Resolve(o.@file)
        Dim oc As New StandInOccurrence(Me) With {.FilePath = file, .Doc = Docs.Load(file), .IsSuppressed = CStr(o.@suppressed) = "true"}
        oc.Name = If(CStr(o.@name), IO.Path.GetFileNameWithoutExtension(file) & ":" & (Occs.Items.Where(Function(q) q.FilePath = file).Count + 1))
        Dim rgb = If(CStr(o.@color), "").Split(","c)
        If rgb.Length = 3 Then oc.Asset = StandInAsset.OfColor(New StandInColor With {.Red = CByte(rgb(0)), .Green = CByte(rgb(1)), .Blue = CByte(rgb(2))})
        Occs.Items.Add(oc)
      Next
      If x.Elements("bomcolumn").Any() Then BomColumns = x.Elements("bomcolumn").Select(Function(c) CStr(c.@caption)).ToList()
      For Each i In x.Elements("bomitem")
        ItemOverrides(Resolve(i.@file)) = i.@number
      Next
    End Sub
    Protected Overrides Sub WriteBody(x As XElement, dir As String)
      For Each o In Occs.Items
        Dim c = TryCast(o.Asset?.Color, StandInColor)
        x.Add(New XElement("occurrence", New XAttribute("file", Rel(o.FilePath, dir)), New XAttribute("name", o.Name),
                           New XAttribute("suppressed", If(o.IsSuppressed, "true", "false")), New XAttribute("color", If(c Is Nothing, "", c.Red & "," & c.Green & "," & c.Blue))))
      Next
      For Each c In BomColumns
        x.Add(New XElement("bomcolumn", New XAttribute("caption", c)))
      Next
      For Each kv In ItemOverrides
        x.Add(New XElement("bomitem", New XAttribute("file", Rel(kv.Key, dir)), New XAttribute("number", kv.Value)))
      Next
    End Sub
    ''' <summary>Places one new occurrence of the file, named after it with the next free number.</summary>
    Public Sub Place(file As String)
      Dim n = StandInDocuments.Norm(file)
      Dim nd = Docs.Load(n)
      If nd Is Nothing Then Throw New IO.FileNotFoundException("文件不存在：" & n, n)
      Dim k = 1
      While Occs.Items.Any(Function(q) q.Name = IO.Path.GetFileNameWithoutExtension(n) & ":" & k)
        k += 1
      End While
      Occs.Items.Add(New StandInOccurrence(Me) With {.FilePath = n, .Doc = nd, .Name = IO.Path.GetFileNameWithoutExtension(n) & ":" & k})
      Changed()
    End Sub
    Public Sub Changed()
      Version += 1
      Dirty = True
    End Sub
    Public Overrides Function DirectRefs() As List(Of StandInDocument)
      Return Occs.Items.Where(Function(o) o.Doc IsNot Nothing).Select(Function(o) o.Doc).Distinct().ToList()
    End Function
    Public Overrides Function RefPaths() As List(Of String)
      Return Occs.Items.Select(Function(o) o.FilePath).Distinct(StringComparer.OrdinalIgnoreCase).ToList()
    End Function
    Public Overrides Sub RepointReference(oldPath As String, newPath As String)
      Dim o = Occs.Items.FirstOrDefault(Function(q) String.Equals(q.FilePath, oldPath, StringComparison.OrdinalIgnoreCase))
      If o IsNot Nothing Then o.Replace(newPath, True)
    End Sub
    Public Overrides Function ComputeMass() As Double
      Return Occs.Items.Where(Function(o) Not o.IsSuppressed AndAlso o.Doc IsNot Nothing).Sum(Function(o) o.Doc.ComputeMass())
    End Function
    Public Overrides ReadOnly Property DefinitionObject As Object
      Get
        Return Definition
      End Get
    End Property
    Public Shadows ReadOnly Property ComponentDefinition As AssemblyComponentDefinition Implements AssemblyDocument.ComponentDefinition
      Get
        Return Definition
      End Get
    End Property
    Public ReadOnly Property Assets As Assets Implements AssemblyDocument.Assets
      Get
        Return AssetList
      End Get
    End Property
  End Class

  Public Class StandInAssemblyDefinition
    Implements AssemblyComponentDefinition, ComponentDefinition, RepresentationsManager
    Private ReadOnly doc As StandInAssemblyDocument
    Private ReadOnly bomObj As StandInBom
    Public Sub New(doc As StandInAssemblyDocument)
      Me.doc = doc
      bomObj = New StandInBom(doc)
    End Sub
    Public ReadOnly Property Document As Object Implements ComponentDefinition.Document
      Get
        Return doc
      End Get
    End Property
    Public ReadOnly Property Occurrences As ComponentOccurrences Implements AssemblyComponentDefinition.Occurrences
      Get
        Return doc.Occs
      End Get
    End Property
    Public ReadOnly Property MassProperties As MassProperties Implements AssemblyComponentDefinition.MassProperties
      Get
        Return New StandInMassProperties(doc)
      End Get
    End Property
    Public ReadOnly Property BOM As BOM Implements AssemblyComponentDefinition.BOM
      Get
        Return bomObj
      End Get
    End Property
    Public ReadOnly Property RepresentationsManager As RepresentationsManager Implements AssemblyComponentDefinition.RepresentationsManager
      Get
        Return Me
      End Get
    End Property
    ''' <summary>
    ''' The argument is ignored and every occurrence's appearance is cleared. In Inventor, the
    ''' objects passed choose which overrides are removed, and all are removed only when none are
    ''' given.
    ''' </summary>
    Public Sub ClearAppearanceOverrides(Optional AppearanceOverrideObjects As Object = Nothing) Implements AssemblyComponentDefinition.ClearAppearanceOverrides
      For Each o In doc.Occs.Items
        o.Asset = Nothing
      Next
      doc.Dirty = True
    End Sub
    Public ReadOnly Property WorkPlanes As StandInWorkPlanes
      Get
        Return doc.Planes
      End Get
    End Property
    Public ReadOnly Property WorkPoints As StandInWorkPoints
      Get
        Return doc.Points
      End Get
    End Property
  End Class

  Public Class StandInOccurrences
    Inherits ItemList(Of StandInOccurrence)
    Implements ComponentOccurrences
    Default Public ReadOnly Property Item(Index As Object) As ComponentOccurrence
      Get
        Return Find(Index)
      End Get
    End Property
  End Class

  Public Class StandInOccurrence
    Implements ComponentOccurrence
    Public ReadOnly Parent As StandInAssemblyDocument
    Public Name As String
    Public FilePath As String
    Public Doc As StandInDocument
    Public IsSuppressed As Boolean
    Public Asset As StandInAsset
    Public Sub New(parent As StandInAssemblyDocument)
      Me.Parent = parent
    End Sub
    Public Overridable ReadOnly Property Type As ObjectTypeEnum
      Get
        Return ObjectTypeEnum.kComponentOccurrenceObject
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return Name
    End Function
    ''' <summary>The definition of the referenced document; an unresolved file raises an error.</summary>
    Public ReadOnly Property Definition As ComponentDefinition Implements ComponentOccurrence.Definition
      Get
        If Doc Is Nothing Then Throw New IO.FileNotFoundException("未解析的文件：" & FilePath, FilePath)
        Return Doc.DefinitionObject
      End Get
    End Property
    Public ReadOnly Property Suppressed As Boolean Implements ComponentOccurrence.Suppressed
      Get
        Return IsSuppressed
      End Get
    End Property
    Public Property Appearance As Asset Implements ComponentOccurrence.Appearance
      Get
        Return Asset
      End Get
      Set(v As Asset)
        Asset = v
        Parent.Dirty = True
      End Set
    End Property
    ''' <summary>Repoints this occurrence, or every one of the same file in its assembly, to another file.</summary>
    Public Sub Replace(FileName As String, ReplaceAll As Boolean) Implements ComponentOccurrence.Replace
      Dim n = StandInDocuments.Norm(FileName)
      Dim nd = Parent.Docs.Load(n)
      If nd Is Nothing Then Throw New IO.FileNotFoundException("文件不存在：" & n, n)
      Dim old = FilePath
      Dim targets = If(ReplaceAll, Parent.Occs.Items.Where(Function(o) String.Equals(o.FilePath, old, StringComparison.OrdinalIgnoreCase)).ToList(), New List(Of StandInOccurrence) From {Me})
      Dim oldBase = IO.Path.GetFileNameWithoutExtension(old) & ":"
      Dim newBase = IO.Path.GetFileNameWithoutExtension(n) & ":"
      For Each o In targets
        o.FilePath = n
        o.Doc = nd
        If o.Name.StartsWith(oldBase) Then
          Dim k = 1
          While Parent.Occs.Items.Any(Function(q) q.Name = newBase & k)
            k += 1
          End While
          o.Name = newBase & k
        End If
      Next
      Parent.Changed()
      Parent.Docs.Prune()
    End Sub
    ''' <summary>
    ''' SaveEdits and KeepAdaptivity are ignored, so this acts exactly as Replace. In Inventor,
    ''' these arguments change how the replacement is made.
    ''' </summary>
    Public Sub Replace2(FileName As String, ReplaceAll As Boolean, Optional SaveEdits As Object = Nothing, Optional KeepAdaptivity As Object = Nothing) Implements ComponentOccurrence.Replace2
      Replace(FileName, ReplaceAll)
    End Sub
  End Class

  ''' <summary>An occurrence inside a subassembly, seen from the top assembly: the path of occurrences down to it.</summary>
  Public Class StandInOccurrenceProxy
    Implements ComponentOccurrenceProxy
    Public ReadOnly Path As List(Of StandInOccurrence)
    Public Sub New(path As IEnumerable(Of StandInOccurrence))
      Me.Path = path.ToList()
    End Sub
    Public ReadOnly Property Native As StandInOccurrence
      Get
        Return Path.Last()
      End Get
    End Property
    Public ReadOnly Property Type As ObjectTypeEnum
      Get
        Return ObjectTypeEnum.kComponentOccurrenceProxyObject
      End Get
    End Property
    Public ReadOnly Property Name As String
      Get
        Return Native.Name
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return String.Join("/", Path.Select(Function(o) o.Name))
    End Function
    Public Overrides Function Equals(obj As Object) As Boolean
      Dim p = TryCast(obj, StandInOccurrenceProxy)
      Return p IsNot Nothing AndAlso p.Path.SequenceEqual(Path)
    End Function
    Public Overrides Function GetHashCode() As Integer
      Return Native.GetHashCode()
    End Function
    Public ReadOnly Property Definition As ComponentDefinition Implements ComponentOccurrence.Definition
      Get
        Return Native.Definition
      End Get
    End Property
    Public ReadOnly Property Suppressed As Boolean Implements ComponentOccurrence.Suppressed
      Get
        Return Path.Any(Function(o) o.IsSuppressed)
      End Get
    End Property
    Public Property Appearance As Asset Implements ComponentOccurrence.Appearance
      Get
        Return Native.Appearance
      End Get
      Set(v As Asset)
        Native.Appearance = v
      End Set
    End Property
    Public Sub Replace(FileName As String, ReplaceAll As Boolean) Implements ComponentOccurrence.Replace
      Native.Replace(FileName, ReplaceAll)
    End Sub
    Public Sub Replace2(FileName As String, ReplaceAll As Boolean, Optional SaveEdits As Object = Nothing, Optional KeepAdaptivity As Object = Nothing) Implements ComponentOccurrence.Replace2
      Native.Replace(FileName, ReplaceAll)
    End Sub
  End Class

  Public Class StandInAssets
    Inherits ItemList(Of StandInAsset)
    Implements Assets
    ''' <summary>
    ''' AssetType and LocalType are ignored and the new asset starts with an empty colour. In
    ''' Inventor, these arguments choose what kind of asset is created.
    ''' </summary>
    Public Function Add(AssetType As AssetTypeEnum, LocalType As String, Optional Name As Object = Nothing, Optional DisplayName As Object = Nothing) As Asset Implements Assets.Add
      Dim a As New StandInAsset With {.Name = If(CStr(Name), "Asset" & (Items.Count + 1)), .DisplayName = CStr(DisplayName)}
      Items.Add(a)
      Return a
    End Function
  End Class

  ''' <summary>An appearance: its "generic_diffuse" item holds the colour.</summary>
  Public Class StandInAsset
    Implements Asset
    Public Name As String
    Public DisplayName As String
    Public ReadOnly Diffuse As New StandInColorAssetValue
    Public Shared Function OfColor(c As StandInColor) As StandInAsset
      Dim a As New StandInAsset With {.Name = "颜色"}
      a.Diffuse.Value = c
      Return a
    End Function
    Public ReadOnly Property Color As Object
      Get
        Return Diffuse.Value
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Object) As AssetValue Implements Asset.Item
      Get
        ' Only the diffuse colour exists here, so any other value name throws. An Inventor
        ' appearance asset holds many named values.
        If CStr(Index) = "generic_diffuse" Then Return Diffuse
        Throw New ArgumentException("没有此外观值：" & CStr(Index))
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return Name
    End Function
  End Class

  Public Class StandInColorAssetValue
    Implements ColorAssetValue
    Public Property Value As Object Implements ColorAssetValue.Value
  End Class
End Namespace
