' Lets the user edit the shared slice configuration for one MIDI channel. It covers the patch,
' chosen by category and then by one of that category's eight instruments, and which pitch-bend,
' aftertouch and controller messages are filtered out. The constructor builds the category and
' controller lists once, Load copies the stored settings into the controls, and only the OK button
' writes them back. Checked boxes and selected controller rows both mean filtered, so each is the
' inverse of the stored enabled flag. Option Compare Text makes the = string comparisons here
' case-insensitive.
Option Compare Text
Imports EvvoBex.IO_Classes
Imports Localization

Namespace AppCore
Public Class FrmSliceConfig
    ''' <summary>
    ''' The volume, pan, reverb and chorus controllers are never listed, so they cannot be filtered
    ''' here, and OK always leaves them enabled.
    ''' </summary>
    Private excludedControls As List(Of Byte) = New List(Of Byte) From {EvvoBex.MidiPorts.ControllerVolume, EvvoBex.MidiPorts.ControllerPan, EvvoBex.MidiPorts.ControllerReverb, EvvoBex.MidiPorts.ControllerChorus}
    ''' <summary>
    ''' Maps each row of LstControls to its controller number. Once an excluded controller has been
    ''' skipped, the row index and the controller number differ.
    ''' </summary>
    Private listedControls As List(Of Integer)

    Public Sub New()
        InitializeComponent()
        Me.CbCategory.Items.Clear()

        For i As Integer = 0 To 15
            ' Category names are read at every eighth entry, 0, 8 and so on up to 120, which gives
            ' the 16 categories.
            Me.CbCategory.Items.Add(EvvoBex.MidiPorts.InstrumentCategories.Item(i * 8))
        Next

        Me.listedControls = New List(Of Integer)
        Me.LstControls.BeginUpdate()
        Me.LstControls.Items.Clear()

        For i As Integer = 0 To EvvoBex.MidiPorts.ControllerNames.Count - 1
            If Me.excludedControls.IndexOf(CByte(i)) = -1 Then
                ' Each row starts with the controller number padded to three characters, so 7
                ' becomes "  7". The name is appended only when it lacks a certain marker;
                ' otherwise the row shows just the number.
                Me.LstControls.Items.Add(i.ToString().PadLeft(3) + If(Not EvvoBex.MidiPorts.ControllerNames(i).Contains(StringTable.쨯짦), StringTable.쨈쨴 + EvvoBex.MidiPorts.ControllerNames(i), String.Empty))
                Me.listedControls.Add(i)
            End If
        Next
        Me.LstControls.EndUpdate()
    End Sub

    Private Sub FrmSliceConfig_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.ApplyLanguage()
        Me.ApplyTheme()
        Dim config As SliceConfig_Class = App.SharedState.SliceConfig
        Me.CbCategory.Text = EvvoBex.MidiPorts.InstrumentCategories.Item(config.Patch)
        Me.CbInstrument.Items.Clear()

        For i As Integer = 0 To 7
            ' A category's position in the list is also its first instrument, so the category at
            ' 24 lists instruments 24 to 31.
            Me.CbInstrument.Items.Add(EvvoBex.MidiPorts.Instruments.Item(EvvoBex.MidiPorts.InstrumentCategories.IndexOf(Me.CbCategory.Text) + i))
        Next

        ' This must come after the category is set, because setting the category can raise
        ' SelectedIndexChanged, which resets the instrument to the category's first entry.
        Me.CbInstrument.Text = EvvoBex.MidiPorts.Instruments.Item(config.Patch)
        Me.ChkPitchBendFilter.Checked = Not config.PitchWheelEnabled
        Me.ChkPolyAfterTouch.Checked = Not config.PolyAfterTouchEnabled
        Me.ChkAfterTouch.Checked = Not config.AfterTouchEnabled

        For i As Integer = 0 To 127

            ' Only listed controllers have a row, and a row is selected when its controller is
            ' disabled.
            If Me.listedControls.IndexOf(i) > -1 Then
                Me.LstControls.SetSelected(Me.listedControls.IndexOf(i), Not config.EnabledControl(i))
            End If
        Next

        config = Nothing
    End Sub

    Private Sub ApplyLanguage()
        ' Each text picks one of two string sets by comparing the lower-cased UI language with one
        ' code. The title adds one to the zero-based channel, so channel 0 shows as 1.
        Me.Text = If(App.Globals.UiLanguage.ToLower = StringTable.짫, StringTable.쨋짟, StringTable.쨋짩) + CStr(App.SharedState.SliceConfig.Channel + 1)
        Me.LblCategory.Text = If(App.Globals.UiLanguage.ToLower = StringTable.짫, StringTable.쨋짰, StringTable.쨋짫)
        Me.GbFiltres.Text = If(App.Globals.UiLanguage.ToLower = StringTable.짫, StringTable.쨋짡, StringTable.쨋쨊)
        Me.GbCommands.Text = If(App.Globals.UiLanguage.ToLower = StringTable.짫, StringTable.쨋짷, StringTable.쨋쨽)
        Me.GbControls.Text = If(App.Globals.UiLanguage.ToLower = StringTable.짫, StringTable.쨋짔, StringTable.쨋짽)
        Me.BtnAll.Text = If(App.Globals.UiLanguage.ToLower = StringTable.짫, StringTable.쨋짢, StringTable.쨋쨿)
        Me.BtnNone.Text = If(App.Globals.UiLanguage.ToLower = StringTable.짫, StringTable.쨋쨚, StringTable.쨋짛)
        Me.BtnOK.Text = If(App.Globals.UiLanguage.ToLower = StringTable.짫, StringTable.쨋쨙, StringTable.쨮)
        Me.BtnCancel.Text = If(App.Globals.UiLanguage.ToLower = StringTable.짫, StringTable.쨢쨣, StringTable.쨢쨂)
    End Sub

    Private Sub ApplyTheme()
        Styles.Instance.Apply(Me, True, StringTable.짾질)
    End Sub

    Private Sub CbCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CbCategory.SelectedIndexChanged
        Me.CbInstrument.Items.Clear()

        For i As Integer = 0 To 7
            Me.CbInstrument.Items.Add(EvvoBex.MidiPorts.Instruments.Item(EvvoBex.MidiPorts.InstrumentCategories.IndexOf(Me.CbCategory.Text) + i))
        Next

        ' Picks the first of the eight, so changing the category always resets the instrument.
        Me.CbInstrument.Text = CStr(Me.CbInstrument.Items(0))
    End Sub

    Private Sub BtnAllNone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAll.Click, BtnNone.Click
        For i As Integer = 0 To Me.LstControls.Items.Count - 1
            ' A row is selected when the clicked button carries BtnAll's tag. All therefore marks
            ' every listed controller as filtered, and None clears them all.
            Me.LstControls.SetSelected(i, CStr(DirectCast(sender, Button).Tag) = CStr(Me.BtnAll.Tag))
        Next
    End Sub

    Private Sub BtnOKCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancel.Click, BtnOK.Click
        ' Buttons are told apart by name, and Cancel writes nothing back.
        If DirectCast(sender, Button).Name = Me.BtnOK.Name Then
            Dim config As SliceConfig_Class = App.SharedState.SliceConfig
            ' The patch is the instrument's position in the full instrument list, the reverse of
            ' the lookup in Load.
            config.Patch = EvvoBex.MidiPorts.Instruments.IndexOf(Me.CbInstrument.Text)
            config.PitchWheelEnabled = Not Me.ChkPitchBendFilter.Checked
            config.PolyAfterTouchEnabled = Not Me.ChkPolyAfterTouch.Checked
            config.AfterTouchEnabled = Not Me.ChkAfterTouch.Checked

            ' Everything is reset to enabled first, so controllers without a row, and rows
            ' deselected since Load, end up enabled.
            For i As Integer = 0 To 127
                config.EnabledControl(i) = True
            Next

            If Me.LstControls.SelectedIndices.Count > 0 Then
                For Each index As Integer In Me.LstControls.SelectedIndices
                    ' The number is parsed from the row's three-character prefix; for example, a
                    ' row starting "  7" gives controller 7.
                    Dim controlNumber As Integer = CInt(App.Globals.LeftPart(Me.LstControls.Items(index).ToString, 3))
                    config.EnabledControl(controlNumber) = False
                Next
            End If
            config = Nothing
        End If
    End Sub
End Class
End Namespace
