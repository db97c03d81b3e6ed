''' <summary>
''' Plays the part of the main window, which is not in this code: runs the program's own start-up,
''' opens the screen named on the command line, then runs the program's own shut-down.
''' </summary>
Module Example
    Sub Main(args As String())
        ' Start-up runs before any screen is created, and the shut-down at the end runs only after
        ' the chosen screen has closed.
        Program.Start()
        ' With no arguments the empty string matches no case, so Case Else prints the usage line.
        Select Case If(args.Length > 0, args(0), "")
            Case "notes"
                Using screen As New App.NotesForm() : screen.ShowDialog() : End Using
            Case "contact"
                Using screen As New App.GoodContact() : screen.ShowDialog() : End Using
            Case "settings"
                Using screen As New App.PARAMS() : screen.ShowDialog() : End Using
            Case "about"
                ' AndAlso stops before args(1) is read, so a missing second argument gives False
                ' rather than throwing.
                Program.Options.NewVersionAvailable = args.Length > 1 AndAlso args(1) = "new"
                Using screen As New EvvoBex.AboutForm() : screen.ShowDialog() : End Using
            Case "slice"
                App.SharedState.SliceConfig.Channel = 9
                App.SharedState.SliceConfig.Patch = 24
                Using screen As New AppCore.FrmSliceConfig() : screen.ShowDialog() : End Using
            Case "events"
                ' A file path must follow "events", because args(1) is read without a length
                ' check.
                App.SharedState.MidiFilePath = args(1)
                Using screen As New OBSAFEN.FrmView_MIDI_Events() : screen.ShowDialog() : End Using
            Case "strip"
                Using host As New Form() With {.Text = "strip", .AutoSize = True}
                    Dim standard As New App.Track() With {.Left = 0, .PatchNumber = 0, .Solo = False, .Mute = False, .Level = 100}
                    Dim master As New App.Track() With {.Mode = App.Track.ChannelMode.Master}
                    ' Right is Left plus Width, so master sits directly beside standard.
                    master.Left = standard.Right
                    host.Controls.AddRange({standard, master})
                    host.ShowDialog()
                End Using
            Case Else
                Console.Error.WriteLine("example notes|contact|settings|about|slice|events FILE|strip")
        End Select
        ' Terminate dereferences StatsLog, so Globals.Initialize must have completed before this
        ' point.
        App.Globals.Terminate()
    End Sub
End Module
