''' <summary>
''' The program's start: Main runs the start-up, then the shut-down.
''' </summary>
Public NotInheritable Class Program
    ''' <summary>
    ''' What the About box reads: splash or About mode, the screen it centres on, and whether a
    ''' newer version is offered.
    ''' </summary>
    Public Class StartOptions
        Public Property SplashMode As Boolean
        Public Property ScreenIndex As Integer
        Public Property NewVersionAvailable As Boolean
    End Class

    Public Shared ReadOnly Options As New StartOptions()

    <STAThread>
    Public Shared Sub Main()
        Start()
        짗.Globals.Terminate()
    End Sub

    ''' <summary>
    ''' Start-up in the order the code implies: globals, preferences and theme, command line,
    ''' first-run record, the solo and mute badges of the track strips, then the splash around the
    ''' update check when one is due.
    ''' </summary>
    Public Shared Sub Start()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        짗.Globals.Initialize()
        Core.PreferencesModule.Instance.Load()
        Styles.Instance.Apply(Core.PreferencesModule.Instance.Theme)
        짗.CommandLineHandler.HandleArguments()
        짗.쨃.짗()
        For tag As Integer = 0 To 3
            짗.짠.Badges(tag) = New Bitmap(40, 16) With {.Tag = tag}
            짗.짠.DrawBadge(짗.짠.Badges(tag), Styles.Instance.Style_Du_Programme.Fond)
        Next

        Options.SplashMode = True
        짗.LoadingStatus.StartLoading(1000, True, False)
        If 짗.쨃.쨢() Then 짗.쨃.째()
        짗.LoadingStatus.CloseLoading()
        Options.SplashMode = False
    End Sub
End Class
