' Part of the stand-in CAD program (not a CAD system): start-up, and the same start for tests.
Imports System.Threading

Namespace StandIn
  Public Module Program
    <STAThread>
    Public Sub Main(args As String())
      Application.EnableVisualStyles()
      AddHandler Application.ThreadException, Sub(s, e)
                                                 Console.Error.WriteLine(e.Exception.ToString())
                                                 If Host.App IsNot Nothing Then Host.App.Status("Error: " & e.Exception.Message)
                                               End Sub
      Host.Start(args)
      Application.Run(Host.Window)
    End Sub
  End Module

  ''' <summary>
  ''' Starts the program on the calling thread, which must run a message loop (Program.Main runs
  ''' Application.Run; a test runs its own). A test then drives Window as a person would.
  ''' </summary>
  Public Module Host
    Public Property App As StandInApplication
    Public Property Window As MainWindow
    Public Property AddIn As Inventor.ApplicationAddInServer
    ''' <summary>Answers for the next file dialogs, in order: a path is OK with it, a folder is OK with the proposed file name in it, Nothing is Cancel.</summary>
    Public ReadOnly FileAnswers As New Queue(Of String)

    ''' <summary>Makes the Application and the main window, activates the add-in and opens the documents (paths).</summary>
    Public Function Start(documents As String()) As StandInApplication
      If Not TypeOf SynchronizationContext.Current Is WindowsFormsSynchronizationContext Then
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
      End If
      App = New StandInApplication()
      Window = New MainWindow(App)
      Window.Show()
      AddIn = New Global.SELNOTRA.DORDERIX.StandardAddInServer()
      Window.AddIn = AddIn
      AddIn.Activate(App.Site, True)
      For Each d In documents
        Try
          App.Docs.Open(Path.GetFullPath(d), True)
        Catch ex As Exception
          App.Status("Cannot open " & d & ": " & ex.Message)
          Console.Error.WriteLine(ex.ToString())
        End Try
      Next
      Return App
    End Function

    ''' <summary>Closes the main window, which deactivates the add-in.</summary>
    Public Sub [Stop]()
      If Window IsNot Nothing AndAlso Not Window.IsDisposed Then Window.Close()
    End Sub
  End Module
End Namespace
