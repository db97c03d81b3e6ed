Imports EvvoBex

Public Class SliceConfigTests
    ''' <summary>
    ''' The screen shows the slice's channel and patch; OK writes the chosen instrument, filter and
    ''' controllers back, Cancel leaves the slice as it was.
    ''' </summary>
    <Fact>
    Public Sub OkWritesPatchFiltersAndControllersBackAndCancelChangesNothing()
        TestHost.EnsureStarted()
        ' The shared slice is swapped for one on channel 9 with patch 24, and the saved slice is
        ' put back in Finally.
        Dim saved As SliceConfig_Class = App.SharedState.SliceConfig
        App.SharedState.SliceConfig = New SliceConfig_Class With {.Channel = 9, .Patch = 24}
        Try
            Dim title As String = "", category As String = "", instrument As String = ""
            TestHost.WhenShown(Of AppCore.FrmSliceConfig)(
                Sub(f)
                    title = f.Text : category = f.CbCategory.Text : instrument = f.CbInstrument.Text
                    ' Category 5, entry 2 is expected to give patch 42, which is 5 × 8 + 2.
                    f.CbCategory.SelectedIndex = 5
                    f.CbInstrument.SelectedIndex = 2
                    f.ChkPitchBendFilter.Checked = True
                    ' All then None leaves nothing selected before controllers 1 and 64 are
                    ' picked.
                    f.BtnAll.PerformClick()
                    f.BtnNone.PerformClick()
                    For i As Integer = 0 To f.LstControls.Items.Count - 1
                        ' The first three characters of each item hold the padded controller
                        ' number.
                        Dim number As String = f.LstControls.Items(i).ToString().Substring(0, 3).Trim()
                        If number = "1" OrElse number = "64" Then f.LstControls.SetSelected(i, True)
                    Next
                    f.BtnOK.PerformClick()
                End Sub)
            Using screen As New AppCore.FrmSliceConfig() : screen.ShowDialog() : End Using

            ' Channel 9 shows as 10.
            Assert.EndsWith("10", title)
            ' Patch 24 preselects entry 24 of both tables.
            Assert.Equal(MidiPorts.InstrumentCategories(24), category)
            Assert.Equal(MidiPorts.Instruments(24), instrument)
            Dim config As SliceConfig_Class = App.SharedState.SliceConfig
            Assert.Equal(42, config.Patch)
            ' A checked filter turns the wheel off; after-touch keeps its default, on.
            Assert.False(config.PitchWheelEnabled)
            Assert.True(config.AfterTouchEnabled)
            ' The selected controllers are stored as disabled; the list is rebuilt from the array
            ' before it is read.
            config.LoadDisabledControlList()
            Assert.Equal({1, 64}, config.DisabledControlList)

            Dim selected As Integer = -1
            TestHost.WhenShown(Of AppCore.FrmSliceConfig)(
                Sub(f)
                    ' Reopening selects the two disabled controllers again.
                    selected = f.LstControls.SelectedIndices.Count
                    f.CbCategory.SelectedIndex = 0
                    f.BtnAll.PerformClick()
                    f.ChkAfterTouch.Checked = True
                    f.BtnCancel.PerformClick()
                End Sub)
            Using screen As New AppCore.FrmSliceConfig() : screen.ShowDialog() : End Using
            Assert.Equal(2, selected)
            ' After Cancel, patch, filters and list stay as OK saved them.
            Assert.Equal(42, config.Patch)
            Assert.True(config.AfterTouchEnabled)
            config.LoadDisabledControlList()
            Assert.Equal({1, 64}, config.DisabledControlList)
        Finally
            App.SharedState.SliceConfig = saved
        End Try
    End Sub

    <Fact>
    Public Sub SongHasSixteenSlicesOnChannelsZeroToFifteen()
        Dim song As New SongConfig_Class()
        song.SliceConfig(3).Channel = 7
        song.SliceConfig(3).Patch = 5
        ' Initialize overwrites the earlier changes: each channel becomes its slice index and the
        ' patch becomes &HFFF.
        song.Initialize()
        Assert.Equal(16, song.SliceConfig.Length)
        For i As Integer = 0 To 15
            Assert.Equal(i, song.SliceConfig(i).Channel)
        Next
        Assert.Equal(&HFFF, song.SliceConfig(3).Patch)
    End Sub

    <Fact>
    Public Sub ReCopyCopiesEverythingAndSharesNothing()
        Dim source As New SliceConfig_Class With {.Channel = 4, .Patch = 33, .Pan = 10, .Fader = 50, .Mute = True, .PitchWheelEnabled = False}
        source.DisabledControlList.Add(11)
        source.EnabledControl(11) = False
        Dim copy As New SliceConfig_Class()
        ' Changing the source after the copy must not reach the copy, so neither the list nor the
        ' array is shared.
        source.ReCopy(copy)
        source.DisabledControlList.Add(12)
        source.EnabledControl(12) = False
        Assert.Equal({4, 33, 10, 50}, {copy.Channel, copy.Patch, copy.Pan, copy.Fader})
        Assert.True(copy.Mute)
        Assert.False(copy.PitchWheelEnabled)
        Assert.Equal({11}, copy.DisabledControlList)
        Assert.False(copy.EnabledControl(11))
        Assert.True(copy.EnabledControl(12))

        Dim deck As New DeckConfig_Class With {.MasterVolume = 1, .Tempo = 2, .Transpo = 3, .Position = 4, .Marker1 = 5, .Marker2 = 6, .LoopMode = True}
        Dim deckCopy As New DeckConfig_Class()
        ' Every one of the deck's seven values is copied.
        deck.ReCopy(deckCopy)
        Assert.Equal({1, 2, 3, 4, 5, 6}, {deckCopy.MasterVolume, deckCopy.Tempo, deckCopy.Transpo, deckCopy.Position, deckCopy.Marker1, deckCopy.Marker2})
        Assert.True(deckCopy.LoopMode)
    End Sub

    <Fact>
    Public Sub ControllerListAndArrayConvertBothWays()
        Dim slice As New SliceConfig_Class()
        slice.DisabledControlList.AddRange({127, 0, 200})
        ' The 128-entry array is built from the list; 200 lies outside 0–127 and disables nothing.
        slice.LoadEnabledControl()
        Assert.Equal({0, 127}, Enumerable.Range(0, 128).Where(Function(cc) Not slice.EnabledControl(cc)))

        slice.EnabledControl(0) = True
        slice.EnabledControl(64) = False
        ' The list is rebuilt from the array in ascending order, so 0 drops out, 64 comes in and
        ' 200 is gone.
        slice.LoadDisabledControlList()
        Assert.Equal({64, 127}, slice.DisabledControlList)
    End Sub
End Class
