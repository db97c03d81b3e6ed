' Shows a loading window and keeps each status message visible for a minimum time. StartLoading
' stores the options and shows a new window, and ChangeProcessMessage sets the label and restarts
' Clock. SwitchProcessingMessageAnimation sleeps until the message has been up for
' ClosingWithoutMessageDelayTime ms, then hides the progress bar and clears the label;
' CloseLoading does that wait and then closes the window. Application.DoEvents lets the window
' repaint while the caller keeps the UI thread busy.
Namespace App
Friend Module LoadingStatus

    Public Window As EvvoBex.AboutForm

    Public Clock As New Stopwatch

    Public Options As New ProgressOptions

    Public Sub StartLoading(value As Integer, AutoClose As Boolean, GarbageCollect As Boolean, Optional UseProgressBar As Integer = 0)

        Dim tmp As New ProgressOptions
        tmp.ClosingWithoutMessageDelayTime = value
        tmp.ClosingWithoutMessageAutoClose = AutoClose
        tmp.UseGarbageCollect = GarbageCollect
        tmp.UseProgressBar = UseProgressBar
        Options = tmp

        Window = New EvvoBex.AboutForm
        Window.Show()
        Application.DoEvents()

    End Sub

    Public Sub CloseLoading()

        If Window IsNot Nothing Then

            SwitchProcessingMessageAnimation(True)

            Clock.Stop()

            Window.Close()

        End If

    End Sub

    Public Sub ChangeProcessMessage(ChangeMessage As String)

        If Window IsNot Nothing Then

            Window.LblAboutFormInfo.Text = ChangeMessage

            ' Restarting Clock here is what the minimum display time in
            ' SwitchProcessingMessageAnimation is measured from.
            Clock.Reset()
            Clock.Start()

            Application.DoEvents()

        End If

    End Sub

    Public Sub SwitchProcessingMessageAnimation(Optional FlagAutoClose As Boolean = True)

        If Window IsNot Nothing Then

            Clock.Stop()

            ' With the default 30 ms and a message shown for 12 ms, DelayLoading is 18 and the
            ' thread sleeps 18 ms; after 30 ms or more it is zero or negative and there is no
            ' wait. If Clock has never run, it reads 0 and the full delay applies.
            Dim DelayLoading As Integer = Options.ClosingWithoutMessageDelayTime - CInt(Clock.ElapsedMilliseconds)

            If DelayLoading > 0 Then

                ' Passing False skips only the sleep; the bar is still hidden and the label still
                ' cleared.
                If FlagAutoClose = True Then
                    Threading.Thread.Sleep(DelayLoading)
                End If

            End If

            ProgressBarEnd()

            Window.LblAboutFormInfo.Text = String.Empty

            Application.DoEvents()

        End If

    End Sub

    Public Sub ReserveProgress()

        If Window IsNot Nothing Then

            Dim wProgress As ProgressBar = Window.PBar
            wProgress.Visible = True
            wProgress.Value = 0

        End If

    End Sub

    Public Sub ProgressBarStep(value As Integer)

        If Window IsNot Nothing Then

            Window.PBar.Value = value

        End If

    End Sub

    Public Sub ProgressBarEnd()

        If Window IsNot Nothing Then

            Window.PBar.Visible = False

        End If

    End Sub

    Public Class ProgressOptions

        Private _ClosingWithoutMessageDelayTime As Integer
        Private _ClosingWithoutMessageAutoClose As Boolean
        Private _UseGarbageCollect As Boolean
        Private _UseProgressBar As Integer

        Public Property ClosingWithoutMessageDelayTime As Integer
            Get
                Return _ClosingWithoutMessageDelayTime
            End Get
            Set(value As Integer)
                _ClosingWithoutMessageDelayTime = value
            End Set
        End Property

        Public Property ClosingWithoutMessageAutoClose As Boolean
            Get
                Return _ClosingWithoutMessageAutoClose
            End Get
            Set(value As Boolean)
                _ClosingWithoutMessageAutoClose = value
            End Set
        End Property

        Public Property UseGarbageCollect As Boolean
            Get
                Return _UseGarbageCollect
            End Get
            Set(value As Boolean)
                _UseGarbageCollect = value
            End Set
        End Property

        Public Property UseProgressBar As Integer
            Get
                Return _UseProgressBar
            End Get
            Set(value As Integer)
                ' Clamped to 0 or 1, so 5 is stored as 1 and -2 as 0.
                _UseProgressBar = Math.Max(0, Math.Min(1, value))
            End Set
        End Property

        Public Sub New()
            ' Defaults are a 30 ms minimum display time, auto close on, garbage collection on and
            ' no progress bar; StartLoading overwrites all four.
            _ClosingWithoutMessageDelayTime = 30
            _ClosingWithoutMessageAutoClose = True
            _UseGarbageCollect = True
            _UseProgressBar = 0
        End Sub

    End Class

End Module
End Namespace
