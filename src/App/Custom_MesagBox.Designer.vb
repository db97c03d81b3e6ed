Namespace App
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Custom_MesagBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Custom_MesagBox))
        Me.PnlFooter = New System.Windows.Forms.Panel()
        Me.PbIcon = New System.Windows.Forms.PictureBox()
        Me.LstText = New System.Windows.Forms.ListBox()
        CType(Me.PbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlFooter
        '
        Me.PnlFooter.BackColor = System.Drawing.SystemColors.Control
        Me.PnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlFooter.Location = New System.Drawing.Point(0, 99)
        Me.PnlFooter.Name = "PnlFooter"
        Me.PnlFooter.Size = New System.Drawing.Size(410, 70)
        Me.PnlFooter.TabIndex = 0
        '
        'PbIcon
        '
        Me.PbIcon.Location = New System.Drawing.Point(11, 21)
        Me.PbIcon.Name = "PbIcon"
        Me.PbIcon.Size = New System.Drawing.Size(28, 28)
        Me.PbIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PbIcon.TabIndex = 3
        Me.PbIcon.TabStop = False
        '
        'LstText
        '
        Me.LstText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LstText.FormattingEnabled = True
        Me.LstText.Location = New System.Drawing.Point(49, 4)
        Me.LstText.Name = "LstText"
        Me.LstText.Size = New System.Drawing.Size(361, 91)
        Me.LstText.TabIndex = 5
        '
        'Custom_MesagBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(410, 169)
        Me.Controls.Add(Me.PbIcon)
        Me.Controls.Add(Me.LstText)
        Me.Controls.Add(Me.PnlFooter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Custom_MesagBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = ""
        Me.TopMost = True
        CType(Me.PbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PnlFooter As Panel
    Friend WithEvents PbIcon As PictureBox
    Friend WithEvents LstText As ListBox
End Class
End Namespace
