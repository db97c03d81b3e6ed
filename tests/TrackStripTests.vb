Imports System.Reflection

''' <summary>
''' The mixer track strip with its fader, pots, meter and solo/mute badges. User actions are played
''' through the controls' own On... methods (click, double click, wheel, mouse down/move).
''' </summary>
Public Class TrackStripTests
    <Fact>
    Public Sub SoloAndMuteClicksDecideWhichStripsAreAudible()
        TestHost.EnsureStarted()
        Assert.All(App.SharedState.Badges, Sub(badge) Assert.NotNull(badge))
        Dim a As New App.Track(), b As New App.Track(), master As New App.Track() With {.Mode = App.Track.ChannelMode.Master}
        Dim strips = {a, b, master}
        Dim toggles As Integer
        For Each strip In strips
            ' The host's part: tell every strip whether any strip is solo.
            AddHandler strip.SoloToggled, Sub()
                                              toggles += 1
                                              For Each other In strips : other.SoloOn = strips.Any(Function(x) x.Solo) : Next
                                          End Sub
            AddHandler strip.MuteToggled, Sub() toggles += 1
        Next

        Raise(a.PbSolo, "OnClick", EventArgs.Empty)
        Assert.Same(App.SharedState.Badges(1), a.PbSolo.Image)
        Assert.Equal({True, False, True}, strips.Select(Function(x) x.IsAudible))
        Raise(a.PbMute, "OnClick", EventArgs.Empty)
        Assert.Same(App.SharedState.Badges(3), a.PbMute.Image)
        Assert.Equal({False, False, True}, strips.Select(Function(x) x.IsAudible))
        Raise(a.PbSolo, "OnClick", EventArgs.Empty)
        Assert.Same(App.SharedState.Badges(0), a.PbSolo.Image)
        Assert.Equal({False, True, True}, strips.Select(Function(x) x.IsAudible))
        Raise(a.PbMute, "OnClick", EventArgs.Empty)
        Assert.Same(App.SharedState.Badges(2), a.PbMute.Image)
        Assert.True(a.IsAudible)
        Assert.Equal(4, toggles)
    End Sub

    <Fact>
    Public Sub FaderValueFollowsTheThumbAndBack()
        ' The strip's fader: 195 px high with a 32 px thumb, so Top runs from 1 (127) to 162 (0).
        Dim fader As App.Fader = New App.Track().Fader
        For Each value In {0, 64, 127}
            fader.CurrentValue = value
            Assert.Equal(value, fader.CurrentValue)
        Next
        Assert.Equal(1, fader.PbSlider.Top)
        fader.CurrentValue = 500
        Assert.Equal(127, fader.CurrentValue)
        fader.CurrentValue = -5
        Assert.Equal({0, 162}, {fader.CurrentValue, fader.PbSlider.Top})

        Dim changes As Integer
        AddHandler fader.ValueChanged, Sub() changes += 1
        fader.PbSlider.Top = 81
        Assert.Equal(64, fader.CurrentValue)
        Raise(fader.PbSlider, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(100, fader.CurrentValue)
        Assert.Equal(2, changes)
        ' With a Minimum the thumb's travel starts there.
        fader.Minimum = 20
        fader.CurrentValue = 64
        Assert.Equal(64, fader.CurrentValue)
        ' Two pixels taller than its thumb, a fader has a single position, and it can be widened.
        Dim tight As New App.Fader()
        tight.Height = tight.PbSlider.Height + 2
        tight.Width = 40
        Assert.Equal(1, tight.PbSlider.Top)
    End Sub

    <Fact>
    Public Sub PotKeepsItsLimitsAndResetsToItsCentre()
        Dim pot As New CustomControls.PotControl()
        Raise(pot, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(80.0F, pot.Value)
        pot.Maximum = 500
        Assert.Equal(280, pot.Maximum)
        pot.Maximum = 127
        pot.Value = 200
        Assert.Equal(127.0F, pot.Value)
        pot.Minimum = 10
        pot.Value = 10
        Raise(pot, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
        Assert.Equal(10.0F, pot.Value)
        Raise(pot, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
        Assert.Equal(11.0F, pot.Value)
        ' Standard mode resets to DoubleClickValue, Balance mode to the middle of its range.
        pot.DoubleClickValue = 20
        Raise(pot, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(20.0F, pot.Value)
        pot.Mode = CustomControls.PotControl.PotMode.Balance
        Raise(pot, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(69.0F, pot.Value)
        pot.Minimum = 0
        Raise(pot, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(64.0F, pot.Value)
        ' Maximum lowered onto Minimum while the value differs: the pot still paints.
        pot.Maximum = 0
        Paint(pot, pot.ClientRectangle).Dispose()
    End Sub

    <Fact>
    Public Sub MeterShowsTheLevelScaledByTheFaderAndFallsBack()
        ' Before anyone moves the fader, its start value 80 of 127 scales the meter.
        Dim fresh As New App.Track()
        fresh.json_Vol(100)
        Assert.Equal({"63", "63"}, {fresh.VuMeter.Level.ToString(), fresh.LblFaderValue.Text})
        ' A maximum of 0 is kept at 1, so the mask still has a scale.
        fresh.VuMeter.Maximum = 0
        Assert.Equal(1, fresh.VuMeter.Maximum)
        Dim strip As New App.Track() With {.Level = 127}
        strip.json_Vol(100)
        Assert.Equal(100, strip.VuMeter.Level)
        ' One step of the decay timer keeps 85 % (the strip's ratio), then it runs down to 0.
        strip.VuMeter.GetType().GetMethod("DecreaseTimer_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(strip.VuMeter, {Nothing, EventArgs.Empty})
        Assert.Equal(85, strip.VuMeter.Level)
        Assert.True(Pump(Function() strip.VuMeter.Level = 0, 5000))
    End Sub

    <Fact>
    Public Sub RoundedGroupBoxRepaintsAPartAsTheWholeDrawsIt()
        Dim box As New App.RoundedGroupBox() With {.Size = New Size(200, 100), .Text = "text"}
        Dim part As New Rectangle(150, 50, 50, 50)
        Using whole As Bitmap = Paint(box, box.ClientRectangle), corner As Bitmap = Paint(box, part)
            For x As Integer = part.Left To part.Right - 1
                For y As Integer = part.Top To part.Bottom - 1
                    Assert.Equal(whole.GetPixel(x, y), corner.GetPixel(x, y))
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Paints the control into a bitmap as Windows does when only clip needs repainting.
    ''' </summary>
    Private Shared Function Paint(control As Control, clip As Rectangle) As Bitmap
        Dim shot As New Bitmap(control.Width, control.Height)
        Using g As Graphics = Graphics.FromImage(shot)
            g.Clip = New Region(clip)
            Raise(control, "OnPaint", New PaintEventArgs(g, clip))
        End Using
        Return shot
    End Function

    <Fact>
    Public Sub ValuesSetByTheHostRaiseNoEventUserChangesDo()
        Dim strip As New App.Track()
        Dim raised As New List(Of String)
        AddHandler strip.FaderChanged, Sub() raised.Add("fader")
        AddHandler strip.PanChanged, Sub() raised.Add("pan")
        AddHandler strip.ChorusChanged, Sub() raised.Add("chorus")
        AddHandler strip.ReverbChanged, Sub() raised.Add("reverb")
        AddHandler strip.SoloToggled, Sub() raised.Add("solo")
        AddHandler strip.MuteToggled, Sub() raised.Add("mute")
        strip.Level = 100
        strip.json_Level(64)
        strip.PanVal = 0
        strip.ChorusValue = 40
        strip.ReverbValue = 30
        strip.Solo = True
        strip.Mute = True
        strip.PatchNumber = 130
        Assert.Empty(raised)
        Assert.Equal(EvvoBex.MidiPorts.Instruments(2), strip.LblInstV.Text)
        Assert.Equal({64, 0, 40, 30}, {strip.Level, strip.PanVal, strip.ChorusValue, strip.ReverbValue})
        Assert.Equal("50", strip.LblFaderValue.Text)

        ' A drag 80 px up from 64 reaches the top; the thumb follows the cursor on the screen.
        Cursor.Position = New Point(100, 300)
        Raise(strip.Fader.PbSlider, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Cursor.Position = New Point(100, 220)
        Raise(strip.Fader.PbSlider, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 5, 5, 0))
        Assert.Equal({"127", "100"}, {strip.Level.ToString(), strip.LblFaderValue.Text})
        Raise(strip.PotPan, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(64, strip.PanVal)
        Raise(strip.PotChorus, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
        Assert.Equal({"fader", "pan", "chorus"}, raised)
    End Sub
End Class
