Namespace EvvoBex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblApplicationTitle = New System.Windows.Forms.Label()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.LblAuteur = New System.Windows.Forms.Label()
        Me.PbLogo = New System.Windows.Forms.PictureBox()
        Me.LblVersionBeta = New System.Windows.Forms.Label()
        Me.LblDateCompil = New System.Windows.Forms.Label()
        Me.LblAboutFormInfo = New System.Windows.Forms.Label()
        Me.PnlAbout = New System.Windows.Forms.Panel()
        Me.PnlCredits = New System.Windows.Forms.Panel()
        Me.RtbCredits = New System.Windows.Forms.RichTextBox()
        Me.LinkLabelUrlCompany = New System.Windows.Forms.LinkLabel()
        Me.BtnAboutCredits = New System.Windows.Forms.Button()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.PBar = New System.Windows.Forms.ProgressBar()
        CType(Me.PbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlAbout.SuspendLayout()
        Me.PnlCredits.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblApplicationTitle
        '
        Me.LblApplicationTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblApplicationTitle.AutoSize = True
        Me.LblApplicationTitle.BackColor = System.Drawing.Color.Transparent
        Me.LblApplicationTitle.Font = New System.Drawing.Font(Global.Localization.StringTable.Script1, 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblApplicationTitle.ForeColor = System.Drawing.Color.SaddleBrown
        Me.LblApplicationTitle.Location = New System.Drawing.Point(266, 32)
        Me.LblApplicationTitle.Name = Global.Localization.StringTable.Script4
        Me.LblApplicationTitle.Size = New System.Drawing.Size(150, 33)
        Me.LblApplicationTitle.TabIndex = 1
        Me.LblApplicationTitle.Text = Global.Localization.StringTable.Script5
        Me.LblApplicationTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblVersion
        '
        Me.LblVersion.AutoSize = True
        Me.LblVersion.BackColor = System.Drawing.Color.Transparent
        Me.LblVersion.Font = New System.Drawing.Font(Global.Localization.StringTable.Script1, 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVersion.ForeColor = System.Drawing.Color.SaddleBrown
        Me.LblVersion.Location = New System.Drawing.Point(278, 68)
        Me.LblVersion.Name = Global.Localization.StringTable.Script2
        Me.LblVersion.Size = New System.Drawing.Size(111, 18)
        Me.LblVersion.TabIndex = 2
        Me.LblVersion.Text = Global.Localization.StringTable.Script3
        Me.LblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblAuteur
        '
        Me.LblAuteur.AutoSize = True
        Me.LblAuteur.BackColor = System.Drawing.Color.Transparent
        Me.LblAuteur.Font = New System.Drawing.Font(Global.Localization.StringTable.Script1, 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAuteur.ForeColor = System.Drawing.Color.SaddleBrown
        Me.LblAuteur.Location = New System.Drawing.Point(285, 136)
        Me.LblAuteur.Name = Global.Localization.StringTable.Script8
        Me.LblAuteur.Size = New System.Drawing.Size(109, 18)
        Me.LblAuteur.TabIndex = 3
        Me.LblAuteur.Text = Global.Localization.StringTable.Script6
        Me.LblAuteur.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PbLogo
        '
        Me.PbLogo.BackColor = System.Drawing.Color.DarkOrange
        Me.PbLogo.Location = New System.Drawing.Point(-1, -1)
        Me.PbLogo.Name = Global.Localization.StringTable.Script9
        Me.PbLogo.Size = New System.Drawing.Size(253, 253)
        Me.PbLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PbLogo.TabIndex = 0
        Me.PbLogo.TabStop = False
        '
        'LblVersionBeta
        '
        Me.LblVersionBeta.AutoSize = True
        Me.LblVersionBeta.Font = New System.Drawing.Font(Global.Localization.StringTable.Script1, 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVersionBeta.ForeColor = System.Drawing.Color.Red
        Me.LblVersionBeta.Location = New System.Drawing.Point(275, 198)
        Me.LblVersionBeta.Name = Global.Localization.StringTable.Script10
        Me.LblVersionBeta.Size = New System.Drawing.Size(163, 20)
        Me.LblVersionBeta.TabIndex = 5
        Me.LblVersionBeta.Text = Global.Localization.StringTable.Script11
        Me.LblVersionBeta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDateCompil
        '
        Me.LblDateCompil.AutoSize = True
        Me.LblDateCompil.BackColor = System.Drawing.Color.Transparent
        Me.LblDateCompil.Font = New System.Drawing.Font(Global.Localization.StringTable.Script1, 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDateCompil.ForeColor = System.Drawing.Color.SaddleBrown
        Me.LblDateCompil.Location = New System.Drawing.Point(301, 91)
        Me.LblDateCompil.Name = Global.Localization.StringTable.Script12
        Me.LblDateCompil.Size = New System.Drawing.Size(71, 13)
        Me.LblDateCompil.TabIndex = 6
        Me.LblDateCompil.Text = Global.Localization.StringTable.Script13
        Me.LblDateCompil.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblAboutFormInfo
        '
        Me.LblAboutFormInfo.BackColor = System.Drawing.Color.SaddleBrown
        Me.LblAboutFormInfo.Font = New System.Drawing.Font(Global.Localization.StringTable.Script1, 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAboutFormInfo.ForeColor = System.Drawing.Color.AliceBlue
        Me.LblAboutFormInfo.Location = New System.Drawing.Point(12, 272)
        Me.LblAboutFormInfo.Name = Global.Localization.StringTable.Script16
        Me.LblAboutFormInfo.Size = New System.Drawing.Size(249, 24)
        Me.LblAboutFormInfo.TabIndex = 9
        Me.LblAboutFormInfo.Text = Global.Localization.StringTable.Script14
        Me.LblAboutFormInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PnlAbout
        '
        Me.PnlAbout.Controls.Add(Me.PnlCredits)
        Me.PnlAbout.Controls.Add(Me.LinkLabelUrlCompany)
        Me.PnlAbout.Controls.Add(Me.LblApplicationTitle)
        Me.PnlAbout.Controls.Add(Me.PbLogo)
        Me.PnlAbout.Controls.Add(Me.LblAuteur)
        Me.PnlAbout.Controls.Add(Me.LblVersion)
        Me.PnlAbout.Controls.Add(Me.LblVersionBeta)
        Me.PnlAbout.Controls.Add(Me.LblDateCompil)
        Me.PnlAbout.Location = New System.Drawing.Point(9, 12)
        Me.PnlAbout.Name = Global.Localization.StringTable.Script17
        Me.PnlAbout.Size = New System.Drawing.Size(447, 254)
        Me.PnlAbout.TabIndex = 10
        '
        'PnlCredits
        '
        Me.PnlCredits.BackColor = System.Drawing.Color.LightCyan
        Me.PnlCredits.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlCredits.Controls.Add(Me.RtbCredits)
        Me.PnlCredits.Location = New System.Drawing.Point(209, 169)
        Me.PnlCredits.Name = Global.Localization.StringTable.Script19
        Me.PnlCredits.Size = New System.Drawing.Size(62, 77)
        Me.PnlCredits.TabIndex = 13
        '
        'RtbCredits
        '
        Me.RtbCredits.BackColor = System.Drawing.Color.Brown
        Me.RtbCredits.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RtbCredits.Location = New System.Drawing.Point(11, 20)
        Me.RtbCredits.Name = Global.Localization.StringTable.Script21
        Me.RtbCredits.Size = New System.Drawing.Size(41, 42)
        Me.RtbCredits.TabIndex = 0
        Me.RtbCredits.Text = Global.Localization.StringTable.Script7
        '
        'LinkLabelUrlCompany
        '
        Me.LinkLabelUrlCompany.Font = New System.Drawing.Font(Global.Localization.StringTable.Script1, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelUrlCompany.Location = New System.Drawing.Point(294, 225)
        Me.LinkLabelUrlCompany.Name = Global.Localization.StringTable.Script22
        Me.LinkLabelUrlCompany.Size = New System.Drawing.Size(122, 22)
        Me.LinkLabelUrlCompany.TabIndex = 9
        Me.LinkLabelUrlCompany.TabStop = True
        Me.LinkLabelUrlCompany.Text = Global.Localization.StringTable.Script23
        Me.LinkLabelUrlCompany.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnAboutCredits
        '
        Me.BtnAboutCredits.BackColor = System.Drawing.Color.FloralWhite
        Me.BtnAboutCredits.Font = New System.Drawing.Font(Global.Localization.StringTable.Script1, 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAboutCredits.ForeColor = System.Drawing.Color.SaddleBrown
        Me.BtnAboutCredits.Location = New System.Drawing.Point(12, 272)
        Me.BtnAboutCredits.Name = Global.Localization.StringTable.Script20
        Me.BtnAboutCredits.Size = New System.Drawing.Size(102, 24)
        Me.BtnAboutCredits.TabIndex = 11
        Me.BtnAboutCredits.Tag = Global.Localization.StringTable.Script28
        Me.BtnAboutCredits.Text = Global.Localization.StringTable.Script18
        Me.BtnAboutCredits.UseVisualStyleBackColor = False
        '
        'BtnOK
        '
        Me.BtnOK.Font = New System.Drawing.Font(Global.Localization.StringTable.Script1, 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOK.Location = New System.Drawing.Point(404, 272)
        Me.BtnOK.Name = Global.Localization.StringTable.Script25
        Me.BtnOK.Size = New System.Drawing.Size(52, 24)
        Me.BtnOK.TabIndex = 15
        Me.BtnOK.Text = Global.Localization.StringTable.Script26
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'PBar
        '
        Me.PBar.Location = New System.Drawing.Point(314, 274)
        Me.PBar.Name = Global.Localization.StringTable.Script27
        Me.PBar.Size = New System.Drawing.Size(83, 19)
        Me.PBar.TabIndex = 16
        Me.PBar.Visible = False
        '
        'AboutForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FloralWhite
        Me.ClientSize = New System.Drawing.Size(465, 305)
        Me.ControlBox = False
        Me.Controls.Add(Me.PBar)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnAboutCredits)
        Me.Controls.Add(Me.PnlAbout)
        Me.Controls.Add(Me.LblAboutFormInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = Global.Localization.StringTable.Script29
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = Global.Localization.StringTable.Script31
        CType(Me.PbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlAbout.ResumeLayout(False)
        Me.PnlAbout.PerformLayout()
        Me.PnlCredits.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblApplicationTitle As System.Windows.Forms.Label
    Friend WithEvents LblVersion As System.Windows.Forms.Label
    Friend WithEvents LblAuteur As System.Windows.Forms.Label
    Friend WithEvents PbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents LblVersionBeta As System.Windows.Forms.Label
    Friend WithEvents LblDateCompil As System.Windows.Forms.Label
    Friend WithEvents LblAboutFormInfo As System.Windows.Forms.Label
    Friend WithEvents PnlAbout As System.Windows.Forms.Panel
    Friend WithEvents BtnAboutCredits As System.Windows.Forms.Button
    Friend WithEvents PnlCredits As System.Windows.Forms.Panel
    Friend WithEvents RtbCredits As System.Windows.Forms.RichTextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents LinkLabelUrlCompany As System.Windows.Forms.LinkLabel
    Friend WithEvents PBar As ProgressBar
End Class
End Namespace
