' Collects the reasons a user gives for leaving the application, then ends the process. On load,
' the form is styled and its captions are filled in French or English from the UI language. The
' isLoading flag stays True until that finishes, so the quit button does nothing before then.
' Clicking quit logs the feedback and terminates when at least one box is ticked or one text field
' holds text. Otherwise, a yes/no prompt either ends the application or leaves the form open for
' input. Option Compare Text makes the = and Select Case string comparisons below
' case-insensitive.
Option Compare Text

Imports Localization

Namespace EvvoBex
Public Class Feedback
    ''' <summary>
    ''' Guards BtnQuit_Click; it is cleared only at the end of Feedback_Load.
    ''' </summary>
    Private isLoading As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Feedback_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Styles.Instance.Apply(Me, True, StringTable.FeedbackControlsKey())

        ' Set after Styles.Instance.Apply, so these colours are the last applied.
        LblWarning.ForeColor = Color.Red
        LblWarning.BackColor = Color.White

        'On charge la langue
        Select Case App.Globals.UiLanguage.ToLower
            Case StringTable.LangFr()
                LblSorry.Text = StringTable.LblSorryTextFr() & App.Globals.AppName
                LblQueryReason.Text = StringTable.LblQueryReasonTextFr()
                ChkNotWhatIExpected.Text = StringTable.ChkNotWhatIExpectedText()
                ChkPreferAnotherTool.Text = StringTable.ChkPreferAnotherToolTextFr()
                ChkNotMatchNeeds.Text = StringTable.ChkNotMatchNeedsText()
                ChkTooRich.Text = StringTable.ChkTooRichText()
                ChkNotRuns.Text = StringTable.ChkNotRunsText()
                LblComment.Text = StringTable.LblCommentText()
                LblQueryMail.Text = StringTable.LblQueryMailText()
                LblAdress.Text = StringTable.LblAdressTextFr()
                LblWarning.Text = StringTable.LblWarningTextFr()
                BtnQuit.Text = StringTable.BtnQuitText()

            Case StringTable.LangEn()
                LblSorry.Text = StringTable.LblSorryTextEn() & App.Globals.AppName
                LblQueryReason.Text = StringTable.LblQueryReasonTextEn()
                ChkNotWhatIExpected.Text = StringTable.ChkNotWhatIExpectedTextEn()
                ChkPreferAnotherTool.Text = StringTable.ChkPreferAnotherToolTextEn()
                ChkNotMatchNeeds.Text = StringTable.ChkNotMatchNeedsTextEn()
                ChkTooRich.Text = StringTable.ChkTooRichTextEn()
                ChkNotRuns.Text = StringTable.ChkNotRunsTextEn()
                LblComment.Text = StringTable.LblCommentTextEn()
                LblQueryMail.Text = StringTable.LblQueryMailTextEn()
                LblAdress.Text = StringTable.LblAdressTextEn()
                LblWarning.Text = StringTable.LblWarningTextEn()
                BtnQuit.Text = StringTable.BtnQuitTextEn()

        End Select

        'On active les événements
        isLoading = False
    End Sub

    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        'Si on a au moins coché une case....
        If isLoading = False Then
            ' Any non-empty text counts, including text that is only spaces, and TbOtherTool text
            ' counts even when ChkPreferAnotherTool is unchecked.
            If ChkNotWhatIExpected.Checked = True OrElse ChkPreferAnotherTool.Checked = True OrElse String.IsNullOrEmpty(TbOtherTool.Text) = False OrElse ChkNotMatchNeeds.Checked = True OrElse ChkTooRich.Checked = True OrElse ChkNotRuns.Checked = True OrElse String.IsNullOrEmpty(TbMail.Text) = False OrElse String.IsNullOrEmpty(TbComment.Text) = False Then
                'Alors on envoie le feedback
                Cursor = Cursors.WaitCursor
                ' The wait cursor covers only this call, and the cursor is reset before
                ' termination.
                App.Globals.StatsLog.WriteFeedback(ChkNotWhatIExpected.Checked, ChkPreferAnotherTool.Checked, TbOtherTool.Text, ChkNotMatchNeeds.Checked, ChkTooRich.Checked, ChkNotRuns.Checked, TbMail.Text, TbComment.Text)
                Cursor = Cursors.Default

                ' Terminate must run before End, because End stops the process at once and no
                ' later code runs.
                App.Globals.Terminate()
                End
            End If

            'Sinon, on affiche un MsgBox d'information
            If App.Custom_MesagBox.Show((If(App.Globals.UiLanguage.ToLower = StringTable.LangFr(), StringTable.NoImprovementMsgStartFr(), StringTable.NoImprovementMsgStartEn())) & StringTable.NoImprovementMsgSeparator() & (If(App.Globals.UiLanguage.ToLower = StringTable.LangFr(), StringTable.NoImprovementMsgEndFr(), StringTable.NoImprovementMsgEndEn())), App.Globals.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Information, False) = DialogResult.No Then
                ' Reached only when nothing was entered and the user answered No; answering Yes
                ' returns to the form so fields can still be filled.
                App.Globals.Terminate()
                End
            End If
        End If
    End Sub
End Class
End Namespace
