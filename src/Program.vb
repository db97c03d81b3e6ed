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
        App.Globals.Terminate()
    End Sub

    ''' <summary>
    ''' Start-up: globals, preferences and theme, command line, first-run record, the solo and mute
    ''' badges of the track strips, then the splash around the update check when one is due.
    ''' </summary>
    Public Shared Sub Start()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        App.Globals.Initialize()
        Core.PreferencesModule.Instance.Load()
        Styles.Instance.Apply(Core.PreferencesModule.Instance.Theme)
        App.CommandLineHandler.HandleArguments()
        App.Updater.RecordFirstRun()
        For tag As Integer = 0 To 3
            App.SharedState.Badges(tag) = New Bitmap(40, 16) With {.Tag = tag}
            App.SharedState.DrawBadge(App.SharedState.Badges(tag), Styles.Instance.Style_Du_Programme.Fond)
        Next

        Options.SplashMode = True
        App.LoadingStatus.StartLoading(1000, True, False)
        If App.Updater.IsUpdateCheckDue() Then App.Updater.CheckForUpdate()
        App.LoadingStatus.CloseLoading()
        Options.SplashMode = False
    End Sub
End Class
