' Part of the stand-in CAD program (not a CAD system): an assembly's bill of materials, derived from its occurrences.
Imports Inventor
Namespace StandIn
  Public Class StandInBom
    Implements BOM, BOMViews
    Private ReadOnly asm As StandInAssemblyDocument
    Private structuredCache As StandInBomRows
    Private cacheKey As String
    Public Sub New(asm As StandInAssemblyDocument)
      Me.asm = asm
    End Sub
    Public Property StructuredViewEnabled As Boolean Implements BOM.StructuredViewEnabled
    Public Property StructuredViewFirstLevelOnly As Boolean Implements BOM.StructuredViewFirstLevelOnly
    Public Property PartsOnlyViewEnabled As Boolean Implements BOM.PartsOnlyViewEnabled
    Public ReadOnly Property BOMViews As BOMViews Implements BOM.BOMViews
      Get
        Return Me
      End Get
    End Property
    ''' <summary>"结构化" / "Structured" / 1, or "仅零件" / "Parts Only" / 2.</summary>
    Default Public ReadOnly Property Item(Index As Object) As BOMView Implements BOMViews.Item
      Get
        ' Here, indexes 1 and 2 give the structured and parts-only views, and neither
        ' StructuredViewEnabled nor PartsOnlyViewEnabled is checked. In Inventor, the first view
        ' is the model data view, and a view that is not enabled is not in the collection.
        Select Case CStr(Index)
          Case "结构化", "Structured", "1" : Return New StandInBomView With {.Rows = Structured(StructuredViewFirstLevelOnly)}
          Case "仅零件", "Parts Only", "2" : Return New StandInBomView With {.Rows = PartsOnly()}
        End Select
        Throw New ArgumentException("没有此 BOM 视图：" & CStr(Index))
      End Get
    End Property
    ''' <summary>Structured rows (same objects until the occurrences change): one per distinct file, numbered 1, 2, 3…, child rows for subassemblies.</summary>
    Public Function Structured(Optional firstLevelOnly As Boolean = False) As StandInBomRows
      Dim key = asm.Version & "|" & firstLevelOnly
      If structuredCache Is Nothing OrElse cacheKey <> key Then structuredCache = Build(asm, "", firstLevelOnly, asm) : cacheKey = key
      Return structuredCache
    End Function
    Private Shared Function Build(a As StandInAssemblyDocument, prefix As String, firstLevelOnly As Boolean, top As StandInAssemblyDocument) As StandInBomRows
      Dim rows As New StandInBomRows
      Dim groups = a.Occs.Items.Where(Function(o) Not o.IsSuppressed AndAlso o.Doc IsNot Nothing).GroupBy(Function(o) o.Doc).ToList()
      For i = 0 To groups.Count - 1
        Dim d = groups(i).Key
        Dim num = prefix & (i + 1)
        If prefix = "" AndAlso top.ItemOverrides.ContainsKey(d.Path) Then num = top.ItemOverrides(d.Path)
        Dim r As New StandInBomRow With {.Doc = d, .Quantity = groups(i).Count(), .Number = num, .Top = If(prefix = "", top, Nothing)}
        Dim sub1 = TryCast(d, StandInAssemblyDocument)
        If sub1 IsNot Nothing AndAlso Not firstLevelOnly Then
          r.Children = Build(sub1, num & ".", False, top)
          If r.Children.Count = 0 Then r.Children = Nothing
        End If
        rows.Items.Add(r)
      Next
      Return rows
    End Function
    ''' <summary>Every part once, quantity = how many the whole assembly holds.</summary>
    Public Function PartsOnly() As StandInBomRows
      Dim counts As New List(Of KeyValuePair(Of StandInDocument, Integer))
      Dim walk As Action(Of StandInAssemblyDocument, Integer) =
        Sub(a, times)
          For Each o In a.Occs.Items.Where(Function(q) Not q.IsSuppressed AndAlso q.Doc IsNot Nothing)
            If TypeOf o.Doc Is StandInAssemblyDocument Then
              walk(o.Doc, times)
            Else
              Dim i = counts.FindIndex(Function(kv) kv.Key Is o.Doc)
              If i < 0 Then counts.Add(New KeyValuePair(Of StandInDocument, Integer)(o.Doc, times)) Else counts(i) = New KeyValuePair(Of StandInDocument, Integer)(o.Doc, counts(i).Value + times)
            End If
          Next
        End Sub
      walk(asm, 1)
      Dim rows As New StandInBomRows
      For i = 0 To counts.Count - 1
        rows.Items.Add(New StandInBomRow With {.Doc = counts(i).Key, .Quantity = counts(i).Value, .Number = CStr(i + 1)})
      Next
      Return rows
    End Function
    ''' <summary>Reads the column captions (every property element named "Caption") of a customization file.</summary>
    Public Sub ImportBOMCustomization(FullFileName As String) Implements BOM.ImportBOMCustomization
      Dim caps = XDocument.Load(StandInDocuments.Norm(FullFileName)).Descendants("property").
        Where(Function(p) String.Equals(CStr(p.@name), "Caption", StringComparison.OrdinalIgnoreCase)).Select(Function(p) p.Value).ToList()
      If caps.Count = 0 Then Throw New IO.InvalidDataException("BOM 定制文件中没有列")
      asm.BomColumns = caps
      asm.Dirty = True
    End Sub
    Public Sub ExportBOMCustomization(FullFileName As String) Implements BOM.ExportBOMCustomization
      Dim x As New XElement("BOMCustomization", New XElement("columns", asm.BomColumns.Select(Function(c) New XElement("column", New XElement("property", New XAttribute("name", "Caption"), c)))))
      x.Save(StandInDocuments.Norm(FullFileName))
    End Sub
  End Class

  Public Class StandInBomView
    Implements BOMView
    Public Rows As StandInBomRows
    Public ReadOnly Property BOMRows As BOMRowsEnumerator Implements BOMView.BOMRows
      Get
        Return Rows
      End Get
    End Property
  End Class

  Public Class StandInBomRows
    Inherits ItemList(Of StandInBomRow)
    Implements BOMRowsEnumerator
    Public Shadows ReadOnly Property Count As Integer Implements BOMRowsEnumerator.Count
      Get
        Return Items.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Integer) As BOMRow Implements BOMRowsEnumerator.Item
      Get
        Return Find(Index)
      End Get
    End Property
  End Class

  Public Class StandInBomRow
    Implements BOMRow
    Public Doc As StandInDocument
    Public Quantity As Integer
    Public Number As String
    Public Children As StandInBomRows
    ''' <summary>The assembly that keeps this row's item number (first-level rows only).</summary>
    Public Top As StandInAssemblyDocument
    Public Property ItemNumber As String Implements BOMRow.ItemNumber
      Get
        Return Number
      End Get
      Set(v As String)
        Number = v
        If Top IsNot Nothing Then Top.ItemOverrides(Doc.Path) = v : Top.Dirty = True
      End Set
    End Property
    Public ReadOnly Property ItemQuantity As Integer Implements BOMRow.ItemQuantity
      Get
        Return Quantity
      End Get
    End Property
    Public ReadOnly Property ComponentDefinitions As ComponentDefinitionsEnumerator Implements BOMRow.ComponentDefinitions
      Get
        Dim l As New StandInDefinitionList
        l.Items.Add(Doc.DefinitionObject)
        Return l
      End Get
    End Property
    Public ReadOnly Property ChildRows As BOMRowsEnumerator Implements BOMRow.ChildRows
      Get
        Return Children
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return Number & " " & Doc.DisplayName & " ×" & Quantity
    End Function
  End Class

  Public Class StandInDefinitionList
    Inherits ItemList(Of ComponentDefinition)
    Implements ComponentDefinitionsEnumerator
    Default Public ReadOnly Property Item(Index As Integer) As ComponentDefinition Implements ComponentDefinitionsEnumerator.Item
      Get
        Return Find(Index)
      End Get
    End Property
  End Class
End Namespace
