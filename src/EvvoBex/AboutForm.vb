' Builds an About window that also serves as a splash screen and as a scrolling credits view. The
' constructor styles and lays out the controls. The Load handler places the form on a monitor,
' picks captions by UI language and centers the labels; both steps use Add_cut_text_to_Label to
' center text in the area right of the logo. Two panels share one spot, and the BtnAboutCredits
' handler swaps them, using the button's Tag as its state and starting or stopping the timer that
' scrolls RtbCredits. Option Compare Text makes the string comparisons here case-insensitive,
' including the Select Case on the Tag.
Option Compare Text

Imports System.Windows.Forms
Imports Localization

Namespace EvvoBex
Partial Public Class AboutForm
    ''' <summary>
    ''' Button captions chosen by language in the Load handler and swapped onto BtnAboutCredits by
    ''' its click handler.
    ''' </summary>
    Private _download As String
    Private _retour As String

    Public Sub New()

        InitializeComponent()

        Me.Text = App.Globals.AppName

        Me.BackColor = App.Globals.PanelBackColor

        ' The about panel is as tall as the logo, and the info label is stretched to the panel's
        ' width and left edge.
        With Me.PnlAbout
            .Height = Me.PbLogo.Height
            .BackColor = .Parent.BackColor
            Me.LblAboutFormInfo.Width = .Width
            Me.LblAboutFormInfo.Left = .Left
            .Visible = True
        End With

        With Me.PbLogo
            .Location = New Point(0, 0)
            .BorderStyle = BorderStyle.None
            .Image = My.Resources.logo
            .BackColor = .Parent.BackColor
        End With

        ' The credits panel is laid exactly over the about panel and starts hidden, so showing one
        ' and hiding the other swaps the view in place.
        With Me.PnlCredits
            .Parent = Me
            .Size = PnlAbout.Size
            .Location = PnlAbout.Location
            .BackColor = .Parent.BackColor
            .Visible = False
        End With

        With Me
            .LblApplicationTitle.ForeColor = App.Globals.PrimaryTextColor
            .LblAuteur.ForeColor = App.Globals.PrimaryTextColor
            .LblDateCompil.ForeColor = App.Globals.PrimaryTextColor
            .LblVersion.ForeColor = App.Globals.PrimaryTextColor
            With .LblAboutFormInfo
                .ForeColor = App.Globals.PanelBackColor
                .BackColor = App.Globals.PrimaryTextColor
            End With
            With .BtnAboutCredits
                .ForeColor = App.Globals.PrimaryTextColor
                .BackColor = App.Globals.PanelBackColor
            End With
            With .BtnOK
                .ForeColor = App.Globals.PrimaryTextColor
                .BackColor = App.Globals.PanelBackColor
            End With
        End With

        ' Falls back to the application name without its extension when the assembly title is
        ' empty.
        Me.LblApplicationTitle.Text = If(String.IsNullOrEmpty(My.Application.Info.Title), System.IO.Path.GetFileNameWithoutExtension(App.Globals.AppName), My.Application.Info.Title)
        Add_cut_text_to_Label(Me.LblApplicationTitle, Me.LblApplicationTitle.Text)

        Add_cut_text_to_Label(Me.LblVersion, My.Application.Info.Version.ToString())

        Add_cut_text_to_Label(Me.LblVersionBeta, String.Empty)

        Add_cut_text_to_Label(Me.LblAuteur, StringTable.Script6)

        ' In splash mode the credits box is never filled or parented to the credits panel.
        If Not Program.Options.SplashMode Then Initialize_Credits()
    End Sub

    Private Sub Central_about(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim pri_screen = System.Windows.Forms.Screen.PrimaryScreen
        Dim sec_screen = System.Windows.Forms.Screen.AllScreens.FirstOrDefault(Function(n) Not n.Primary)
        Dim screenArea As Rectangle

        ' Any nonzero ScreenIndex selects the first non-primary monitor, not the monitor at that
        ' index.
        If Program.Options.ScreenIndex = 0 Then
            screenArea = pri_screen.Bounds
        Else
            ' A nonzero index with only one monitor falls back to the primary screen.
            If Not sec_screen Is Nothing Then screenArea = sec_screen.Bounds Else screenArea = pri_screen.Bounds
        End If

        ' Centers the form in the chosen screen. For example, X 1920, width 1280 and form width
        ' 480 give 1920 + (1280 - 480) / 2 = 2320.
        Me.Location = New Point(screenArea.X + (screenArea.Width - Me.Width) / 2, screenArea.Y + (screenArea.Height - Me.Height) / 2)
        _download = If(App.Globals.UiLanguage.ToLower() = StringTable.Script32, StringTable.Script108, StringTable.Script28)
        _retour = If(App.Globals.UiLanguage.ToLower() = StringTable.Script32, StringTable.Script115, StringTable.Script76)

        If Program.Options.SplashMode Then
            Me.Cursor = Cursors.AppStarting
            Me.LblAboutFormInfo.Visible = True
            Me.LblAboutFormInfo.Text = String.Empty
            Me.BtnOK.Visible = False
        Else
            Me.LblAboutFormInfo.Visible = False
            Me.BtnOK.Visible = True
        End If

        '------------------Gestion du bouton de téléchargement------------------------------------
        If Program.Options.NewVersionAvailable Then
            ' The direct call runs the Script15 branch of the click handler, so the about panel
            ' stays shown and the button ends with the _retour caption and the Script117 tag.
            With Me.BtnAboutCredits
                .Visible = True
                .Tag = StringTable.Script15
                .Text = _download
                Call Me.BtnAboutCredits_Click(Me.BtnAboutCredits, Nothing)
            End With
            ' With the extra button visible, OK is narrowed to the right-hand side. Otherwise it
            ' spans the whole panel width.
            Me.BtnOK.Left = 404
            Me.BtnOK.Width = 52
        Else
            Me.BtnAboutCredits.Visible = False
            Me.BtnOK.Left = Me.PnlAbout.Left
            Me.BtnOK.Width = Me.PnlAbout.Width
        End If
        '-----------------------------------------------------------------------------------------

        '-----------------------Gestion de la Progress Bar----------------------------------------
        With PBar
            .Top = Me.LblAboutFormInfo.Top + 4
            .Height = Me.LblAboutFormInfo.Height - 8
            .Width = 150
            .Left = Me.LblAboutFormInfo.Left + Me.LblAboutFormInfo.Width - .Width - 4
            .Visible = False
            .Value = 0
        End With
        '-----------------------------------------------------------------------------------------

        Dim dateFormat _
            = If(App.Globals.UiLanguage.ToLower() = StringTable.Script32, StringTable.Script116, StringTable.Script30)
        ' The build date is the revision number read as days after Epoch, so revision 10 shows
        ' Epoch plus ten days in the language's format.
        Add_cut_text_to_Label(Me.LblDateCompil, App.Globals.Epoch.AddDays(My.Application.Info.Version.Revision).ToString(dateFormat))

        ' 1 ) Adapt width of "LblApplicationTitle"
        With Me.LblApplicationTitle
            Dim maxWidth As Integer = Me.ClientSize.Width - Me.PbLogo.Width - 15
            ' Each pass builds a new font 0.5 point smaller and re-reads the width, until the
            ' title fits between the logo and a 15-pixel margin.
            While .Width > maxWidth
                .Font = New Drawing.Font(App.Globals.DefaultFontName, .Font.Size - 0.5F)
            End While
            ' Same centering as Add_cut_text_to_Label, shifted 5 pixels left.
            .Left = Me.PbLogo.Width + (Me.ClientSize.Width - Me.PbLogo.Width - .Width) / 2 - 5
        End With

        ' 2 ) center version Label
        With Me.LblVersion
            .Left = Me.PbLogo.Width + (Me.ClientSize.Width - Me.PbLogo.Width - .Width) / 2
        End With

        ' 3 ) center datecompil Label
        With Me.LblDateCompil
            .Left = Me.PbLogo.Width + (Me.ClientSize.Width - Me.PbLogo.Width - .Width) / 2
        End With

        ' 23 ) center auteur Label
        With Me.LblAuteur
            .Left = Me.PbLogo.Width + (Me.ClientSize.Width - Me.PbLogo.Width - .Width) / 2
        End With

        ' 4) Center link
        With Me.LinkLabelUrlCompany
            .Text = StringTable.Script23
            .Left = Me.PbLogo.Width + (Me.ClientSize.Width - Me.PbLogo.Width - .Width) / 2
            .BackColor = Color.White
        End With
        Me.BackColor = App.Globals.PanelBackColor
    End Sub

    ''' <summary>
    ''' The rectangle is inset by half the pen width because the stroke is centered on its path. The
    ''' 4-pixel border therefore lies fully inside the client area.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim penWidth As Integer = 4
        e.Graphics.DrawRectangle(New Pen(App.Globals.SecondaryTextColor, penWidth), New Rectangle(penWidth \ 2, penWidth \ 2, Me.ClientSize.Width - penWidth, Me.ClientSize.Height - penWidth))
    End Sub

    ''' <summary>
    ''' Centers the label in the space right of the logo. With client width 480, logo 160 and label
    ''' 200, Left = 160 + (480 - 160 - 200) / 2 = 220. The Double from "/" is rounded to Integer on
    ''' assignment. Width is read after the text is set, so it reflects the new text when the label
    ''' sizes itself to its content.
    ''' </summary>
    Private Sub Add_cut_text_to_Label(ByRef label As Label, ByVal text As String)
        With label
            .Text = text
            .Left = Me.PbLogo.Width + (Me.ClientSize.Width - Me.PbLogo.Width - .Width) / 2

        End With
    End Sub

    Private Sub LinkLabelUrlCompany_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelUrlCompany.LinkClicked
        Me.LinkLabelUrlCompany.LinkVisited = True
        ' Opens the link text, set from StringTable.Script23 at load, with the shell's default
        ' handler.
        System.Diagnostics.Process.Start(Me.LinkLabelUrlCompany.Text)
    End Sub


    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Restores the cursor that the Load handler set to AppStarting in splash mode.
        If Program.Options.SplashMode Then Me.Cursor = Cursors.Default
        Me.Close()
    End Sub


    ''' <summary>
    ''' Declared WithEvents so RefreshCreditsTimer_Tick receives its ticks.
    ''' </summary>
    Friend WithEvents RefreshCreditsTimer As New Timer
    Private Sub Initialize_Credits()
        With Me.RtbCredits
            .Parent = Me.PnlCredits
            ' The credits start halfway down the panel, so the first lines scroll in from its
            ' middle.
            .Top = .Parent.Height \ 2
            .Width = .Parent.Width
            .Height = .Parent.Height
            .BackColor = .Parent.BackColor
            .BringToFront()
            .Visible = True
            .Clear()
            App.AppInfo.ShowAbout(Me.RtbCredits)
        End With

        With Me
            .DoubleBuffered = True
            ' A 40 ms interval gives 25 ticks per second, which scrolls the credits 25 pixels per
            ' second.
            .RefreshCreditsTimer.Interval = 40
            RichTextBoxHelper.Terminate_Overscroll_RichTextBox(Me.RtbCredits)
        End With
    End Sub

    Private Sub RtbCredits_ContentsResized(ByVal sender As Object, ByVal e As ContentsResizedEventArgs) Handles RtbCredits.ContentsResized

        ' The box grows to the full height of its content, so the whole text moves as one control
        ' inside the panel instead of scrolling internally.
        Me.RtbCredits.Height = e.NewRectangle.Height
    End Sub

    Private Sub BtnAboutCredits_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAboutCredits.Click
        ' The Tag is the toggle state. Script15 shows the about panel and stops scrolling.
        ' Script117 resets the credits to mid-panel, starts the timer and shows the credits. Each
        ' branch sets the caption and Tag for the other branch.
        Select Case CStr(Me.BtnAboutCredits.Tag)
            Case StringTable.Script15
                Me.PnlAbout.Visible = True : Me.PnlCredits.Visible = False : Me.RefreshCreditsTimer.Stop()
                Me.BtnAboutCredits.Text = _retour
                Me.BtnAboutCredits.Tag = StringTable.Script117
            Case StringTable.Script117
                With Me.RtbCredits
                    .Top = .Parent.Height \ 2
                End With
                Me.RefreshCreditsTimer.Start()
                Me.PnlAbout.Visible = False : Me.PnlCredits.Visible = True
                Me.BtnAboutCredits.Text = _download
                Me.BtnAboutCredits.Tag = StringTable.Script15
        End Select
    End Sub

    Private Sub RefreshCreditsTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshCreditsTimer.Tick
        With Me.RtbCredits
            .Top -= 1
            ' Wraps once only the last 5 pixels remain above the panel top; with Height 300 that
            ' is Top = -295. The text then restarts 10 pixels above the panel's bottom edge.
            ' Because Top drops by exactly 1 each tick, the equality check is reached.
            If (.Top = -.Height + 5) Then .Top = Me.PnlCredits.Height - 10
            ' Forces an immediate repaint so each 1-pixel step is drawn before the next tick.
            .Refresh()
        End With
    End Sub

    ' ------------------------------------------MANAGEMENT FOR STOP SCROLLING------------------------
    Private Sub RtbCredits_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RtbCredits.MouseDown
        ' Each mouse press toggles the timer, so one click pauses the scroll and the next resumes
        ' it.
        Me.RefreshCreditsTimer.Enabled = Not Me.RefreshCreditsTimer.Enabled
    End Sub
End Class
End Namespace
