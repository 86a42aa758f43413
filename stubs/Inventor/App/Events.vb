' Part of the stand-in CAD program (not a CAD system): the event objects the add-in listens to.
Namespace StandIn
  ''' <summary>OnActivateDocument, raised before and after a document is activated.</summary>
  Public Class AppEvents
    Implements Inventor.ApplicationEvents
    Public Event OnActivateDocument As Inventor.ApplicationEventsSink_OnActivateDocumentEventHandler Implements Inventor.ApplicationEvents.OnActivateDocument
    Public Sub Raise(doc As Inventor._Document, timing As Inventor.EventTimingEnum, context As Inventor.NameValueMap)
      Dim handling = Inventor.HandlingCodeEnum.kEventNotHandled
      RaiseEvent OnActivateDocument(doc, timing, context, handling)
    End Sub
  End Class

  ''' <summary>Selection events of the graphics window (here: the selectable-object list).</summary>
  Public Class InputEvents
    Implements Inventor.UserInputEvents
    Public Event OnSelect As Inventor.UserInputEventsSink_OnSelectEventHandler Implements Inventor.UserInputEvents.OnSelect
    Public Event OnUnSelect As Inventor.UserInputEventsSink_OnUnSelectEventHandler Implements Inventor.UserInputEvents.OnUnSelect
    Public Event OnDoubleClick As Inventor.UserInputEventsSink_OnDoubleClickEventHandler Implements Inventor.UserInputEvents.OnDoubleClick
    Private ReadOnly _app As StandInApplication
    Public Sub New(app As StandInApplication)
      _app = app
    End Sub
    Public Sub RaiseSelect(objs As IList(Of Object))
      Dim more As Inventor.ObjectCollection = Nothing
      ' The model and view positions are passed as Nothing, where Inventor passes the points that
      ' were picked.
      RaiseEvent OnSelect(New Objects(objs), more, Inventor.SelectionDeviceEnum.kGraphicsWindowSelection, Nothing, Nothing, _app.ActiveView)
    End Sub
    Public Sub RaiseUnSelect(objs As IList(Of Object))
      RaiseEvent OnUnSelect(New Objects(objs), Inventor.SelectionDeviceEnum.kGraphicsWindowSelection, Nothing, Nothing, _app.ActiveView)
    End Sub
    Public Sub RaiseDoubleClick(objs As IList(Of Object))
      Dim handling = Inventor.HandlingCodeEnum.kEventNotHandled
      RaiseEvent OnDoubleClick(New Objects(objs), Inventor.SelectionDeviceEnum.kGraphicsWindowSelection, Inventor.MouseButtonEnum.kLeftMouseButton,
                               Inventor.ShiftStateEnum.kShiftStateNone, Nothing, Nothing, _app.ActiveView, _app.TransientObjects.CreateNameValueMap(), handling)
    End Sub
  End Class

  ''' <summary>OnResetRibbonInterface; Raise is what a reset of the ribbon does.</summary>
  Public Class UIEvents
    Implements Inventor.UserInterfaceEvents
    Public Event OnResetRibbonInterface As Inventor.UserInterfaceEventsSink_OnResetRibbonInterfaceEventHandler Implements Inventor.UserInterfaceEvents.OnResetRibbonInterface
    Private ReadOnly _app As StandInApplication
    Public Sub New(app As StandInApplication)
      _app = app
    End Sub
    Public Sub RaiseResetRibbon()
      RaiseEvent OnResetRibbonInterface(_app.TransientObjects.CreateNameValueMap())
    End Sub
  End Class

  ''' <summary>A fixed list of objects, numbered from 1.</summary>
  Public Class Objects
    Implements Inventor.ObjectsEnumerator, IEnumerable
    Private ReadOnly _items As List(Of Object)
    Public Sub New(items As IEnumerable(Of Object))
      _items = New List(Of Object)(items)
    End Sub
    Public ReadOnly Property Count As Integer Implements Inventor.ObjectsEnumerator.Count
      Get
        Return _items.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Integer) As Object Implements Inventor.ObjectsEnumerator.Item
      Get
        Return _items(Index - 1)
      End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      Return _items.GetEnumerator()
    End Function
  End Class

  ''' <summary>The interaction clsSelect starts: Start shows the pick list for its filters.</summary>
  Public Class Interaction
    Implements Inventor.InteractionEvents, Inventor.SelectEvents
    Public Event OnTerminate As Inventor.InteractionEventsSink_OnTerminateEventHandler Implements Inventor.InteractionEvents.OnTerminate
    Public Event OnSelect As Inventor.SelectEventsSink_OnSelectEventHandler Implements Inventor.SelectEvents.OnSelect
    Private ReadOnly _app As StandInApplication
    Private ReadOnly _filters As New List(Of Inventor.SelectionFilterEnum)
    Private _selected As New List(Of Object)
    Private _running As Boolean
    Public Sub New(app As StandInApplication)
      _app = app
    End Sub
    Public Property InteractionDisabled As Boolean Implements Inventor.InteractionEvents.InteractionDisabled
    Public ReadOnly Property SelectEvents As Inventor.SelectEvents Implements Inventor.InteractionEvents.SelectEvents
      Get
        Return Me
      End Get
    End Property
    Public Sub AddSelectionFilter(Filter As Inventor.SelectionFilterEnum) Implements Inventor.SelectEvents.AddSelectionFilter
      _filters.Add(Filter)
    End Sub
    Public ReadOnly Property SelectedEntities As Inventor.ObjectsEnumerator Implements Inventor.SelectEvents.SelectedEntities
      Get
        Return New Objects(_selected)
      End Get
    End Property
    Public Sub Start() Implements Inventor.InteractionEvents.Start
      _running = True
      ' Start asks for a single pick once the current message is handled, then raises OnSelect or
      ' OnTerminate just once. Inventor's interaction keeps taking picks until Stop is called.
      _app.Window.BeginInvoke(New MethodInvoker(
        Sub()
          If Not _running Then Return
          Dim chosen = PickDialog.Ask(_app, _filters, "Select")
          If Not _running Then Return
          If chosen Is Nothing Then
            RaiseEvent OnTerminate()
          Else
            _selected = New List(Of Object) From {chosen}
            RaiseEvent OnSelect(New Objects(_selected), Inventor.SelectionDeviceEnum.kGraphicsWindowSelection, Nothing, Nothing, _app.ActiveView)
          End If
        End Sub))
    End Sub
    Public Sub [Stop]() Implements Inventor.InteractionEvents.Stop
      _running = False
    End Sub
  End Class
End Namespace
