' Part of the stand-in CAD program (not a CAD system): the Application object and what it hands out.
Namespace StandIn
  Public Class StandInApplication
    Implements Inventor.Application

    Public ReadOnly Docs As StandInDocuments
    Public ReadOnly Site As AddInSite
    Public ReadOnly AppEvents As New AppEvents()
    Public ReadOnly UI As UIManager
    Public ReadOnly Commands As CommandMgr
    Public Property Window As MainWindow
    Private ReadOnly _transientObjects As New StandInTransientObjects()
    Private ReadOnly _transientGeometry As New StandInTransientGeometry()
    Private ReadOnly _addIns As AddIns
    Private _templatesPath As String = If(Environment.GetEnvironmentVariable("SELNOTRA_STANDIN_TEMPLATES"),
                                          Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates") & "/")

    Public Sub New()
      Site = New AddInSite(Me, New AddIn(GetType(Global.SELNOTRA.DORDERIX.StandardAddInServer).Assembly.Location))
      _addIns = New AddIns(Site.AddIn)
      UI = New UIManager(Me)
      Commands = New CommandMgr(Me)
      Docs = New StandInDocuments(Me)
      AddHandler Docs.Activating, Sub(d) RaiseActivate(d, Inventor.EventTimingEnum.kBefore)
      AddHandler Docs.Activated, Sub(d) RaiseActivate(d, Inventor.EventTimingEnum.kAfter)
    End Sub

    ''' <summary>OnActivateDocument; an add-in handler that fails goes to the status line, and the activation goes on.</summary>
    Private Sub RaiseActivate(d As Inventor.Document, timing As Inventor.EventTimingEnum)
      Try
        AppEvents.Raise(d, timing, _transientObjects.CreateNameValueMap())
      Catch ex As Exception
        Report(ex)
      End Try
    End Sub

    ''' <summary>A failure the program goes on from: on the status line, in full on standard error.</summary>
    Public Sub Report(ex As Exception)
      Status("Error: " & ex.Message)
      Console.Error.WriteLine(ex.ToString())
    End Sub

    ''' <summary>Writes text to the main window's status line.</summary>
    Public Sub Status(text As String)
      If Window IsNot Nothing Then Window.SetStatus(text)
    End Sub

    Public ReadOnly Property Type As Inventor.ObjectTypeEnum Implements Inventor.Application.Type
      Get
        Return CType(50331904, Inventor.ObjectTypeEnum) ' kApplicationObject
      End Get
    End Property
    Public ReadOnly Property Documents As Inventor.Documents Implements Inventor.Application.Documents
      Get
        Return Docs
      End Get
    End Property
    Public ReadOnly Property ActiveDocument As Inventor._Document Implements Inventor.Application.ActiveDocument
      Get
        Return Docs.Active
      End Get
    End Property
    Public ReadOnly Property SoftwareVersion As Inventor.SoftwareVersion Implements Inventor.Application.SoftwareVersion
      Get
        Return New Version()
      End Get
    End Property
    Public ReadOnly Property ApplicationEvents As Inventor.ApplicationEvents Implements Inventor.Application.ApplicationEvents
      Get
        Return AppEvents
      End Get
    End Property
    Public ReadOnly Property ApplicationAddIns As Inventor.ApplicationAddIns Implements Inventor.Application.ApplicationAddIns
      Get
        Return _addIns
      End Get
    End Property
    Public ReadOnly Property TransactionManager As Inventor.TransactionManager Implements Inventor.Application.TransactionManager
      Get
        Return New Transactions(Me)
      End Get
    End Property
    Public ReadOnly Property LanguageName As String Implements Inventor.Application.LanguageName
      Get
        ' Always Chinese (Simplified) in this stub, whatever the system language; Inventor reports
        ' the language it is installed in.
        Return "Chinese (Simplified)"
      End Get
    End Property
    Public ReadOnly Property TransientGeometry As Inventor.TransientGeometry Implements Inventor.Application.TransientGeometry
      Get
        Return _transientGeometry
      End Get
    End Property
    Public ReadOnly Property TransientObjects As Inventor.TransientObjects Implements Inventor.Application.TransientObjects
      Get
        Return _transientObjects
      End Get
    End Property
    Public Property UserName As String = Environment.UserName Implements Inventor.Application.UserName
    Public ReadOnly Property InstallPath As String Implements Inventor.Application.InstallPath
      Get
        Return AppDomain.CurrentDomain.BaseDirectory
      End Get
    End Property
    Public ReadOnly Property ActiveView As Inventor.View Implements Inventor.Application.ActiveView
      Get
        Return New View(Me)
      End Get
    End Property
    Public ReadOnly Property MainFrameHWND As Integer Implements Inventor.Application.MainFrameHWND
      Get
        Return If(Window Is Nothing, 0, Window.Handle.ToInt32())
      End Get
    End Property
    Public ReadOnly Property CommandManager As Inventor.CommandManager Implements Inventor.Application.CommandManager
      Get
        Return Commands
      End Get
    End Property
    ''' <summary>
    ''' Stored only: nothing in this stub reads it, whereas Inventor suppresses its own prompts and
    ''' dialogs while it is True.
    ''' </summary>
    Public Property SilentOperation As Boolean Implements Inventor.Application.SilentOperation
    Public Sub CreateFileDialog(ByRef Dialog As Inventor.FileDialog) Implements Inventor.Application.CreateFileDialog
      Dialog = New FileDlg(Me)
    End Sub
    Public ReadOnly Property UserInterfaceManager As Inventor.UserInterfaceManager Implements Inventor.Application.UserInterfaceManager
      Get
        Return UI
      End Get
    End Property
    ''' <summary>
    ''' DisplayInStatusBar, AllowCancel and HWND are ignored here: the bar is always text on the
    ''' status line, and there is no Cancel button even when AllowCancel is True, unlike Inventor's
    ''' progress bar.
    ''' </summary>
    Public Function CreateProgressBar(DisplayInStatusBar As Boolean, NumberOfSteps As Integer, Title As String, Optional AllowCancel As Boolean = False, Optional HWND As Integer = 0) As Inventor.ProgressBar Implements Inventor.Application.CreateProgressBar
      Return New Progress(Me, NumberOfSteps, Title)
    End Function
    Public ReadOnly Property ThemeManager As Inventor.ThemeManager Implements Inventor.Application.ThemeManager
      Get
        Return New Themes()
      End Get
    End Property
    Public ReadOnly Property FileOptions As Inventor.FileOptions Implements Inventor.Application.FileOptions
      Get
        Return New FileOpts(Me)
      End Get
    End Property
    Friend Property TemplatesPath As String
      Get
        Return _templatesPath
      End Get
      Set(value As String)
        _templatesPath = value
      End Set
    End Property
  End Class

  ''' <summary>The add-in's site: Parent.Location is the full path of SELNOTRA.dll.</summary>
  Public Class AddInSite
    Implements Inventor.ApplicationAddInSite
    Private ReadOnly _app As StandInApplication
    Public ReadOnly AddIn As AddIn
    Public Sub New(app As StandInApplication, addIn As AddIn)
      _app = app : Me.AddIn = addIn
    End Sub
    Public ReadOnly Property Type As Inventor.ObjectTypeEnum Implements Inventor.ApplicationAddInSite.Type
    Public ReadOnly Property Parent As Inventor.ApplicationAddIn Implements Inventor.ApplicationAddInSite.Parent
      Get
        Return AddIn
      End Get
    End Property
    Public ReadOnly Property Application As Inventor.Application Implements Inventor.ApplicationAddInSite.Application
      Get
        Return _app
      End Get
    End Property
  End Class

  Public Class AddIn
    Implements Inventor.ApplicationAddIn
    Public Sub New(location As String)
      Me.Location = location
    End Sub
    Public ReadOnly Property Location As String Implements Inventor.ApplicationAddIn.Location
  End Class

  ''' <summary>The loaded add-ins: the one add-in, and the translators by id.</summary>
  Public Class AddIns
    Implements Inventor.ApplicationAddIns
    Private ReadOnly _addIn As AddIn
    Public Sub New(addIn As AddIn)
      _addIn = addIn
    End Sub
    Default Public ReadOnly Property Item(Index As Integer) As Inventor.ApplicationAddIn Implements Inventor.ApplicationAddIns.Item
      Get
        If Index <> 1 Then Throw New ArgumentException("No add-in at index " & Index)
        Return _addIn
      End Get
    End Property
    Public ReadOnly Property ItemById(ClientId As String) As Inventor.ApplicationAddIn Implements Inventor.ApplicationAddIns.ItemById
      Get
        If String.Equals(ClientId, Global.SELNOTRA.Globals.AddInClientID(), StringComparison.OrdinalIgnoreCase) Then Return _addIn
        Return Translators.ItemById(ClientId)
      End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      Return New Inventor.ApplicationAddIn() {_addIn}.GetEnumerator()
    End Function
  End Class

  Public Class Version
    Implements Inventor.SoftwareVersion
    Public ReadOnly Property DisplayVersion As String = "2024 stand-in" Implements Inventor.SoftwareVersion.DisplayVersion
  End Class

  ''' <summary>Theme: LightTheme, or the one SELNOTRA_STANDIN_THEME names (DarkTheme).</summary>
  Public Class Themes
    Implements Inventor.ThemeManager, Inventor.Theme
    Public ReadOnly Property ActiveTheme As Inventor.Theme Implements Inventor.ThemeManager.ActiveTheme
      Get
        Return Me
      End Get
    End Property
    Public ReadOnly Property Name As String = If(Environment.GetEnvironmentVariable("SELNOTRA_STANDIN_THEME"), "LightTheme") Implements Inventor.Theme.Name
  End Class

  ''' <summary>Transactions only name what is done (shown on the status line); there is no undo.</summary>
  Public Class Transactions
    Implements Inventor.TransactionManager
    Private ReadOnly _app As StandInApplication
    Public Sub New(app As StandInApplication)
      _app = app
    End Sub
    Public Function StartTransaction(Document As Inventor.Document, DisplayName As String) As Inventor.Transaction Implements Inventor.TransactionManager.StartTransaction
      _app.Status(DisplayName)
      Return New Transaction(_app, DisplayName)
    End Function
  End Class

  Public Class Transaction
    Implements Inventor.Transaction
    Private ReadOnly _app As StandInApplication, _name As String
    Public Sub New(app As StandInApplication, name As String)
      _app = app : _name = name
    End Sub
    Public Sub [End]() Implements Inventor.Transaction.End
      _app.Status(_name & ": done")
    End Sub
    Public Sub Abort() Implements Inventor.Transaction.Abort
      _app.Status(_name & ": aborted")
    End Sub
  End Class

  Public Class FileOpts
    Implements Inventor.FileOptions
    Private ReadOnly _app As StandInApplication
    Public Sub New(app As StandInApplication)
      _app = app
    End Sub
    Public Property TemplatesPath As String Implements Inventor.FileOptions.TemplatesPath
      Get
        Return _app.TemplatesPath
      End Get
      Set(value As String)
        _app.TemplatesPath = value
      End Set
    End Property
  End Class

  Public Class View
    Implements Inventor.View
    Private ReadOnly _app As StandInApplication
    Public Sub New(app As StandInApplication)
      _app = app
    End Sub
    Public Sub Update() Implements Inventor.View.Update
      If _app.Window IsNot Nothing Then _app.Window.RefreshView()
    End Sub
  End Class

  ''' <summary>
  ''' The WinForms open and save dialogs. With CancelError set, Cancel raises an error. A test can
  ''' answer instead through Host.FileAnswers (a path, a folder for the proposed name there, or Nothing for Cancel).
  ''' </summary>
  Public Class FileDlg
    Implements Inventor.FileDialog
    Private ReadOnly _app As StandInApplication
    Public Sub New(app As StandInApplication)
      _app = app
    End Sub
    Public Property Filter As String = "" Implements Inventor.FileDialog.Filter
    Public Property FilterIndex As Integer = 1 Implements Inventor.FileDialog.FilterIndex
    Public Property DialogTitle As String = "" Implements Inventor.FileDialog.DialogTitle
    Public Property InitialDirectory As String = "" Implements Inventor.FileDialog.InitialDirectory
    Public Property CancelError As Boolean Implements Inventor.FileDialog.CancelError
    Public Property FileName As String = "" Implements Inventor.FileDialog.FileName
    Public Sub ShowOpen() Implements Inventor.FileDialog.ShowOpen
      Using d As New OpenFileDialog()
        Show(d)
      End Using
    End Sub
    Public Sub ShowSave() Implements Inventor.FileDialog.ShowSave
      Using d As New SaveFileDialog()
        Show(d)
      End Using
    End Sub
    Private Sub Show(d As System.Windows.Forms.FileDialog)
      Dim answer As String
      If Host.FileAnswers.Count > 0 Then
        answer = Host.FileAnswers.Dequeue()
        If answer IsNot Nothing AndAlso Directory.Exists(answer) Then answer = Path.Combine(answer, Path.GetFileName(FileName.Replace("\"c, "/"c)))
      Else
        If Filter <> "" Then d.Filter = Filter
        d.FilterIndex = FilterIndex
        d.Title = DialogTitle
        If Directory.Exists(InitialDirectory) Then d.InitialDirectory = InitialDirectory
        d.FileName = Path.GetFileName(FileName.Replace("\"c, "/"c))
        answer = If(d.ShowDialog(_app.Window) = DialogResult.OK, d.FileName, Nothing)
      End If
      If answer Is Nothing Then
        FileName = ""
        If CancelError Then Throw New System.Runtime.InteropServices.COMException("The file dialog was cancelled.", &H80004004)
      Else
        FileName = answer
      End If
    End Sub
  End Class

  ''' <summary>A progress bar that writes its title, message and step to the status line.</summary>
  Public Class Progress
    Implements Inventor.ProgressBar
    Private ReadOnly _app As StandInApplication, _steps As Integer, _title As String
    Private _step As Integer
    Public Sub New(app As StandInApplication, steps As Integer, title As String)
      _app = app : _steps = steps : _title = title
      Write()
    End Sub
    Public Property Message As String = "" Implements Inventor.ProgressBar.Message
    Public Sub UpdateProgress() Implements Inventor.ProgressBar.UpdateProgress
      _step += 1
      Write()
    End Sub
    Public Sub Close() Implements Inventor.ProgressBar.Close
      _app.Status("")
    End Sub
    Private Sub Write()
      _app.Status(_title & If(Message = "", "", ": " & Message) & " (" & _step & "/" & _steps & ")")
    End Sub
  End Class
End Namespace
