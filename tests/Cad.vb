' Starts the stand-in CAD program with the add-in loaded as the program loads it, on fresh copies
' of the sample documents, and runs a test body on the UI thread.
Public Module Cad

    ''' <summary>A fresh copy of stubs/Inventor/samples; returns the folder.</summary>
    Public Function Samples() As String
        Dim folder = Path.Combine(Path.GetTempPath(), "selnotra-samples-" & Guid.NewGuid().ToString("N"))
        My.Computer.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Samples"), folder)
        Return folder
    End Function

    ''' <summary>Starts the stand-in on the given documents, runs body, then closes it (Deactivate).</summary>
    Public Sub WithCad(documents As String(), body As Action(Of StandIn.StandInApplication))
        Dim unused = Services.Url
        Ui.Run(Sub()
                   Dim app = StandIn.Host.Start(documents)
                   Try
                       body(app)
                   Finally
                       StandIn.Host.Stop()
                   End Try
               End Sub)
    End Sub

    Public ReadOnly Property Window As StandIn.MainWindow
        Get
            Return StandIn.Host.Window
        End Get
    End Property

    ''' <summary>A control of the add-in's side panel by name.</summary>
    Public Function Find(Of T)(name As String) As T
        Return CType(CObj(Panel.Controls.Find(name, True).Single()), T)
    End Function

    ''' <summary>The add-in's side panel (the form the dock window shows).</summary>
    Public ReadOnly Property Panel As SELNOTRA.DORDERIXForm
        Get
            Return Application.OpenForms.OfType(Of SELNOTRA.DORDERIXForm)().FirstOrDefault()
        End Get
    End Property
End Module
