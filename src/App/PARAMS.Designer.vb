Namespace App
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PARAMS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PARAMS))
        Me.LblDirectoryKOBI = New System.Windows.Forms.Label()
        Me.TbDirectoryKOBI = New System.Windows.Forms.TextBox()
        Me.BtnDirectoryKOBI = New System.Windows.Forms.Button()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.LblTitlePortMIDI = New System.Windows.Forms.Label()
        Me.CbPortMIDI = New System.Windows.Forms.ComboBox()
        Me.PnlLang = New System.Windows.Forms.Panel()
        Me.RdbEN = New System.Windows.Forms.RadioButton()
        Me.PbFR = New System.Windows.Forms.PictureBox()
        Me.PbEN = New System.Windows.Forms.PictureBox()
        Me.RdbFR = New System.Windows.Forms.RadioButton()
        Me.ChkReOpenLastFile = New System.Windows.Forms.CheckBox()
        Me.ChkSysEx = New System.Windows.Forms.CheckBox()
        Me.ChkSendStats = New System.Windows.Forms.CheckBox()
        Me.ChkAutoPlay = New System.Windows.Forms.CheckBox()
        Me.BtnTest = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CbTheme = New System.Windows.Forms.ComboBox()
        Me.PnlLang.SuspendLayout()
        CType(Me.PbFR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PbEN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblDirectoryKOBI
        '
        Me.LblDirectoryKOBI.AutoSize = True
        Me.LblDirectoryKOBI.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDirectoryKOBI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDirectoryKOBI.Location = New System.Drawing.Point(13, 49)
        Me.LblDirectoryKOBI.Name = "LblDirectoryKOBI"
        Me.LblDirectoryKOBI.Size = New System.Drawing.Size(149, 16)
        Me.LblDirectoryKOBI.TabIndex = 2
        Me.LblDirectoryKOBI.Text = "PBDirectoryKOBI"
        '
        'TbDirectoryKOBI
        '
        Me.TbDirectoryKOBI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TbDirectoryKOBI.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDirectoryKOBI.Location = New System.Drawing.Point(14, 66)
        Me.TbDirectoryKOBI.Name = "TbDirectoryKOBI"
        Me.TbDirectoryKOBI.ReadOnly = True
        Me.TbDirectoryKOBI.Size = New System.Drawing.Size(464, 22)
        Me.TbDirectoryKOBI.TabIndex = 3
        '
        'BtnDirectoryKOBI
        '
        Me.BtnDirectoryKOBI.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDirectoryKOBI.Font = New System.Drawing.Font(My.Resources.Fonts.Generic_Bold, 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDirectoryKOBI.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.BtnDirectoryKOBI.Location = New System.Drawing.Point(484, 66)
        Me.BtnDirectoryKOBI.Name = "BtnDirectoryKOBI"
        Me.BtnDirectoryKOBI.Size = New System.Drawing.Size(30, 22)
        Me.BtnDirectoryKOBI.TabIndex = 4
        Me.BtnDirectoryKOBI.Text = "..."
        Me.BtnDirectoryKOBI.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnDirectoryKOBI.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnOK.Location = New System.Drawing.Point(381, 257)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(62, 24)
        Me.BtnOK.TabIndex = 5
        Me.BtnOK.Tag = "OK"
        Me.BtnOK.Text = "PBOK"
        Me.BtnOK.UseVisualStyleBackColor = False
        '
        'BtnCancel
        '
        Me.BtnCancel.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.BtnCancel.Location = New System.Drawing.Point(454, 257)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(62, 24)
        Me.BtnCancel.TabIndex = 6
        Me.BtnCancel.Tag = "CANCEL"
        Me.BtnCancel.Text = "PBCANCEL"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'LblTitlePortMIDI
        '
        Me.LblTitlePortMIDI.AutoSize = True
        Me.LblTitlePortMIDI.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitlePortMIDI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblTitlePortMIDI.Location = New System.Drawing.Point(13, 187)
        Me.LblTitlePortMIDI.Name = "LblTitlePortMIDI"
        Me.LblTitlePortMIDI.Size = New System.Drawing.Size(67, 16)
        Me.LblTitlePortMIDI.TabIndex = 14
        Me.LblTitlePortMIDI.Text = "PBPORTS"
        '
        'CbPortMIDI
        '
        Me.CbPortMIDI.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbPortMIDI.FormattingEnabled = True
        Me.CbPortMIDI.Location = New System.Drawing.Point(14, 205)
        Me.CbPortMIDI.Name = "CbPortMIDI"
        Me.CbPortMIDI.Size = New System.Drawing.Size(434, 24)
        Me.CbPortMIDI.TabIndex = 15
        '
        'PnlLang
        '
        Me.PnlLang.Controls.Add(Me.RdbEN)
        Me.PnlLang.Controls.Add(Me.PbFR)
        Me.PnlLang.Controls.Add(Me.PbEN)
        Me.PnlLang.Controls.Add(Me.RdbFR)
        Me.PnlLang.Location = New System.Drawing.Point(19, 12)
        Me.PnlLang.Name = "PnlLang"
        Me.PnlLang.Size = New System.Drawing.Size(242, 27)
        Me.PnlLang.TabIndex = 95
        '
        'RdbEN
        '
        Me.RdbEN.AutoSize = True
        Me.RdbEN.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdbEN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RdbEN.Location = New System.Drawing.Point(172, 3)
        Me.RdbEN.Name = "RdbEN"
        Me.RdbEN.Size = New System.Drawing.Size(70, 20)
        Me.RdbEN.TabIndex = 51
        Me.RdbEN.Tag = "EN"
        Me.RdbEN.Text = "English"
        Me.RdbEN.UseVisualStyleBackColor = True
        '
        'PbFR
        '
        Me.PbFR.BackgroundImage = CType(resources.GetObject("PbFR.BackgroundImage"), System.Drawing.Image)
        Me.PbFR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PbFR.Image = CType(resources.GetObject("PbFR.Image"), System.Drawing.Image)
        Me.PbFR.Location = New System.Drawing.Point(5, 5)
        Me.PbFR.Name = "PbFR"
        Me.PbFR.Size = New System.Drawing.Size(29, 16)
        Me.PbFR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PbFR.TabIndex = 52
        Me.PbFR.TabStop = False
        Me.PbFR.Tag = "EN"
        '
        'PbEN
        '
        Me.PbEN.BackgroundImage = CType(resources.GetObject("PbEN.BackgroundImage"), System.Drawing.Image)
        Me.PbEN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PbEN.Image = CType(resources.GetObject("PbEN.Image"), System.Drawing.Image)
        Me.PbEN.Location = New System.Drawing.Point(138, 5)
        Me.PbEN.Name = "PbEN"
        Me.PbEN.Size = New System.Drawing.Size(29, 16)
        Me.PbEN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PbEN.TabIndex = 49
        Me.PbEN.TabStop = False
        Me.PbEN.Tag = "EN"
        '
        'RdbFR
        '
        Me.RdbFR.AutoSize = True
        Me.RdbFR.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdbFR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RdbFR.Location = New System.Drawing.Point(41, 3)
        Me.RdbFR.Name = "RdbFR"
        Me.RdbFR.Size = New System.Drawing.Size(77, 20)
        Me.RdbFR.TabIndex = 50
        Me.RdbFR.Tag = "FR"
        Me.RdbFR.Text = "Français"
        Me.RdbFR.UseVisualStyleBackColor = True
        '
        'ChkReOpenLastFile
        '
        Me.ChkReOpenLastFile.AutoSize = True
        Me.ChkReOpenLastFile.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkReOpenLastFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkReOpenLastFile.Location = New System.Drawing.Point(14, 99)
        Me.ChkReOpenLastFile.Name = "ChkReOpenLastFile"
        Me.ChkReOpenLastFile.Size = New System.Drawing.Size(283, 20)
        Me.ChkReOpenLastFile.TabIndex = 96
        Me.ChkReOpenLastFile.Text = "PBREOPENLASTFILE"
        Me.ChkReOpenLastFile.UseVisualStyleBackColor = True
        '
        'ChkSysEx
        '
        Me.ChkSysEx.AutoSize = True
        Me.ChkSysEx.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSysEx.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSysEx.Location = New System.Drawing.Point(14, 236)
        Me.ChkSysEx.Name = "ChkSysEx"
        Me.ChkSysEx.Size = New System.Drawing.Size(272, 20)
        Me.ChkSysEx.TabIndex = 97
        Me.ChkSysEx.Text = "PBPARSESYSEX"
        Me.ChkSysEx.UseVisualStyleBackColor = True
        '
        'ChkSendStats
        '
        Me.ChkSendStats.AutoSize = True
        Me.ChkSendStats.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSendStats.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSendStats.Location = New System.Drawing.Point(14, 149)
        Me.ChkSendStats.Name = "ChkSendStats"
        Me.ChkSendStats.Size = New System.Drawing.Size(292, 20)
        Me.ChkSendStats.TabIndex = 98
        Me.ChkSendStats.Text = "PBSENDSTATS"
        Me.ChkSendStats.UseVisualStyleBackColor = True
        '
        'ChkAutoPlay
        '
        Me.ChkAutoPlay.AutoSize = True
        Me.ChkAutoPlay.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAutoPlay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAutoPlay.Location = New System.Drawing.Point(14, 124)
        Me.ChkAutoPlay.Name = "ChkAutoPlay"
        Me.ChkAutoPlay.Size = New System.Drawing.Size(302, 20)
        Me.ChkAutoPlay.TabIndex = 99
        Me.ChkAutoPlay.Text = "PBAUTOPLAY"
        Me.ChkAutoPlay.UseVisualStyleBackColor = True
        '
        'BtnTest
        '
        Me.BtnTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnTest.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnTest.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.BtnTest.Location = New System.Drawing.Point(454, 205)
        Me.BtnTest.Name = "BtnTest"
        Me.BtnTest.Size = New System.Drawing.Size(62, 24)
        Me.BtnTest.TabIndex = 100
        Me.BtnTest.Tag = "OK"
        Me.BtnTest.Text = "PBTEST"
        Me.BtnTest.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(348, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 16)
        Me.Label1.TabIndex = 101
        Me.Label1.Text = "PBTHEME"
        '
        'CbTheme
        '
        Me.CbTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbTheme.Font = New System.Drawing.Font(My.Resources.Fonts.Generic, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbTheme.FormattingEnabled = True
        Me.CbTheme.Items.AddRange(New Object() {"Dark", "Light"})
        Me.CbTheme.Location = New System.Drawing.Point(402, 15)
        Me.CbTheme.Name = "CbTheme"
        Me.CbTheme.Size = New System.Drawing.Size(74, 24)
        Me.CbTheme.TabIndex = 102
        '
        'PARAMS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(524, 289)
        Me.ControlBox = False
        Me.Controls.Add(Me.CbTheme)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnTest)
        Me.Controls.Add(Me.ChkAutoPlay)
        Me.Controls.Add(Me.ChkSendStats)
        Me.Controls.Add(Me.ChkSysEx)
        Me.Controls.Add(Me.ChkReOpenLastFile)
        Me.Controls.Add(Me.PnlLang)
        Me.Controls.Add(Me.CbPortMIDI)
        Me.Controls.Add(Me.LblTitlePortMIDI)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnDirectoryKOBI)
        Me.Controls.Add(Me.TbDirectoryKOBI)
        Me.Controls.Add(Me.LblDirectoryKOBI)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "PARAMS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PBPARAMETERS"
        Me.PnlLang.ResumeLayout(False)
        Me.PnlLang.PerformLayout()
        CType(Me.PbFR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PbEN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblDirectoryKOBI As Label
    Friend WithEvents TbDirectoryKOBI As TextBox
    Friend WithEvents BtnDirectoryKOBI As Button
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents LblTitlePortMIDI As Label
    Friend WithEvents CbPortMIDI As ComboBox
    Friend WithEvents PnlLang As Panel
    Friend WithEvents RdbEN As RadioButton
    Friend WithEvents PbFR As PictureBox
    Friend WithEvents PbEN As PictureBox
    Friend WithEvents RdbFR As RadioButton
    Friend WithEvents ChkReOpenLastFile As CheckBox
    Friend WithEvents ChkSysEx As CheckBox
    Friend WithEvents ChkSendStats As CheckBox
    Friend WithEvents ChkAutoPlay As CheckBox
    Friend WithEvents BtnTest As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents CbTheme As ComboBox
End Class
End Namespace
