Imports Inventor

''' <summary>
''' Holds the one dockable window and its hosted form; SetDockableWindow must run before DockVis,
''' which reads oWindow.
''' </summary>
Module DockWindow

    Public oWindow As DockableWindow
    Private addInCLSIDString As String
    Public PanelForm As DORDERIXForm

    Public IsBrowserVisible As Boolean = True

    'Height of the dock window
    Public DockHeight As Long = 50

    'Width of the dock window
    Public dockWidth As Long = 35

    Public DockShown As Boolean = False

    Private InitialDockHeight As Long = 0
    Private InitialDockWidth As Long = 0

    Public InAction As Boolean = False

    '/// <summary>
    '/// Create DockableWindow
    '/// </summary>
    Public Sub SetDockableWindow(oinv As Inventor.Application, addInCLS As String)

        Dim userInterfaceMgr As UserInterfaceManager = oinv.UserInterfaceManager

        Try
            'Add DockableWindow
            oWindow = userInterfaceMgr.DockableWindows.Add(addInCLS, "AutoSheetDockWindow", "SELNOTRA Tools")

            'Add Dialog
            oWindow.AddChild(CreateChildDialog(oinv))

            'Cannot be docked to the top or bottom
            oWindow.DisabledDockingStates = (DockingStateEnum.kDockTop Or DockingStateEnum.kDockBottom)

            'If the DockableWindow is first created, its default location is on the right.       
            If Not oWindow.IsCustomized Then
                ' DockVis needs oWindow, so it is reached only after Add and AddChild have
                ' succeeded.
                DockVis(True)

                oWindow.DockingState = Inventor.DockingStateEnum.kDockRight
            End If
        Catch ex As Exception
            ' Failures are reported here, not rethrown.
            MessageBox.Show(ex.ToString())
        End Try

    End Sub

    '/// <summary>
    '/// Add the dialog to the DockableWindow
    '/// </summary>
    Public Function CreateChildDialog(oinv As Inventor.Application) As IntPtr
        '// Release any prior existing resources
        If PanelForm IsNot Nothing Then
            ' Only one DORDERIXForm is kept; calling this again disposes the earlier one first.
            PanelForm.Dispose()
            PanelForm = Nothing
        End If

        '/// Dialog class
        PanelForm = New DORDERIXForm()

        ' Show creates the window handle returned below, with the Inventor main frame as owner.
        PanelForm.Show(New WindowWrapper(CType(oinv.MainFrameHWND, IntPtr)))

        Return PanelForm.Handle
    End Function

    '/// <summary>
    '/// Set visibility
    '/// </summary>
    '/// <param name="visible"></param>
    Public Sub DockVis(ByVal visible As Boolean)
        Select Case visible
            Case True
                oWindow.Visible = visible
                DockShown = True
            Case Else
                oWindow.Visible = visible
                DockShown = False
        End Select
    End Sub

End Module
