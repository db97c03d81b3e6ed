Option Compare Text

Namespace 짗
Public Class PARAMS
    Private lFirstLoading As Boolean = True

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        Themes.Instance.Apply(CbTheme)
    End Sub

    Private Sub PARAMS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set before any control is filled so the CheckedChanged and SelectedIndexChanged handlers
        ' don't write the values being loaded back to the settings.
        lFirstLoading = True

        ChargerLangue()
        AfficherTexte()

        RdbFR.Checked = False
        RdbEN.Checked = False

        ' Option Compare Text makes this match case-insensitive, so the lowered value still
        ' matches "FR" and "EN". Any other language leaves both radios unchecked.
        Select Case AppSettings.Instance.Language.ToLower()
            Case "FR"
                RdbFR.Checked = True
            Case "EN"
                RdbEN.Checked = True
        End Select

        ' This raises SelectedIndexChanged, which the loading flag keeps from saving the theme and
        ' re-theming the form.
        Me.CbTheme.Text = AppSettings.Instance.Theme

        ' Missing setting means statistics are on.
        Me.ChkSendStats.Checked = CBool(AppState.ReadSetting("SendStats", True))

        'Récupérer les ports Midis disponibles sur IO Midi
        CbPortMIDI.Items.Clear()
        For lI As Integer = 0 To Midi.OutDevice.PortNames.Count - 1
            CbPortMIDI.Items.Add(Midi.OutDevice.PortNames(lI))
        Next

        'Sélection du port par défaut      
        Dim lTrouve As Boolean = False
        For lI As Integer = 0 To CbPortMIDI.Items.Count - 1
            ' Text comparison is case-insensitive here too. There is no Exit For, so the last
            ' matching port wins.
            If CbPortMIDI.Items(lI).ToString = AppSettings.Instance.MidiPort Then
                lTrouve = True
                CbPortMIDI.Text = AppSettings.Instance.MidiPort
            End If
        Next
        ' If the saved port is gone, the first port is shown. With no ports the text stays empty,
        ' and OK saves that empty name.
        If lTrouve = False AndAlso CbPortMIDI.Items.Count > 0 Then
            CbPortMIDI.Text = CbPortMIDI.Items(0)
        End If

        'Récupérer le chemin par défaut de Kobi  
        TbDirectoryKOBI.Text = AppSettings.Instance.KobiDirectory

        Me.ChkReOpenLastFile.Checked = AppSettings.Instance.ReOpenLastFile

        Me.ChkAutoPlay.Checked = AppSettings.Instance.AutoPlay

        Me.ChkSysEx.Checked = AppSettings.Instance.ParseSysEx

        ' Cleared last so that only user changes reach the handlers.
        lFirstLoading = False
    End Sub

    Private Sub ChargerLangue()
        Me.RdbFR.Text = If(AppState.UiLanguage.ToLower() = "FR", "Français", "French")
        Me.RdbEN.Text = If(AppState.UiLanguage.ToLower() = "FR", "Anglais", "English")

        Me.LblTitlePortMIDI.Text = If(AppState.UiLanguage.ToLower() = "FR", "Port(s) midi de IO utilisé(s) :", "IO used MIDI Port(s) :")
        Me.LblDirectoryKOBI.Text = If(AppState.UiLanguage.ToLower() = "FR", "Chemin du Programme KOBI :", "KOBI Programm directory :")
        Me.ChkReOpenLastFile.Text = If(AppState.UiLanguage.ToLower() = "FR", "Réouvrir le dernier fichier au lancement :", "Reopen last file at startup:")
        Me.ChkSendStats.Text = If(AppState.UiLanguage.ToLower() = "FR", "Activer l'envoi des statistiques :", "Activate statistics submission:")
        Me.ChkAutoPlay.Text = If(AppState.UiLanguage.ToLower() = "FR", "Démarrage de la lecture après l'ouverture du fichier :", "Start playback after file open:")
        Me.ChkSysEx.Text = If(AppState.UiLanguage.ToLower() = "FR", "Interpreter les messages Sysex :", "Interpret Sysex Messages:")
        Me.BtnOK.Text = If(AppState.UiLanguage.ToLower() = "FR", "OK", "OK")
        Me.BtnCancel.Text = If(AppState.UiLanguage.ToLower() = "FR", "Annuler", "Cancel")

    End Sub

    Private Sub AfficherTexte()
        Themes.Instance.Apply(AppSettings.Instance.Theme)

        Call Themes.Instance.Apply(Me, True, "Parameters")

    End Sub

    ''' <summary>
    ''' Language and theme are saved as soon as they change, so Cancel does not undo them. Only the
    ''' fields set under OK wait for OK.
    ''' </summary>
    Private Sub BtnOK_CAN_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click, BtnOK.Click
        Dim lType As String = CType(sender, Button).Tag

        Select Case lType
            Case CType(BtnOK.Tag, String)
                AppSettings.Instance.MidiPort = CbPortMIDI.Text
                AppSettings.Instance.KobiDirectory = TbDirectoryKOBI.Text
                AppSettings.Instance.ReOpenLastFile = Me.ChkReOpenLastFile.Checked
                AppSettings.Instance.ParseSysEx = Me.ChkSysEx.Checked
                AppSettings.Instance.AutoPlay = Me.ChkAutoPlay.Checked
                Cursor = Cursors.WaitCursor
                AppState.SendStats = Me.ChkSendStats.Checked
                Cursor = Cursors.Default
                Me.DialogResult = DialogResult.OK
            Case CType(BtnCancel.Tag, String)
                Me.DialogResult = DialogResult.Cancel
        End Select

        Me.Close()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Checking the radio raises CheckedChanged, which reloads the captions in the new language.
    ''' </summary>
    Private Sub RdbFR_Click(sender As Object, e As EventArgs) Handles PbFR.Click
        AppSettings.Instance.Language = "FR"
        AppState.UiLanguage = AppSettings.Instance.Language
        RdbFR.Checked = True
    End Sub

    Private Sub RdbEN_Click(sender As Object, e As EventArgs) Handles PbEN.Click
        AppSettings.Instance.Language = "EN"
        AppState.UiLanguage = AppSettings.Instance.Language
        RdbEN.Checked = True
    End Sub

    Private Sub RdbFR_CheckedChanged(sender As Object, e As EventArgs) Handles RdbFR.CheckedChanged
        If lFirstLoading = False Then
            If RdbFR.Checked Then
                AppSettings.Instance.Language = "FR"
                AppState.UiLanguage = AppSettings.Instance.Language
            End If

            ' This runs for both the radio being unchecked and the one being checked.
            ChargerLangue()
        End If
    End Sub

    Private Sub RdbEN_CheckedChanged(sender As Object, e As EventArgs) Handles RdbEN.CheckedChanged
        If lFirstLoading = False Then
            If RdbEN.Checked Then
                AppSettings.Instance.Language = "EN"
                AppState.UiLanguage = AppSettings.Instance.Language
            End If

            ChargerLangue()
        End If
    End Sub

    Private Sub CbTheme_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbTheme.SelectedIndexChanged
        If lFirstLoading = False Then
            AppSettings.Instance.Theme = Me.CbTheme.Text
            AfficherTexte()
        End If
    End Sub

    Private Sub BtnDirectoryKOBI_Click(sender As Object, e As EventArgs) Handles BtnDirectoryKOBI.Click
        Dim lFolderBrousew As New FolderBrowserDialog

        lFolderBrousew.ShowNewFolderButton = True
        lFolderBrousew.Description = If(AppState.UiLanguage.ToLower() = "FR", "Répertoire d'installation", "Installation folder")
        ' The browser starts from the saved folder, not from a folder picked earlier in this
        ' session but not yet saved.
        lFolderBrousew.SelectedPath = AppSettings.Instance.KobiDirectory

        If lFolderBrousew.ShowDialog() = DialogResult.OK Then
            Me.TbDirectoryKOBI.Text = lFolderBrousew.SelectedPath
        End If

        lFolderBrousew = Nothing
    End Sub

    Private Sub BtnTest_Click(sender As Object, e As EventArgs) Handles BtnTest.Click
        ' Disabled for the duration of the call so repeated clicks can't start overlapping tests.
        Me.BtnTest.Enabled = False

        Midi.OutDevice.Test(Me.CbPortMIDI.Text)

        Me.BtnTest.Enabled = True
    End Sub
End Class
End Namespace
