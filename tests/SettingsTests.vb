''' <summary>
''' The settings screen, the preferences that outlast a start, and the MIDI output through the winmm
''' stand-in (which appends each message it receives, as hex, to the file WINMM_LOG names).
''' </summary>
Public Class SettingsTests
    ''' <summary>
    ''' The port list reports this name beside the mapper, with device id 0.
    ''' </summary>
    Private Const Port As String = "Stand-in MIDI Out"

    ''' <summary>
    ''' Lines the device stand-in received while action ran (the file is shared by the whole run).
    ''' </summary>
    Private Shared Function Sent(action As Action) As String()
        Dim path As String = Environment.GetEnvironmentVariable("WINMM_LOG")
        ' Starting at the file's current length (or at 0 if the file is absent) drops the lines
        ' earlier tests wrote.
        Dim start As Integer = If(File.Exists(path), CInt(New FileInfo(path).Length), 0)
        action()
        Dim bytes As Byte() = File.ReadAllBytes(path)
        ' Only the new bytes are decoded, then split on LF, dropping the empty piece after the
        ' final newline.
        Return Text.Encoding.ASCII.GetString(bytes, start, bytes.Length - start).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' The handler is registered before ShowDialog; its timer only finds the screen once the modal
    ''' loop has shown it.
    ''' </summary>
    Private Shared Sub ShowSettings(answer As Action(Of App.PARAMS))
        TestHost.WhenShown(answer)
        Using screen As New App.PARAMS() : screen.ShowDialog() : End Using
    End Sub

    <Fact>
    Public Sub OkChoicesAndLanguageAndThemeLastToTheNextStart()
        TestHost.EnsureStarted()
        ' The snapshot is restored in Finally, with its theme reapplied, so later tests see the
        ' earlier preferences.
        Dim before As Core.PreferencesModule.Preferences = Core.PreferencesModule.Instance.Clone()
        Try
            ShowSettings(Sub(f)
                             f.CbTheme.Text = "Dark"
                             f.ChkSendStats.Checked = False
                             f.CbPortMIDI.Text = Port
                             f.ChkAutoPlay.Checked = True
                             f.BtnOK.PerformClick()
                         End Sub)
            ' Cancel keeps only what the screen saves at once: language and theme.
            ShowSettings(Sub(f)
                             f.RdbFR.Checked = True
                             f.CbTheme.Text = "Light"
                             f.CbPortMIDI.Text = "MIDI Mapper"
                             f.ChkAutoPlay.Checked = False
                             f.BtnCancel.PerformClick()
                         End Sub)
            ' Shut-down saves; the next start loads.
            Styles.Instance.Save()
            ' A fresh instance loaded from storage plays the next start; anything held only in
            ' memory is lost here.
            Core.PreferencesModule.Instance = New Core.PreferencesModule.Preferences()
            Core.PreferencesModule.Instance.Load()
            Dim shown As String = Nothing
            ShowSettings(Sub(f)
                             shown = String.Join("|", f.RdbFR.Checked, f.CbTheme.Text, f.ChkSendStats.Checked, f.CbPortMIDI.Text, f.ChkAutoPlay.Checked)
                             f.BtnCancel.PerformClick()
                         End Sub)
            ' French and Light come from the cancelled screen, which saved them at once; the
            ' statistics choice, the port and autoplay come from the OK.
            Assert.Equal("True|Light|False|" & Port & "|True", shown)
        Finally
            Core.PreferencesModule.Instance = before
            Styles.Instance.Apply(before.Theme)
            App.Globals.WriteRegistryValue(Localization.StringTable.짓(), True)
        End Try
    End Sub

    <Fact>
    Public Sub TestButtonPlaysProgramVolumeNoteAndAllNotesOff()
        TestHost.EnsureStarted()
        ' Sent wraps the whole screen session, so every message sent while the screen is open is
        ' captured.
        Dim lines As String() = Sent(Sub() ShowSettings(Sub(f)
                                                            f.CbPortMIDI.Text = Port
                                                            f.BtnTest.PerformClick()
                                                            f.BtnCancel.PerformClick()
                                                        End Sub))
        ' The messages are program 0 on channel 0, controller 7 (volume) at 127, note 60 at
        ' velocity 100, then controller 123, all notes off.
        Assert.Equal({"C0 00", "B0 07 7F", "90 3C 64", "B0 7B 00"}, lines)
    End Sub

    <Fact>
    Public Sub PortNamesGiveDeviceIdsAndAnUnknownPortFallsBackToTheMapper()
        TestHost.EnsureStarted()
        Dim device As EvvoBex.MidiPorts.MidiOutDevice = EvvoBex.MidiPorts.OutDevice
        Assert.Equal({"MIDI Mapper", Port}, device.AvailableMidiOut)
        Dim name As String = Port
        Assert.Equal(0, device.getMidiOutDeviceIdFromName(name))
        name = "MIDI Mapper"
        Assert.Equal(-1, device.getMidiOutDeviceIdFromName(name))
        name = "Nowhere"
        ' An unknown name gives -1 and, passed ByRef, is rewritten to the mapper's name.
        Assert.Equal(-1, device.getMidiOutDeviceIdFromName(name))
        Assert.Equal("MIDI Mapper", name)

        ' Opening an unknown port warns, then plays on the mapper.
        Dim warning As String = Nothing
        TestHost.WhenShown(Of App.Custom_MesagBox)(Sub(box)
                                                     warning = CStr(box.LstText.Items(0))
                                                     box.Close()
                                                 End Sub)
        ' Playing on an unknown port shows the warning, then sends four messages through the
        ' mapper.
        Dim lines As String() = Sent(Sub() device.playMidiOutSimple("Nowhere"))
        Assert.Contains("Nowhere", warning)
        Assert.Equal(4, lines.Length)
    End Sub

    <Fact>
    Public Sub MessagesReachTheDeviceAsTheirMidiBytes()
        TestHost.EnsureStarted()
        Dim device As EvvoBex.MidiPorts.MidiOutDevice = EvvoBex.MidiPorts.OutDevice
        Dim lines As String() = Sent(Sub()
                                         device.openMidiOut(Port, True)
                                         device.setControlValue(7, 100, 2)
                                         device.setPanValue(64, 3)
                                         device.setProgramChange(5, 15)
                                         device.setNoteOn(60, 100, 0)
                                         device.setNoteOff(60, 9)
                                         device.outputGMOnMessage()
                                         device.resetAllControl()
                                         device.closeMidiOut()
                                     End Sub)
        ' The status byte is kind plus channel: B2 07 64 is volume 100 on channel 2, B3 0A 40 is
        ' pan 64 on channel 3, and CF 05 is program 5 on channel 15. setNoteOff sends a note on
        ' with velocity 0, then comes the GM On SysEx.
        Dim expected As IEnumerable(Of String) = {"B2 07 64", "B3 0A 40", "CF 05", "90 3C 64", "99 3C 00", "F0 7E 7F 09 01 F7"}
        ' Sixteen all-notes-off lines, B0 to BF, come last; Hex gives one uppercase digit per
        ' channel.
        Assert.Equal(expected.Concat(Enumerable.Range(0, 16).Select(Function(c) "B" & Hex(c) & " 7B 00")), lines)
    End Sub
End Class
