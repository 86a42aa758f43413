' Part of the stand-in CAD program (not a CAD system): the drawing document, sheets, parts lists, balloons, dimensions, notes, title blocks, styles.
Imports Inventor
Namespace StandIn
  Public Class StandInDrawingDocument
    Inherits StandInDocument
    Implements DrawingDocument
    Public ModelPath As String = ""
    Public Model As StandInDocument
    Public ReadOnly SheetList As New StandInSheets
    Public ActiveSheetObj As StandInSheet
    Public ReadOnly Styles As StandInStylesManager
    Public ReadOnly Units As New StandInUnits
    Public ReadOnly TitleBlockDefs As New List(Of StandInTitleBlockDefinition)
    Public Sub New(docs As StandInDocuments)
      MyBase.New(docs, "{BBF9FDF1-52DC-11D0-8C04-0800090BE8EC}")
      Styles = New StandInStylesManager(Me)
    End Sub
    Public Overrides ReadOnly Property DocumentType As DocumentTypeEnum
      Get
        Return DocumentTypeEnum.kDrawingDocumentObject
      End Get
    End Property
    Public Overrides ReadOnly Property RootName As String
      Get
        Return "drawing"
      End Get
    End Property
    Public Overrides ReadOnly Property NewName As String
      Get
        Return "工程图"
      End Get
    End Property
    Protected Overrides Sub ReadBody(x As XElement)
      If CStr(x.@model) <> "" Then SetModel(Resolve(x.@model))
      Styles.Read(x)
      For Each s In x.Elements("sheet")
        SheetList.Items.Add(StandInSheet.Read(Me, s))
      Next
      ActiveSheetObj = SheetList.Items.FirstOrDefault()
    End Sub
    Protected Overrides Sub WriteBody(x As XElement, dir As String)
      If ModelPath <> "" Then x.Add(New XAttribute("model", Rel(ModelPath, dir)))
      x.Add(New XAttribute("standard", Styles.Active.Name))
      For Each s In SheetList.Items
        x.Add(s.ToXml(dir))
      Next
    End Sub
    Public Sub SetModel(path As String)
      ModelPath = path
      Model = Docs.Load(path)
      For Each s In SheetList.Items
        For Each pl In s.PLists.Items
          pl.Reset()
        Next
      Next
    End Sub
    Public Overrides Function DirectRefs() As List(Of StandInDocument)
      Dim l As New List(Of StandInDocument)
      If Model IsNot Nothing Then l.Add(Model)
      For Each s In SheetList.Items
        For Each pl In s.PLists.Items.Where(Function(p) p.OwnModel IsNot Nothing AndAlso Not l.Contains(p.OwnModel))
          l.Add(pl.OwnModel)
        Next
      Next
      Return l
    End Function
    Public Overrides Function RefPaths() As List(Of String)
      Return If(ModelPath = "", New List(Of String), New List(Of String) From {ModelPath})
    End Function
    Public Overrides Sub RepointReference(oldPath As String, newPath As String)
      SetModel(newPath)
      Dirty = True
      Docs.Prune()
    End Sub
    Protected Overrides ReadOnly Property SheetsObject As Object
      Get
        Return SheetList
      End Get
    End Property
    Public Shadows ReadOnly Property Sheets As Sheets Implements DrawingDocument.Sheets
      Get
        Return SheetList
      End Get
    End Property
    Public ReadOnly Property ActiveSheet As Sheet Implements DrawingDocument.ActiveSheet
      Get
        Return ActiveSheetObj
      End Get
    End Property
    Public ReadOnly Property UnitsOfMeasure As UnitsOfMeasure Implements DrawingDocument.UnitsOfMeasure
      Get
        Return Units
      End Get
    End Property
    Public ReadOnly Property StylesManager As DrawingStylesManager Implements DrawingDocument.StylesManager
      Get
        Return Styles
      End Get
    End Property
  End Class

  Public Class StandInSheets
    Inherits ItemList(Of StandInSheet)
    Implements Sheets
    Public Shadows ReadOnly Property Count As Integer Implements Sheets.Count
      Get
        Return Items.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Object) As Sheet Implements Sheets.Item
      Get
        Return Find(Index)
      End Get
    End Property
  End Class

  Public Class StandInSheet
    Implements Sheet, DrawingViews, DrawingNotes
    Public ReadOnly Drawing As StandInDrawingDocument
    Public Name As String
    Public W As Double = 42, H As Double = 29.7
    Public ReadOnly PLists As New StandInPartsLists(Me)
    Public ReadOnly Balloons As New List(Of StandInBalloon)
    Public ReadOnly Dimensions As New List(Of StandInDimension)
    Public ReadOnly Notes As New StandInGeneralNotes(Me)
    Public ReadOnly Views As New List(Of XElement)
    Public TB As StandInTitleBlock
    Public Sub New(d As StandInDrawingDocument)
      Drawing = d
    End Sub
    Public Shared Function Read(d As StandInDrawingDocument, x As XElement) As StandInSheet
      Dim s As New StandInSheet(d) With {.Name = If(CStr(x.@name), "图纸:" & (d.SheetList.Count + 1))}
      If x.@width IsNot Nothing Then s.W = Val(x.@width) : s.H = Val(x.@height)
      Dim tb = x.Element("titleblock")
      If tb IsNot Nothing Then
        Dim def As New StandInTitleBlockDefinition With {.Name = If(CStr(tb.@name), "标题栏"), .W = Val(tb.@width), .H = Val(tb.@height), .RightMargin = s.W - Val(tb.@x) - Val(tb.@width), .Bottom = Val(tb.@y)}
        d.TitleBlockDefs.Add(def)
        s.TB = New StandInTitleBlock With {.Sheet = s, .Def = def, .X = Val(tb.@x), .Y = Val(tb.@y)}
      End If
      For Each p In x.Elements("partslist")
        Dim pl As New StandInPartsList(s) With {.X = Val(p.@x), .Y = Val(p.@y)}
        If CStr(p.@model) <> "" Then pl.OwnModel = d.Docs.Load(d.Resolve(p.@model))
        For Each c In p.Elements("column")
          pl.Cols.Items.Add(New StandInColumn With {.Title = c.@title, .Width = Val(c.@width)})
        Next
        If pl.Cols.Count = 0 Then pl.AddDefaultColumns()
        pl.ExpandedFiles.AddRange(p.Elements("expanded").Select(Function(e) d.Resolve(e.@file)))
        s.PLists.Items.Add(pl)
      Next
      For Each b In x.Elements("balloon")
        Dim bl As New StandInBalloon With {.Sheet = s, .File = If(CStr(b.@file) = "", "", d.Resolve(b.@file)), .Item = CStr(b.@item)}
        bl.Sets.Items.Add(New StandInBalloonValueSet With {.Owner = bl, .ValueText = CStr(b.@value), .Override = If(CStr(b.@override), "")})
        s.Balloons.Add(bl)
      Next
      For Each m In x.Elements("dimension")
        s.Dimensions.Add(New StandInDimension With {.Sheet = s, .ModelValue = CStr(m.@value), .FormattedText = If(CStr(m.@text), "<DimensionValue/>")})
      Next
      For Each n In x.Elements("note")
        s.Notes.Items.Add(New StandInGeneralNote With {.X = Val(n.@x), .Y = Val(n.@y), .FormattedText = CStr(n.@text)})
      Next
      s.Views.AddRange(x.Elements("view"))
      Return s
    End Function
    Public Function ToXml(dir As String) As XElement
      Dim x As New XElement("sheet", New XAttribute("name", Name), New XAttribute("width", W), New XAttribute("height", H))
      If TB IsNot Nothing Then x.Add(New XElement("titleblock", New XAttribute("name", TB.Def.Name), New XAttribute("x", TB.X), New XAttribute("y", TB.Y), New XAttribute("width", TB.Def.W), New XAttribute("height", TB.Def.H)))
      x.Add(Views.Select(Function(v) New XElement(v)))
      For Each pl In PLists.Items
        Dim p As New XElement("partslist", New XAttribute("x", pl.X), New XAttribute("y", pl.Y))
        If pl.OwnModel IsNot Nothing Then p.Add(New XAttribute("model", StandInDocument.Rel(pl.OwnModel.Path, dir)))
        p.Add(pl.Cols.Items.Select(Function(c) New XElement("column", New XAttribute("title", c.Title), New XAttribute("width", c.Width))))
        p.Add(pl.ExpandedNow().Select(Function(f) New XElement("expanded", New XAttribute("file", StandInDocument.Rel(f, dir)))))
        x.Add(p)
      Next
      For Each b In Balloons
        Dim r = b.Row()
        Dim vs = b.Sets.Items(0)
        x.Add(New XElement("balloon", New XAttribute("file", If(r Is Nothing, "", StandInDocument.Rel(r.Doc.Path, dir))), New XAttribute("value", If(vs.ValueText, "")), New XAttribute("override", vs.Override)))
      Next
      For Each m In Dimensions
        x.Add(New XElement("dimension", New XAttribute("value", m.ModelValue), New XAttribute("text", m.FormattedText)))
      Next
      For Each n In Notes.Items
        x.Add(New XElement("note", New XAttribute("x", n.X), New XAttribute("y", n.Y), New XAttribute("text", n.FormattedText)))
      Next
      Return x
    End Function
    Public Overrides Function ToString() As String
      Return Name
    End Function
    Public ReadOnly Property Width As Double Implements Sheet.Width
      Get
        Return W
      End Get
    End Property
    Public ReadOnly Property Height As Double Implements Sheet.Height
      Get
        Return H
      End Get
    End Property
    Public ReadOnly Property PartsLists As PartsLists Implements Sheet.PartsLists
      Get
        Return PLists
      End Get
    End Property
    Public ReadOnly Property DrawingViews As DrawingViews Implements Sheet.DrawingViews
      Get
        Return Me
      End Get
    End Property
    Public ReadOnly Property DrawingNotes As DrawingNotes Implements Sheet.DrawingNotes
      Get
        Return Me
      End Get
    End Property
    Public ReadOnly Property GeneralNotes As GeneralNotes Implements DrawingNotes.GeneralNotes
      Get
        Return Notes
      End Get
    End Property
    Public ReadOnly Property TitleBlock As TitleBlock Implements Sheet.TitleBlock
      Get
        Return TB
      End Get
    End Property
    Public Sub Activate() Implements Sheet.Activate
      Drawing.ActiveSheetObj = Me
    End Sub
    ''' <summary>Copies the sheet into the other drawing; its parts lists keep this drawing's model.</summary>
    Public Function CopyTo(TargetDocument As DrawingDocument) As Sheet Implements Sheet.CopyTo
      Dim t = CType(TargetDocument, StandInDrawingDocument)
      Dim x = ToXml(BaseDirOf(t))
      x.SetAttributeValue("name", "图纸:" & (t.SheetList.Count + 1))
      Dim s = Read(t, x)
      For i = 0 To PLists.Count - 1
        If PLists.Items(i).Model IsNot Nothing AndAlso PLists.Items(i).Model IsNot t.Model Then s.PLists.Items(i).OwnModel = PLists.Items(i).Model
      Next
      t.SheetList.Items.Add(s)
      If t.ActiveSheetObj Is Nothing Then t.ActiveSheetObj = s
      t.Dirty = True
      Return s
    End Function
    Private Shared Function BaseDirOf(t As StandInDrawingDocument) As String
      Return t.BaseDir
    End Function
    ''' <summary>
    ''' The location argument and the prompt strings are ignored in this stub: the title block is
    ''' always placed from the definition's right margin and bottom offset. Inventor uses the
    ''' location to choose the sheet corner and fills the definition's prompted entries from the
    ''' prompt strings.
    ''' </summary>
    Public Function AddTitleBlock(TitleBlockDefinition As Object, Optional TitleBlockLocation As Object = Nothing, Optional PromptStrings As Object = Nothing) As TitleBlock Implements Sheet.AddTitleBlock
      Dim def = CType(TitleBlockDefinition, StandInTitleBlockDefinition)
      If TB IsNot Nothing Then Throw New InvalidOperationException("图纸已有标题栏")
      TB = New StandInTitleBlock With {.Sheet = Me, .Def = def, .X = W - def.W - def.RightMargin, .Y = def.Bottom}
      Drawing.Dirty = True
      Return TB
    End Function
    ''' <summary>
    ''' Only the model path, position and scale are recorded here. Orientation, view style, model
    ''' view name, camera and additional options are ignored, and the returned view carries nothing
    ''' but that element. Inventor builds a real view with the requested orientation and style.
    ''' </summary>
    Public Function AddBaseView(Model As Document, Position As Point2d, Scale As Double, ViewOrientation As ViewOrientationTypeEnum, ViewStyle As DrawingViewStyleEnum, Optional ModelViewName As String = "", Optional ArbitraryCamera As Object = Nothing, Optional AdditionalOptions As Object = Nothing) As DrawingView Implements DrawingViews.AddBaseView
      Dim m = CType(Model, StandInDocument)
      If Drawing.Model Is Nothing Then Drawing.SetModel(m.Path)
      Dim v As New XElement("view", New XAttribute("model", m.Path), New XAttribute("x", Position.X), New XAttribute("y", Position.Y), New XAttribute("scale", Scale))
      Views.Add(v)
      Drawing.Dirty = True
      Return New StandInDrawingView With {.Element = v}
    End Function
  End Class

  Public Class StandInDrawingView
    Implements DrawingView
    Public Element As XElement
  End Class

  Public Class StandInPartsLists
    Inherits ItemList(Of StandInPartsList)
    Implements PartsLists
    Private ReadOnly sheet As StandInSheet
    Public Sub New(sheet As StandInSheet)
      Me.sheet = sheet
    End Sub
    Public Shadows ReadOnly Property Count As Integer Implements PartsLists.Count
      Get
        Return Items.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Integer) As PartsList Implements PartsLists.Item
      Get
        Return Find(Index)
      End Get
    End Property
    ''' <summary>A parts list of the model (a document, or a view's model) with the default columns, placed at the point.</summary>
    Public Function Add(ViewOrModel As Object, PlacementPoint As Point2d, Optional Level As PartsListLevelEnum = PartsListLevelEnum.kFirstLevelComponents, Optional NumberingScheme As Object = Nothing, Optional NumberOfSections As Integer = 1, Optional WrapLeft As Boolean = True) As PartsList Implements PartsLists.Add
      ' The level, numbering scheme, section count and wrap arguments are ignored in this stub.
      ' Rows always come from the structured BOM's first level, with one section. Inventor honours
      ' each of these arguments.
      Dim m = TryCast(ViewOrModel, StandInDocument)
      If m Is Nothing AndAlso TypeOf ViewOrModel Is StandInDrawingView Then m = sheet.Drawing.Docs.Load(CStr(CType(ViewOrModel, StandInDrawingView).Element.@model))
      If m Is Nothing Then Throw New ArgumentException("需要模型文档或视图")
      If sheet.Drawing.Model Is Nothing Then sheet.Drawing.SetModel(m.Path)
      Dim pl As New StandInPartsList(sheet) With {.X = PlacementPoint.X, .Y = PlacementPoint.Y}
      If m IsNot sheet.Drawing.Model Then pl.OwnModel = m
      pl.AddDefaultColumns()
      Items.Add(pl)
      sheet.Drawing.Dirty = True
      Return pl
    End Function
  End Class

  ''' <summary>Rows come from the model's structured BOM; cells from the row documents' properties by column title.</summary>
  Public Class StandInPartsList
    Implements PartsList
    Public ReadOnly Sheet As StandInSheet
    Public X As Double, Y As Double
    Public OwnModel As StandInDocument
    Public ReadOnly Cols As New StandInColumns
    Public ReadOnly ExpandedFiles As New List(Of String)
    Private rowList As List(Of StandInPartsListRow)
    Public Sub New(sheet As StandInSheet)
      Me.Sheet = sheet
    End Sub
    Public ReadOnly Property Model As StandInDocument
      Get
        Return If(OwnModel, Sheet.Drawing.Model)
      End Get
    End Property
    ''' <summary>
    ''' Fixed at 0 in this stub, unlike Inventor, which reports the parts-list object type.
    ''' </summary>
    Public ReadOnly Property Type As ObjectTypeEnum
      Get
        Return 0
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return "明细表（" & Rows.Count & " 行）"
    End Function
    Public Sub AddDefaultColumns()
      For Each c In {"序号|0.8", "代          号|5.2", "名     称|3.6", "数量|0.8", "材   料|2.8", "单重|1.2", "备 注|2"}
        Cols.Items.Add(New StandInColumn With {.Title = c.Split("|"c)(0), .Width = Val(c.Split("|"c)(1))})
      Next
    End Sub
    Public Sub Reset()
      rowList = Nothing
    End Sub
    Public Function ExpandedNow() As List(Of String)
      If rowList Is Nothing Then Return ExpandedFiles
      Return rowList.Where(Function(r) r.IsExpanded).Select(Function(r) r.Bom.Doc.Path).ToList()
    End Function
    Public ReadOnly Property Rows As List(Of StandInPartsListRow)
      Get
        If rowList Is Nothing Then
          rowList = New List(Of StandInPartsListRow)
          Dim asm = TryCast(Model, StandInAssemblyDocument)
          If asm IsNot Nothing Then
            For Each b In CType(asm.Definition.BOM, StandInBom).Structured()
              rowList.Add(New StandInPartsListRow With {.List = Me, .Bom = b})
            Next
          ElseIf Model IsNot Nothing Then
            rowList.Add(New StandInPartsListRow With {.List = Me, .Bom = New StandInBomRow With {.Doc = Model, .Quantity = 1, .Number = "1"}})
          End If
          For Each r In rowList.ToList()
            If ExpandedFiles.Contains(r.Bom.Doc.Path) AndAlso r.Expandable Then r.Expanded = True
          Next
        End If
        Return rowList
      End Get
    End Property
    Public ReadOnly Property PartsListColumns As PartsListColumns Implements PartsList.PartsListColumns
      Get
        Return Cols
      End Get
    End Property
    Public ReadOnly Property PartsListRows As PartsListRows Implements PartsList.PartsListRows
      Get
        Return New StandInPartsListRows(Rows)
      End Get
    End Property
    Public Property Position As Point2d Implements PartsList.Position
      Get
        Return New StandInPoint2d With {.X = X, .Y = Y}
      End Get
      Set(v As Point2d)
        X = v.X : Y = v.Y
        Sheet.Drawing.Dirty = True
      End Set
    End Property
    ''' <summary>Each balloon's override becomes its row's item number in the model's BOM.</summary>
    Public Sub SaveItemOverridesToBOM() Implements PartsList.SaveItemOverridesToBOM
      For Each b In Sheet.Balloons
        Dim r = b.Row()
        Dim o = b.Sets.Items(0).Override
        If r IsNot Nothing AndAlso o <> "" Then r.ItemNumber = o
      Next
    End Sub
    ''' <summary>Sorts the first-level rows (each with its expanded rows under it) by the column's cell text, numbers numerically.</summary>
    Public Sub Sort(PrimaryColumnTitle As String, Optional PrimaryColumnAscending As Boolean = True, Optional SecondaryColumnTitle As String = "", Optional SecondaryColumnAscending As Boolean = True, Optional TertiaryColumnTitle As String = "", Optional TertiaryColumnAscending As Boolean = True) Implements PartsList.Sort
      ' Only the primary column and its direction are used. The secondary and tertiary columns and
      ' their directions are ignored, whereas Inventor breaks ties with them. Blocks whose primary
      ' cells compare equal keep their current order.
      Dim blocks = Rows.Where(Function(r) r.Parent Is Nothing).Select(Function(r) Rows.Where(Function(q) q Is r OrElse q.IsUnder(r)).ToList()).ToList()
      Dim cmp As Comparison(Of List(Of StandInPartsListRow)) =
        Function(a, b)
          Dim x = a(0).Item(PrimaryColumnTitle).Value, y = b(0).Item(PrimaryColumnTitle).Value
          Dim dx, dy As Double
          Dim c = If(Double.TryParse(x, dx) AndAlso Double.TryParse(y, dy), dx.CompareTo(dy), String.CompareOrdinal(x, y))
          Return If(PrimaryColumnAscending, c, -c)
        End Function
      Dim sorted = blocks.OrderBy(Function(b) b, Comparer(Of List(Of StandInPartsListRow)).Create(cmp)).ToList()
      rowList = sorted.SelectMany(Function(b) b).ToList()
    End Sub
    Public Sub Delete() Implements PartsList.Delete
      Sheet.PLists.Items.Remove(Me)
      Sheet.Drawing.Dirty = True
    End Sub
    ''' <summary>A cell's derived text: 序号, 数量, 单重/总重 from the BOM row; 代号, 名称, 材料, 备注 … from the document's properties.</summary>
    Private Shared Function FirstSet(ParamArray v As String()) As String
      Return v.FirstOrDefault(Function(s) Not String.IsNullOrEmpty(s))
    End Function
    Public Shared Function CellText(r As StandInBomRow, title As String) As String
      Dim t = New String(title.Where(Function(c) Not Char.IsWhiteSpace(c)).ToArray())
      Dim d = r.Doc
      Dim user = d.Props.Get(StandInPropertySets.UserSet)
      Dim baseName = IO.Path.GetFileNameWithoutExtension(d.Path).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
      Select Case t
        Case "序号", "项目" : Return r.ItemNumber
        Case "数量" : Return CStr(r.Quantity)
        Case "代号", "零件代号" : Return If(FirstSet(user.ValueOf("代号"), If(baseName.Length > 1, baseName(0), "")), "")
        Case "名称" : Return If(FirstSet(user.ValueOf("名称"), If(baseName.Length > 1, baseName(1), baseName.FirstOrDefault())), "")
        Case "材料", "规格材料"
          Dim p = TryCast(d, StandInPartDocument)
          Return If(FirstSet(user.ValueOf("规格材料"), user.ValueOf("材料"), If(p Is Nothing, "", p.MaterialName)), "")
        Case "单重", "重量" : Return Math.Round(d.ComputeMass(), 2).ToString()
        Case "总重" : Return Math.Round(d.ComputeMass() * r.Quantity, 2).ToString()
        Case "备注" : Return If(FirstSet(user.ValueOf("备注"), d.Props.Get("Inventor Summary Information").ValueOf("Comments")), "")
        Case "描述" : Return d.Props.Get("Design Tracking Properties").ValueOf("Description")
      End Select
      Return user.ValueOf(t)
    End Function
  End Class

  Public Class StandInColumns
    Inherits ItemList(Of StandInColumn)
    Implements PartsListColumns
    Public Shadows ReadOnly Property Count As Integer Implements PartsListColumns.Count
      Get
        Return Items.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Object) As PartsListColumn Implements PartsListColumns.Item
      Get
        Return Find(Index)
      End Get
    End Property
  End Class

  Public Class StandInColumn
    Implements PartsListColumn
    Public Property Title As String Implements PartsListColumn.Title
    ''' <summary>cm.</summary>
    Public Property Width As Double Implements PartsListColumn.Width
    Public Overrides Function ToString() As String
      Return Title
    End Function
  End Class

  Public Class StandInPartsListRows
    Inherits ItemList(Of StandInPartsListRow)
    Implements PartsListRows
    Public Sub New(l As IEnumerable(Of StandInPartsListRow))
      MyBase.New(l)
    End Sub
    Public Shadows ReadOnly Property Count As Integer Implements PartsListRows.Count
      Get
        Return Items.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Integer) As PartsListRow Implements PartsListRows.Item
      Get
        Return Find(Index)
      End Get
    End Property
  End Class

  Public Class StandInPartsListRow
    Implements PartsListRow, DrawingBOMRowsEnumerator, DrawingBOMRow
    Public List As StandInPartsList
    Public Bom As StandInBomRow
    Public Parent As StandInPartsListRow
    Public IsExpanded As Boolean
    Public ReadOnly CellOverrides As New Dictionary(Of String, String)
    Public Function IsUnder(r As StandInPartsListRow) As Boolean
      Dim p = Parent
      While p IsNot Nothing
        If p Is r Then Return True
        p = p.Parent
      End While
      Return False
    End Function
    ''' <summary>Index: a column number, a column title or a column.</summary>
    Default Public ReadOnly Property Item(Index As Object) As PartsListCell Implements PartsListRow.Item
      Get
        Dim c = If(TryCast(Index, StandInColumn), List.Cols.Find(Index))
        Return New StandInCell With {.Row = Me, .Title = c.Title}
      End Get
    End Property
    Public ReadOnly Property Expandable As Boolean Implements PartsListRow.Expandable
      Get
        Return Bom.Children IsNot Nothing
      End Get
    End Property
    ''' <summary>True inserts the child rows below this one; False removes them. A row without child rows raises an error.</summary>
    Public Property Expanded As Boolean Implements PartsListRow.Expanded
      Get
        Return IsExpanded
      End Get
      Set(v As Boolean)
        If Not Expandable Then Throw New InvalidOperationException("此行不可展开")
        If v = IsExpanded Then Return
        Dim rows = List.Rows
        If v Then
          Dim at = rows.IndexOf(Me) + 1
          rows.InsertRange(at, Bom.Children.Items.Select(Function(b) New StandInPartsListRow With {.List = List, .Bom = b, .Parent = Me}))
        Else
          rows.RemoveAll(Function(r) r.IsUnder(Me))
        End If
        IsExpanded = v
        List.Sheet.Drawing.Dirty = True
      End Set
    End Property
    ''' <summary>
    ''' A plain flag in this stub: hiding a row does not remove it from Rows, Sort or the cell
    ''' output.
    ''' </summary>
    Public Property Visible As Boolean = True Implements PartsListRow.Visible
    Public ReadOnly Property ReferencedRows As DrawingBOMRowsEnumerator Implements PartsListRow.ReferencedRows
      Get
        Return Me
      End Get
    End Property
    Private ReadOnly Property RefItem(Index As Integer) As DrawingBOMRow Implements DrawingBOMRowsEnumerator.Item
      Get
        If Index <> 1 Then Throw New ArgumentException("索引超出范围")
        Return Me
      End Get
    End Property
    ''' <summary>
    ''' Fixed at False in this stub, together with Virtual below, so custom and virtual rows, which
    ''' Inventor parts lists can hold, never occur.
    ''' </summary>
    Public ReadOnly Property Custom As Boolean Implements DrawingBOMRow.Custom
      Get
        Return False
      End Get
    End Property
    Public ReadOnly Property Virtual As Boolean Implements DrawingBOMRow.Virtual
      Get
        Return False
      End Get
    End Property
    Public ReadOnly Property BOMRow As BOMRow Implements DrawingBOMRow.BOMRow
      Get
        Return Bom
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return String.Join(" | ", List.Cols.Items.Select(Function(c) Item(c).Value))
    End Function
  End Class

  Public Class StandInCell
    Implements PartsListCell
    Public Row As StandInPartsListRow
    Public Title As String
    Public Property Value As String Implements PartsListCell.Value
      Get
        If Row.CellOverrides.ContainsKey(Title) Then Return Row.CellOverrides(Title)
        Return StandInPartsList.CellText(Row.Bom, Title)
      End Get
      Set(v As String)
        Row.CellOverrides(Title) = v
      End Set
    End Property
  End Class

  ''' <summary>A balloon: points at a BOM row by the row's file (or item number), shows its item number.</summary>
  Public Class StandInBalloon
    Implements Balloon
    Public Sheet As StandInSheet
    Public File As String = ""
    Public Item As String = ""
    Public ReadOnly Sets As New StandInBalloonValueSets
    Public Function Row() As StandInBomRow
      Dim pl = Sheet.PLists.Items.FirstOrDefault()
      Dim rows As IEnumerable(Of StandInBomRow) = Nothing
      If pl IsNot Nothing Then
        rows = pl.Rows.Select(Function(r) r.Bom)
      ElseIf TypeOf Sheet.Drawing.Model Is StandInAssemblyDocument Then
        rows = CType(CType(Sheet.Drawing.Model, StandInAssemblyDocument).Definition.BOM, StandInBom).Structured().Items
      End If
      If rows Is Nothing Then Return Nothing
      If File <> "" Then Return rows.FirstOrDefault(Function(r) String.Equals(r.Doc.Path, File, StringComparison.OrdinalIgnoreCase))
      Return rows.FirstOrDefault(Function(r) r.ItemNumber = Item)
    End Function
    Public ReadOnly Property Type As ObjectTypeEnum
      Get
        Return ObjectTypeEnum.kBalloonObject
      End Get
    End Property
    Public ReadOnly Property BalloonValueSets As BalloonValueSets Implements Balloon.BalloonValueSets
      Get
        Return Sets
      End Get
    End Property
    Public Overrides Function ToString() As String
      Dim r = Row()
      Return "球标 " & Sets.Items(0).Value & If(r Is Nothing, "", " → " & r.Doc.DisplayName)
    End Function
  End Class

  Public Class StandInBalloonValueSets
    Inherits ItemList(Of StandInBalloonValueSet)
    Implements BalloonValueSets
    Public Shadows ReadOnly Property Count As Integer Implements BalloonValueSets.Count
      Get
        Return Items.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Integer) As BalloonValueSet Implements BalloonValueSets.Item
      Get
        Return Find(Index)
      End Get
    End Property
  End Class

  Public Class StandInBalloonValueSet
    Implements BalloonValueSet
    Public Owner As StandInBalloon
    Public ValueText As String
    Public Override As String = ""
    ''' <summary>The row's item number unless a value was set.</summary>
    Public Property Value As String Implements BalloonValueSet.Value
      Get
        If Not String.IsNullOrEmpty(ValueText) Then Return ValueText
        Dim r = Owner.Row()
        Return If(r Is Nothing, Owner.Item, r.ItemNumber)
      End Get
      Set(v As String)
        ValueText = v
        Owner.Sheet.Drawing.Dirty = True
      End Set
    End Property
    Public Property OverrideValue As String Implements BalloonValueSet.OverrideValue
      Get
        Return Override
      End Get
      Set(v As String)
        Override = If(v, "")
        Owner.Sheet.Drawing.Dirty = True
      End Set
    End Property
    Public ReadOnly Property ReferencedRow As DrawingBOMRow Implements BalloonValueSet.ReferencedRow
      Get
        Dim r = Owner.Row()
        If r Is Nothing Then Return Nothing
        Dim pl = Owner.Sheet.PLists.Items.FirstOrDefault()
        Return If(pl?.Rows.FirstOrDefault(Function(q) q.Bom Is r), New StandInPartsListRow With {.List = pl, .Bom = r})
      End Get
    End Property
  End Class

  Public Class StandInDimension
    Implements DrawingDimension, DimensionText
    Public Sheet As StandInSheet
    Public ModelValue As String = ""
    Public Property FormattedText As String Implements DimensionText.FormattedText
    Public ReadOnly Property Text As DimensionText Implements DrawingDimension.Text
      Get
        Return Me
      End Get
    End Property
    ''' <summary>
    ''' Fixed at 0 here, unlike Inventor, which reports the drawing-dimension object type.
    ''' </summary>
    Public ReadOnly Property Type As ObjectTypeEnum
      Get
        Return 0
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return "尺寸 " & FormattedText.Replace("<DimensionValue/>", ModelValue)
    End Function
  End Class

  Public Class StandInGeneralNotes
    Inherits ItemList(Of StandInGeneralNote)
    Implements GeneralNotes
    Private ReadOnly sheet As StandInSheet
    Public Sub New(sheet As StandInSheet)
      Me.sheet = sheet
    End Sub
    ''' <summary>
    ''' The text style argument is ignored in this stub. Inventor applies it to the new note.
    ''' </summary>
    Public Function AddFitted(PlacementPoint As Point2d, FormattedText As String, Optional TextStyle As Object = Nothing) As GeneralNote Implements GeneralNotes.AddFitted
      Dim n As New StandInGeneralNote With {.X = PlacementPoint.X, .Y = PlacementPoint.Y, .FormattedText = FormattedText}
      Items.Add(n)
      sheet.Drawing.Dirty = True
      Return n
    End Function
  End Class

  Public Class StandInGeneralNote
    Implements GeneralNote
    Public X As Double, Y As Double
    Public Property FormattedText As String = "" Implements GeneralNote.FormattedText
    ''' <summary>The formatted text without its tags.</summary>
    Public ReadOnly Property Text As String Implements GeneralNote.Text
      Get
        Return System.Text.RegularExpressions.Regex.Replace(FormattedText, "<[^>]*>", "")
      End Get
    End Property
    ''' <summary>
    ''' Fixed at 0 in this stub, unlike Inventor, which reports the general-note object type.
    ''' </summary>
    Public ReadOnly Property Type As ObjectTypeEnum
      Get
        Return 0
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return "注释 " & Text
    End Function
  End Class

  Public Class StandInTitleBlock
    Implements TitleBlock
    Public Sheet As StandInSheet
    Public Def As StandInTitleBlockDefinition
    Public X As Double, Y As Double
    Public ReadOnly Property Definition As TitleBlockDefinition Implements TitleBlock.Definition
      Get
        Return Def
      End Get
    End Property
    Public ReadOnly Property RangeBox As Box2d Implements TitleBlock.RangeBox
      Get
        Return New StandInBox2d With {.Max = New StandInPoint2d With {.X = X + Def.W, .Y = Y + Def.H}, .Min = New StandInPoint2d With {.X = X, .Y = Y}}
      End Get
    End Property
    Public Sub Delete() Implements TitleBlock.Delete
      Sheet.TB = Nothing
      Sheet.Drawing.Dirty = True
    End Sub
  End Class

  ''' <summary>A title block's size and where it sits (margin from the sheet's right edge, height from the bottom).</summary>
  Public Class StandInTitleBlockDefinition
    Implements TitleBlockDefinition
    Public Name As String
    Public W As Double, H As Double, RightMargin As Double, Bottom As Double
    Public Function CopyTo(TargetDocument As DrawingDocument, Optional ReplaceExisting As Boolean = False) As TitleBlockDefinition Implements TitleBlockDefinition.CopyTo
      Dim t = CType(TargetDocument, StandInDrawingDocument)
      Dim old = t.TitleBlockDefs.FirstOrDefault(Function(d) d.Name = Name)
      If old IsNot Nothing AndAlso Not ReplaceExisting Then Throw New InvalidOperationException("标题栏定义已存在：" & Name)
      If old IsNot Nothing Then t.TitleBlockDefs.Remove(old)
      Dim c = CType(MemberwiseClone(), StandInTitleBlockDefinition)
      t.TitleBlockDefs.Add(c)
      t.Dirty = True
      Return c
    End Function
  End Class

  ''' <summary>Standards: "默认标准" and the one the drawing names; UpdateFromGlobal counts its runs.</summary>
  Public Class StandInStylesManager
    Implements DrawingStylesManager, DrawingStandardStylesEnumerator
    Private ReadOnly drawing As StandInDrawingDocument
    Public ReadOnly List As New List(Of StandInStandardStyle)
    Public Active As StandInStandardStyle
    Public Sub New(d As StandInDrawingDocument)
      drawing = d
      List.Add(New StandInStandardStyle With {.StyleName = "默认标准"})
      Active = List(0)
    End Sub
    Public Sub Read(x As XElement)
      Dim n = CStr(x.@standard)
      If String.IsNullOrEmpty(n) Then Return
      Active = List.FirstOrDefault(Function(s) s.StyleName = n)
      If Active Is Nothing Then Active = New StandInStandardStyle With {.StyleName = n} : List.Add(Active)
    End Sub
    Public Property ActiveStandardStyle As DrawingStandardStyle Implements DrawingStylesManager.ActiveStandardStyle
      Get
        Return Active
      End Get
      Set(v As DrawingStandardStyle)
        Active = CType(v, StandInStandardStyle)
        drawing.Dirty = True
      End Set
    End Property
    Public ReadOnly Property StandardStyles As DrawingStandardStylesEnumerator Implements DrawingStylesManager.StandardStyles
      Get
        Return Me
      End Get
    End Property
    ''' <summary>By name (a name from the global library is added) or 1-based number.</summary>
    Default Public ReadOnly Property Item(Index As Object) As DrawingStandardStyle Implements DrawingStandardStylesEnumerator.Item
      Get
        If TypeOf Index Is String Then
          Dim s = List.FirstOrDefault(Function(o) o.StyleName = CStr(Index))
          If s Is Nothing Then s = New StandInStandardStyle With {.StyleName = CStr(Index)} : List.Add(s)
          Return s
        End If
        Return List(CInt(Index) - 1)
      End Get
    End Property
  End Class

  Public Class StandInStandardStyle
    Implements DrawingStandardStyle
    Public StyleName As String
    Public UpdatedFromGlobal As Integer
    Public ReadOnly Property Name As String Implements DrawingStandardStyle.Name
      Get
        Return StyleName
      End Get
    End Property
    ''' <summary>
    ''' Only increments a counter here. Inventor reloads the standard's settings from the global
    ''' style library.
    ''' </summary>
    Public Sub UpdateFromGlobal() Implements DrawingStandardStyle.UpdateFromGlobal
      UpdatedFromGlobal += 1
    End Sub
  End Class

  Public Class StandInUnits
    Implements UnitsOfMeasure
    ''' <summary>
    ''' Only length units exist in this stub, and they default to millimetres. In Inventor the units
    ''' come from the document's template.
    ''' </summary>
    Public Property LengthUnits As UnitsTypeEnum = UnitsTypeEnum.kMillimeterLengthUnits Implements UnitsOfMeasure.LengthUnits
  End Class
End Namespace
