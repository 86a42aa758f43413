Imports System.Threading

' Test helpers: Mono's WinForms wants one UI thread, so test bodies run on one long-lived thread
' with a message loop; modal message boxes are answered from that thread.
' Every test that makes a control does so inside Run: Mono's WindowsFormsSynchronizationContext
' posts all work (Run's bodies, the add-in's Await continuations) to the thread that made the first
' control of the process, and a control made first on a test thread leaves Run waiting for good.
Public Module Ui
    Private context As SynchronizationContext

    ' Started on first use, not from the type initializer: the new thread sets a field of this module.
    Private Sub StartUiThread()
        If context IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        Dim thread As New Thread(Sub()
                                     context = New WindowsFormsSynchronizationContext()
                                     SynchronizationContext.SetSynchronizationContext(context)
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        ready.WaitOne()
    End Sub

    ''' <summary>Runs body on the UI thread and waits for it, rethrowing what it throws.</summary>
    Public Sub Run(body As Action)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        StartUiThread()
        context.Post(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             done.Set()
                         End Try
                     End Sub, Nothing)
        If Not done.WaitOne(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("UI thread")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Const Hidden = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static

    ''' <summary>A Friend member (control, menu, field) of owner by name.</summary>
    Public Function Member(owner As Object, name As String) As Object
        Dim p = owner.GetType().GetProperty(name, Hidden)
        Return If(p IsNot Nothing, p.GetValue(owner), owner.GetType().GetField(name, Hidden).GetValue(owner))
    End Function

    ''' <summary>Raises a control's or tool item's Click as a click does; PerformClick skips hidden controls.</summary>
    Public Sub Click(c As Object)
        c.GetType().GetMethod("OnClick", Hidden, Nothing, {GetType(EventArgs)}, Nothing).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Pumps messages until the condition holds (or times out).</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim until = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > until Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Exceptions the add-in leaves unhandled in work posted to the UI thread (an Async Sub's failure) while
    ''' action runs and after: the program reports them or ends, while Mono's WinForms drops them.
    ''' </summary>
    Public Function Unhandled(action As Action) As List(Of Exception)
        Dim previous = SynchronizationContext.Current, keeping As New Keeping(previous)
        SynchronizationContext.SetSynchronizationContext(keeping)
        Try
            action()
        Finally
            SynchronizationContext.SetSynchronizationContext(previous)
        End Try
        Return keeping.Errors
    End Function

    Private Class Keeping
        Inherits SynchronizationContext
        Public ReadOnly Errors As New List(Of Exception)
        Private ReadOnly ui As SynchronizationContext
        Public Sub New(ui As SynchronizationContext)
            Me.ui = ui
        End Sub
        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
            ui.Post(Sub(s)
                        Try
                            d(s)
                        Catch ex As Exception
                            Errors.Add(ex)
                        End Try
                    End Sub, state)
        End Sub
        Public Overrides Function CreateCopy() As SynchronizationContext
            Return Me
        End Function
    End Class

    ''' <summary>Texts of the message boxes answered while action ran; each is answered with the next of answers (the last repeats).</summary>
    Public Function Answering(action As Action, ParamArray answers As DialogResult()) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.Modal AndAlso f.GetType().Name = "MessageBoxForm" Then
                                           texts.Add(CStr(Member(f, "msgbox_text")))
                                           f.DialogResult = If(answers.Length = 0, DialogResult.OK, answers(Math.Min(texts.Count, answers.Length) - 1))
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return texts
    End Function
End Module
