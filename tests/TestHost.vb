Imports System.Threading

''' <summary>
''' Runs the program's own start-up once for the test run, and answers the modal screens that a
''' test opens.
''' </summary>
Public Module TestHost
    Private started As Boolean

    ''' <summary>
    ''' Runs action outside xunit's context: the statistics worker that the start-up launches is
    ''' an operation that never ends, and xunit would wait for it.
    ''' </summary>
    Public Sub WithoutContext(action As Action)
        Dim saved As SynchronizationContext = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(Nothing)
        Try
            action()
        Finally
            SynchronizationContext.SetSynchronizationContext(saved)
        End Try
    End Sub

    Public Sub EnsureStarted()
        WindowsFormsSynchronizationContext.AutoInstall = False
        If started Then Exit Sub
        started = True
        WithoutContext(AddressOf Program.Start)
    End Sub

    ''' <summary>
    ''' Pumps messages until done holds, for at most the given time.
    ''' </summary>
    Public Function Pump(done As Func(Of Boolean), Optional milliseconds As Integer = 2000) As Boolean
        Dim clock As Stopwatch = Stopwatch.StartNew()
        While Not done() AndAlso clock.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return done()
    End Function

    ''' <summary>
    ''' Plays a user action through a control's own On... method (OnClick, OnMouseDown ...), whether
    ''' or not its form has the focus.
    ''' </summary>
    Public Sub Raise(control As Control, name As String, e As EventArgs)
        GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ''' <summary>
    ''' When the next form of type T is shown, runs answer on it (from the form's own message
    ''' loop), so a modal screen can be driven and closed.
    ''' </summary>
    Public Sub WhenShown(Of T As Form)(answer As Action(Of T))
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim shown As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                   If shown Is Nothing Then Exit Sub
                                   timer.Stop()
                                   timer.Dispose()
                                   answer(shown)
                               End Sub
        timer.Start()
    End Sub
End Module
