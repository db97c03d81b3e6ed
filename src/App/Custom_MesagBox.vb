' Shows a modal message box on a WinForms form through shared Show overloads that mirror
' MessageBox.Show and return a DialogResult. Each Show call builds a new form into the shared
' SH_CustomMessageBox and then runs the shared helpers on it: TextSetup fills and sizes the
' LstText list, ButtonsSetup records the button set and creates its buttons, IconKindSetup picks a
' system icon, and TextLocation places the icon and list and returns the client size. The form is
' shown with ShowDialog and then disposed, and the answer is read from the shared
' SH_UserDialogResult, which the click handler or WndProc sets before the form closes. The form,
' the button set and the result all live in shared fields, so each new Show call overwrites them.
Option Compare Text
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Namespace App
Public Class Custom_MesagBox
#Region "Native"
    ''' <summary>
    ''' Passing zero (MB_OK) to MessageBeep plays the system's default alert sound.
    ''' </summary>
    Private Const MB_OK As UInteger = &H0

    <DllImport("user32.dll", EntryPoint:="MessageBeep", CharSet:=CharSet.Auto)>
    Private Shared Function MessageBeep(ByVal uType As UInteger) As Boolean
    End Function
#End Region

#Region "Declarations"

    ''' <summary>
    ''' The form built by the current Show call; every shared helper below reads and changes this
    ''' instance rather than taking a form argument.
    ''' </summary>
    Private Shared SH_CustomMessageBox As Custom_MesagBox
    Private ReadOnly SH_ButtonsPanel As New FlowLayoutPanel
    ''' <summary>
    ''' Set at the start of each Show call and read once by TextSetup.
    ''' </summary>
    Private Shared SH_GenericFont As Boolean = False
    ''' <summary>
    ''' The button set of the current box, kept so WndProc can map a close from the title bar to
    ''' that set's result.
    ''' </summary>
    Private Shared MessageBoxButtons As MessageBoxButtons
    Private SH_ButtonList As List(Of Button) = New List(Of Button)
    Private SH_DialogResult As Windows.Forms.DialogResult
    ''' <summary>
    ''' The answer returned by Show; it is shared because Show reads it after the instance has been
    ''' disposed.
    ''' </summary>
    Private Shared SH_UserDialogResult As Windows.Forms.DialogResult
    Private Const SH_Margin As Integer = 10
    ''' <summary>
    ''' Computed once, from the primary screen's working area, the first time the class is used; a
    ''' 1920-pixel-wide area gives 1536.
    ''' </summary>
    Private Shared MaximumTextBoxWidth As Integer = CType(Screen.PrimaryScreen.WorkingArea.Width * 0.8, Integer)
