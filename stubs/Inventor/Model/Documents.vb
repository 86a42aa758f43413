' Part of the stand-in CAD program (not a CAD system): the open documents, the document base and the part document.
Imports Inventor
Namespace StandIn
  ''' <summary>All open documents, visible and invisible (referenced ones load invisibly); the active one.</summary>
  Public Class StandInDocuments
    Implements Documents
    Public ReadOnly App As Application
    Private ReadOnly docs As New List(Of StandInDocument)
    Private activeDoc As StandInDocument
    Private newCount As Integer
    Public Sub New(app As Application)
      Me.App = app
    End Sub
    Public Event Activating(doc As Document)
    Public Event Activated(doc As Document)
    Public Event ListChanged()

    Public ReadOnly Property Active As Document
      Get
        Return activeDoc
      End Get
    End Property
    Public ReadOnly Property All As IList(Of Document)
      Get
        Return docs.Cast(Of Document).ToList()
      End Get
    End Property
    Public Sub Activate(doc As Document)
      RaiseEvent Activating(doc)
      Dim d = CType(doc, StandInDocument)
      If Not d.Visible Then d.Visible = True : RaiseEvent ListChanged()
      activeDoc = d
      RaiseEvent Activated(doc)
    End Sub
    Public Sub CloseDocument(doc As Document)
      doc.Close(True)
    End Sub

    ''' <summary>Paths as this machine spells them (the add-in builds some with backslashes), made absolute.</summary>
    Public Shared Function Norm(p As String) As String
      If IO.Path.DirectorySeparatorChar = "/"c Then p = p.Replace("\"c, "/"c)
      Return IO.Path.GetFullPath(p)
    End Function
    Public Function FindOpen(fullPath As String) As StandInDocument
      Return docs.FirstOrDefault(Function(d) String.Equals(d.Path, fullPath, StringComparison.OrdinalIgnoreCase))
    End Function
    ''' <summary>The open document of that file, else the file loaded invisibly; Nothing when the file is missing.</summary>
    Public Function Load(path As String) As StandInDocument
      Dim full = Norm(path)
      Dim d = FindOpen(full)
      If d IsNot Nothing Then Return d
      If Not IO.File.Exists(full) Then Return Nothing
      Dim x = XDocument.Load(full).Root
      d = StandInDocument.Create(Me, x.Name.LocalName)
      d.Path = full
      d.BaseDir = IO.Path.GetDirectoryName(full)
      docs.Add(d)
      Try
        d.ReadXml(x)
      Catch
        docs.Remove(d)
        Throw
      End Try
      d.Dirty = False
      RaiseEvent ListChanged()
      Return d
    End Function

    Public ReadOnly Property Count As Integer Implements DocumentsEnumerator.Count
      Get
        Return docs.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Integer) As Document Implements DocumentsEnumerator.Item
      Get
        Return docs(Index - 1)
      End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      Return docs.ToList().GetEnumerator()
    End Function
    ''' <summary>A new unsaved document holding a copy of the template's content; without one, an empty document (a drawing with one sheet).</summary>
    Public Function Add(DocumentType As DocumentTypeEnum, Optional TemplateFileName As String = "", Optional CreateVisible As Boolean = True) As Document Implements Documents.Add
      Dim d As StandInDocument
      Dim tpl = If(String.IsNullOrEmpty(TemplateFileName), "", Norm(TemplateFileName))
      If tpl <> "" AndAlso Not IO.File.Exists(tpl) Then Throw New IO.FileNotFoundException("模板不存在：" & tpl, tpl)
      If tpl <> "" Then
        Dim x = XDocument.Load(tpl).Root
        d = StandInDocument.Create(Me, x.Name.LocalName)
        d.BaseDir = IO.Path.GetDirectoryName(tpl)
        docs.Add(d)
        d.ReadXml(x)
      Else
        d = StandInDocument.Create(Me, If(DocumentType = DocumentTypeEnum.kAssemblyDocumentObject, "assembly", If(DocumentType = DocumentTypeEnum.kDrawingDocumentObject, "drawing", "part")))
        d.BaseDir = IO.Directory.GetCurrentDirectory()
        docs.Add(d)
        ' The default drawing template gives one sheet (A3).
        d.ReadXml(If(d.RootName = "drawing", XElement.Parse("<drawing><sheet name=""图纸:1"" width=""42"" height=""29.7""/></drawing>"), New XElement(d.RootName)))
      End If
      newCount += 1
      d.Path = ""
      d.DisplayName = d.NewName & newCount
      d.Dirty = True
      RaiseEvent ListChanged()
      If CreateVisible Then Activate(d)
      Return d
    End Function
    ''' <summary>Opening an open file returns that document (made visible and active when asked).</summary>
    Public Function Open(FullDocumentName As String, Optional OpenVisible As Boolean = True) As Document Implements Documents.Open
      Dim d = Load(FullDocumentName)
      If d Is Nothing Then Throw New IO.FileNotFoundException("文件不存在：" & FullDocumentName, FullDocumentName)
      If OpenVisible Then Activate(d)
      Return d
    End Function
    ''' <summary>
    ''' Options are ignored, so this opens exactly as Open does. In Inventor, the map can set how
    ''' the file is opened, such as which representation to use.
    ''' </summary>
    Public Function OpenWithOptions(FullDocumentName As String, Options As NameValueMap, Optional OpenVisible As Boolean = True) As Document Implements Documents.OpenWithOptions
      Return Open(FullDocumentName, OpenVisible)
    End Function

    ''' <summary>Closing: a document another open one references stays loaded, invisible; unreferenced invisible ones go.</summary>
    Friend Sub Remove(d As StandInDocument)
      If docs.Any(Function(o) o IsNot d AndAlso o.DirectRefs().Contains(d)) Then d.Visible = False Else docs.Remove(d)
      ' The active document goes before the list changes, so that the list's listeners see none.
      Dim wasActive = activeDoc Is d
      If wasActive Then activeDoc = Nothing
      Prune()
      If wasActive OrElse (activeDoc IsNot Nothing AndAlso Not docs.Contains(activeDoc)) Then
        activeDoc = Nothing
        Dim nxt = docs.LastOrDefault(Function(o) o.Visible)
        If nxt IsNot Nothing Then Activate(nxt)
      End If
    End Sub
    ''' <summary>Drops invisible documents no open document references any more.</summary>
    Public Sub Prune()
      Dim changed = True
      While changed
        changed = False
        For Each o In docs.ToList()
          If Not o.Visible AndAlso Not docs.Any(Function(p) p IsNot o AndAlso p.DirectRefs().Contains(o)) Then docs.Remove(o) : changed = True
        Next
      End While
      RaiseEvent ListChanged()
    End Sub
  End Class

  ''' <summary>What every document has: file, type, property sets, select set, references; the kinds add their content.</summary>
  Public MustInherit Class StandInDocument
    Implements Document
    Public ReadOnly Docs As StandInDocuments
    Public Path As String = ""
    Public BaseDir As String = ""
    Public Visible As Boolean
    Public SubTypeId As String
    Public ReadOnly Props As StandInPropertySets
    Public ReadOnly Selected As New StandInSelectSet()
    Public ReadOnly Planes As New StandInWorkPlanes
    Public ReadOnly Points As New StandInWorkPoints With {.Owner = Me}
    Public ReadOnly Printing As New StandInPrintManager(Me)
    Private dispName As String
    Private ReadOnly id As String = Guid.NewGuid().ToString("B").ToUpperInvariant()

    Protected Sub New(docs As StandInDocuments, subType As String)
      Me.Docs = docs
      SubTypeId = subType
      Props = New StandInPropertySets(Me)
    End Sub
    Public Shared Function Create(docs As StandInDocuments, root As String) As StandInDocument
      Select Case root
        Case "part" : Return New StandInPartDocument(docs)
        Case "assembly" : Return New StandInAssemblyDocument(docs)
        Case "drawing" : Return New StandInDrawingDocument(docs)
      End Select
      Throw New IO.InvalidDataException("不是零件、部件或工程图：" & root)
    End Function
    Public MustOverride ReadOnly Property DocumentType As DocumentTypeEnum Implements _Document.DocumentType
    Public MustOverride ReadOnly Property RootName As String
    Public MustOverride ReadOnly Property NewName As String
    Protected MustOverride Sub ReadBody(x As XElement)
    Protected MustOverride Sub WriteBody(x As XElement, dir As String)
    Public Overridable Function DirectRefs() As List(Of StandInDocument)
      Return New List(Of StandInDocument)
    End Function
    Public Overridable Function ComputeMass() As Double
      Return 0
    End Function
    Public Overridable Sub RepointReference(oldPath As String, newPath As String)
    End Sub
    Public Overridable ReadOnly Property DefinitionObject As Object
      Get
        Return Nothing
      End Get
    End Property
    Protected Overridable ReadOnly Property SheetsObject As Object
      Get
        Throw New InvalidOperationException("只有工程图有图纸")
      End Get
    End Property

    Public Function Resolve(rel As String) As String
      Return StandInDocuments.Norm(IO.Path.Combine(BaseDir, rel.Replace("\"c, IO.Path.DirectorySeparatorChar)))
    End Function
    Public Shared Function Rel(target As String, dir As String) As String
      If target.StartsWith(dir & IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then Return target.Substring(dir.Length + 1)
      Return target
    End Function
    Friend Sub ReadXml(x As XElement)
      SubTypeId = If(CStr(x.@subtype), SubTypeId)
      For Each ps In x.Elements("properties")
        Dim setName = ps.@set
        Dim s = Props.Items.FirstOrDefault(Function(o) o.Name = setName)
        If s Is Nothing Then s = New StandInPropertySet With {.Name = setName, .Owner = Me} : Props.Items.Add(s)
        For Each p In ps.Elements("property")
          s.SetValue(p.@name, CStr(p.@value))
        Next
      Next
      For Each w In x.Elements("workplane")
        Planes.Items.Add(New StandInWorkPlane With {.Name = w.@name, .Visible = CStr(w.@visible) = "true"})
      Next
      If Planes.Count = 0 AndAlso RootName <> "drawing" Then
        For Each n In {"YZ Plane", "XZ Plane", "XY Plane"}
          Planes.Items.Add(New StandInWorkPlane With {.Name = n})
        Next
      End If
      For Each w In x.Elements("workpoint")
        Points.Items.Add(New StandInWorkPoint With {.Name = w.@name, .Point = New StandInPoint With {.X = Val(w.@x), .Y = Val(w.@y), .Z = Val(w.@z)}})
      Next
      ReadBody(x)
    End Sub
    Public Function ToXml(dir As String) As XElement
      Dim x As New XElement(RootName, New XAttribute("subtype", SubTypeId))
      For Each s In Props.Items
        Dim ps As New XElement("properties", New XAttribute("set", s.Name))
        For Each p In s.Items.Where(Function(o) s.Name = StandInPropertySets.UserSet OrElse CStr(o.Value) <> "")
          ps.Add(New XElement("property", New XAttribute("name", p.Name), New XAttribute("value", If(CStr(p.Value), ""))))
        Next
        If ps.HasElements Then x.Add(ps)
      Next
      For Each w In Planes.Items
        x.Add(New XElement("workplane", New XAttribute("name", w.Name), New XAttribute("visible", If(w.Visible, "true", "false"))))
      Next
      For Each w In Points.Items
        Dim pt = If(TryCast(w.Point, StandInPoint), New StandInPoint())
        x.Add(New XElement("workpoint", New XAttribute("name", w.Name), New XAttribute("x", pt.X), New XAttribute("y", pt.Y), New XAttribute("z", pt.Z)))
      Next
      WriteBody(x, dir)
      Return x
    End Function
    Public Overrides Function ToString() As String
      Return DisplayName
    End Function

    Public ReadOnly Property SubType As String Implements _Document.SubType
      Get
        Return SubTypeId
      End Get
    End Property
    Public ReadOnly Property FullFileName As String Implements _Document.FullFileName
      Get
        Return Path
      End Get
    End Property
    Public ReadOnly Property FullDocumentName As String Implements _Document.FullDocumentName
      Get
        Return Path
      End Get
    End Property
    Public Property DisplayName As String Implements _Document.DisplayName
      Get
        Return If(dispName, IO.Path.GetFileName(Path))
      End Get
      Set(v As String)
        dispName = v
      End Set
    End Property
    Public ReadOnly Property InternalName As String Implements _Document.InternalName
      Get
        Return id
      End Get
    End Property
    Public Property Dirty As Boolean Implements _Document.Dirty
    ''' <summary>
    ''' Always True here. In Inventor, a document that cannot be edited reports False.
    ''' </summary>
    Public ReadOnly Property IsModifiable As Boolean Implements _Document.IsModifiable
      Get
        Return True
      End Get
    End Property
    ''' <summary>No picture: the stand-in draws nothing.</summary>
    Public ReadOnly Property Thumbnail As stdole.IPictureDisp Implements _Document.Thumbnail
      Get
        Return Nothing
      End Get
    End Property
    Public ReadOnly Property PropertySets As PropertySets Implements _Document.PropertySets
      Get
        Return Props
      End Get
    End Property
    Public ReadOnly Property SelectSet As SelectSet Implements _Document.SelectSet
      Get
        Return Selected
      End Get
    End Property
    Public ReadOnly Property ReferencedDocuments As DocumentsEnumerator Implements _Document.ReferencedDocuments
      Get
        Return New StandInDocumentList(DirectRefs())
      End Get
    End Property
    Public ReadOnly Property AllReferencedDocuments As DocumentsEnumerator Implements _Document.AllReferencedDocuments
      Get
        Dim all As New List(Of StandInDocument)
        Dim walk As Action(Of StandInDocument) = Sub(d)
                                                   For Each r In d.DirectRefs()
                                                     If Not all.Contains(r) AndAlso r IsNot Me Then all.Add(r) : walk(r)
                                                   Next
                                                 End Sub
        walk(Me)
        Return New StandInDocumentList(all)
      End Get
    End Property
    Public ReadOnly Property ReferencedFileDescriptors As ReferencedFileDescriptors Implements _Document.ReferencedFileDescriptors
      Get
        Dim l As New StandInFileDescriptors
        For Each p In RefPaths()
          l.Items.Add(New StandInFileDescriptor(Me, p))
        Next
        Return l
      End Get
    End Property
    Public Overridable Function RefPaths() As List(Of String)
      Return New List(Of String)
    End Function
    Public ReadOnly Property PrintManager As PrintManager Implements _Document.PrintManager
      Get
        Return Printing
      End Get
    End Property
    Private ReadOnly Property Document_ComponentDefinition As Object Implements _Document.ComponentDefinition
      Get
        Return DefinitionObject
      End Get
    End Property
    Private ReadOnly Property Document_Sheets As Object Implements _Document.Sheets
      Get
        Return SheetsObject
      End Get
    End Property
    ''' <summary>
    ''' Does nothing here. In Inventor, Update recomputes the document.
    ''' </summary>
    Public Sub Update() Implements _Document.Update
    End Sub
    Public Sub Save() Implements _Document.Save
      If Path = "" Then Throw New InvalidOperationException("新文档尚未保存过，请用另存为")
      Write(Path)
      Dirty = False
    End Sub
    Public Sub SaveAs(FileName As String, SaveCopyAs As Boolean) Implements _Document.SaveAs
      Dim full = StandInDocuments.Norm(FileName)
      Dim other = Docs.FindOpen(full)
      If other IsNot Nothing AndAlso other IsNot Me Then Throw New InvalidOperationException("文件已打开：" & full)
      Write(full)
      If Not SaveCopyAs Then
        Path = full
        BaseDir = IO.Path.GetDirectoryName(full)
        DisplayName = Nothing
        Dirty = False
      End If
    End Sub
    Private Sub Write(file As String)
      Dim dir = IO.Path.GetDirectoryName(file)
      IO.Directory.CreateDirectory(dir)
      Dim x As New XDocument(ToXml(dir))
      x.Save(file)
    End Sub
    Private closed As Boolean
    ''' <summary>Closing again a document that Close has closed (and that nothing keeps loaded) fails, as in the program.</summary>
    Public Sub Close(Optional SkipSave As Boolean = False) Implements _Document.Close
      If closed AndAlso Not Docs.All.Contains(Me) Then Throw New InvalidOperationException("文档已关闭")
      closed = True
      Docs.Remove(Me)
    End Sub
  End Class

  Public Class StandInDocumentList
    Inherits ItemList(Of StandInDocument)
    Implements DocumentsEnumerator
    Public Sub New(l As IEnumerable(Of StandInDocument))
      MyBase.New(l)
    End Sub
    Public Shadows ReadOnly Property Count As Integer Implements DocumentsEnumerator.Count
      Get
        Return Items.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Integer) As Document Implements DocumentsEnumerator.Item
      Get
        Return Find(Index)
      End Get
    End Property
  End Class

  ''' <summary>One referenced file; ReplaceReference repoints the document's references to that file.</summary>
  Public Class StandInFileDescriptor
    Implements ReferencedFileDescriptor, DocumentDescriptor, FileDescriptor
    Private ReadOnly owner As StandInDocument
    Private file As String
    Public Sub New(owner As StandInDocument, file As String)
      Me.owner = owner
      Me.file = file
    End Sub
    Public ReadOnly Property DocumentDescriptor As DocumentDescriptor Implements ReferencedFileDescriptor.DocumentDescriptor
      Get
        Return Me
      End Get
    End Property
    Public ReadOnly Property ReferencedFileDescriptor As FileDescriptor Implements DocumentDescriptor.ReferencedFileDescriptor
      Get
        Return Me
      End Get
    End Property
    Public ReadOnly Property FullFileName As String Implements FileDescriptor.FullFileName
      Get
        Return file
      End Get
    End Property
    Public Sub ReplaceReference(FullFileName As String) Implements FileDescriptor.ReplaceReference
      Dim n = StandInDocuments.Norm(FullFileName)
      If Not IO.File.Exists(n) Then Throw New IO.FileNotFoundException("文件不存在：" & n, n)
      owner.RepointReference(file, n)
      file = n
    End Sub
  End Class

  Public Class StandInFileDescriptors
    Inherits ItemList(Of StandInFileDescriptor)
    Implements ReferencedFileDescriptors
    Default Public ReadOnly Property Item(Index As Integer) As ReferencedFileDescriptor Implements ReferencedFileDescriptors.Item
      Get
        Return Find(Index)
      End Get
    End Property
  End Class

  ''' <summary>The document's selection; Changed lets a window follow it.</summary>
  Public Class StandInSelectSet
    Inherits ItemList(Of Object)
    Implements SelectSet
    Public Event Changed()
    Public Shadows ReadOnly Property Count As Integer Implements SelectSet.Count
      Get
        Return Items.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Integer) As Object Implements SelectSet.Item
      Get
        Return Find(Index)
      End Get
    End Property
    Public Sub [Select](Entity As Object) Implements SelectSet.Select
      If Not Items.Contains(Entity) Then Items.Add(Entity)
      RaiseEvent Changed()
    End Sub
    Public Sub SelectMultiple(Entities As ObjectCollection) Implements SelectSet.SelectMultiple
      For Each e In CType(Entities, StandInObjectCollection).Items
        If Not Items.Contains(e) Then Items.Add(e)
      Next
      RaiseEvent Changed()
    End Sub
    Public Sub Remove(Entity As Object)
      Items.Remove(Entity)
      RaiseEvent Changed()
    End Sub
    Public Sub Clear() Implements SelectSet.Clear
      Items.Clear()
      RaiseEvent Changed()
    End Sub
  End Class
End Namespace
