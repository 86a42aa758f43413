Namespace Global.Inventor
  ' Objects the Application interface hands out: its events, version, transactions, file
  ' options, file dialog and progress bar.

  Public Interface ApplicationEvents
    Event OnActivateDocument As ApplicationEventsSink_OnActivateDocumentEventHandler
  End Interface

  Public Interface SoftwareVersion
    ReadOnly Property DisplayVersion As String
  End Interface

  Public Interface TransactionManager
    Function StartTransaction(Document As Document, DisplayName As String) As Transaction
  End Interface

  Public Interface Transaction
    Sub [End]()
    Sub Abort()
  End Interface

  Public Interface FileOptions
    Property TemplatesPath As String
  End Interface

  ''' <summary>
  ''' With CancelError set, cancelling ShowOpen or ShowSave raises an error.
  ''' </summary>
  Public Interface FileDialog
    Property Filter As String
    Property FilterIndex As Integer
    Property DialogTitle As String
    Property InitialDirectory As String
    Property CancelError As Boolean
    Property FileName As String
    Sub ShowOpen()
    Sub ShowSave()
  End Interface

  Public Interface ProgressBar
    Property Message As String
    Sub UpdateProgress()
    Sub Close()
  End Interface
End Namespace
