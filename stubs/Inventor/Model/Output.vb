' Part of the stand-in CAD program (not a CAD system): translators (PDF, DWG, DXF) and the print spool.
Namespace StandIn
  Public Module Translators
    Public Function ItemById(id As String) As Inventor.ApplicationAddIn
      Throw New NotImplementedException()
    End Function
  End Module

  Public Module PrintSpool
    Public Property Folder As String = If(Environment.GetEnvironmentVariable("SELNOTRA_PRINT_SPOOL"), "/tmp/selnotra-print")
  End Module
End Namespace
