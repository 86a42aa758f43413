' Part of the stand-in CAD program (not a CAD system): its main window.
Namespace StandIn
  ''' <summary>
  ''' The ribbon that fits the active document (its buttons), the open documents, the active
  ''' document's selectable objects, the docked windows and a status line.
  ''' </summary>
  Public Class MainWindow
    Inherits Form
    Private ReadOnly _app As StandInApplication
    Public ReadOnly RibbonBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = True, .Padding = New Padding(4)}
    Public ReadOnly DocumentList As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Public ReadOnly ObjectList As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .SelectionMode = SelectionMode.MultiExtended}
    ''' <summary>Open… asks with a file dialog (Host.FileAnswers answers it in a test); Close closes the active document.</summary>
    Public ReadOnly OpenButton As New Button With {.Text = "Open…", .AutoSize = True}
    Public ReadOnly CloseButton As New Button With {.Text = "Close", .AutoSize = True}
    ''' <summary>What the program's ribbon reset does: raises OnResetRibbonInterface.</summary>
    Public ReadOnly ResetRibbonButton As New Button With {.Text = "Reset ribbon", .AutoSize = True}
    Public ReadOnly StatusLabel As New ToolStripStatusLabel With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly _objectsTitle As New Label With {.Dock = DockStyle.Top, .Height = 20}
    Private ReadOnly _docks As New Panel With {.Dock = DockStyle.Fill}
    Private _shownDocs As New List(Of Inventor.Document)
    Private _selected As New List(Of Object)
    ''' <summary>The document the object list shows, and the lines it shows for it.</summary>
    Private _shownDoc As Inventor.Document, _shownLines As New List(Of String)
    Private ReadOnly _follow As New System.Windows.Forms.Timer With {.Interval = 300}
    Private _quiet As Boolean, _ribbonDirty As Boolean = True
    ''' <summary>The add-in, deactivated when the window closes.</summary>
    Public Property AddIn As Inventor.ApplicationAddInServer

    Public Sub New(app As StandInApplication)
      _app = app
      Text = "Stand-in CAD program"
      Width = 1100 : Height = 720
      Dim status As New StatusStrip()
      status.Items.Add(StatusLabel)

      AddHandler OpenButton.Click, AddressOf OpenClicked
      AddHandler CloseButton.Click, Sub() If _app.Docs.Active IsNot Nothing Then Guard(Sub() _app.Docs.CloseDocument(_app.Docs.Active))
      AddHandler ResetRibbonButton.Click, Sub() Guard(AddressOf _app.UI.Events.RaiseResetRibbon)
      Dim docButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
      docButtons.Controls.AddRange({OpenButton, CloseButton, ResetRibbonButton})
      Dim docs As New GroupBox With {.Text = "Documents", .Dock = DockStyle.Left, .Width = 260}
      docs.Controls.AddRange({DocumentList, docButtons})
      Dim objects As New GroupBox With {.Text = "Objects", .Dock = DockStyle.Fill}
      objects.Controls.AddRange({ObjectList, _objectsTitle})
      _docks.Controls.Add(objects)
      Controls.AddRange({_docks, docs, RibbonBar, status})

      AddHandler DocumentList.SelectedIndexChanged, AddressOf DocumentChosen
      AddHandler ObjectList.SelectedIndexChanged, AddressOf ObjectsChosen
      AddHandler ObjectList.DoubleClick, Sub() Guard(Sub() _app.Commands.InputEvents.RaiseDoubleClick(_selected))
      AddHandler ObjectList.KeyDown, Sub(s, e) If e.KeyCode = Keys.Escape Then ObjectList.ClearSelected()
      AddHandler _app.UI.Changed, AddressOf RibbonChanged
      ' A document opened from another thread (the add-in's background jobs) is listed on the window's own.
      AddHandler _app.Docs.ListChanged, Sub() If InvokeRequired Then BeginInvoke(New MethodInvoker(AddressOf DocumentsChanged)) Else DocumentsChanged()
      ' The object list shows the active document as it is now, with what the add-in changed in it.
      ObjectList.FormattingEnabled = True
      AddHandler ObjectList.Format, Sub(s, e) e.Value = Line(e.ListItem)
      AddHandler _follow.Tick, Sub() If Not IsDisposed AndAlso _shownDoc IsNot Nothing AndAlso Not Selection.Selectables(_shownDoc).Select(AddressOf Line).SequenceEqual(_shownLines) Then RefreshObjects()
      _follow.Start()
      AddHandler _app.Docs.Activated, Sub(d) RefreshAll()
      _app.Window = Me
      RefreshAll()
    End Sub

    Friend Sub AddDock(panel As Panel)
      _docks.Controls.Add(panel)
    End Sub

    Public Sub SetStatus(text As String)
      If IsDisposed Then Return
      StatusLabel.Text = text
      If IsHandleCreated Then Update()
    End Sub

    ''' <summary>The ribbon that fits the active document.</summary>
    Public ReadOnly Property RibbonName As String
      Get
        Dim doc = _app.Docs.Active
        If doc Is Nothing Then Return "ZeroDoc"
        Select Case doc.DocumentType
          Case Inventor.DocumentTypeEnum.kPartDocumentObject : Return "Part"
          Case Inventor.DocumentTypeEnum.kAssemblyDocumentObject : Return "Assembly"
          Case Inventor.DocumentTypeEnum.kDrawingDocumentObject : Return "Drawing"
        End Select
        Return "ZeroDoc"
      End Get
    End Property

    ''' <summary>The ribbon's buttons, in order.</summary>
    Public ReadOnly Property RibbonButtons As IList(Of Button)
      Get
        If _ribbonDirty Then RefreshRibbon()
        Return RibbonBar.Controls.OfType(Of Button)().ToList()
      End Get
    End Property
    Public ReadOnly Property ButtonNames As IList(Of String)
      Get
        Return RibbonButtons.Select(Function(b) b.Text).ToList()
      End Get
    End Property
    ''' <summary>Clicks the ribbon button with this display name; what the command throws is thrown here.</summary>
    Public Sub ClickButton(displayName As String)
      Dim b = RibbonButtons.FirstOrDefault(Function(x) x.Text = displayName)
      If b Is Nothing Then Throw New ArgumentException("No button " & displayName & " on the " & RibbonName & " ribbon")
      CType(b.Tag, ButtonDef).Execute()
      RefreshView()
    End Sub

    Public ReadOnly Property DocumentNames As IList(Of String)
      Get
        Return DocumentList.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToList()
      End Get
    End Property
    ''' <summary>Selects the document with this display name in the document list, which activates it.</summary>
    Public Sub ActivateDocument(displayName As String)
      Dim i = DocumentNames.IndexOf(displayName)
      If i < 0 Then Throw New ArgumentException("No open document " & displayName)
      DocumentList.SelectedIndex = i
    End Sub

    Public ReadOnly Property ObjectNames As IList(Of String)
      Get
        Return ObjectList.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToList()
      End Get
    End Property
    ''' <summary>Selects just these objects in the object list (none clears the selection).</summary>
    Public Sub SelectObjects(ParamArray names As String())
      ObjectList.BeginUpdate()
      _quiet = True
      ObjectList.ClearSelected()
      For Each n In names
        Dim i = ObjectNames.IndexOf(n)
        If i < 0 Then _quiet = False : ObjectList.EndUpdate() : Throw New ArgumentException("No object " & n)
        ObjectList.SetSelected(i, True)
      Next
      _quiet = False
      ObjectList.EndUpdate()
      ObjectsChosen(Nothing, EventArgs.Empty)
    End Sub
    ''' <summary>Double-clicks in the object list: OnDoubleClick with the current selection.</summary>
    Public Sub DoubleClickObjects()
      _app.Commands.InputEvents.RaiseDoubleClick(_selected)
    End Sub

    ''' <summary>What View.Update does: the object list and the window are drawn again.</summary>
    Public Sub RefreshView()
      If IsDisposed Then Return
      RefreshObjects()
      If IsHandleCreated Then Refresh()
    End Sub

    Private Sub RibbonChanged()
      If _ribbonDirty Then Return
      _ribbonDirty = True
      If IsHandleCreated AndAlso Not IsDisposed Then BeginInvoke(New MethodInvoker(Sub() If _ribbonDirty Then RefreshRibbon()))
    End Sub

    Private Sub RefreshAll()
      RefreshRibbon()
      RefreshDocuments()
      RefreshObjects()
    End Sub

    Private Sub RefreshRibbon()
      _ribbonDirty = False
      If IsDisposed Then Return
      RibbonBar.SuspendLayout()
      RibbonBar.Controls.Clear()
      Dim ribbon = _app.UI.AllRibbons.ByName(RibbonName)
      RibbonBar.Controls.Add(New Label With {.Text = ribbon.Name & ":", .AutoSize = True, .Font = New Font(Font, FontStyle.Bold), .Margin = New Padding(3, 8, 3, 3)})
      For Each rt In ribbon.Tabs
        For Each rp In rt.Panels
          RibbonBar.Controls.Add(New Label With {.Text = rt.DisplayName & " › " & rp.DisplayName, .AutoSize = True, .ForeColor = SystemColors.GrayText, .Margin = New Padding(10, 8, 3, 3)})
          For Each cc In rp.Controls
            For Each def In cc.Definitions.Where(Function(d) Not d.Deleted)
              Dim b As New Button With {.Text = def.DisplayName, .Tag = def, .AutoSize = True}
              AddHandler b.Click, Sub(s, e)
                                    Guard(AddressOf CType(CType(s, Button).Tag, ButtonDef).Execute)
                                    RefreshView()
                                  End Sub
              RibbonBar.Controls.Add(b)
            Next
          Next
        Next
      Next
      RibbonBar.ResumeLayout()
    End Sub

    ''' <summary>The list changed; when that leaves another document active (none, after closing the last one), the ribbon and objects follow.</summary>
    Private Sub DocumentsChanged()
      RefreshDocuments()
      If _app.Docs.Active IsNot _shownDoc Then RefreshRibbon() : RefreshObjects()
    End Sub

    Private Sub RefreshDocuments()
      If IsDisposed Then Return
      _quiet = True
      _shownDocs = _app.Docs.All.Where(AddressOf IsVisible).ToList()
      DocumentList.Items.Clear()
      For Each d In _shownDocs
        DocumentList.Items.Add(d.DisplayName)
      Next
      DocumentList.SelectedIndex = _shownDocs.IndexOf(_app.Docs.Active)
      _quiet = False
      Text = "Stand-in CAD program" & If(_app.Docs.Active Is Nothing, "", " - " & _app.Docs.Active.DisplayName)
    End Sub

    Private Sub RefreshObjects()
      If IsDisposed Then Return
      _quiet = True
      ObjectList.BeginUpdate()
      ObjectList.Items.Clear()
      Dim doc = _app.Docs.Active
      _selected = New List(Of Object)
      If doc IsNot Nothing Then
        Dim sel = doc.SelectSet
        Dim selected As New List(Of Object)
        For i = 1 To sel.Count
          selected.Add(sel(i))
        Next
        For Each o In Selection.Selectables(doc)
          Dim i = ObjectList.Items.Add(o)
          If selected.Contains(o) Then ObjectList.SetSelected(i, True) : _selected.Add(o)
        Next
      End If
      ObjectList.EndUpdate()
      _shownDoc = doc
      _shownLines = ObjectList.Items.Cast(Of Object).Select(AddressOf Line).ToList()
      _objectsTitle.Text = If(doc Is Nothing, "No document", "Selectable objects of " & doc.DisplayName)
      _quiet = False
    End Sub

    ''' <summary>An object's line in the list: its name, and a component's colour.</summary>
    Private Shared Function Line(o As Object) As String
      Dim c = TryCast(o, Inventor.ComponentOccurrence)
      Dim look = If(c Is Nothing, Nothing, TryCast(c.Appearance, StandInAsset))
      Return o.ToString() & If(look Is Nothing, "", " [" & Convert.ToString(look.Color) & "]")
    End Function

    Private Shared Function IsVisible(doc As Inventor.Document) As Boolean
      Try
        Dim late As Object = doc
        Return CBool(late.Visible)
      Catch ex As MissingMemberException
        Return True
      End Try
    End Function

    Private Sub DocumentChosen(sender As Object, e As EventArgs)
      If _quiet OrElse DocumentList.SelectedIndex < 0 Then Return
      Dim doc = _shownDocs(DocumentList.SelectedIndex)
      If doc IsNot _app.Docs.Active Then Guard(Sub() _app.Docs.Activate(doc))
    End Sub

    ''' <summary>The selection changed: the SelectSet becomes the list's selection; OnUnSelect and OnSelect follow.</summary>
    Private Sub ObjectsChosen(sender As Object, e As EventArgs)
      If _quiet Then Return
      Dim doc = _app.Docs.Active
      If doc Is Nothing Then Return
      Dim now = ObjectList.SelectedItems.Cast(Of Object).ToList()
      Dim removed = _selected.Where(Function(o) Not now.Contains(o)).ToList()
      Dim added = now.Where(Function(o) Not _selected.Contains(o)).ToList()
      _selected = now
      Guard(Sub()
              doc.SelectSet.Clear()
              For Each o In now
                doc.SelectSet.Select(o)
              Next
              If removed.Count > 0 Then _app.Commands.InputEvents.RaiseUnSelect(removed)
              If added.Count > 0 Then _app.Commands.InputEvents.RaiseSelect(added)
            End Sub)
    End Sub

    Private Sub OpenClicked(sender As Object, e As EventArgs)
      Dim d As New FileDlg(_app) With {.Filter = "Documents (*.ipt;*.iam;*.idw)|*.ipt;*.iam;*.idw|All files (*.*)|*.*", .DialogTitle = "Open"}
      d.ShowOpen()
      If d.FileName <> "" Then Guard(Sub() _app.Docs.Open(d.FileName, True))
    End Sub

    ''' <summary>Runs what a person's action starts; a failure goes to the status line, as the program reports it.</summary>
    Private Sub Guard(action As Action)
      Try
        action()
      Catch ex As Exception
        _app.Report(ex)
      End Try
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
      _follow.Stop()
      Dim server = AddIn
      AddIn = Nothing
      If server IsNot Nothing Then Guard(AddressOf server.Deactivate)
      MyBase.OnFormClosed(e)
    End Sub
  End Class
End Namespace
