Imports System.Reflection
Imports Localization

Public Class MidiEventsTests
    ''' <summary>
    ''' CByte turns plain integer literals such as &amp;HE0 into bytes; a value outside 0–255 throws
    ''' an OverflowException.
    ''' </summary>
    Private Shared Function Bytes(ParamArray values As Integer()) As Byte()
        Return values.Select(Function(v) CByte(v)).ToArray()
    End Function

    <Fact>
    Public Sub HeaderReaderStopsAfterIdOrReadsBigEndianNumbers()
        Dim chunk As New App.SharedState.HeaderChunk
        ' A leading 0 comes first, then a whole header: id "MThd", length 0 0 0 6, format 0 1, two
        ' tracks, and division 1 E0.
        Dim data As Byte() = Bytes(0, &H4D, &H54, &H68, &H64, 0, 0, 0, 6, 0, 1, 0, 2, 1, &HE0)
        Dim position As Integer = 1
        ' Starting at 1 skips the leading byte. The read takes only the four id bytes, returns
        ' False and leaves position at 5, so Length keeps its 0.
        Assert.False(App.SharedState.ReadHeaderChunk(chunk, data, position))
        Assert.Equal(5, position)
        Assert.Equal("MThd", chunk.IdText)
        Assert.Equal(0, chunk.Length)

        ' The id compares as text, where NUL characters count for nothing: a chunk that already
        ' holds the expected id, followed by four NUL bytes, passes the comparison.
        chunk = New App.SharedState.HeaderChunk With {.IdText = StringTable.쨋쨌}
        ' Four NUL id bytes come first, then length 0 1 2 3, format 1 2, track count 0 3 and
        ' division 1 E0, each field most significant byte first.
        data = Bytes(0, 0, 0, 0, 0, 1, 2, 3, 1, 2, 0, 3, 1, &HE0)
        position = 0
        Assert.True(App.SharedState.ReadHeaderChunk(chunk, data, position))
        ' The read covers 4 id + 4 length + 6 field bytes = 14.
        Assert.Equal(14, position)
        ' 0x00010203 = 66051.
        Assert.Equal(&H10203, chunk.Length)
        Assert.Equal({0, 1, 2, 3}, chunk.LengthBytes.Select(Function(b) CInt(b)))
        ' Format is 1·256+2 = 258, tracks are 0·256+3 = 3, and division is 1·256+0xE0 = 480.
        Assert.Equal({258, 3, 480}, {CInt(chunk.Format), CInt(chunk.TrackCount), CInt(chunk.Division)})
    End Sub

    ''' <summary>
    ''' A file whose header is not read shows the error and an empty grid; the viewer's own track
    ''' decoder then lists every kind of event, marks each track and the Go to menu jumps to them.
    ''' </summary>
    <Fact>
    Public Sub ViewerReportsHeaderErrorAndDecodesTracks()
        TestHost.EnsureStarted()
        Dim file As String = Path.Combine(Path.GetTempPath(), "events.mid")
        ' This track is 50 bytes: tempo, time signature, key signature, track name, program
        ' change, note on, a note with no status byte after a 128-tick delta, a SysEx, and end of
        ' track.
        Dim track0 As Byte() = Bytes(0, &HFF, &H51, 3, 7, &HA1, &H20,
                                     0, &HFF, &H58, 4, 6, 3, 24, 8,
                                     0, &HFF, &H59, 2, &HFD, 1,
                                     0, &HFF, 3, 4, &H42, &H61, &H73, &H73,
                                     0, &HC2, 33,
                                     0, &H92, 61, 100,
                                     &H81, 0, 63, 0,
                                     0, &HF0, 3, &H7E, &H7F, &HF7,
                                     0, &HFF, &H2F, 0)
        ' Each track is "MTrk", a four-byte big-endian length, then its data; the second track
        ' holds a one-byte SysEx and end of track.
        Dim tracks As Byte() = Text.Encoding.ASCII.GetBytes("MTrk").Concat(Bytes(0, 0, 0, track0.Length)).Concat(track0).
            Concat(Text.Encoding.ASCII.GetBytes("MTrk")).Concat(Bytes(0, 0, 0, 8, 0, &HF0, 1, &HF7, 0, &HFF, &H2F, 0)).ToArray()
        IO.File.WriteAllBytes(file, Text.Encoding.ASCII.GetBytes("MThd").Concat(Bytes(0, 0, 0, 6, 0, 1, 0, 2, 1, &HE0)).Concat(tracks).ToArray())
        App.SharedState.MidiFilePath = file

        Dim message As String = "", emptyRows As Integer = -1, enabled As Boolean
        Dim rows As New List(Of String()), markers As New List(Of App.SharedState.NavigationMarker), consumed As Integer = -1
        ' An exception thrown inside a timer callback never reaches the test, so it is kept in
        ' failure and asserted once the dialog has closed.
        Dim jumps As New List(Of Integer), failure As Exception = Nothing
        ' The message box appears while the viewer is opening. Its handler arms the viewer handler
        ' only then, and pressing the box's button lets the viewer come up.
        TestHost.WhenShown(Of App.Custom_MesagBox)(
            Sub(box)
                message = String.Join("|", box.LstText.Items.Cast(Of String)())
                TestHost.WhenShown(Of OBSAFEN.FrmView_MIDI_Events)(
                    Sub(f)
                        Try
                            emptyRows = f.DgvMIDI.Rows.Count
                            enabled = f.Enabled
                            ' Reads and writes the form's private instance fields by name.
                            Dim field = Function(name As String) GetType(OBSAFEN.FrmView_MIDI_Events).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
                            ' The decoder gets only the track bytes with its cursor Compteur at 0.
                            ' Each DecodageDuTrack call decodes one track from the cursor, so
                            ' track 0 and then track 1 are walked in order.
                            field("MIDIdatas").SetValue(f, tracks)
                            field("Compteur").SetValue(f, 0)
                            Dim decode As MethodInfo = GetType(OBSAFEN.FrmView_MIDI_Events).GetMethod("DecodageDuTrack", BindingFlags.NonPublic Or BindingFlags.Instance)
                            decode.Invoke(f, {0})
                            decode.Invoke(f, {1})
                            ' A cursor that ends at tracks.Length shows the two calls consumed
                            ' every byte.
                            consumed = CInt(field("Compteur").GetValue(f))
                            markers.AddRange(CType(field("MarqueursDeNavigation").GetValue(f), List(Of App.SharedState.NavigationMarker)))
                            For Each row As DataGridViewRow In f.DgvMIDI.Rows
                                ' The new-row placeholder is skipped, so only decoded rows are
                                ' kept.
                                If Not row.IsNewRow Then rows.Add(row.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)).ToArray())
                            Next
                            ' Mono keeps earlier selections, so each jump gives its first row and
                            ' whether the row it selects is selected.
                            For Each jump In {(f.MENU_Goto_EndTrack, 10), (f.MENU_Goto_NextTrack, 13), (f.MENU_Goto_BegFile, 0)}
                                jump.Item1.PerformClick()
                                ' The top row is recorded only when the target row is selected;
                                ' otherwise -1 is recorded.
                                jumps.Add(If(f.DgvMIDI.Rows(jump.Item2).Selected, f.DgvMIDI.FirstDisplayedScrollingRowIndex, -1))
                            Next
                            ' The next SysEx below the top row, twice.
                            For Each press In {1, 2}
                                ' From top row 0, the SysEx rows are 9 and then 13.
                                f.Item_Click(f.MENU_Goto_NextSysEx, EventArgs.Empty)
                                jumps.Add(f.DgvMIDI.FirstDisplayedScrollingRowIndex)
                            Next
                        Catch ex As Exception
                            failure = ex
                        Finally
                            ' Closing ends the viewer's ShowDialog even when a step failed.
                            f.Close()
                        End Try
                    End Sub)
                ' The first Button found depth-first dismisses the box.
                FindButton(box).PerformClick()
            End Sub)
        ' ShowDialog runs the message loop that fires both handlers.
        Using viewer As New OBSAFEN.FrmView_MIDI_Events() : viewer.ShowDialog() : End Using
        Assert.Null(failure)

        Assert.Contains(file, message)
        Assert.Equal(1, emptyRows)
        Assert.True(enabled)
        Assert.Equal(tracks.Length, consumed)
        Assert.Equal(15, rows.Count)
        Assert.Equal({"    00", "", "", "4D 54 72 6B ", "", "En-tête de piste", "MTrk"}, rows(0))
        ' The first track's length is 50.
        Assert.Equal("50 octets", rows(1)(6))
        ' Offset 09 is the byte after 8 header bytes and the 1-byte delta. 07 A1 20 = 500000 µs
        ' per quarter note, and 60 000 000 / 500000 = 120 BPM.
        Assert.Equal({"    09", StringTable.짛 & "00 ", "0", "FF 51 03 07 A1 20 ", "", "Tempo", "500000 µs/noire (120 BPM)"}, rows(2))
        ' Denominator byte 3 means 2³ = 8, which gives 6/8.
        Assert.Equal({"Signature rythmique", "6/8 (24 clocks, 8 triples croches)"}, rows(3).Skip(5))
        ' FD is -3, that is three flats, and mode 1 is minor, so the key is C minor.
        Assert.Equal({"Tonalité", "Cm"}, rows(4).Skip(5))
        Assert.Equal({"Nom de piste", "Bass"}, rows(5).Skip(5))
        ' C2 is a program change with channel nibble 2, which the grid shows as 3; 0x21 = 33.
        Assert.Equal({" C2 21 ", "3", "Program Change", "33 - " & EvvoBex.MidiPorts.Instruments(33)}, rows(6).Skip(3))
        Assert.Equal({" 92 3D 64 ", "3", "Note On"}, rows(7).Skip(3).Take(3))
        Assert.StartsWith("Note 61 (Db5)", rows(7)(6))
        ' Delta 81 00 is a variable-length number: 1·128 + 0 = 128. With no status byte, the event
        ' reuses 92, marked with a leading *, and velocity 0 reads as a note off.
        Assert.Equal({StringTable.짛 & "81 00 ", "128", "*92 3F 00 ", "3", "Note On"}, rows(8).Skip(1).Take(5))
        Assert.Contains("(Eb5)", rows(8)(6))
        Assert.EndsWith("(Note Off)", rows(8)(6))
        Assert.Equal({"F0 03 7E 7F F7 ", "", "SysEx"}, rows(9).Skip(3).Take(3))
        ' 0x37 = 55 = 8 header bytes + 46 bytes before the final delta + 1.
        Assert.Equal({"    37", "FF 2F 00 ", "Fin de piste"}, {rows(10)(0), rows(10)(3), rows(10)(5)})
        ' 0x3A = 58 = 8 + 50, where the second track header begins.
        Assert.Equal({"    3A", "MTrk"}, {rows(11)(0), rows(11)(6)})
        Assert.Equal("SysEx", rows(13)(5))
        Assert.Equal("Fin de piste", rows(14)(5))
        ' Each marker holds its track's first and last grid row.
        Assert.Equal({"0:10:Piste 0", "11:14:Piste 1"}, markers.Select(Function(m) m.Debut & ":" & m.Fin & ":" & m.Label))
        ' End of track gives 10; next track shows from row 11 with row 13 selected; beginning of
        ' file gives 0; the two SysEx presses give 9 and 13.
        Assert.Equal({10, 11, 0, 9, 13}, jumps)
    End Sub

    ''' <summary>
    ''' Searches depth-first in Controls order and returns the first Button found, or Nothing if
    ''' there is none.
    ''' </summary>
    Private Shared Function FindButton(parent As Control) As Button
        For Each child As Control In parent.Controls
            If TypeOf child Is Button Then Return CType(child, Button)
            Dim inner As Button = FindButton(child)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function
End Class

