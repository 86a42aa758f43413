' Part of the stand-in CAD program (not a CAD system): ribbons, commands, dockable windows and picking.
Namespace StandIn
  Public Class UIManager
    Implements Inventor.UserInterfaceManager
    Private ReadOnly _app As StandInApplication
    Public ReadOnly Events As UIEvents
    Public ReadOnly AllRibbons As RibbonSet
    Public ReadOnly Windows As DockWindows
    ''' <summary>Raised when a tab, panel, control or definition is added or removed.</summary>
    Public Event Changed()
    Public Sub New(app As StandInApplication)
      _app = app
      Events = New UIEvents(app)
      AllRibbons = New RibbonSet(Me)
      Windows = New DockWindows(app)
    End Sub
    Friend Sub OnChanged()
      RaiseEvent Changed()
    End Sub
    Public ReadOnly Property UserInterfaceEvents As Inventor.UserInterfaceEvents Implements Inventor.UserInterfaceManager.UserInterfaceEvents
      Get
        Return Events
      End Get
    End Property
    Public ReadOnly Property Ribbons As Inventor.Ribbons Implements Inventor.UserInterfaceManager.Ribbons
      Get
        Return AllRibbons
      End Get
    End Property
    Public ReadOnly Property DockableWindows As Inventor.DockableWindows Implements Inventor.UserInterfaceManager.DockableWindows
      Get
        Return Windows
      End Get
    End Property
    Public Sub DoEvents() Implements Inventor.UserInterfaceManager.DoEvents
      Application.DoEvents()
    End Sub
  End Class

  ''' <summary>The four ribbons: ZeroDoc (no document), Part, Assembly, Drawing.</summary>
  Public Class RibbonSet
    Implements Inventor.Ribbons
    Private ReadOnly _ribbons As New Dictionary(Of String, Ribbon)(StringComparer.OrdinalIgnoreCase)
    Public Sub New(ui As UIManager)
      For Each name In {"ZeroDoc", "Part", "Assembly", "Drawing"}
        _ribbons(name) = New Ribbon(ui, name)
      Next
    End Sub
    Default Public ReadOnly Property Item(Index As Object) As Inventor.Ribbon Implements Inventor.Ribbons.Item
      Get
        Return ByName(CStr(Index))
      End Get
    End Property
    Public Function ByName(name As String) As Ribbon
      Dim r As Ribbon = Nothing
      If Not _ribbons.TryGetValue(name, r) Then Throw New ArgumentException("No ribbon named " & name)
      Return r
    End Function
  End Class

  Public Class Ribbon
    Implements Inventor.Ribbon, Inventor.RibbonTabs
    Friend ReadOnly UI As UIManager
    Public ReadOnly Name As String
    Public ReadOnly Tabs As New List(Of RibbonTab)
    Public Sub New(ui As UIManager, name As String)
      Me.UI = ui : Me.Name = name
    End Sub
    Public ReadOnly Property RibbonTabs As Inventor.RibbonTabs Implements Inventor.Ribbon.RibbonTabs
      Get
        Return Me
      End Get
    End Property
    ''' <summary>
    ''' ClientId, TargetTabInternalName, InsertBeforeTargetTab and Contextual are ignored in this
    ''' stub: the tab always goes last, whereas Inventor places it beside the named target tab and
    ''' can make it contextual.
    ''' </summary>
    Public Function Add(DisplayName As String, InternalName As String, ClientId As String, Optional TargetTabInternalName As String = "", Optional InsertBeforeTargetTab As Boolean = False, Optional Contextual As Boolean = False) As Inventor.RibbonTab Implements Inventor.RibbonTabs.Add
      If Tabs.Any(Function(t) t.InternalName = InternalName) Then Throw New ArgumentException("The ribbon " & Name & " has a tab " & InternalName)
      Dim tab As New RibbonTab(Me, DisplayName, InternalName)
      Tabs.Add(tab)
      UI.OnChanged()
      Return tab
    End Function
  End Class

  Public Class RibbonTab
    Implements Inventor.RibbonTab, Inventor.RibbonPanels
    Private ReadOnly _ribbon As Ribbon
    Public ReadOnly DisplayName As String, InternalName As String
    Public ReadOnly Panels As New List(Of RibbonPanel)
    Public Sub New(ribbon As Ribbon, displayName As String, internalName As String)
      _ribbon = ribbon : Me.DisplayName = displayName : Me.InternalName = internalName
    End Sub
    Public ReadOnly Property RibbonPanels As Inventor.RibbonPanels Implements Inventor.RibbonTab.RibbonPanels
      Get
        Return Me
      End Get
    End Property
    Public Sub Delete() Implements Inventor.RibbonTab.Delete
      _ribbon.Tabs.Remove(Me)
      _ribbon.UI.OnChanged()
    End Sub
    ''' <summary>
    ''' The target and insert-before arguments are ignored and the panel always goes last, unlike
    ''' Inventor; InternalName and ClientId are not kept, so a panel cannot be looked up by them
    ''' here.
    ''' </summary>
    Public Function Add(DisplayName As String, InternalName As String, ClientId As String, Optional TargetPanelInternalName As String = "", Optional InsertBeforeTargetPanel As Boolean = False) As Inventor.RibbonPanel Implements Inventor.RibbonPanels.Add
      Dim panel As New RibbonPanel(_ribbon.UI, DisplayName)
      Panels.Add(panel)
      _ribbon.UI.OnChanged()
      Return panel
    End Function
  End Class

  Public Class RibbonPanel
    Implements Inventor.RibbonPanel, Inventor.CommandControls
    Private ReadOnly _ui As UIManager
    Public ReadOnly DisplayName As String
    ''' <summary>Each control: its button definitions (one, or a split button's several).</summary>
    Public ReadOnly Controls As New List(Of CommandControl)
    Public Sub New(ui As UIManager, displayName As String)
      _ui = ui : Me.DisplayName = displayName
    End Sub
    Public ReadOnly Property CommandControls As Inventor.CommandControls Implements Inventor.RibbonPanel.CommandControls
      Get
        Return Me
      End Get
    End Property
    ''' <summary>
    ''' UseLargeIcon, ShowText and the target arguments are ignored in this stub; the control always
    ''' goes last on the panel.
    ''' </summary>
    Public Function AddButton(ButtonDefinition As Inventor.ButtonDefinition, Optional UseLargeIcon As Boolean = False, Optional ShowText As Boolean = True, Optional TargetControlInternalName As String = "", Optional InsertBeforeTargetControl As Boolean = False) As Inventor.CommandControl Implements Inventor.CommandControls.AddButton
      Return Add(New CommandControl({CType(ButtonDefinition, ButtonDef)}))
    End Function
    Public Function AddSplitButton(DisplayedControl As Inventor.ButtonDefinition, ButtonDefinitions As Inventor.ObjectCollection, Optional UseLargeIcon As Boolean = False, Optional ShowText As Boolean = True, Optional TargetControlInternalName As String = "", Optional InsertBeforeTargetControl As Boolean = False) As Inventor.CommandControl Implements Inventor.CommandControls.AddSplitButton
      Dim defs As New List(Of ButtonDef) From {CType(DisplayedControl, ButtonDef)}
      For Each o In Items(ButtonDefinitions)
        Dim d = CType(o, ButtonDef)
        If Not defs.Contains(d) Then defs.Add(d)
      Next
      Return Add(New CommandControl(defs))
    End Function
    Private Function Add(control As CommandControl) As CommandControl
      Controls.Add(control)
      _ui.OnChanged()
      Return control
    End Function
    ''' <summary>The items of an object collection: walked if it can be, else by its 1-based Item.</summary>
    Private Shared Function Items(coll As Inventor.ObjectCollection) As IEnumerable(Of Object)
      If TypeOf coll Is IEnumerable Then Return CType(coll, IEnumerable).Cast(Of Object)().ToList()
      Dim list As New List(Of Object)
      Dim late As Object = coll
      For i = 1 To coll.Count
        list.Add(late.Item(i))
      Next
      Return list
    End Function
  End Class

  Public Class CommandControl
    Implements Inventor.CommandControl
    Public ReadOnly Definitions As List(Of ButtonDef)
    Public Sub New(defs As IEnumerable(Of ButtonDef))
      Definitions = defs.ToList()
    End Sub
  End Class

  Public Class CommandMgr
    Implements Inventor.CommandManager
    Private ReadOnly _app As StandInApplication
    Public ReadOnly Definitions As ControlDefs
    Public ReadOnly InputEvents As InputEvents
    ''' <summary>The last PostPrivateEvent's type and data.</summary>
    Public Property LastPrivateEvent As KeyValuePair(Of Inventor.PrivateEventTypeEnum, Object)
    Public Sub New(app As StandInApplication)
      _app = app
      Definitions = New ControlDefs(app)
      InputEvents = New InputEvents(app)
      Dim place = CType(Definitions.AddButtonDefinition("放置", "AssemblyPlaceComponentCmd", Inventor.CommandTypesEnum.kShapeEditCmdType), ButtonDef)
      AddHandler place.OnExecute, Sub(c) PlaceComponent()
    End Sub
    ''' <summary>Place Component: one occurrence, in the active assembly, of the file posted with kFileNameEvent (else the file an open dialog gives).</summary>
    Private Sub PlaceComponent()
      Dim asm = TryCast(_app.Docs.Active, StandInAssemblyDocument)
      If asm Is Nothing Then Throw New InvalidOperationException("Place Component needs an active assembly")
      Dim file = If(LastPrivateEvent.Key = Inventor.PrivateEventTypeEnum.kFileNameEvent, CStr(LastPrivateEvent.Value), Nothing)
      LastPrivateEvent = Nothing
      If file Is Nothing Then
        Dim d As New FileDlg(_app) With {.Filter = "Components (*.ipt;*.iam)|*.ipt;*.iam", .DialogTitle = "Place Component"}
        d.ShowOpen()
        file = d.FileName
      End If
      If file <> "" Then asm.Place(file)
      _app.ActiveView.Update()
    End Sub
    Public ReadOnly Property ControlDefinitions As Inventor.ControlDefinitions Implements Inventor.CommandManager.ControlDefinitions
      Get
        Return Definitions
      End Get
    End Property
    Public ReadOnly Property UserInputEvents As Inventor.UserInputEvents Implements Inventor.CommandManager.UserInputEvents
      Get
        Return InputEvents
      End Get
    End Property
    ''' <summary>
    ''' Inventor lets the user click the object in the graphics window; this stub shows PickDialog's
    ''' list of the active document's objects that match the filter instead.
    ''' </summary>
    Public Function Pick(Filter As Inventor.SelectionFilterEnum, PromptText As String) As Object Implements Inventor.CommandManager.Pick
      Return PickDialog.Ask(_app, {Filter}, PromptText)
    End Function
    Public Function CreateInteractionEvents() As Inventor.InteractionEvents Implements Inventor.CommandManager.CreateInteractionEvents
      Return New Interaction(_app)
    End Function
    ''' <summary>
    ''' Only stored and written to the status line here; in this stub nothing but Place Component
    ''' reads it, and that command clears it after use.
    ''' </summary>
    Public Sub PostPrivateEvent(EventType As Inventor.PrivateEventTypeEnum, Data As Object) Implements Inventor.CommandManager.PostPrivateEvent
      LastPrivateEvent = New KeyValuePair(Of Inventor.PrivateEventTypeEnum, Object)(EventType, Data)
      _app.Status(EventType.ToString() & ": " & CStr(Data))
    End Sub
  End Class

  Public Class ControlDefs
    Implements Inventor.ControlDefinitions
    Private ReadOnly _app As StandInApplication
    Public ReadOnly All As New List(Of ButtonDef)
    Public Sub New(app As StandInApplication)
      _app = app
    End Sub
    Default Public ReadOnly Property Item(Index As Object) As Inventor.ControlDefinition Implements Inventor.ControlDefinitions.Item
      Get
        If TypeOf Index Is String Then
          Dim d = All.FirstOrDefault(Function(x) x.InternalName = CStr(Index))
          If d Is Nothing Then Throw New ArgumentException("No control definition named " & CStr(Index))
          Return d
        End If
        Return All(CInt(Index) - 1)
      End Get
    End Property
    ''' <summary>
    ''' ClientId, DescriptionText, both icons and ButtonDisplay are not kept by this stub, unlike
    ''' Inventor; only the display name, internal name and tooltip are.
    ''' </summary>
    Public Function AddButtonDefinition(DisplayName As String, InternalName As String, Classification As Inventor.CommandTypesEnum, Optional ClientId As Object = Nothing, Optional DescriptionText As String = "", Optional ToolTipText As String = "", Optional StandardIcon As Object = Nothing, Optional LargeIcon As Object = Nothing, Optional ButtonDisplay As Inventor.ButtonDisplayEnum = Inventor.ButtonDisplayEnum.kDisplayTextInLearningMode) As Inventor.ButtonDefinition Implements Inventor.ControlDefinitions.AddButtonDefinition
      If All.Any(Function(x) x.InternalName = InternalName) Then Throw New ArgumentException("A control definition named " & InternalName & " exists")
      Dim d As New ButtonDef(Me, DisplayName, InternalName, ToolTipText)
      All.Add(d)
      _app.UI.OnChanged()
      Return d
    End Function
    Friend Sub Remove(d As ButtonDef)
      All.Remove(d)
      _app.UI.OnChanged()
    End Sub
    Friend ReadOnly Property App As StandInApplication
      Get
        Return _app
      End Get
    End Property
  End Class

  Public Class ButtonDef
    Implements Inventor.ButtonDefinition
    Public Event OnExecute As Inventor.ButtonDefinitionSink_OnExecuteEventHandler Implements Inventor.ButtonDefinition.OnExecute
    Private ReadOnly _defs As ControlDefs
    Public ReadOnly DisplayName As String, InternalName As String, ToolTip As String
    Public Property Deleted As Boolean
    Public Sub New(defs As ControlDefs, displayName As String, internalName As String, toolTip As String)
      _defs = defs : Me.DisplayName = displayName : Me.InternalName = internalName : Me.ToolTip = toolTip
    End Sub
    Public Sub Execute() Implements Inventor.ControlDefinition.Execute
      If Deleted Then Throw New InvalidOperationException(InternalName & " is deleted")
      RaiseEvent OnExecute(_defs.App.TransientObjects.CreateNameValueMap())
    End Sub
    Public Sub Delete() Implements Inventor.ControlDefinition.Delete
      Deleted = True
      _defs.Remove(Me)
    End Sub
    Public Overrides Function ToString() As String
      Return DisplayName
    End Function
  End Class

  Public Class DockWindows
    Implements Inventor.DockableWindows
    Private ReadOnly _app As StandInApplication
    Public ReadOnly All As New List(Of DockWin)
    Public Sub New(app As StandInApplication)
      _app = app
    End Sub
    ''' <summary>
    ''' ClientId and InternalName are not kept by this stub, so a window cannot be found again by
    ''' them.
    ''' </summary>
    Public Function Add(ClientId As String, InternalName As String, Title As String) As Inventor.DockableWindow Implements Inventor.DockableWindows.Add
      Dim w As New DockWin(_app, Title)
      All.Add(w)
      Return w
    End Function
  End Class

  ''' <summary>A dockable window: a side panel of the main window holding the form AddChild names.</summary>
  Public Class DockWin
    Implements Inventor.DockableWindow
    Private ReadOnly _app As StandInApplication
    Public ReadOnly Title As String
    Public ReadOnly Panel As New Panel With {.Dock = DockStyle.Right, .Width = 340, .Visible = False}
    Public Property Child As Form
    Public Property Deleted As Boolean
    Private _state As Inventor.DockingStateEnum = Inventor.DockingStateEnum.kDockRight
    Public Sub New(app As StandInApplication, title As String)
      _app = app : Me.Title = title
      Dim caption As New Label With {.Text = title, .Dock = DockStyle.Top, .Height = 20, .BackColor = SystemColors.ActiveCaption, .ForeColor = SystemColors.ActiveCaptionText}
      Panel.Controls.Add(caption)
      _app.Window.AddDock(Panel)
    End Sub
    Public Sub AddChild(Identifier As Object) Implements Inventor.DockableWindow.AddChild
      Dim handle = If(TypeOf Identifier Is IntPtr, CType(Identifier, IntPtr), New IntPtr(CLng(Identifier)))
      Dim form = TryCast(Control.FromHandle(handle), Form)
      If form Is Nothing Then Throw New ArgumentException("No window with the handle " & handle.ToString())
      form.Owner = Nothing
      form.TopLevel = False
      form.FormBorderStyle = FormBorderStyle.None
      form.Dock = DockStyle.Fill
      Panel.Controls.Add(form)
      form.BringToFront()
      form.Show()
      Child = form
    End Sub
    ''' <summary>
    ''' Stored only: the DockingState setter does not check it, so a disabled state can still be set
    ''' here.
    ''' </summary>
    Public Property DisabledDockingStates As Inventor.DockingStateEnum Implements Inventor.DockableWindow.DisabledDockingStates
    ''' <summary>
    ''' Always False in this stub, since nothing sets it.
    ''' </summary>
    Public ReadOnly Property IsCustomized As Boolean Implements Inventor.DockableWindow.IsCustomized
    Public Property DockingState As Inventor.DockingStateEnum Implements Inventor.DockableWindow.DockingState
      Get
        Return _state
      End Get
      Set(value As Inventor.DockingStateEnum)
        _state = value
        ' Only left and right docking exist here: every state but kDockLeft, floating included,
        ' docks the panel on the right, whereas Inventor can also dock top or bottom or let the
        ' window float.
        Panel.Dock = If(value = Inventor.DockingStateEnum.kDockLeft, DockStyle.Left, DockStyle.Right)
      End Set
    End Property
    Public Property Visible As Boolean Implements Inventor.DockableWindow.Visible
      Get
        Return Not Deleted AndAlso Panel.Visible
      End Get
      Set(value As Boolean)
        If Not Deleted Then Panel.Visible = value
      End Set
    End Property
    Public Sub Delete() Implements Inventor.DockableWindow.Delete
      Deleted = True
      Panel.Visible = False
      If Panel.Parent IsNot Nothing Then Panel.Parent.Controls.Remove(Panel)
    End Sub
  End Class

  ''' <summary>
  ''' The modal list of the active document's objects that match the filters: OK gives the chosen
  ''' object, Cancel or Esc gives Nothing. A test finds it in Application.OpenForms and calls Choose or Cancel.
  ''' </summary>
  Public Class PickDialog
    Inherits Form
    Public ReadOnly List As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Public ReadOnly Prompt As String
    Public Sub New(prompt As String, objects As IEnumerable(Of Object))
      Me.Prompt = prompt
      Text = prompt
      Width = 360 : Height = 320
      StartPosition = FormStartPosition.CenterParent
      MinimizeBox = False : MaximizeBox = False : ShowInTaskbar = False
      Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
      Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
      Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
      buttons.Controls.AddRange({cancel, ok})
      Dim label As New Label With {.Text = prompt, .Dock = DockStyle.Top, .Height = 22}
      For Each o In objects
        List.Items.Add(o)
      Next
      If List.Items.Count > 0 Then List.SelectedIndex = 0
      AddHandler List.DoubleClick, Sub() If List.SelectedItem IsNot Nothing Then DialogResult = DialogResult.OK
      Controls.AddRange({List, label, buttons})
      AcceptButton = ok : CancelButton = cancel
    End Sub
    ''' <summary>Chooses the object with this display name and presses OK.</summary>
    Public Sub Choose(name As String)
      List.SelectedIndex = List.Items.Cast(Of Object).ToList().FindIndex(Function(o) o.ToString() = name)
      If List.SelectedIndex < 0 Then Throw New ArgumentException("Nothing named " & name & " to pick")
      DialogResult = DialogResult.OK
    End Sub
    Public Sub Cancel()
      DialogResult = DialogResult.Cancel
    End Sub
    Public Shared Function Ask(app As StandInApplication, filters As IEnumerable(Of Inventor.SelectionFilterEnum), prompt As String) As Object
      Dim doc = app.Docs.Active
      Dim objects = If(doc Is Nothing, New List(Of Object), Selection.Selectables(doc).Where(Function(o) filters.Any(Function(f) Selection.Matches(o, f))).ToList())
      Using d As New PickDialog(prompt, objects)
        If d.ShowDialog(app.Window) = DialogResult.OK Then Return d.List.SelectedItem
      End Using
      Return Nothing
    End Function
  End Class
End Namespace
