Imports System.ComponentModel

Namespace App
'''<summary>
'''The user control used to display a track (see ChannelMode enum).
'''</summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Track
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Forms
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Forms
    'Elle peut être modifiée à l'aide du Concepteur Windows Forms.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PnlMeter = New System.Windows.Forms.Panel()
        Me.LblInstV = New System.Windows.Forms.Label()
        Me.PbSolo = New System.Windows.Forms.PictureBox()
        Me.PbMute = New System.Windows.Forms.PictureBox()
        Me.LblName = New System.Windows.Forms.Label()
        Me.LblChorus = New System.Windows.Forms.Label()
        Me.LblReverb = New System.Windows.Forms.Label()
        Me.LblPan = New System.Windows.Forms.Label()
        Me.BtnMasterResetChorus = New System.Windows.Forms.Button()
        Me.BtnMasterResetReverb = New System.Windows.Forms.Button()
        Me.BtnMasterResetPan = New System.Windows.Forms.Button()
        Me.BtnMasterResetSolo = New System.Windows.Forms.Button()
        Me.BtnMasterResetMute = New System.Windows.Forms.Button()
        Me.LblFaderValue = New System.Windows.Forms.Label()
        Me.BtnMasterSetMute = New System.Windows.Forms.Button()
        Me.PotPan = New CustomControls.PotControl()
        Me.PotReverb = New CustomControls.PotControl()
        Me.PotChorus = New CustomControls.PotControl()
        Me.VuMeter = New MIDIMeter()
        Me.Fader = New Fader()
        Me.PnlMeter.SuspendLayout()
        CType(Me.PbSolo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PbMute, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlMeter
        '
        Me.PnlMeter.BackColor = System.Drawing.Color.Black
        Me.PnlMeter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PnlMeter.Controls.Add(Me.VuMeter)
        Me.PnlMeter.Controls.Add(Me.LblInstV)
        Me.PnlMeter.Location = New System.Drawing.Point(2, 21)
        Me.PnlMeter.Name = Localization.StringTable.짚짷()
        Me.PnlMeter.Size = New System.Drawing.Size(28, 160)
        Me.PnlMeter.TabIndex = 1
        '
        'LblInstV
        '
        Me.LblInstV.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.LblInstV.Font = New System.Drawing.Font(Localization.StringTable.쨢쩂(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInstV.ForeColor = System.Drawing.Color.White
        Me.LblInstV.Location = New System.Drawing.Point(-1, 0)
        Me.LblInstV.Name = Localization.StringTable.짚쨀()
        Me.LblInstV.Size = New System.Drawing.Size(16, 154)
        Me.LblInstV.TabIndex = 0
        Me.LblInstV.Text = Localization.StringTable.짚쨭()
        '
        'PbSolo
        '
        Me.PbSolo.BackColor = System.Drawing.Color.DarkOrange
        Me.PbSolo.Location = New System.Drawing.Point(3, 303)
        Me.PbSolo.Name = Localization.StringTable.짚짋()
        Me.PbSolo.Size = New System.Drawing.Size(26, 20)
        Me.PbSolo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PbSolo.TabIndex = 2
        Me.PbSolo.TabStop = False
        '
        'PbMute
        '
        Me.PbMute.BackColor = System.Drawing.Color.LimeGreen
        Me.PbMute.Location = New System.Drawing.Point(3, 326)
        Me.PbMute.Name = Localization.StringTable.짚집()
        Me.PbMute.Size = New System.Drawing.Size(26, 20)
        Me.PbMute.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PbMute.TabIndex = 3
        Me.PbMute.TabStop = False
        '
        'LblName
        '
        Me.LblName.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.LblName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblName.Font = New System.Drawing.Font(Localization.StringTable.짮(), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblName.ForeColor = System.Drawing.Color.White
        Me.LblName.Location = New System.Drawing.Point(2, 0)
        Me.LblName.Name = Localization.StringTable.짚쨹()
        Me.LblName.Size = New System.Drawing.Size(28, 20)
        Me.LblName.TabIndex = 4
        Me.LblName.Text = Localization.StringTable.짚쩂()
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblChorus
        '
        Me.LblChorus.BackColor = System.Drawing.Color.Lime
        Me.LblChorus.Font = New System.Drawing.Font(Localization.StringTable.짮(), 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblChorus.ForeColor = System.Drawing.Color.White
        Me.LblChorus.Location = New System.Drawing.Point(1, 207)
        Me.LblChorus.Name = Localization.StringTable.짚쨰()
        Me.LblChorus.Size = New System.Drawing.Size(30, 12)
        Me.LblChorus.TabIndex = 8
        Me.LblChorus.Text = Localization.StringTable.짚쨲()
        Me.LblChorus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblReverb
        '
        Me.LblReverb.BackColor = System.Drawing.Color.Lime
        Me.LblReverb.Font = New System.Drawing.Font(Localization.StringTable.짮(), 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReverb.ForeColor = System.Drawing.Color.White
        Me.LblReverb.Location = New System.Drawing.Point(1, 247)
        Me.LblReverb.Name = Localization.StringTable.짚쨿()
        Me.LblReverb.Size = New System.Drawing.Size(30, 12)
        Me.LblReverb.TabIndex = 9
        Me.LblReverb.Text = Localization.StringTable.짚짢()
        Me.LblReverb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPan
        '
        Me.LblPan.BackColor = System.Drawing.Color.Lime
        Me.LblPan.Font = New System.Drawing.Font(Localization.StringTable.짮(), 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPan.ForeColor = System.Drawing.Color.White
        Me.LblPan.Location = New System.Drawing.Point(1, 287)
        Me.LblPan.Name = Localization.StringTable.짚쨇()
        Me.LblPan.Size = New System.Drawing.Size(30, 12)
        Me.LblPan.TabIndex = 10
        Me.LblPan.Text = Localization.StringTable.쨯짻()
        Me.LblPan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnMasterResetChorus
        '
        Me.BtnMasterResetChorus.BackColor = System.Drawing.Color.Yellow
        Me.BtnMasterResetChorus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMasterResetChorus.Font = New System.Drawing.Font(Localization.StringTable.짮(), 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnMasterResetChorus.Location = New System.Drawing.Point(42, 187)
        Me.BtnMasterResetChorus.Name = Localization.StringTable.짚짛()
        Me.BtnMasterResetChorus.Size = New System.Drawing.Size(40, 21)
        Me.BtnMasterResetChorus.TabIndex = 11
        Me.BtnMasterResetChorus.Text = Localization.StringTable.짚쨚()
        Me.BtnMasterResetChorus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnMasterResetChorus.UseVisualStyleBackColor = False
        '
        'BtnMasterResetReverb
        '
        Me.BtnMasterResetReverb.BackColor = System.Drawing.Color.Tomato
        Me.BtnMasterResetReverb.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMasterResetReverb.Font = New System.Drawing.Font(Localization.StringTable.짮(), 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnMasterResetReverb.Location = New System.Drawing.Point(42, 227)
        Me.BtnMasterResetReverb.Name = Localization.StringTable.짚짜()
        Me.BtnMasterResetReverb.Size = New System.Drawing.Size(40, 21)
        Me.BtnMasterResetReverb.TabIndex = 12
        Me.BtnMasterResetReverb.Text = Localization.StringTable.짚쨚()
        Me.BtnMasterResetReverb.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnMasterResetReverb.UseVisualStyleBackColor = False
        '
        'BtnMasterResetPan
        '
        Me.BtnMasterResetPan.BackColor = System.Drawing.Color.Aqua
        Me.BtnMasterResetPan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMasterResetPan.Font = New System.Drawing.Font(Localization.StringTable.짮(), 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnMasterResetPan.Location = New System.Drawing.Point(42, 267)
        Me.BtnMasterResetPan.Name = Localization.StringTable.짚쨎()
        Me.BtnMasterResetPan.Size = New System.Drawing.Size(40, 21)
        Me.BtnMasterResetPan.TabIndex = 13
        Me.BtnMasterResetPan.Text = Localization.StringTable.짚쨚()
        Me.BtnMasterResetPan.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnMasterResetPan.UseVisualStyleBackColor = False
        '
        'BtnMasterResetSolo
        '
        Me.BtnMasterResetSolo.BackColor = System.Drawing.Color.DarkOrange
        Me.BtnMasterResetSolo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMasterResetSolo.Font = New System.Drawing.Font(Localization.StringTable.짮(), 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnMasterResetSolo.Location = New System.Drawing.Point(42, 303)
        Me.BtnMasterResetSolo.Name = Localization.StringTable.짚짺()
        Me.BtnMasterResetSolo.Size = New System.Drawing.Size(40, 21)
        Me.BtnMasterResetSolo.TabIndex = 14
        Me.BtnMasterResetSolo.Text = Localization.StringTable.짚쨚()
        Me.BtnMasterResetSolo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnMasterResetSolo.UseVisualStyleBackColor = False
        '
        'BtnMasterResetMute
        '
        Me.BtnMasterResetMute.BackColor = System.Drawing.Color.Lime
        Me.BtnMasterResetMute.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMasterResetMute.Font = New System.Drawing.Font(Localization.StringTable.짮(), 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnMasterResetMute.Location = New System.Drawing.Point(42, 326)
        Me.BtnMasterResetMute.Name = Localization.StringTable.짚짰()
        Me.BtnMasterResetMute.Size = New System.Drawing.Size(20, 20)
        Me.BtnMasterResetMute.TabIndex = 15
        Me.BtnMasterResetMute.Text = Localization.StringTable.짚쨉()
        Me.BtnMasterResetMute.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnMasterResetMute.UseVisualStyleBackColor = False
        '
        'LblFaderValue
        '
        Me.LblFaderValue.BackColor = System.Drawing.Color.Navy
        Me.LblFaderValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblFaderValue.Font = New System.Drawing.Font(Localization.StringTable.쨢쨧(), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFaderValue.ForeColor = System.Drawing.Color.Aqua
        Me.LblFaderValue.Location = New System.Drawing.Point(2, 349)
        Me.LblFaderValue.Name = Localization.StringTable.짚쨮()
        Me.LblFaderValue.Size = New System.Drawing.Size(27, 16)
        Me.LblFaderValue.TabIndex = 16
        Me.LblFaderValue.Text = Localization.StringTable.짚쨅()
        Me.LblFaderValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnMasterSetMute
        '
        Me.BtnMasterSetMute.BackColor = System.Drawing.Color.Lime
        Me.BtnMasterSetMute.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMasterSetMute.Font = New System.Drawing.Font(Localization.StringTable.짮(), 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnMasterSetMute.Location = New System.Drawing.Point(63, 326)
        Me.BtnMasterSetMute.Name = Localization.StringTable.짚짩()
        Me.BtnMasterSetMute.Size = New System.Drawing.Size(20, 20)
        Me.BtnMasterSetMute.TabIndex = 17
        Me.BtnMasterSetMute.Text = Localization.StringTable.짚짟()
        Me.BtnMasterSetMute.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnMasterSetMute.UseVisualStyleBackColor = False
        '
        'PotPan
        '
        Me.PotPan.BackColor = System.Drawing.SystemColors.Control
        Me.PotPan.DoubleClickValue = 64.0!
        Me.PotPan.ForeColor = System.Drawing.Color.Aqua
        Me.PotPan.CapDiameter = 0.07!
        Me.PotPan.MoveStep = 1.0!
        Me.PotPan.IndexColor = System.Drawing.Color.Aqua
        Me.PotPan.IndexStart = 0.15!
        Me.PotPan.IndexEnd = 0.4!
        Me.PotPan.Location = New System.Drawing.Point(1, 262)
        Me.PotPan.Maximum = 127
        Me.PotPan.Mode = CustomControls.PotControl.PotMode.Balance
        Me.PotPan.Name = Localization.StringTable.짚짫()
        Me.PotPan.RingDiameter = 0.12!
        Me.PotPan.Size = New System.Drawing.Size(30, 30)
        Me.PotPan.TabIndex = 7
        Me.PotPan.SectorLineWidth = 0.1!
        Me.PotPan.Value = 64.0!
        '
        'PotReverb
        '
        Me.PotReverb.BackColor = System.Drawing.SystemColors.Control
        Me.PotReverb.DoubleClickValue = 0.0!
        Me.PotReverb.ForeColor = System.Drawing.Color.Tomato
        Me.PotReverb.CapDiameter = 0.07!
        Me.PotReverb.MoveStep = 1.0!
        Me.PotReverb.IndexColor = System.Drawing.Color.Tomato
        Me.PotReverb.IndexStart = 0.15!
        Me.PotReverb.IndexEnd = 0.4!
        Me.PotReverb.Location = New System.Drawing.Point(2, 222)
        Me.PotReverb.Maximum = 100
        Me.PotReverb.Name = Localization.StringTable.짚쨊()
        Me.PotReverb.RingDiameter = 0.12!
        Me.PotReverb.Size = New System.Drawing.Size(30, 30)
        Me.PotReverb.TabIndex = 6
        Me.PotReverb.SectorLineWidth = 0.1!
        Me.PotReverb.Value = 0.0!
        '
        'PotChorus
        '
        Me.PotChorus.BackColor = System.Drawing.SystemColors.Control
        Me.PotChorus.DoubleClickValue = 0.0!
        Me.PotChorus.ForeColor = System.Drawing.Color.Yellow
        Me.PotChorus.CapDiameter = 0.07!
        Me.PotChorus.MoveStep = 1.0!
        Me.PotChorus.IndexColor = System.Drawing.Color.Yellow
        Me.PotChorus.IndexStart = 0.15!
        Me.PotChorus.IndexEnd = 0.4!
        Me.PotChorus.Location = New System.Drawing.Point(2, 182)
        Me.PotChorus.Maximum = 100
        Me.PotChorus.Name = Localization.StringTable.짚쨽()
        Me.PotChorus.RingDiameter = 0.12!
        Me.PotChorus.Size = New System.Drawing.Size(30, 30)
        Me.PotChorus.TabIndex = 5
        Me.PotChorus.SectorLineWidth = 0.1!
        Me.PotChorus.Value = 0.0!
        '
        'VuMeter
        '
        Me.VuMeter.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.VuMeter.DecreasePercent = 85
        Me.VuMeter.DecreaseInterval = 60
        Me.VuMeter.Level = 0
        Me.VuMeter.Maximum = 127
        Me.VuMeter.Minimum = 0
        Me.VuMeter.Location = New System.Drawing.Point(15, 1)
        Me.VuMeter.MaskBackColor = System.Drawing.Color.Empty
        Me.VuMeter.ScaleType = MIDIMeter.LevelScale.Linear
        Me.VuMeter.Name = Localization.StringTable.짚짽()
        Me.VuMeter.Size = New System.Drawing.Size(8, 151)
        Me.VuMeter.TabIndex = 1
        '
        'Fader
        '
        Me.Fader.BackColor = System.Drawing.SystemColors.Control
        Me.Fader.DoubleClickValue = 100
        Me.Fader.ForeColor = System.Drawing.Color.Gainsboro
        Me.Fader.Location = New System.Drawing.Point(2, 368)
        Me.Fader.Maximum = 127
        Me.Fader.Name = Localization.StringTable.쨋짚()
        Me.Fader.Size = New System.Drawing.Size(28, 195)
        Me.Fader.LineColor = System.Drawing.Color.Yellow
        Me.Fader.TabIndex = 0
        Me.Fader.CurrentValue = 64
        '
        'Track
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.BtnMasterSetMute)
        Me.Controls.Add(Me.LblFaderValue)
        Me.Controls.Add(Me.BtnMasterResetMute)
        Me.Controls.Add(Me.BtnMasterResetSolo)
        Me.Controls.Add(Me.BtnMasterResetPan)
        Me.Controls.Add(Me.BtnMasterResetReverb)
        Me.Controls.Add(Me.BtnMasterResetChorus)
        Me.Controls.Add(Me.LblPan)
        Me.Controls.Add(Me.LblReverb)
        Me.Controls.Add(Me.LblChorus)
        Me.Controls.Add(Me.PotPan)
        Me.Controls.Add(Me.PotReverb)
        Me.Controls.Add(Me.PotChorus)
        Me.Controls.Add(Me.LblName)
        Me.Controls.Add(Me.PbMute)
        Me.Controls.Add(Me.PbSolo)
        Me.Controls.Add(Me.PnlMeter)
        Me.Controls.Add(Me.Fader)
        Me.Name = Localization.StringTable.짚짔()
        Me.Size = New System.Drawing.Size(92, 564)
        Me.PnlMeter.ResumeLayout(False)
        CType(Me.PbSolo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PbMute, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Fader As Fader
    Friend WithEvents PnlMeter As System.Windows.Forms.Panel
    Friend WithEvents LblInstV As System.Windows.Forms.Label
    Friend WithEvents PbSolo As System.Windows.Forms.PictureBox
    Friend WithEvents PbMute As System.Windows.Forms.PictureBox
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents PbMeter As System.Windows.Forms.PictureBox
    Friend WithEvents PotChorus As CustomControls.PotControl
    Friend WithEvents PotReverb As CustomControls.PotControl
    Friend WithEvents PotPan As CustomControls.PotControl
    Friend WithEvents LblChorus As System.Windows.Forms.Label
    Friend WithEvents LblReverb As System.Windows.Forms.Label
    Friend WithEvents LblPan As System.Windows.Forms.Label
    Friend WithEvents BtnMasterResetChorus As System.Windows.Forms.Button
    Friend WithEvents BtnMasterResetReverb As System.Windows.Forms.Button
    Friend WithEvents BtnMasterResetPan As System.Windows.Forms.Button
    Friend WithEvents BtnMasterResetSolo As System.Windows.Forms.Button
    Friend WithEvents BtnMasterResetMute As System.Windows.Forms.Button
    Friend WithEvents LblFaderValue As System.Windows.Forms.Label
    Friend WithEvents VuMeter As MIDIMeter
    Friend WithEvents BtnMasterSetMute As System.Windows.Forms.Button

End Class
End Namespace
