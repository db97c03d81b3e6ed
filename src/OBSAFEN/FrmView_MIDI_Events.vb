' Displays a Standard MIDI File as a table of events, one grid row per decoded item. Load reads
' the whole file into MIDIdatas and has SharedState.ReadHeaderChunk decode the header. It then
' calls DecodageDuTrack once per declared track, and each call loops over a delta time followed by
' one event until the end-of-track meta event. Every decoder reads at the shared cursor Compteur
' and leaves it just past the bytes it consumed, so they only work in the order the track loop
' calls them, and each writes its row through AjoutDgv. The header and each track add a
' NavigationMarker holding grid row positions, which the Goto menu items and the track combo box
' use to scroll and select rows; Option Compare Text makes the string comparisons used for that
' matching case-insensitive.
Option Compare Text

Namespace OBSAFEN
Partial Public Class FrmView_MIDI_Events

    ''' <summary>
    ''' Stays True while Load fills the track combo box, so MENU_CbTracksNames_SelectedIndexChanged
    ''' ignores the selection changes caused by filling it.
    ''' </summary>
    Private TriggerInit As Boolean = True
    Private ReadOnly interligne As Integer
    ''' <summary>
    ''' Holds the entire file; every decoder indexes it at Compteur.
    ''' </summary>
    Private MIDIdatas() As Byte
    ''' <summary>
    ''' Byte offset of the next unread byte in MIDIdatas; Load resets it to 0, and each decoder
    ''' advances it past what it consumed, so a decoder that reads too few or too many bytes shifts
    ''' every later row.
    ''' </summary>
    Private Compteur As Integer
    Private ReadOnly AgrandissementFenetre As Single = 0.0F
    ''' <summary>
    ''' Row of NomsDesNotes used for note names: 0 for sharps, 1 for flats. Only the constructor and
    ''' the key-signature meta event set it, so a key signature keeps its effect on later tracks as
    ''' well.
    ''' </summary>
    Private NoteNamesRow As Byte
    ''' <summary>
    ''' Column is the note number Mod 12; row 0 spells black keys with sharps, row 1 with flats.
    ''' </summary>
    Private ReadOnly NomsDesNotes(1, 11) As String
    ''' <summary>
    ''' Row 0 holds major keys and row 1 minor keys, chosen by the key signature's second byte;
    ''' columns 0 to 7 give zero to seven sharps and columns 9 to 15 give one to seven flats.
    ''' </summary>
    Private ReadOnly Tonalites(1, 15) As String

    ' Nouvelle structure pour suivre les endroits intéressants du fichier MIDI pour une navigation plus facile
    Private MarqueursDeNavigation As New Generic.List(Of App.SharedState.NavigationMarker)
    Private beg As App.SharedState.NavigationMarker ' Marqueur de navigation en cours de construction
    ''' <summary>
    ''' Byte that ends the F0 dump loop in Decodage_des_SysEx.
    ''' </summary>
    Private Const END_OF_SYSEX As Byte = &HF7

    ''' <summary>
    ''' Sets up the grid layout and fills the name tables; no file is read until Load.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        With DgvMIDI
            .Parent = Me
            .Left = 4
            .Columns("AdresseHexa").Width = 60
            .Columns("AdresseHexa").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("DtTimeHexa").Width = 60
            .Columns("DtTimeHexa").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("DtTimeValue").Width = 60
            .Columns("DtTimeValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("EventHexa").Width = 300
            .Columns("Ch").Width = 30
            .Columns("Ch").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("Description").Width = 220
            .Columns("Value").Width = 350
            ' Dock is None, so the Anchor set in the designer keeps the width in step with the
            ' form, and FrmView_MIDI_Events_Resize sets the height.
            .Width = ClientSize.Width
            .RowHeadersVisible = False
            ' Single full-row selection lets the goto handlers highlight exactly one event by
            ' selecting its row.
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .Dock = DockStyle.None
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            ' Rows are a fixed 20 pixels high and read-only.
            With .RowTemplate
                .Height = 20
                .Resizable = DataGridViewTriState.False
                .ReadOnly = True
            End With
            .Visible = True
        End With

        ' Sharp spelling is used until a key signature with flats is decoded.
        NoteNamesRow = 0

        NomsDesNotes(0, 0) = "C"
        NomsDesNotes(0, 1) = "C#"
        NomsDesNotes(0, 2) = "D"
        NomsDesNotes(0, 3) = "D#"
        NomsDesNotes(0, 4) = "E"
        NomsDesNotes(0, 5) = "F"
        NomsDesNotes(0, 6) = "F#"
        NomsDesNotes(0, 7) = "G"
        NomsDesNotes(0, 8) = "G#"
        NomsDesNotes(0, 9) = "A"
        NomsDesNotes(0, 10) = "A#"
        NomsDesNotes(0, 11) = "B"
        NomsDesNotes(1, 0) = "C"
        NomsDesNotes(1, 1) = "Db"
        NomsDesNotes(1, 2) = "D"
        NomsDesNotes(1, 3) = "Eb"
        NomsDesNotes(1, 4) = "E"
        NomsDesNotes(1, 5) = "F"
        NomsDesNotes(1, 6) = "Gb"
        NomsDesNotes(1, 7) = "G"
        NomsDesNotes(1, 8) = "Ab"
        NomsDesNotes(1, 9) = "A"
        NomsDesNotes(1, 10) = "Bb"
        NomsDesNotes(1, 11) = "B"

        ' Indices match the key-signature sf value: sf 2 maps to index 2, "D"; sf -3 maps to 8 -
        ' (-3) = 11, "Eb" here or "Cm" in the minor row.
        Tonalites(0, 0) = "C"
        Tonalites(0, 1) = "G"
        Tonalites(0, 2) = "D"
        Tonalites(0, 3) = "A"
        Tonalites(0, 4) = "E"
        Tonalites(0, 5) = "B"
        Tonalites(0, 6) = "F#"
        Tonalites(0, 7) = "C#"
        Tonalites(0, 8) = ""
        Tonalites(0, 9) = "F"
        Tonalites(0, 10) = "Bb"
        Tonalites(0, 11) = "Eb"
        Tonalites(0, 12) = "Ab"
        Tonalites(0, 13) = "Db"
        Tonalites(0, 14) = "Gb"
        Tonalites(0, 15) = "Cb"
        Tonalites(1, 0) = "Am"
        Tonalites(1, 1) = "Em"
        Tonalites(1, 2) = "Bm"
        Tonalites(1, 3) = "F#m"
        Tonalites(1, 4) = "C#m"
        Tonalites(1, 5) = "G#m"
        Tonalites(1, 6) = "D#m"
        Tonalites(1, 7) = "A#m"
        Tonalites(1, 8) = ""
        Tonalites(1, 9) = "Dm"
        Tonalites(1, 10) = "Gm"
        Tonalites(1, 11) = "Cm"
        Tonalites(1, 12) = "Fm"
        Tonalites(1, 13) = "Bbm"
        Tonalites(1, 14) = "Ebm"
        Tonalites(1, 15) = "Abm"

        Text = "Evénements MIDI"
        Me.Icon = My.Resources.Icon
    End Sub

    Private Sub FrmView_MIDI_Events_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim fi As IO.FileInfo

        ' Set again here so any later load also keeps the combo handler quiet while the list is
        ' refilled.
        TriggerInit = True

        InitControles()

        Text = "Evénements MIDI - " & App.SharedState.MidiFilePath

        fi = My.Computer.FileSystem.GetFileInfo(App.SharedState.MidiFilePath)

        ReDim MIDIdatas(CInt(fi.Length + 1000))
        ' The whole file is loaded at once; decoding never goes back to disk.
        MIDIdatas = My.Computer.FileSystem.ReadAllBytes(App.SharedState.MidiFilePath)

        Compteur = 0
        ' Each load rebuilds the grid from row 0, which the header marker relies on.
        DgvMIDI.Rows.Clear()

        ' Lets pending window messages, such as painting the cleared form, run before the decode
        ' loop starts.
        Application.DoEvents()

        Dim PresentationMIDI As New App.SharedState.HeaderChunk
        ' The header is decoded starting at offset 0.
        Dim LectureValide As Boolean = App.SharedState.ReadHeaderChunk(PresentationMIDI, MIDIdatas, Compteur)
        If LectureValide = False Then
            ' A failed read whose IdText is "format incorrect" shows nothing here; any other
            ' failure is logged and reported. Both cases stop the load with an empty grid.
            If Not PresentationMIDI.IdText.ToLower = "format incorrect" Then
                Erreur_Lecture_Entete_MIDI("Erreur de lecture de l'en-tête MIDI", False)
                FileName_Enqueteur.Instance.GetFileName(False)
            End If
            Exit Sub
        End If
        With PresentationMIDI
            ' The header produces five rows, 0 to 4, which is why its marker spans Debut 0 to Fin
            ' 4.
            AjoutDgv(.IdOffset, "", "", .IdHex, "", "En-tête du fichier", .IdText)
            AjoutDgv(.LengthOffset, "", "", .LengthHex, "", "Longueur", .Length & " octets")
            AjoutDgv(.FormatOffset, "", "", .FormatHex, "", "Format MIDI", .Format & "")
            AjoutDgv(.TrackCountOffset, "", "", .TrackCountHex, "", "Nombre de pistes", .TrackCount & "")
            AjoutDgv(.DivisionOffset, "", "", .DivisionHex, "", "Division", .Division & "")
        End With

        beg = New App.SharedState.NavigationMarker
        beg.Debut = 0
        beg.Fin = 4
        beg.Label = "En-tête du fichier"
        ' A new list is created, so markers from an earlier load do not remain.
        MarqueursDeNavigation = New Generic.List(Of App.SharedState.NavigationMarker) From {beg}

        ' Each track is preceded by one blank separator row; the count comes from the header, and
        ' a count of 0 decodes no track.
        For intNtrk = 0 To PresentationMIDI.TrackCount - 1 ' pour tous les tracks !!
            AjoutDgv("", "", "", "", "", "", "")
            DecodageDuTrack(intNtrk)
        Next

        ' Combo items follow marker order: the header label first, then "Piste 0", "Piste 1" and
        ' so on.
        With MENU_CbTracksNames
            .Items.Clear()
            For f = 0 To MarqueursDeNavigation.Count - 1
                .Items.Add(MarqueursDeNavigation(f).Label)
            Next
            ' Items(0) is the header label because the marker list always starts with the header
            ' marker.
            .Text = CStr(.Items(0))
        End With
        ResumeLayout()
        ' From here on, choosing a combo item scrolls the grid.
        TriggerInit = False

    End Sub

    Private Sub FrmView_MIDI_Events_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        DgvMIDI.Height = Me.ClientSize.Height - 8
    End Sub

    Private Sub AjoutDgv(sAdresse As String, sHexaTime As String, sTime As String, sEvent As String,
                         sCh As String, sDescr As String, sValue As String)
        ' Argument order must match the designer's column order (address, delta hex, delta value,
        ' event hex, channel, description, value); Item_Click reads the description as Cells(5).
        DgvMIDI.Rows.Add(sAdresse, sHexaTime, sTime, sEvent, sCh, sDescr, sValue)
    End Sub

    Private Sub InitControles()

        ' Component styles are applied first, then the form style keyed "MIDI_Events", and only
        ' after that are the grid colours taken from the program style.
        Styles.Instance.Apply(Me, components?.Components)
        Styles.Instance.Apply(Me, True, "MIDI_Events")

        Dim myForeColor As Color, myBackColor As Color
        With DgvMIDI
            myForeColor = Styles.Instance.Style_Du_Programme.Texte
            myBackColor = Styles.Instance.Style_Du_Programme.Fond

            With .ColumnHeadersDefaultCellStyle
                .Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)
                .ForeColor = myForeColor
                .BackColor = myBackColor
                ' Selection swaps text and background colours, so the selected row appears
                ' inverted.
                .SelectionBackColor = myForeColor
                .SelectionForeColor = myBackColor
            End With

            With .DefaultCellStyle
                .Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)
                .ForeColor = myForeColor
                .BackColor = myBackColor
                .SelectionBackColor = myForeColor
                .SelectionForeColor = myBackColor
            End With
        End With
    End Sub

    Public Sub Item_Click(sender As Object, e As EventArgs) Handles MENU_Goto_BegTrack.Click, MENU_Goto_EndTrack.Click, MENU_Goto_NextTrack.Click, MENU_Goto_BegFile.Click, MENU_Goto_NextSysEx.Click
        ' A grid with a single row is treated as having nothing to navigate.
        If DgvMIDI.Rows.Count = 1 Then
            Exit Sub
        End If
        Dim k As Integer
        ' Walks the markers backwards to the last one whose Debut is at or above... no, at or
        ' below the first visible row, giving the current section: with markers at 0, 6 and 120
        ' and row 50 at the top, k becomes 1. The header marker starts at 0, so the search stops
        ' at k 0 or higher.
        For k = MarqueursDeNavigation.Count - 1 To 0 Step -1
            If DgvMIDI.FirstDisplayedScrollingRowIndex >= MarqueursDeNavigation(k).Debut Then
                Exit For
            End If
        Next
        ' Menu items are told apart by comparing their Tag strings, so each item needs a distinct
        ' Tag.
        Select Case CType(CType(sender, ToolStripMenuItem).Tag, String)
            Case CType(MENU_Goto_BegFile.Tag, String)
                DgvMIDI.FirstDisplayedScrollingRowIndex = 0
                DgvMIDI.Rows(0).Selected = True

            Case CType(MENU_Goto_BegTrack.Tag, String)
                ' The header section selects row 0; a track section selects the row two below its
                ' Debut.
                DgvMIDI.FirstDisplayedScrollingRowIndex = MarqueursDeNavigation(k).Debut
                If k = 0 Then
                    DgvMIDI.Rows(0).Selected = True
                Else
                    DgvMIDI.Rows(MarqueursDeNavigation(k).Debut + 2).Selected = True
                End If

            Case CType(MENU_Goto_EndTrack.Tag, String)
                ' Fin was taken from the row count minus 2 right after the end-of-track row was
                ' added.
                DgvMIDI.FirstDisplayedScrollingRowIndex = MarqueursDeNavigation(k).Fin
                DgvMIDI.Rows(MarqueursDeNavigation(k).Fin).Selected = True

            Case CType(MENU_Goto_NextTrack.Tag, String)

                ' On the last marker there is no next section, so nothing moves.
                If k < MarqueursDeNavigation.Count - 1 Then

                    k += 1
                    DgvMIDI.FirstDisplayedScrollingRowIndex = MarqueursDeNavigation(k).Debut
                    DgvMIDI.Rows(MarqueursDeNavigation(k).Debut + 2).Selected = True
                Else
                    Exit Sub
                End If
            Case CType(MENU_Goto_NextSysEx.Tag, String)
                ' Searches from the row after the top visible row for a Description of "SysEx",
                ' which only F0 dumps receive; it scrolls without changing the selection, and the
                ' view stays put when there is no match.
                For m = DgvMIDI.FirstDisplayedScrollingRowIndex + 1 To DgvMIDI.Rows.Count - 1
                    If CType(DgvMIDI.Rows(m).Cells(5).Value, String) = "SysEx" Then
                        DgvMIDI.FirstDisplayedScrollingRowIndex = m
                        Exit For
                    End If
                Next

        End Select
    End Sub

    Private Sub MENU_CbTracksNames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MENU_CbTracksNames.SelectedIndexChanged
        If TriggerInit = False Then
            For k = 0 To MarqueursDeNavigation.Count - 1
                ' The first marker whose label matches the combo text wins; the comparison is
                ' case-insensitive under Option Compare Text.
                If MarqueursDeNavigation(k).Label = CType(sender, ToolStripComboBox).Text Then
                    ' The Goto drop-down is closed before the grid scrolls.
                    MENU_Goto.HideDropDown()
                    DgvMIDI.FirstDisplayedScrollingRowIndex = MarqueursDeNavigation(k).Debut
                    If k = 0 Then
                        DgvMIDI.Rows(0).Selected = True
                    Else
                        DgvMIDI.Rows(MarqueursDeNavigation(k).Debut + 2).Selected = True
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub DecodageDuTrack(intNtrk As Integer)
        ' Consumes the 8-byte chunk header. The declared length is only displayed; the event loop
        ' ends on the end-of-track meta event, not on a byte count.
        Dim trackHeader As App.SharedState.TrackChunk = ReadTrackHeader()
        Dim m_GetStandardMIDIevent As New App.SharedState.MidiEventEntry
        Dim octet As Byte = 0
        Dim statutCourant As Byte = 0

        With trackHeader
            AjoutDgv(.IdOffset, "", "", .IdHex, "", "En-tête de piste", .IdText)
            beg = New App.SharedState.NavigationMarker
            ' Debut is derived from the row count just after the track header row is added; the
            ' goto handlers select the row two below it.
            beg.Debut = DgvMIDI.Rows.Count - 2
            beg.Label = "Piste " & intNtrk
            MarqueursDeNavigation.Add(beg)
            AjoutDgv(.LengthOffset, "", "", .LengthHex, "", "Longueur", .Length & " octets")
        End With

        ' Each pass reads one delta time, then exactly one event chosen by its first byte.
        While True 'pour chacun des Events Midi !

            m_GetStandardMIDIevent = Decodage_du_deltatime()

            octet = MIDIdatas(Compteur)

            ' 128-239 is a channel status and is saved as running status; 255 is a meta event;
            ' 240-247 is a system event. Any other byte is a data byte that reuses the saved
            ' status with Compteur left on it, so after 90 3C 40, the bytes 00 3C 00 decode as
            ' Note On note 3C velocity 0, marked "*".
            Select Case octet
                Case 128 To 239
                    Compteur += 1
                    statutCourant = octet
                    DecodageDesEvenementsMIDI(m_GetStandardMIDIevent, octet, False)
                Case 255
                    If Decodage_des_Meta_Evenements(m_GetStandardMIDIevent) Then
                        ' The track's last row index is recorded just before returning, and
                        ' Compteur now sits on the next chunk.
                        beg.Fin = DgvMIDI.Rows.Count - 2
                        Exit Sub
                    End If
                Case 240 To 247
                    Decodage_des_SysEx(m_GetStandardMIDIevent)
                Case Else
                    DecodageDesEvenementsMIDI(m_GetStandardMIDIevent, statutCourant, True)
            End Select

        End While
    End Sub

    ''' <summary>
    ''' Reads 4 ID bytes and a 4-byte big-endian length, so 00 00 01 2C gives 256 + 44 = 300.
    ''' </summary>
    Private Function ReadTrackHeader() As App.SharedState.TrackChunk
        Dim Entete As New App.SharedState.TrackChunk
        With Entete
            ' Offsets are shown in hexadecimal, padded to 6 characters.
            .IdOffset = Compteur.ToString("X2").PadLeft(6)
            For i = 0 To 3
                .IdHex = .IdHex & MIDIdatas(Compteur).ToString("X2") & " "
                .IdText = .IdText & Chr(MIDIdatas(Compteur))
                Compteur += 1
            Next
            .LengthOffset = Compteur.ToString("X2").PadLeft(6)
            For j = 0 To 3
                .LengthHex = .LengthHex & MIDIdatas(Compteur).ToString("X2") & " "
                .LengthBytes(j) = MIDIdatas(Compteur)
                .Length = .Length + CInt(256 ^ (3 - j) * MIDIdatas(Compteur))
                Compteur += 1
            Next
        End With
        Return Entete
    End Function

    ''' <summary>
    ''' Variable-length quantity: each byte contributes its low 7 bits, and a set high bit means
    ''' another byte follows, so 81 40 gives 1 * 128 + 64 = 192 and a lone 00 gives 0. Position
    ''' keeps the start offset, and Data and Text keep the raw bytes for the hex column.
    ''' </summary>
    Private Function Decodage_du_deltatime() As App.SharedState.MidiEventEntry
        Dim DeltaTime As New App.SharedState.MidiEventEntry
        With DeltaTime
            .Position = CUInt(Compteur)
            Dim octet As Byte
            Do
                octet = MIDIdatas(Compteur)
                .DeltaTime = CUInt(.DeltaTime * 128 + (octet And 127))
                .Data(.DataLength) = octet
                .Text = .Text & octet.ToString("X2") & " "
                Compteur += 1
                .DataLength = CByte(.DataLength + 1)
            Loop While (octet And 128) <> 0
        End With
        Return DeltaTime
    End Function

    ''' <summary>
    ''' Expects Compteur on the first data byte, either just past the status byte or, under running
    ''' status, on the data byte itself.
    ''' </summary>
    Private Sub DecodageDesEvenementsMIDI(ByVal CInfo As App.SharedState.MidiEventEntry, ByVal Statut As Byte, ByVal RunningStatus As Boolean)
        ' The address shown is the first data byte's offset, not the status byte's.
        Dim sAdresse As String = Compteur.ToString("X2").PadLeft(6)
        Dim sTime, sEvent, sCh As String
        sTime = CInfo.DeltaTime.ToString()
        ' A leading "*" marks an event decoded with running status.
        sEvent = If(RunningStatus, "*", " ") & Statut.ToString("X2") & " "
        ' Channel is shown 1 to 16: status 93 gives 3 + 1 = 4.
        sCh = ((Statut And 15) + 1) & ""

        Select Case Statut
            Case 128 To 143 ' Note Off
                Dim note As Byte = MIDIdatas(Compteur)
                sEvent = sEvent & note.ToString("X2") & " "
                Compteur += 1
                Dim velocite As Byte = MIDIdatas(Compteur)
                sEvent = sEvent & velocite.ToString("X2") & " "
                Compteur += 1
                ' Note 60 gives "C" from 60 Mod 12 = 0 and octave Int(60/12) = 5, so the value
                ' reads "Note 60 (C5)"; PadRight(5) aligns the name part.
                Dim sValue As String = "Note " & note & " (" & (NomsDesNotes(NoteNamesRow, note Mod 12) & Int(note / 12) & ")").PadRight(5)
                sValue = sValue & " Vélocité " & velocite
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, sCh, "Note Off", sValue)

            Case 144 To 159 ' Note On
                Dim note As Byte = MIDIdatas(Compteur)
                sEvent = sEvent & note.ToString("X2") & " "
                Compteur += 1
                Dim velocite As Byte = MIDIdatas(Compteur)
                sEvent = sEvent & velocite.ToString("X2") & " "
                Compteur += 1
                Dim sValue As String = "Note " & note & " (" & (NomsDesNotes(NoteNamesRow, note Mod 12) & Int(note / 12) & ")").PadRight(5)
                ' A Note On with velocity 0 is flagged "(Note Off)".
                sValue = sValue & " Vélocité " & velocite.ToString().PadRight(4) & If(velocite = 0, "(Note Off)", "")
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, sCh, "Note On", sValue)

            Case 160 To 175 ' Aftertouch polyphonique
                Dim note As Byte = MIDIdatas(Compteur)
                sEvent = sEvent & note.ToString("X2") & " "
                Compteur += 1
                Dim pression As Byte = MIDIdatas(Compteur)
                sEvent = sEvent & pression.ToString("X2") & " "
                Compteur += 1
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, sCh, "Aftertouch polyphonique", NomsDesNotes(NoteNamesRow, note Mod 12) & " " & Int(note / 12) & " : " & pression)

            Case 176 To 191 ' Control Change
                Dim controleur As Byte = MIDIdatas(Compteur)
                sEvent = sEvent & controleur.ToString("X2") & " "
                Compteur += 1
                Dim valeur As Byte = MIDIdatas(Compteur)
                sEvent = sEvent & valeur.ToString("X2") & " "
                Compteur += 1
                ' The controller name table is indexed directly by the controller byte.
                Dim sValue As String = controleur & " - " & EvvoBex.MidiPorts.ControllerNames(controleur) & " = " & valeur
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, sCh, "Control Change", sValue)

            Case 192 To 207 ' Program Change
                Dim programme As Byte = MIDIdatas(Compteur)
                sEvent = sEvent & programme.ToString("X2") & " "
                Compteur += 1
                ' The instrument table is indexed directly by the program byte.
                Dim sValue As String = programme & " - " & EvvoBex.MidiPorts.Instruments(programme)
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, sCh, "Program Change", sValue)

            Case 208 To 223 ' Channel Pressure
                Dim pression As Byte = MIDIdatas(Compteur)
                sEvent = sEvent & pression.ToString("X2") & " "
                Compteur += 1
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, sCh, "Channel Pressure", CStr(pression))

            Case 224 To 239 ' Pitch Bend
                Dim lsb As Byte = MIDIdatas(Compteur)
                sEvent = sEvent & lsb.ToString("X2") & " "
                Compteur += 1
                Dim msb As Byte = MIDIdatas(Compteur)
                sEvent = sEvent & msb.ToString("X2") & " "
                Compteur += 1
                ' The two bytes are shown raw, in stream order, without being combined into a
                ' single bend value.
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, sCh, "Pitch Bend", lsb & " " & msb)
        End Select
    End Sub

    ''' <summary>
    ''' Expects Compteur on the status byte; only F0 to F7 are routed here by DecodageDuTrack, so
    ''' the F8 to FF cases are not reached from it.
    ''' </summary>
    Private Sub Decodage_des_SysEx(ByVal CInfo As App.SharedState.MidiEventEntry)
        Dim sAdresse As String = Compteur.ToString("X2").PadLeft(6)
        Dim sTime As String = CInfo.DeltaTime & ""
        Dim statut As Byte = MIDIdatas(Compteur)
        Dim sEvent As String = statut.ToString("X2") & " "
        Compteur += 1
        Dim sDescr As String = ""

        Select Case statut
            Case &HF0 ' SYSEX n'importe lequel
                sDescr = "SysEx"
                ' Copies every byte up to and including the first F7, so any length byte after F0
                ' appears as ordinary data in the hex column.
                Do
                    sEvent = sEvent & MIDIdatas(Compteur).ToString("X2") & " "
                    Compteur += 1
                Loop While MIDIdatas(Compteur - 1) <> END_OF_SYSEX
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, "")

            Case &HF1
                sDescr = "MTC Quarter Frame"
                Dim sOctet As String = MIDIdatas(Compteur).ToString("X2") & " "
                sEvent &= sOctet
                Compteur += 1
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, sOctet)

            ' The value column shows MSB before LSB, the reverse of stream order.
            Case &HF2 ' 2 octets
                sDescr = "Song Position Pointer"
                Dim sLSB As String = MIDIdatas(Compteur).ToString("X2") & " "
                sEvent &= sLSB
                Compteur += 1
                Dim sMSB As String = MIDIdatas(Compteur).ToString("X2") & " "
                sEvent &= sMSB
                Compteur += 1
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, sMSB & " / " & sLSB)

            Case &HF3 ' 1 octet
                sDescr = "Song Select"
                Dim sOctet As String = MIDIdatas(Compteur).ToString("X2") & " "
                sEvent &= sOctet
                Compteur += 1
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, sOctet)

            Case &HF4
                sDescr = "Non défini"
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, "")

            Case &HF5
                sDescr = "Non défini"
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, "")

            Case &HF6
                sDescr = "Tune Request"
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, "")

            ' A lone F7 consumes only its status byte and adds no row.
            Case &HF7
                sDescr = "Fin de SysEx"

            Case &HF8
                sDescr = "Timing Clock"
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, "")

            Case &HF9
                sDescr = "Non défini"
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, "")

            Case &HFA
                sDescr = "Start"
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, "")

            Case &HFB
                sDescr = "Continue"
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, "")

            Case &HFC
                sDescr = "Stop"
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, "")

            Case &HFD
                sDescr = "Non défini"
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, "")

            Case &HFE
                sDescr = "Active Sensing"
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, "")

            Case &HFF
                sDescr = "Reset"
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, "", sDescr, "")

        End Select
    End Sub

    ''' <summary>
    ''' Compteur est sur l'octet FF. Consomme FF, le type, la longueur (quantité variable, comme le
    ''' delta time) et les données, ajoute une ligne, et renvoie True seulement pour la fin de piste.
    ''' </summary>
    Private Function Decodage_des_Meta_Evenements(ByVal CInfo As App.SharedState.MidiEventEntry) As Boolean
        ' The address shown is the offset of the FF byte.
        Dim sAdresse As String = Compteur.ToString("X2").PadLeft(6)
        Dim sTime As String = CInfo.DeltaTime & ""
        Dim sEvent As String = MIDIdatas(Compteur).ToString("X2") & " "
        Compteur += 1
        Dim typeMeta As Byte = MIDIdatas(Compteur)
        sEvent &= typeMeta.ToString("X2") & " "
        Compteur += 1
        Dim longueur As Integer = 0
        Dim octet As Byte
        ' The length uses the same 7-bit encoding as the delta time.
        Do
            octet = MIDIdatas(Compteur)
            longueur = longueur * 128 + (octet And 127)
            sEvent &= octet.ToString("X2") & " "
            Compteur += 1
        Loop While (octet And 128) <> 0
        ' A length of 0 gives an empty array, and the copy loop does not run.
        Dim donnees(longueur - 1) As Byte
        Dim sTexte As String = ""
        For i = 0 To longueur - 1
            donnees(i) = MIDIdatas(Compteur)
            sEvent &= donnees(i).ToString("X2") & " "
            ' The bytes converted to characters become the default value, which text types 1 to F
            ' keep and the other types replace.
            sTexte &= Chr(donnees(i))
            Compteur += 1
        Next

        Dim sCh As String = "", sDescr As String, sValue As String = sTexte
        Select Case typeMeta
            Case &H0
                sDescr = "Numéro de séquence"
                sValue = CStr(donnees(0) * 256 + donnees(1))
            Case &H1 To &HF
                ' Types 1 to 9 take their name from the array at typeMeta - 1; types 10 to 15 are
                ' shown as "Texte".
                sDescr = If(typeMeta <= 9, {"Texte", "Copyright", "Nom de piste", "Instrument", "Paroles", "Marqueur", "Point de repère", "Nom de programme", "Nom de périphérique"}(typeMeta - 1), "Texte")
            Case &H20
                sDescr = "Préfixe de canal"
                ' The channel column shows the prefix 1-based, while the value keeps the raw byte.
                sCh = (donnees(0) + 1) & ""
                sValue = CStr(donnees(0))
            Case &H21
                sDescr = "Port MIDI"
                sValue = CStr(donnees(0))
            Case &H2F
                ' End of track writes its own row and returns True, skipping the shared AjoutDgv
                ' below.
                AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, sCh, "Fin de piste", "")
                Return True
            Case &H51
                ' Three big-endian bytes 07 A1 20 give 500000 µs per quarter note, and 60000000 /
                ' 500000 = 120 BPM.
                Dim microSecondes As Integer = donnees(0) * 65536 + donnees(1) * 256 + donnees(2)
                sDescr = "Tempo"
                sValue = microSecondes & " µs/noire (" & Math.Round(60000000 / microSecondes, 2) & " BPM)"
            Case &H54
                sDescr = "Décalage SMPTE"
                sValue = donnees(0) & ":" & donnees(1) & ":" & donnees(2) & ":" & donnees(3) & "." & donnees(4)
            Case &H58
                sDescr = "Signature rythmique"
                ' The denominator is stored as a power of two: bytes 04 02 18 08 read "4/4 (24
                ' clocks, 8 triples croches)".
                sValue = donnees(0) & "/" & (2 ^ donnees(1)) & " (" & donnees(2) & " clocks, " & donnees(3) & " triples croches)"
            Case &H59
                ' The sf byte is signed, so FD becomes 253 - 256 = -3.
                Dim altérations As Integer = If(donnees(0) > 127, donnees(0) - 256, donnees(0))
                ' Les bémols (sf < 0) sont aux index 9 à 15 ; les noms de notes suivent en bémols.
                NoteNamesRow = CByte(If(altérations < 0, 1, 0))
                sDescr = "Tonalité"
                ' The mode byte picks the major or minor row; negative sf is mapped to 8 - sf, so
                ' -3 reads column 11.
                sValue = Tonalites(donnees(1), If(altérations >= 0, altérations, 8 - altérations))
            Case &H7F
                sDescr = "Spécifique au séquenceur"
                sValue = ""
            Case Else
                sDescr = "Méta-événement inconnu"
                sValue = ""
        End Select
        AjoutDgv(sAdresse, CInfo.Text, sTime, sEvent, sCh, sDescr, sValue)
        Return False
    End Function

    ''' <summary>
    ''' Signale l'en-tête illisible avec le chemin du fichier ; la grille et Compteur ne changent pas.
    ''' </summary>
    Private Sub Erreur_Lecture_Entete_MIDI(sMessage As String, SH_GenericFont As Boolean)
        ' The failure is written to the log before the message box is shown, and SH_GenericFont is
        ' passed on to the box unchanged.
        App.Globals.Log.Write(sMessage & " : " & App.SharedState.MidiFilePath, True)
        App.Custom_MesagBox.Show(sMessage & vbNewLine & App.SharedState.MidiFilePath, Text, MessageBoxButtons.OK, MessageBoxIcon.Error, SH_GenericFont)
    End Sub

End Class

''' <summary>
''' Donne le nom du fichier MIDI en cours (SharedState.MidiFilePath), avec ou sans son extension.
''' </summary>
Friend NotInheritable Class FileName_Enqueteur
    ''' <summary>
    ''' The class holds no state, so the shared instance reads the current path on every call.
    ''' </summary>
    Public Shared ReadOnly Instance As New FileName_Enqueteur()

    Public Function GetFileName(avecExtension As Boolean) As String
        ' A path ending in "song.mid" gives "song.mid" with the extension and "song" without it.
        Return If(avecExtension, IO.Path.GetFileName(App.SharedState.MidiFilePath), IO.Path.GetFileNameWithoutExtension(App.SharedState.MidiFilePath))
    End Function
End Class
End Namespace
