Namespace Global.Inventor
  ' The user interface of the CAD program as the add-in uses it: ribbons, command definitions,
  ' the dockable window, selection and interaction events, the view and the theme.

  Public Interface UserInterfaceManager
    ReadOnly Property UserInterfaceEvents As UserInterfaceEvents
    ReadOnly Property Ribbons As Ribbons
    ReadOnly Property DockableWindows As DockableWindows
    Sub DoEvents()
  End Interface

  ''' <summary>
  ''' Handlers receive only a NameValueMap context and no ribbon object, so a handler that rebuilds
  ''' tabs has to reach them again through Ribbons and RibbonTabs.
  ''' </summary>
  Public Delegate Sub UserInterfaceEventsSink_OnResetRibbonInterfaceEventHandler(Context As NameValueMap)

  Public Interface UserInterfaceEvents
    Event OnResetRibbonInterface As UserInterfaceEventsSink_OnResetRibbonInterfaceEventHandler
  End Interface

  Public Interface Ribbons
    ''' <summary>
    ''' Index is typed Object, so a name and a number both compile; a key of the wrong kind can only
    ''' fail at run time.
    ''' </summary>
    Default ReadOnly Property Item(Index As Object) As Ribbon
  End Interface

  Public Interface Ribbon
    ReadOnly Property RibbonTabs As RibbonTabs
  End Interface

  Public Interface RibbonTabs
    ''' <summary>
    ''' A call with just the first three arguments passes an empty TargetTabInternalName and False
    ''' for both InsertBeforeTargetTab and Contextual; Delete on the returned RibbonTab undoes the
    ''' Add.
    ''' </summary>
    Function Add(DisplayName As String, InternalName As String, ClientId As String, Optional TargetTabInternalName As String = "", Optional InsertBeforeTargetTab As Boolean = False, Optional Contextual As Boolean = False) As RibbonTab
  End Interface

  Public Interface RibbonTab
    ReadOnly Property RibbonPanels As RibbonPanels
    Sub Delete()
  End Interface

  Public Interface RibbonPanels
    Function Add(DisplayName As String, InternalName As String, ClientId As String, Optional TargetPanelInternalName As String = "", Optional InsertBeforeTargetPanel As Boolean = False) As RibbonPanel
  End Interface

  Public Interface RibbonPanel
    ReadOnly Property CommandControls As CommandControls
  End Interface

  Public Interface CommandControls
    Function AddButton(ButtonDefinition As ButtonDefinition, Optional UseLargeIcon As Boolean = False, Optional ShowText As Boolean = True, Optional TargetControlInternalName As String = "", Optional InsertBeforeTargetControl As Boolean = False) As CommandControl
    ''' <summary>
    ''' The ObjectCollection of member definitions is built with
    ''' TransientObjects.CreateObjectCollection and filled with Add, and DisplayedControl is passed
    ''' apart from it; as in AddButton, the icon defaults to small and the text to shown.
    ''' </summary>
    Function AddSplitButton(DisplayedControl As ButtonDefinition, ButtonDefinitions As ObjectCollection, Optional UseLargeIcon As Boolean = False, Optional ShowText As Boolean = True, Optional TargetControlInternalName As String = "", Optional InsertBeforeTargetControl As Boolean = False) As CommandControl
  End Interface

  ''' <summary>
  ''' Returned by the CommandControls methods; the add-in calls none of its members.
  ''' </summary>
  Public Interface CommandControl
  End Interface

  Public Interface CommandManager
    ReadOnly Property ControlDefinitions As ControlDefinitions
    ReadOnly Property UserInputEvents As UserInputEvents
    ''' <summary>
    ''' The result is typed Object, so the caller has to cast it to the entity type the filter asks
    ''' for before using it.
    ''' </summary>
    Function Pick(Filter As SelectionFilterEnum, PromptText As String) As Object
    ''' <summary>
    ''' Selection through the returned InteractionEvents goes through its SelectEvents member, which
    ''' holds the filters, the OnSelect event and the SelectedEntities list.
    ''' </summary>
    Function CreateInteractionEvents() As InteractionEvents
    Sub PostPrivateEvent(EventType As PrivateEventTypeEnum, Data As Object)
  End Interface

  Public Interface ControlDefinitions
    ''' <summary>
    ''' The item comes back as ControlDefinition, which offers only Execute and Delete; subscribing
    ''' to OnExecute needs a cast to ButtonDefinition.
    ''' </summary>
    Default ReadOnly Property Item(Index As Object) As ControlDefinition
    ''' <summary>
    ''' Unlike the ribbon Add methods, ClientId here is an optional Object rather than a required
    ''' String, and both icons are typed Object, so no icon type is checked at compile time.
    ''' </summary>
    Function AddButtonDefinition(DisplayName As String, InternalName As String, Classification As CommandTypesEnum, Optional ClientId As Object = Nothing, Optional DescriptionText As String = "", Optional ToolTipText As String = "", Optional StandardIcon As Object = Nothing, Optional LargeIcon As Object = Nothing, Optional ButtonDisplay As ButtonDisplayEnum = ButtonDisplayEnum.kDisplayTextInLearningMode) As ButtonDefinition
  End Interface

  Public Interface ControlDefinition
    Sub Execute()
    Sub Delete()
  End Interface

  Public Delegate Sub ButtonDefinitionSink_OnExecuteEventHandler(Context As NameValueMap)

  ''' <summary>
  ''' A ButtonDefinition is a kind of ControlDefinition (Execute and Delete come from there).
  ''' </summary>
  Public Interface ButtonDefinition
    Inherits ControlDefinition
    Event OnExecute As ButtonDefinitionSink_OnExecuteEventHandler
  End Interface

  Public Interface DockableWindows
    ''' <summary>
    ''' All three arguments are required Strings, whereas AddButtonDefinition takes its ClientId as
    ''' an optional Object.
    ''' </summary>
    Function Add(ClientId As String, InternalName As String, Title As String) As DockableWindow
  End Interface

  Public Interface DockableWindow
    ''' <summary>
    ''' Identifier is the window handle of a dialog, or the ProgID or GUID of a control.
    ''' </summary>
    Sub AddChild(Identifier As Object)
    Property DisabledDockingStates As DockingStateEnum
    ReadOnly Property IsCustomized As Boolean
    Property DockingState As DockingStateEnum
    Property Visible As Boolean
    Sub Delete()
  End Interface

  Public Delegate Sub InteractionEventsSink_OnTerminateEventHandler()

  Public Interface InteractionEvents
    Property InteractionDisabled As Boolean
    ReadOnly Property SelectEvents As SelectEvents
    Sub Start()
    ''' <summary>
    ''' Stop is a VB keyword, so the brackets are needed to declare it as a member name; callers can
    ''' still write obj.Stop() after the dot without them.
    ''' </summary>
    Sub [Stop]()
    Event OnTerminate As InteractionEventsSink_OnTerminateEventHandler
  End Interface

  Public Delegate Sub SelectEventsSink_OnSelectEventHandler(JustSelectedEntities As ObjectsEnumerator, SelectionDevice As SelectionDeviceEnum, ModelPosition As Point, ViewPosition As Point2d, View As View)

  Public Interface SelectEvents
    Sub AddSelectionFilter(Filter As SelectionFilterEnum)
    ReadOnly Property SelectedEntities As ObjectsEnumerator
    Event OnSelect As SelectEventsSink_OnSelectEventHandler
  End Interface

  ''' <summary>
  ''' MoreSelectedEntities is ByRef, so a collection the handler assigns to it reaches the code that
  ''' raised the event; that parameter is what sets this OnSelect apart from SelectEvents.OnSelect.
  ''' </summary>
  Public Delegate Sub UserInputEventsSink_OnSelectEventHandler(JustSelectedEntities As ObjectsEnumerator, ByRef MoreSelectedEntities As ObjectCollection, SelectionDevice As SelectionDeviceEnum, ModelPosition As Point, ViewPosition As Point2d, View As View)
  Public Delegate Sub UserInputEventsSink_OnUnSelectEventHandler(UnSelectedEntities As ObjectsEnumerator, SelectionDevice As SelectionDeviceEnum, ModelPosition As Point, ViewPosition As Point2d, View As View)
  ''' <summary>
  ''' HandlingCode is an out parameter.
  ''' </summary>
  Public Delegate Sub UserInputEventsSink_OnDoubleClickEventHandler(SelectedEntities As ObjectsEnumerator, SelectionDevice As SelectionDeviceEnum, Button As MouseButtonEnum, ShiftKeys As ShiftStateEnum, ModelPosition As Point, ViewPosition As Point2d, View As View, AdditionalInfo As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)

  Public Interface UserInputEvents
    Event OnSelect As UserInputEventsSink_OnSelectEventHandler
    Event OnUnSelect As UserInputEventsSink_OnUnSelectEventHandler
    Event OnDoubleClick As UserInputEventsSink_OnDoubleClickEventHandler
  End Interface

  Public Interface View
    Sub Update()
  End Interface

  Public Interface ThemeManager
    ReadOnly Property ActiveTheme As Theme
  End Interface

  Public Interface Theme
    ReadOnly Property Name As String
  End Interface
End Namespace
