''' <summary>
''' Inventor选择类
''' </summary>
''' <remarks></remarks>
Public Class clsSelect
    Private WithEvents oInteractEvents As Inventor.InteractionEvents
    Private WithEvents oSelectEvents As Inventor.SelectEvents
    ''' <summary>
    ''' This flag is shared between the event handlers and Pick's wait loop: it is set True before
    ''' the interaction starts and cleared by either a selection or termination.
    ''' </summary>
    Private bStillSelecting As Boolean
    Private Sub oInteractEvents_OnTerminate() Handles oInteractEvents.OnTerminate
        bStillSelecting = False

    End Sub
    Private Sub oSelectEvents_OnSelect(JustSelectedEntities As Inventor.ObjectsEnumerator, SelectionDevice As Inventor.SelectionDeviceEnum, ModelPosition As Inventor.Point, ViewPosition As Inventor.Point2d, View As Inventor.View) Handles oSelectEvents.OnSelect
        bStillSelecting = False
    End Sub

    Public Function Pick(ByVal filter As Inventor.SelectionFilterEnum)

        bStillSelecting = True
        oInteractEvents = g_inventorApplication.CommandManager.CreateInteractionEvents
        oInteractEvents.InteractionDisabled = False
        oSelectEvents = oInteractEvents.SelectEvents
        oSelectEvents.AddSelectionFilter(filter)
        oInteractEvents.Start()

        ' DoEvents keeps Inventor processing input so the handlers can run, and Pick blocks here
        ' until one of them clears the flag.
        Do While bStillSelecting
            g_inventorApplication.UserInterfaceManager.DoEvents()
        Loop

        Dim oRet As Inventor.ObjectsEnumerator

        Dim picked As Object
        oRet = oSelectEvents.SelectedEntities
        ' Only the first selected entity is returned; when the interaction ended without a pick,
        ' the result is Nothing.
        If oRet.Count > 0 Then
            picked = oRet.Item(1)

        Else
            picked = Nothing
        End If

        oInteractEvents.Stop()
        oSelectEvents = Nothing
        oInteractEvents = Nothing

        Return picked
    End Function
End Class
