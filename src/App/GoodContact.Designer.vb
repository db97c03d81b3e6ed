Imports Localization
Namespace App
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GoodContact
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblAdress = New System.Windows.Forms.Label()
        Me.TbMail = New System.Windows.Forms.TextBox()
        Me.BtnSend = New System.Windows.Forms.Button()
        Me.TbMessage = New System.Windows.Forms.TextBox()
        Me.LblMessage = New System.Windows.Forms.Label()
        Me.LblWarning = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LblAdress
        '
        Me.LblAdress.AutoSize = True
        Me.LblAdress.Location = New System.Drawing.Point(9, 136)
        Me.LblAdress.Name = StringTable.쨁
        Me.LblAdress.Size = New System.Drawing.Size(157, 13)
        Me.LblAdress.TabIndex = 16
        Me.LblAdress.Text = StringTable.쨗
        '
        'TbMail
        '
        Me.TbMail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TbMail.Location = New System.Drawing.Point(172, 132)
        Me.TbMail.Name = StringTable.쨍
        Me.TbMail.Size = New System.Drawing.Size(349, 20)
        Me.TbMail.TabIndex = 14
        '
        'BtnSend
        '
        Me.BtnSend.Font = New System.Drawing.Font(StringTable.짮, 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSend.Location = New System.Drawing.Point(437, 206)
        Me.BtnSend.Name = StringTable.짐
        Me.BtnSend.Size = New System.Drawing.Size(84, 25)
        Me.BtnSend.TabIndex = 11
        Me.BtnSend.Text = StringTable.짲
        Me.BtnSend.UseVisualStyleBackColor = True
        '
        'TbMessage
        '
        Me.TbMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TbMessage.Location = New System.Drawing.Point(12, 25)
        Me.TbMessage.Multiline = True
        Me.TbMessage.Name = StringTable.짞
        Me.TbMessage.Size = New System.Drawing.Size(509, 96)
        Me.TbMessage.TabIndex = 13
        '
        'LblMessage
        '
        Me.LblMessage.AutoSize = True
        Me.LblMessage.Location = New System.Drawing.Point(8, 9)
        Me.LblMessage.Name = StringTable.쨷
        Me.LblMessage.Size = New System.Drawing.Size(56, 13)
        Me.LblMessage.TabIndex = 12
        Me.LblMessage.Text = StringTable.짨
        '
        'LblWarning
        '
        Me.LblWarning.AutoSize = True
        Me.LblWarning.Font = New System.Drawing.Font(StringTable.짮, 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWarning.ForeColor = System.Drawing.Color.Red
        Me.LblWarning.Location = New System.Drawing.Point(9, 170)
        Me.LblWarning.Name = StringTable.짼
        Me.LblWarning.Size = New System.Drawing.Size(500, 15)
        Me.LblWarning.TabIndex = 17
        Me.LblWarning.Text = StringTable.쨱
        Me.LblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GoodContact
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(531, 243)
        Me.Controls.Add(Me.LblWarning)
        Me.Controls.Add(Me.LblAdress)
        Me.Controls.Add(Me.TbMail)
        Me.Controls.Add(Me.BtnSend)
        Me.Controls.Add(Me.TbMessage)
        Me.Controls.Add(Me.LblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = StringTable.짖
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = StringTable.짴
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblAdress As System.Windows.Forms.Label
    Friend WithEvents TbMail As System.Windows.Forms.TextBox
    Friend WithEvents BtnSend As System.Windows.Forms.Button
    Friend WithEvents TbMessage As System.Windows.Forms.TextBox
    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Friend WithEvents LblWarning As System.Windows.Forms.Label
End Class
End Namespace
