' Drives a preferences dialog that loads the saved language, theme, statistics flag, MIDI output
' port, data folder and playback options into its controls, and writes most of them back only on
' OK. The lFirstLoading flag is raised for the whole of Load so that the change handlers ignore
' the values Load sets. Language and theme changes take effect at once, through the change
' handlers. Option Compare Text makes = and Select Case ignore case, which is why lower-cased
' values still match the upper-case literals "FR" and "EN".
Option Compare Text

Namespace App
Public Class PARAMS
    ''' <summary>
    ''' Raised while Load fills the controls, so CheckedChanged and SelectedIndexChanged do not
    ''' write preferences or rebuild labels during that time.
    ''' </summary>
    Private lFirstLoading As Boolean = True

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        Styles.Instance.Apply(CbTheme)
    End Sub

    Private Sub PARAMS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lFirstLoading = True

        ChargerLangue()
        AppliquerTheme()

        RdbFR.Checked = False
        RdbEN.Checked = False

        ' Both radios are cleared first, so a saved value other than FR or EN leaves neither
        ' checked.
        Select Case Core.PreferencesModule.Instance.UserName.ToLower()
            Case "FR"
                RdbFR.Checked = True
            Case "EN"
                RdbEN.Checked = True
        End Select

        Me.CbTheme.Text = Core.PreferencesModule.Instance.Theme

        ' The registry key comes from the StringTable call. True is passed with it, and the result
        ' goes through CBool.
        Me.ChkSendStats.Checked = CBool(Globals.ReadRegistryValue(Localization.StringTable.짓(), True))

        'Récupérer les ports Midis disponibles sur IO Midi
        CbPortMIDI.Items.Clear()
        For lI As Integer = 0 To EvvoBex.MidiPorts.OutDevice.AvailableMidiOut.Count - 1
            CbPortMIDI.Items.Add(EvvoBex.MidiPorts.OutDevice.AvailableMidiOut(lI))
        Next

        'Sélection du port par défaut      
        Dim lTrouve As Boolean = False
        ' Only an exact text match selects the saved port. For example, with ports A and B and a
        ' saved value of C, nothing matches and A is chosen.
        For lI As Integer = 0 To CbPortMIDI.Items.Count - 1
            If CbPortMIDI.Items(lI).ToString = Core.PreferencesModule.Instance.OutputDevice Then
                lTrouve = True
                CbPortMIDI.Text = Core.PreferencesModule.Instance.OutputDevice
            End If
        Next
        ' With no MIDI ports available, the combo text is left as it was.
        If lTrouve = False AndAlso CbPortMIDI.Items.Count > 0 Then
            CbPortMIDI.Text = CbPortMIDI.Items(0)
        End If

        'Récupérer le chemin par défaut de Kobi  
        TbDirectoryKOBI.Text = Core.PreferencesModule.Instance.DataFolder

        Me.ChkReOpenLastFile.Checked = Core.PreferencesModule.Instance.RememberWindow

        Me.ChkAutoPlay.Checked = Core.PreferencesModule.Instance.AutoConnect

        Me.ChkSysEx.Checked = Core.PreferencesModule.Instance.CheckUpdates

        lFirstLoading = False
    End Sub

    Private Sub ChargerLangue()
        ' Any UI language other than FR, compared without case, gives the English labels.
        Me.RdbFR.Text = If(Globals.UiLanguage.ToLower() = "FR", "Français", "French")
        Me.RdbEN.Text = If(Globals.UiLanguage.ToLower() = "FR", "Anglais", "English")

        Me.LblTitlePortMIDI.Text = If(Globals.UiLanguage.ToLower() = "FR", "Port(s) midi de IO utilisé(s) :", "IO used MIDI Port(s) :")
        Me.LblDirectoryKOBI.Text = If(Globals.UiLanguage.ToLower() = "FR", "Chemin du Programme KOBI :", "KOBI Programm directory :")
        Me.ChkReOpenLastFile.Text = If(Globals.UiLanguage.ToLower() = "FR", "Réouvrir le dernier fichier au lancement :", "Reopen last file at startup:")
        Me.ChkSendStats.Text = If(Globals.UiLanguage.ToLower() = "FR", "Activer l'envoi des statistiques :", "Activate statistics submission:")
        Me.ChkAutoPlay.Text = If(Globals.UiLanguage.ToLower() = "FR", "Démarrage de la lecture après l'ouverture du fichier :", "Start playback after file open:")
        Me.ChkSysEx.Text = If(Globals.UiLanguage.ToLower() = "FR", "Interpreter les messages Sysex :", "Interpret Sysex Messages:")
        Me.BtnOK.Text = If(Globals.UiLanguage.ToLower() = "FR", "OK", "OK")
        Me.BtnCancel.Text = If(Globals.UiLanguage.ToLower() = "FR", "Annuler", "Cancel")

    End Sub

    Private Sub AppliquerTheme()
        Styles.Instance.Apply(Core.PreferencesModule.Instance.Theme)

        Call Styles.Instance.Apply(Me, True, "Parameters")

    End Sub

    ''' <summary>
    ''' The handler tells the buttons apart by comparing the sender's Tag with each button's Tag.
    ''' The form closes even if neither Tag matches. Cancel does not undo the language or theme,
    ''' because those were already written when they changed.
    ''' </summary>
    Private Sub BtnOK_CAN_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click, BtnOK.Click
        Dim lType As String = CType(sender, Button).Tag

        Select Case lType
            Case CType(BtnOK.Tag, String)
                Core.PreferencesModule.Instance.OutputDevice = CbPortMIDI.Text
                Core.PreferencesModule.Instance.DataFolder = TbDirectoryKOBI.Text
                Core.PreferencesModule.Instance.RememberWindow = Me.ChkReOpenLastFile.Checked
                Core.PreferencesModule.Instance.CheckUpdates = Me.ChkSysEx.Checked
                Core.PreferencesModule.Instance.AutoConnect = Me.ChkAutoPlay.Checked
                Cursor = Cursors.WaitCursor
                Globals.SetStatsEnabled(Me.ChkSendStats.Checked)
                Cursor = Cursors.Default
                Me.DialogResult = DialogResult.OK
            Case CType(BtnCancel.Tag, String)
                Me.DialogResult = DialogResult.Cancel
        End Select

        Me.Close()
        MyBase.Dispose()
    End Sub

    Private Sub PbFR_Click(sender As Object, e As EventArgs) Handles PbFR.Click
        ' The preference is set before the radio is checked. The CheckedChanged that follows then
        ' reloads the labels, but only if RdbFR was not already checked.
        Core.PreferencesModule.Instance.UserName = "FR"
        Globals.UiLanguage = Core.PreferencesModule.Instance.UserName
        RdbFR.Checked = True
    End Sub

    Private Sub PbEN_Click(sender As Object, e As EventArgs) Handles PbEN.Click
        Core.PreferencesModule.Instance.UserName = "EN"
        Globals.UiLanguage = Core.PreferencesModule.Instance.UserName
        RdbEN.Checked = True
    End Sub

    Private Sub RdbFR_CheckedChanged(sender As Object, e As EventArgs) Handles RdbFR.CheckedChanged
        ' CheckedChanged fires for the radio being cleared as well as the one being checked. Only
        ' the checked one writes the language, but the labels are rebuilt on both events.
        If lFirstLoading = False Then
            If RdbFR.Checked Then
                Core.PreferencesModule.Instance.UserName = "FR"
                Globals.UiLanguage = Core.PreferencesModule.Instance.UserName
            End If

            ChargerLangue()
        End If
    End Sub

    Private Sub RdbEN_CheckedChanged(sender As Object, e As EventArgs) Handles RdbEN.CheckedChanged
        If lFirstLoading = False Then
            If RdbEN.Checked Then
                Core.PreferencesModule.Instance.UserName = "EN"
                Globals.UiLanguage = Core.PreferencesModule.Instance.UserName
            End If

            ChargerLangue()
        End If
    End Sub

    Private Sub CbTheme_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbTheme.SelectedIndexChanged
        If lFirstLoading = False Then
            Core.PreferencesModule.Instance.Theme = Me.CbTheme.Text
            AppliquerTheme()
        End If
    End Sub

    Private Sub BtnDirectoryKOBI_Click(sender As Object, e As EventArgs) Handles BtnDirectoryKOBI.Click
        Dim lFolderBrousew As New FolderBrowserDialog

        lFolderBrousew.ShowNewFolderButton = True
        lFolderBrousew.Description = If(Globals.UiLanguage.ToLower() = "FR", "Répertoire d'installation", "Installation folder")
        ' The browser starts at the saved folder, not at the folder in the text box. Cancelling
        ' the browser leaves the text box unchanged.
        lFolderBrousew.SelectedPath = Core.PreferencesModule.Instance.DataFolder

        If lFolderBrousew.ShowDialog() = DialogResult.OK Then
            Me.TbDirectoryKOBI.Text = lFolderBrousew.SelectedPath
        End If

        lFolderBrousew = Nothing
    End Sub

    Private Sub BtnTest_Click(sender As Object, e As EventArgs) Handles BtnTest.Click
        ' The button stays disabled while the test call runs. If that call throws, it is not
        ' re-enabled.
        Me.BtnTest.Enabled = False

        EvvoBex.MidiPorts.OutDevice.playMidiOutSimple(Me.CbPortMIDI.Text)

        Me.BtnTest.Enabled = True
    End Sub
End Class
End Namespace
