' Part of the stand-in CAD program (not a CAD system): the part document and its (sheet-metal) definition.
Imports Inventor
Namespace StandIn
  Public Class StandInPartDocument
    Inherits StandInDocument
    Implements PartDocument
    Public Const SheetMetalSubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}"
    Public Const PartSubType = "{4D29B490-49B2-11D0-93C3-7E0706000000}"
    Public ReadOnly Definition As StandInPartDefinition
    Public ReadOnly Library As New StandInMaterials
    Public ReadOnly Params As New StandInParameters
    Public MaterialName As String = ""
    Public MassKg As Double
    Public Unfolded As Boolean
    Public Sub New(docs As StandInDocuments)
      MyBase.New(docs, PartSubType)
      Definition = New StandInPartDefinition(Me)
    End Sub
    Public Overrides ReadOnly Property DocumentType As DocumentTypeEnum
      Get
        Return DocumentTypeEnum.kPartDocumentObject
      End Get
    End Property
    Public Overrides ReadOnly Property RootName As String
      Get
        Return "part"
      End Get
    End Property
    Public Overrides ReadOnly Property NewName As String
      Get
        Return "零件"
      End Get
    End Property
    Public ReadOnly Property IsSheetMetal As Boolean
      Get
        Return SubTypeId = SheetMetalSubType
      End Get
    End Property
    Protected Overrides Sub ReadBody(x As XElement)
      MaterialName = If(CStr(x.@material), "")
      MassKg = Val(If(CStr(x.@mass), "0"))
      Unfolded = CStr(x.@flat) = "true"
      For Each p In x.Elements("parameter")
        Dim prm As New StandInParameter With {.Name = p.@name, .Owner = Me}
        If p.@expression IsNot Nothing Then prm.Expression = p.@expression Else prm.Value = Val(p.@value)
        Params.Items.Add(prm)
      Next
      For Each m In x.Elements("material")
        Library.Items.Add(New StandInMaterial With {.Name = m.@name})
      Next
      If MaterialName <> "" AndAlso Not Library.Items.Any(Function(m) m.Name = MaterialName) Then Library.Items.Add(New StandInMaterial With {.Name = MaterialName})
    End Sub
    Protected Overrides Sub WriteBody(x As XElement, dir As String)
      x.Add(New XAttribute("material", MaterialName), New XAttribute("mass", MassKg.ToString(Globalization.CultureInfo.InvariantCulture)))
      If Unfolded Then x.Add(New XAttribute("flat", "true"))
      For Each p In Params.Items
        x.Add(New XElement("parameter", New XAttribute("name", p.Name), New XAttribute("expression", p.Expression)))
      Next
      For Each m In Library.Items
        x.Add(New XElement("material", New XAttribute("name", m.Name)))
      Next
    End Sub
    Public Overrides Function ComputeMass() As Double
      Return MassKg
    End Function
    Public Overrides ReadOnly Property DefinitionObject As Object
      Get
        Return Definition
      End Get
    End Property
    Public Shadows ReadOnly Property ComponentDefinition As PartComponentDefinition Implements PartDocument.ComponentDefinition
      Get
        Return Definition
      End Get
    End Property
    Public ReadOnly Property Materials As Materials Implements PartDocument.Materials
      Get
        Return Library
      End Get
    End Property
  End Class

  ''' <summary>The part's definition; every part's is also a sheet-metal one (the add-in casts after checking the subtype).</summary>
  Public Class StandInPartDefinition
    Implements SheetMetalComponentDefinition, FlatPattern, DataIO
    Private ReadOnly doc As StandInPartDocument
    Public Sub New(doc As StandInPartDocument)
      Me.doc = doc
    End Sub
    Public ReadOnly Property Document As Object Implements ComponentDefinition.Document
      Get
        Return doc
      End Get
    End Property
    Public ReadOnly Property Parameters As Parameters Implements PartComponentDefinition.Parameters
      Get
        Return doc.Params
      End Get
    End Property
    Public Property Material As Material Implements PartComponentDefinition.Material
      Get
        Return New StandInMaterial With {.Name = doc.MaterialName}
      End Get
      Set(v As Material)
        doc.MaterialName = v.Name
        doc.Dirty = True
      End Set
    End Property
    ''' <summary>The parameter "Thickness", else "厚度" (cm); a part with neither gets Thickness = 1 mm.</summary>
    Public ReadOnly Property Thickness As Parameter Implements SheetMetalComponentDefinition.Thickness
      Get
        Dim p = doc.Params.Items.FirstOrDefault(Function(o) o.Name = "Thickness")
        If p Is Nothing Then p = doc.Params.Items.FirstOrDefault(Function(o) o.Name = "厚度")
        ' Reading Thickness can add a parameter to the part here; in Inventor a sheet-metal part
        ' already has its Thickness parameter and reading it changes nothing.
        If p Is Nothing Then
          p = New StandInParameter With {.Name = "Thickness", .Expression = "1 mm", .Owner = doc}
          doc.Params.Items.Add(p)
        End If
        Return p
      End Get
    End Property
    Public Property UseSheetMetalStyleThickness As Boolean = True Implements SheetMetalComponentDefinition.UseSheetMetalStyleThickness
    Public ReadOnly Property FlatPattern As FlatPattern Implements SheetMetalComponentDefinition.FlatPattern
      Get
        ' The flat pattern is this same definition object once the part is unfolded, not a
        ' separate object with its own geometry as in Inventor.
        Return If(doc.Unfolded, Me, Nothing)
      End Get
    End Property
    Public ReadOnly Property DataIO As DataIO Implements SheetMetalComponentDefinition.DataIO
      Get
        Return Me
      End Get
    End Property
    Public Sub Unfold() Implements SheetMetalComponentDefinition.Unfold
      If Not doc.IsSheetMetal Then Throw New InvalidOperationException("不是钣金件")
      doc.Unfolded = True
      doc.Dirty = True
    End Sub
    ''' <summary>
    ''' Empty body, so the part stays unfolded, whereas Inventor's ExitEdit leaves the flat pattern
    ''' and returns to the folded model.
    ''' </summary>
    Public Sub ExitEdit() Implements FlatPattern.ExitEdit
    End Sub
    ''' <summary>A plain text rendering of the flat pattern: part, thickness, material, parameters, format asked.</summary>
    Public Sub WriteDataToFile(Format As String, FileName As String) Implements DataIO.WriteDataToFile
      If FlatPattern Is Nothing Then Throw New InvalidOperationException("没有展开图")
      ' Format is only echoed into the text and no DXF or DWG is written, unlike Inventor, which
      ' exports the flat pattern in the format it names.
      Dim sb As New Text.StringBuilder()
      sb.AppendLine("stand-in flat pattern (text rendering)")
      sb.AppendLine("format: " & Format)
      sb.AppendLine("part: " & doc.FullFileName)
      sb.AppendLine("thickness: " & CDbl(Thickness.Value) * 10 & " mm")
      sb.AppendLine("material: " & doc.MaterialName)
      For Each p In doc.Params.Items
        sb.AppendLine("parameter " & p.Name & " = " & p.Expression)
      Next
      IO.File.WriteAllText(StandInDocuments.Norm(FileName), sb.ToString())
    End Sub
    Public ReadOnly Property MassProperties As MassProperties
      Get
        Return New StandInMassProperties(doc)
      End Get
    End Property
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
End Namespace
