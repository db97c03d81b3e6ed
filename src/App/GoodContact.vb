' Collects a mail address and a message, and passes both, trimmed, to
' Globals.StatsLog.WriteMessage, with its texts chosen by the UI language. On load the form styles
' itself and picks its localized texts. On send it either submits, confirms and closes, or builds
' a prompt naming each empty field.
Option Compare Text
Imports Localization
Namespace App
Public Class GoodContact

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.Icon
    End Sub

    Private Sub GoodContact_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = Globals.AppName & StringTable.짒

        Styles.Instance.Apply(Me, True, StringTable.쨨)

        LblWarning.ForeColor = Color.Red
        LblWarning.BackColor = Color.White

        ' Only two language values get texts here; any other language keeps the designer's label
        ' and button texts. Option Compare Text makes this Select Case compare case-insensitively.
        Select Case Globals.UiLanguage.ToLower
            Case StringTable.짫
                LblAdress.Text = StringTable.쨗
                BtnSend.Text = StringTable.짲
                LblWarning.Text = StringTable.쨩
            Case StringTable.쨥
                LblAdress.Text = StringTable.쨖
                BtnSend.Text = StringTable.쨴
                LblWarning.Text = StringTable.쨛
        End Select
    End Sub

    Private Sub BtnSendClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSend.Click
        If Not String.IsNullOrEmpty(TbMessage.Text.Trim) AndAlso Not String.IsNullOrEmpty(TbMail.Text.Trim) Then '빈칸이 없으면
            Cursor = Cursors.WaitCursor '대기 커서 표시
            Globals.StatsLog.WriteMessage(TbMail.Text.Trim, TbMessage.Text.Trim) '메세지 전송
            Cursor = Cursors.Default '보통 커서 표시
            ' This is a two-way choice: any language other than the first case gets the second
            ' string, unlike the Select Case in Load.
            Custom_MesagBox.Show(If(Globals.UiLanguage.ToLower = StringTable.짫, StringTable.쨸, StringTable.쨤), Globals.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Close()
        Else '빈칸이 하나라도 있을 경우
            Dim Message As String = String.Empty
            If String.IsNullOrEmpty(TbMessage.Text.Trim) Then '메세지를 입력하지 않았을 경우
                Message = If(Globals.UiLanguage.ToLower = StringTable.짫, StringTable.짣, StringTable.쩅)
            End If
            If String.IsNullOrEmpty(TbMail.Text.Trim) Then '메일주소를 입력하지 않았을 경우
                ' When both fields are empty, StringTable.쨳 goes between the two notices so they
                ' appear as separate parts.
                If Not String.IsNullOrEmpty(Message) Then Message &= StringTable.쨳
                Message &= If(Globals.UiLanguage.ToLower = StringTable.짫, StringTable.쩃, StringTable.쨪)
            End If
            ' Answering No closes the form; any other answer leaves it open with the typed text
            ' intact.
            If Custom_MesagBox.Show(Message & StringTable.쨳 & If(Globals.UiLanguage.ToLower = StringTable.짫, StringTable.쨵, StringTable.쨟), Globals.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Information, False) = DialogResult.No Then Close()
        End If
    End Sub
End Class
End Namespace
