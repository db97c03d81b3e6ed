Imports Localization

Public Class AboutTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test and calls Dispose after it, so these resets undo
    ''' the changes the tests make to the shared Program.Options and keep one test's mode from
    ''' leaking into the next.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Program.Options.SplashMode = False
        Program.Options.ScreenIndex = 0
        Program.Options.NewVersionAvailable = False
    End Sub

    <Fact>
    Public Sub AboutBoxHoldsTheCreditsAndClosesOnOK()
        TestHost.EnsureStarted()
        Dim credits As New RichTextBox()
        ' The credits are built into a separate RichTextBox first so the form's own box can be
        ' compared with them.
        App.AppInfo.ShowAbout(credits)
        Using about As New EvvoBex.AboutForm()
            Assert.Equal(credits.Text, about.RtbCredits.Text)
            ' None is the value RichTextBoxHelper.Terminate_Overscroll_RichTextBox sets, so this
            ' shows the credits box went through that helper.
            Assert.Equal(RichTextBoxScrollBars.None, about.RtbCredits.ScrollBars)
            about.Show()
            Assert.True(about.BtnOK.Visible)
            Assert.False(about.LblAboutFormInfo.Visible)
            Assert.False(about.BtnAboutCredits.Visible)
            ' Without the new-version button the OK button spans the whole About panel; compare
            ' the fixed 52-pixel width when the button is shown.
            Assert.Equal(about.PnlAbout.Width, about.BtnOK.Width)
            about.BtnOK.PerformClick()
            ' A form opened with Show is disposed by its Close, so IsDisposed confirms that OK
            ' closed the box.
            Assert.True(about.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub SplashModeShowsTheInfoLineInsteadOfOKAndNoCredits()
        TestHost.EnsureStarted()
        Program.Options.SplashMode = True
        Using about As New EvvoBex.AboutForm()
            about.Show()
            Assert.False(about.BtnOK.Visible)
            Assert.True(about.LblAboutFormInfo.Visible)
            ' In splash mode the credits box holds StringTable.Script7 instead of the credits from
            ' ShowAbout, and the info line starts empty.
            Assert.Equal(String.Empty, about.LblAboutFormInfo.Text)
            Assert.Equal(StringTable.Script7, about.RtbCredits.Text)
        End Using
    End Sub

    ''' <summary>
    ''' With a newer version the button shows and toggles between the About panel and the credits,
    ''' which scroll upward, restart below once out of sight, and pause and resume on a click.
    ''' </summary>
    <Fact>
    Public Sub NewVersionButtonTogglesScrollingCreditsThatPauseOnClick()
        TestHost.EnsureStarted()
        Program.Options.NewVersionAvailable = True
        Using about As New EvvoBex.AboutForm()
            about.Show()
            Dim button As Button = about.BtnAboutCredits
            Assert.True(button.Visible)
            Assert.Equal(52, about.BtnOK.Width)
            Assert.True(about.PnlAbout.Visible)
            ' The button's text switches between StringTable.Script76 and StringTable.Script28 to
            ' say which panel a click leads to.
            Assert.Equal(StringTable.Script76, button.Text)

            button.PerformClick()
            Assert.True(about.PnlCredits.Visible)
            Assert.False(about.PnlAbout.Visible)
            Assert.Equal(StringTable.Script28, button.Text)
            Dim rtb As RichTextBox = about.RtbCredits
            Dim start As Integer = rtb.Top
            ' Pump keeps the form's events running until the condition holds, so a smaller Top
            ' means the timer has moved the credits upward.
            Assert.True(Pump(Function() rtb.Top < start))
            ' This leaves only the bottom 6 pixels in view; a box 200 high sits at Top -194. The
            ' next step of the timer takes it fully out of sight.
            rtb.Top = -rtb.Height + 6
            Assert.True(Pump(Function() rtb.Top > 0))
            ' Once out of sight the credits restart 10 pixels above the panel's bottom; a panel
            ' 300 high gives a Top of 290.
            Assert.Equal(about.PnlCredits.Height - 10, rtb.Top)

            ' OnMouseDown is protected, so it is called through reflection to raise MouseDown
            ' without real input.
            Dim click As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            click.Invoke(rtb, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            ' The first click stops the credits timer and the second starts it again.
            Assert.False(about.RefreshCreditsTimer.Enabled)
            click.Invoke(rtb, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            Assert.True(about.RefreshCreditsTimer.Enabled)

            button.PerformClick()
            Assert.True(about.PnlAbout.Visible)
            Assert.False(about.PnlCredits.Visible)
            ' Going back to the About panel also stops the credits timer.
            Assert.False(about.RefreshCreditsTimer.Enabled)
        End Using
    End Sub
End Class