#End Region

    ''' <summary>
    ''' Private, so forms are only created through the shared Show overloads.
    ''' </summary>
    Private Sub New()
        InitializeComponent()
        MyBase.Padding = New Padding(0)
        MyBase.Width = 250
        MyBase.Font = New Drawing.Font(SystemFonts.DefaultFont.Name, Globals.BaseFontSize)
        MyBase.Icon = My.Resources.Icon

        With LstText
            ' The list starts to the right of the icon, with a 10-pixel margin on each side of it.
            .Top = SH_Margin : .Left = SH_Margin + PbIcon.Width + SH_Margin
            .Font = MyBase.Font
            .HorizontalScrollbar = True
        End With

        With SH_ButtonsPanel
            ' Right-to-left flow puts the first button added at the far right and each later one
            ' to its left.
            .FlowDirection = FlowDirection.RightToLeft
            .Dock = DockStyle.Fill
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
        End With

        With PnlFooter
            .Dock = DockStyle.Bottom
            .Padding = New Padding(5, 10, 15, 10)
            .Height = 48
            .Controls.Add(SH_ButtonsPanel)
        End With

        ' Dark mode
        With Styles.Instance
            ' Dark styling is applied only when the shared Styles instance reports dark mode.
            If .IsDarkMode Then
                .Apply(Me, True, "")
            End If
        End With
    End Sub

#Region "Close Button ( X )"

    ''' <summary>
    ''' 데스크톱 창을 프로그래밍 방식으로 관리하기 위한 새 메시지를 추가합니다.
    ''' </summary>
    ''' <param name="m">Windows 메시지를 캡슐화하는 구조입니다. Message 구조체에는 창 핸들과 같은 필드가 포함됩니다.</param>
    Protected Overrides Sub WndProc(ByRef m As Message)
        'Clicking X button, or the close command (SC_CLOSE) of Alt+F4 - close Message Box
        If (m.Msg = &HA1 AndAlso m.WParam.ToInt32() = 20) OrElse (m.Msg = &H112 AndAlso (m.WParam.ToInt32() And &HFFF0) = &HF060) Then
            ' Closing with the X button or Alt+F4 gives the result of the set's escape choice: OK for
            ' OK, No for YesNo, Abort for AbortRetryIgnore, and Cancel for the other sets. It relies
            ' on MessageBoxButtons having been recorded by the shared ButtonsSetup.
            If MessageBoxButtons = MessageBoxButtons.OK Then
                SH_UserDialogResult = DialogResult.OK
            ElseIf MessageBoxButtons = MessageBoxButtons.YesNo Then
                SH_UserDialogResult = DialogResult.No
            ElseIf MessageBoxButtons = MessageBoxButtons.AbortRetryIgnore Then
                SH_UserDialogResult = DialogResult.Abort
            ElseIf MessageBoxButtons = MessageBoxButtons.OKCancel Then
                SH_UserDialogResult = DialogResult.Cancel
            ElseIf MessageBoxButtons = MessageBoxButtons.YesNoCancel Then
                SH_UserDialogResult = DialogResult.Cancel
            ElseIf MessageBoxButtons = MessageBoxButtons.RetryCancel Then
                SH_UserDialogResult = DialogResult.Cancel
            End If
        End If
        ' The message is always passed on, so the form still closes normally after the result has
        ' been chosen.
        MyBase.WndProc(m)
    End Sub
#End Region

#Region "TextBox"
    ''' <summary>
    ''' Loads the message into LstText, one list item per line, and sizes the list to fit the widest
    ''' line and up to 15 rows.
    ''' </summary>
    Private Shared Sub TextSetup(SH_String As String)
        With SH_CustomMessageBox.LstText
            ' This flag only switches the list font to My.Resources.Fonts.Generic.
            If SH_GenericFont = True Then
                .Font = New Drawing.Font(My.Resources.Fonts.Generic, Globals.BaseFontSize)
            End If
            ' The list is cleared first, so each call starts with no items and a measured width of
            ' zero.
            .Items.Clear() : Dim SH_TextWidthTotal As New SizeF(0.0F, 0.0F) : Dim SH_FormWidthTotal As Integer = 0
            If String.IsNullOrEmpty(SH_String) Then
                ' Empty or null text still gets a one-row list with the minimum width.
                .Size = New Size(Math.Min(Math.Max(SH_FormWidthTotal, 300), MaximumTextBoxWidth) + 19, .ItemHeight)
                Exit Sub
            End If
            ' The graphics object is used only to measure each line in the list's current font and
            ' is disposed after sizing.
            Dim SH_Graphics As Drawing.Graphics = .CreateGraphics()
            If InStr(SH_String, vbNewLine, CompareMethod.Text) = -1 Then
                SH_String = SH_String.TrimEnd()
                .Items.Add(SH_String) : SH_TextWidthTotal = SH_Graphics.MeasureString(SH_String, .Font)
                SH_FormWidthTotal = Math.Max(SH_FormWidthTotal, SH_TextWidthTotal.Width)
            Else
                ' Each line is trimmed at its end before it is measured, so trailing spaces do not
                ' widen the box.
                Dim SH_Split() As String = SH_String.Split(New String() {vbNewLine}, StringSplitOptions.None)
                For Each SH_Item As String In SH_Split
                    SH_Item = SH_Item.TrimEnd()
                    .Items.Add(SH_Item) : SH_TextWidthTotal = SH_Graphics.MeasureString(SH_Item, .Font)
                    SH_FormWidthTotal = Math.Max(SH_FormWidthTotal, SH_TextWidthTotal.Width)
                Next
            End If
            Dim SH_ItemCount As Integer = .Items.Count
            ' Width is the widest line clamped between 300 and MaximumTextBoxWidth, plus 19;
            ' height shows at most 15 rows. For example, 20 lines whose widest is 120 pixels give
            ' a width of 319 and a height of 15 rows, and the other lines are reached by
            ' scrolling.
            .Size = New Size(Math.Min(Math.Max(SH_FormWidthTotal, 300), MaximumTextBoxWidth) + 19, .ItemHeight * Math.Min(SH_ItemCount, 15))
            SH_Graphics.Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Centres the icon and the list vertically against each other and returns the client size that
    ''' holds them above the footer.
    ''' </summary>
    Private Shared Function TextLocation() As Size
        With SH_CustomMessageBox
            .PbIcon.Top = SH_Margin : .PbIcon.Left = SH_Margin : .LstText.Top = SH_Margin
            If .LstText.Height < .PbIcon.Height Then
                ' For example, with an icon 32 pixels high and a one-row list 16 pixels high, the
                ' list moves down 8 pixels from the top margin, to 18.
                .LstText.Top += CType((.PbIcon.Height - .LstText.Height) / 2, Integer)
            Else
                .PbIcon.Top += CType((.LstText.Height - .PbIcon.Height) / 2, Integer)
            End If
            ' Width covers the list plus a right margin, or the footer if that is wider; height is
            ' a margin, the list, another margin and the 48-pixel footer.
            Dim SH_Size As New Size(.LstText.Left + Math.Max(.LstText.Width + SH_Margin, .PnlFooter.Width), SH_Margin + .LstText.Height + SH_Margin + .PnlFooter.Height)
            ' Set here so it is in place before ShowDialog positions the form.
            .StartPosition = FormStartPosition.CenterScreen
            Return SH_Size
        End With
    End Function
#End Region

#Region "Button"
    ''' <summary>
    ''' Stores the button set for WndProc and passes the matching SH_Buttons list to the instance
    ''' method that builds the buttons.
    ''' </summary>
    Private Shared Sub ButtonsSetup(ByVal SH_MessageBoxButtons As MessageBoxButtons)
        MessageBoxButtons = SH_MessageBoxButtons
        Select Case SH_MessageBoxButtons
            Case MessageBoxButtons.AbortRetryIgnore
                SH_CustomMessageBox.ButtonsSetup(SH_Buttons.AbortRetryIgnore)
            Case MessageBoxButtons.OK
                SH_CustomMessageBox.ButtonsSetup(SH_Buttons.OK)
            Case MessageBoxButtons.OKCancel
                SH_CustomMessageBox.ButtonsSetup(SH_Buttons.OKCancel)
            Case MessageBoxButtons.RetryCancel
                SH_CustomMessageBox.ButtonsSetup(SH_Buttons.RetryCancel)
            Case MessageBoxButtons.YesNo
                SH_CustomMessageBox.ButtonsSetup(SH_Buttons.YesNo)
            Case MessageBoxButtons.YesNoCancel
                SH_CustomMessageBox.ButtonsSetup(SH_Buttons.YesNoCancel)
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Splits a comma-separated list of button names and creates one button per recognised name,
    ''' with the name kept in Tag so the click handler can map it back.
    ''' </summary>
    Private Sub ButtonsSetup(SH_ButtonLines As String)
        Dim SH_LB As String() = SH_ButtonLines.Split(",")
        SH_ButtonList = New List(Of Button)
        For Each SH_Item As String In SH_LB
            ' Under Option Compare Text, these matches ignore case; names that match no case are
            ' skipped without adding a button.
            Select Case SH_Item
                Case SH_Buttons.Abort
                    ' The button caption switches to the SH_Buttons ...KOR text when the
                    ' lower-cased Globals.UiLanguage equals Localization.StringTable.짫().
                    If Globals.UiLanguage.ToLower = Localization.StringTable.짫() Then
                        SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.AbortKOR, .Tag = SH_Item})
                    Else
                        SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.Abort, .Tag = SH_Item})
                    End If
                Case SH_Buttons.Retry
                    If Globals.UiLanguage.ToLower = Localization.StringTable.짫() Then
                        SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.RetryKOR, .Tag = SH_Item})
                    Else
                        SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.Retry, .Tag = SH_Item})
                    End If
                Case SH_Buttons.Ignore
                    If Globals.UiLanguage.ToLower = Localization.StringTable.짫() Then
                        SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.IgnoreKOR, .Tag = SH_Item})
                    Else
                        SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.Ignore, .Tag = SH_Item})
                    End If
                Case SH_Buttons.OK
                    ' OK has a single caption whatever the UI language.
                    SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.OK, .Tag = SH_Item})
                Case SH_Buttons.Cancel
                    If Globals.UiLanguage.ToLower = Localization.StringTable.짫() Then
                        SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.CancelKOR, .Tag = SH_Item})
                    Else
                        SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.Cancel, .Tag = SH_Item})
                    End If
                Case SH_Buttons.Yes
                    If Globals.UiLanguage.ToLower = Localization.StringTable.짫() Then
                        SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.YesKOR, .Tag = SH_Item})
                    Else
                        SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.Yes, .Tag = SH_Item})
                    End If
                Case SH_Buttons.No
                    If Globals.UiLanguage.ToLower = Localization.StringTable.짫() Then
                        SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.NoKOR, .Tag = SH_Item})
                    Else
                        SH_ButtonList.Add(New Button() With {.Text = SH_Buttons.No, .Tag = SH_Item})
                    End If
            End Select
        Next
        For Each SH_Item As Button In SH_ButtonList
            ' AutoSize lets each button grow to fit its caption in the system default font.
            SH_Item.Font = SystemFonts.DefaultFont : SH_Item.AutoSize = True
            SH_CustomMessageBox.SH_ButtonsPanel.Controls.Add(SH_Item)
            ' Every button shares one handler, which tells them apart by Tag.
            AddHandler SH_Item.Click, AddressOf SH_ButtonClicked
        Next
    End Sub

    Private Sub SH_ButtonClicked(SH_Sender As Object, e As EventArgs)
        ' Tag holds the button's SH_Buttons name, set when the button was created.
        Dim SH_Click As String = CType(SH_Sender, Button).Tag
        If SH_Click = SH_Buttons.Abort Then
            SH_UserDialogResult = DialogResult.Abort
        ElseIf SH_Click = SH_Buttons.Retry Then
            SH_UserDialogResult = DialogResult.Retry
        ElseIf SH_Click = SH_Buttons.Ignore Then
            SH_UserDialogResult = DialogResult.Ignore
        ElseIf SH_Click = SH_Buttons.OK Then
            SH_UserDialogResult = DialogResult.OK
        ElseIf SH_Click = SH_Buttons.Cancel Then
            SH_UserDialogResult = DialogResult.Cancel
        ElseIf SH_Click = SH_Buttons.Yes Then
            SH_UserDialogResult = DialogResult.Yes
        ElseIf SH_Click = SH_Buttons.No Then
            SH_UserDialogResult = DialogResult.No
        Else
            ' A tag that matches no known name counts as Cancel.
            SH_UserDialogResult = DialogResult.Cancel
        End If
        ' Closing the modal form ends ShowDialog, so SH_UserDialogResult must be set before this
        ' line. (Disposing it instead leaves the screens below disabled under Mono.)
        SH_CustomMessageBox.Close()
    End Sub

    ''' <summary>
    ''' Shows the matching system icon for Exclamation, Error, Information and Question; any other
    ''' value leaves PbIcon.Image untouched.
    ''' </summary>
    Private Shared Sub IconKindSetup(ByVal SH_MessageBoxIcon As MessageBoxIcon)
        Select Case SH_MessageBoxIcon
            Case MessageBoxIcon.Exclamation : SH_CustomMessageBox.PbIcon.Image = SystemIcons.Exclamation.ToBitmap
            Case MessageBoxIcon.Error : SH_CustomMessageBox.PbIcon.Image = SystemIcons.Error.ToBitmap
            Case MessageBoxIcon.Information : SH_CustomMessageBox.PbIcon.Image = SystemIcons.Information.ToBitmap
            Case MessageBoxIcon.Question : SH_CustomMessageBox.PbIcon.Image = SystemIcons.Question.ToBitmap
        End Select
    End Sub
#End Region

#Region "DialogResult"
    ''' <summary>
    ''' Shows the text with an OK button, an Information icon and an empty caption.
    ''' </summary>
    Public Shared Function Show(ByVal SH_Text As String, Optional ByVal SH_GenericFont As Boolean = False) As DialogResult
        Custom_MesagBox.SH_GenericFont = SH_GenericFont
        ' A new form is built for each call, since the previous one was disposed after its dialog
        ' closed.
        SH_CustomMessageBox = New Custom_MesagBox
        TextSetup(SH_Text)
        SH_CustomMessageBox.Text = String.Empty
        ButtonsSetup(Windows.Forms.MessageBoxButtons.OK)
        IconKindSetup(MessageBoxIcon.Information)
        ' TextLocation must run after TextSetup, because it lays out the list using the height
        ' TextSetup gave it.
        SH_CustomMessageBox.ClientSize = TextLocation()
        MessageBeep(MB_OK)
        ' ShowDialog blocks until a button or the title-bar close sets the result and closes the
        ' form.
        SH_CustomMessageBox.ShowDialog()
        SH_CustomMessageBox.Dispose()
        Return SH_UserDialogResult
    End Function

    ''' <summary>
    ''' Same as the one-argument form, with SH_Caption shown as the window title.
    ''' </summary>
    Public Shared Function Show(ByVal SH_Text As String, ByVal SH_Caption As String, Optional ByVal SH_GenericFont As Boolean = False) As DialogResult
        Custom_MesagBox.SH_GenericFont = SH_GenericFont
        SH_CustomMessageBox = New Custom_MesagBox
        TextSetup(SH_Text)
        SH_CustomMessageBox.Text = SH_Caption
        ButtonsSetup(Windows.Forms.MessageBoxButtons.OK)
        IconKindSetup(MessageBoxIcon.Information)
        SH_CustomMessageBox.ClientSize = TextLocation()
        MessageBeep(MB_OK)
        SH_CustomMessageBox.ShowDialog()
        SH_CustomMessageBox.Dispose()
        Return SH_UserDialogResult
    End Function

    ''' <summary>
    ''' Takes the button set from the caller and keeps the Information icon.
    ''' </summary>
    Public Shared Function Show(ByVal SH_Text As String, ByVal SH_Caption As String, ByVal SH_MessageBoxButtons As MessageBoxButtons, Optional ByVal SH_GenericFont As Boolean = False) As DialogResult
        Custom_MesagBox.SH_GenericFont = SH_GenericFont
        SH_CustomMessageBox = New Custom_MesagBox
        TextSetup(SH_Text)
        SH_CustomMessageBox.Text = SH_Caption
        IconKindSetup(MessageBoxIcon.Information)
        ButtonsSetup(SH_MessageBoxButtons)
        SH_CustomMessageBox.ClientSize = TextLocation()
        MessageBeep(MB_OK)
        SH_CustomMessageBox.ShowDialog()
        SH_CustomMessageBox.Dispose()
        Return SH_UserDialogResult
    End Function

    ''' <summary>
    ''' The fullest overload; the caller chooses text, caption, buttons and icon.
    ''' </summary>
    Public Shared Function Show(ByVal SH_Text As String, ByVal SH_Caption As String, ByVal SH_MessageBoxButtons As MessageBoxButtons, ByVal SH_MessageBoxIcon As MessageBoxIcon, Optional ByVal SH_GenericFont As Boolean = False) As DialogResult
        Custom_MesagBox.SH_GenericFont = SH_GenericFont
        SH_CustomMessageBox = New Custom_MesagBox
        TextSetup(SH_Text)
        SH_CustomMessageBox.Text = SH_Caption
        ButtonsSetup(SH_MessageBoxButtons)
        IconKindSetup(SH_MessageBoxIcon)
        SH_CustomMessageBox.ClientSize = TextLocation()
        MessageBeep(MB_OK)
        SH_CustomMessageBox.ShowDialog()
        SH_CustomMessageBox.Dispose()
        Return SH_UserDialogResult
    End Function
#End Region
End Class
End Namespace
