Imports Localization

Namespace AppCore
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSliceConfig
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
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.GbFiltres = New App.RoundedGroupBox()
        Me.GbCommands = New App.RoundedGroupBox()
        Me.ChkPitchBendFilter = New System.Windows.Forms.CheckBox()
        Me.ChkPolyAfterTouch = New System.Windows.Forms.CheckBox()
        Me.ChkAfterTouch = New System.Windows.Forms.CheckBox()
        Me.GbControls = New App.RoundedGroupBox()
        Me.LstControls = New System.Windows.Forms.ListBox()
        Me.BtnAll = New System.Windows.Forms.Button()
        Me.BtnNone = New System.Windows.Forms.Button()
        Me.GbPatch = New App.RoundedGroupBox()
        Me.CbCategory = New System.Windows.Forms.ComboBox()
        Me.LblCategory = New System.Windows.Forms.Label()
        Me.CbInstrument = New System.Windows.Forms.ComboBox()
        Me.LblInstrument = New System.Windows.Forms.Label()
        Me.GbFiltres.SuspendLayout()
        Me.GbCommands.SuspendLayout()
        Me.GbControls.SuspendLayout()
        Me.GbPatch.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnOK
        '
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOK.Font = New System.Drawing.Font(StringTable.짮(), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOK.Location = New System.Drawing.Point(343, 336)
        Me.BtnOK.Name = StringTable.쨉()
        Me.BtnOK.Size = New System.Drawing.Size(60, 25)
        Me.BtnOK.TabIndex = 6
        Me.BtnOK.Tag = StringTable.쨮()
        Me.BtnOK.Text = StringTable.쨮()
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.AutoSize = True
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Font = New System.Drawing.Font(StringTable.짮(), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancel.Location = New System.Drawing.Point(409, 336)
        Me.BtnCancel.Name = StringTable.쨋짮()
        Me.BtnCancel.Size = New System.Drawing.Size(60, 25)
        Me.BtnCancel.TabIndex = 7
        Me.BtnCancel.Tag = StringTable.쨋쨐()
        Me.BtnCancel.Text = StringTable.쨢쨣()
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'GbFiltres
        '
        Me.GbFiltres.Controls.Add(Me.GbCommands)
        Me.GbFiltres.Controls.Add(Me.GbControls)
        Me.GbFiltres.Font = New System.Drawing.Font(StringTable.짮(), 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GbFiltres.ForeColor = System.Drawing.Color.White
        Me.GbFiltres.Location = New System.Drawing.Point(8, 82)
        Me.GbFiltres.Name = StringTable.쨋짠()
        Me.GbFiltres.Size = New System.Drawing.Size(466, 247)
        Me.GbFiltres.TabIndex = 11
        Me.GbFiltres.TabStop = False
        Me.GbFiltres.Text = StringTable.쨋짡()
        '
        'GbCommands
        '
        Me.GbCommands.Controls.Add(Me.ChkPitchBendFilter)
        Me.GbCommands.Controls.Add(Me.ChkPolyAfterTouch)
        Me.GbCommands.Controls.Add(Me.ChkAfterTouch)
        Me.GbCommands.Font = New System.Drawing.Font(StringTable.짮(), 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GbCommands.ForeColor = System.Drawing.Color.White
        Me.GbCommands.Location = New System.Drawing.Point(10, 21)
        Me.GbCommands.Name = StringTable.쨋짆()
        Me.GbCommands.Size = New System.Drawing.Size(131, 220)
        Me.GbCommands.TabIndex = 13
        Me.GbCommands.TabStop = False
        Me.GbCommands.Text = StringTable.쨋짷()
        '
        'ChkPitchBendFilter
        '
        Me.ChkPitchBendFilter.AutoSize = True
        Me.ChkPitchBendFilter.Font = New System.Drawing.Font(StringTable.짮(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkPitchBendFilter.ForeColor = System.Drawing.Color.White
        Me.ChkPitchBendFilter.Location = New System.Drawing.Point(6, 24)
        Me.ChkPitchBendFilter.Name = StringTable.쨋쨀()
        Me.ChkPitchBendFilter.Size = New System.Drawing.Size(88, 19)
        Me.ChkPitchBendFilter.TabIndex = 1
        Me.ChkPitchBendFilter.Text = StringTable.쨋짎()
        Me.ChkPitchBendFilter.UseVisualStyleBackColor = True
        '
        'ChkPolyAfterTouch
        '
        Me.ChkPolyAfterTouch.AutoSize = True
        Me.ChkPolyAfterTouch.Font = New System.Drawing.Font(StringTable.짮(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkPolyAfterTouch.ForeColor = System.Drawing.Color.White
        Me.ChkPolyAfterTouch.Location = New System.Drawing.Point(6, 52)
        Me.ChkPolyAfterTouch.Name = StringTable.쨋쨭()
        Me.ChkPolyAfterTouch.Size = New System.Drawing.Size(107, 19)
        Me.ChkPolyAfterTouch.TabIndex = 2
        Me.ChkPolyAfterTouch.Text = StringTable.쨋쩁()
        Me.ChkPolyAfterTouch.UseVisualStyleBackColor = True
        '
        'ChkAfterTouch
        '
        Me.ChkAfterTouch.AutoSize = True
        Me.ChkAfterTouch.Font = New System.Drawing.Font(StringTable.짮(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAfterTouch.ForeColor = System.Drawing.Color.White
        Me.ChkAfterTouch.Location = New System.Drawing.Point(6, 80)
        Me.ChkAfterTouch.Name = StringTable.쨋짋()
        Me.ChkAfterTouch.Size = New System.Drawing.Size(103, 19)
        Me.ChkAfterTouch.TabIndex = 3
        Me.ChkAfterTouch.Text = StringTable.쨋집()
        Me.ChkAfterTouch.UseVisualStyleBackColor = True
        '
        'GbControls
        '
        Me.GbControls.Controls.Add(Me.LstControls)
        Me.GbControls.Controls.Add(Me.BtnAll)
        Me.GbControls.Controls.Add(Me.BtnNone)
        Me.GbControls.Font = New System.Drawing.Font(StringTable.짮(), 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GbControls.ForeColor = System.Drawing.Color.White
        Me.GbControls.Location = New System.Drawing.Point(157, 21)
        Me.GbControls.Name = StringTable.쨋쨹()
        Me.GbControls.Size = New System.Drawing.Size(302, 220)
        Me.GbControls.TabIndex = 12
        Me.GbControls.TabStop = False
        Me.GbControls.Text = StringTable.쨋쩂()
        '
        'LstControls
        '
        Me.LstControls.Font = New System.Drawing.Font(StringTable.짮(), 7.5!)
        Me.LstControls.FormattingEnabled = True
        Me.LstControls.Location = New System.Drawing.Point(6, 20)
        Me.LstControls.Name = StringTable.쨋쨰()
        Me.LstControls.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LstControls.Size = New System.Drawing.Size(290, 160)
        Me.LstControls.TabIndex = 11
        '
        'BtnAll
        '
        Me.BtnAll.Font = New System.Drawing.Font(StringTable.짮(), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnAll.Location = New System.Drawing.Point(88, 187)
        Me.BtnAll.Name = StringTable.쨋쨲()
        Me.BtnAll.Size = New System.Drawing.Size(55, 23)
        Me.BtnAll.TabIndex = 8
        Me.BtnAll.Tag = StringTable.쨋쨿()
        Me.BtnAll.Text = StringTable.쨋짢()
        Me.BtnAll.UseVisualStyleBackColor = True
        '
        'BtnNone
        '
        Me.BtnNone.AutoSize = True
        Me.BtnNone.Font = New System.Drawing.Font(StringTable.짮(), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnNone.Location = New System.Drawing.Point(158, 187)
        Me.BtnNone.Name = StringTable.쨋쨇()
        Me.BtnNone.Size = New System.Drawing.Size(55, 23)
        Me.BtnNone.TabIndex = 9
        Me.BtnNone.Tag = StringTable.쨋짛()
        Me.BtnNone.Text = StringTable.쨋쨚()
        Me.BtnNone.UseVisualStyleBackColor = True
        '
        'GbPatch
        '
        Me.GbPatch.Controls.Add(Me.CbCategory)
        Me.GbPatch.Controls.Add(Me.LblCategory)
        Me.GbPatch.Controls.Add(Me.CbInstrument)
        Me.GbPatch.Controls.Add(Me.LblInstrument)
        Me.GbPatch.Font = New System.Drawing.Font(StringTable.짮(), 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GbPatch.ForeColor = System.Drawing.Color.White
        Me.GbPatch.Location = New System.Drawing.Point(8, 7)
        Me.GbPatch.Name = StringTable.쨋짜()
        Me.GbPatch.Size = New System.Drawing.Size(466, 67)
        Me.GbPatch.TabIndex = 10
        Me.GbPatch.TabStop = False
        Me.GbPatch.Text = StringTable.짵징()
        '
        'CbCategory
        '
        Me.CbCategory.Font = New System.Drawing.Font(StringTable.짮(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbCategory.FormattingEnabled = True
        Me.CbCategory.Location = New System.Drawing.Point(53, 33)
        Me.CbCategory.Name = StringTable.쨋쨎()
        Me.CbCategory.Size = New System.Drawing.Size(166, 23)
        Me.CbCategory.TabIndex = 1
        '
        'LblCategory
        '
        Me.LblCategory.AutoSize = True
        Me.LblCategory.BackColor = System.Drawing.Color.Transparent
        Me.LblCategory.Font = New System.Drawing.Font(StringTable.짮(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCategory.ForeColor = System.Drawing.Color.White
        Me.LblCategory.Location = New System.Drawing.Point(53, 17)
        Me.LblCategory.Name = StringTable.쨋짺()
        Me.LblCategory.Size = New System.Drawing.Size(60, 15)
        Me.LblCategory.TabIndex = 2
        Me.LblCategory.Text = StringTable.쨋짰()
        '
        'CbInstrument
        '
        Me.CbInstrument.Font = New System.Drawing.Font(StringTable.짮(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbInstrument.FormattingEnabled = True
        Me.CbInstrument.Location = New System.Drawing.Point(237, 33)
        Me.CbInstrument.Name = StringTable.쨋쨉()
        Me.CbInstrument.Size = New System.Drawing.Size(166, 23)
        Me.CbInstrument.TabIndex = 3
        '
        'LblInstrument
        '
        Me.LblInstrument.AutoSize = True
        Me.LblInstrument.BackColor = System.Drawing.Color.Transparent
        Me.LblInstrument.Font = New System.Drawing.Font(StringTable.짮(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInstrument.ForeColor = System.Drawing.Color.White
        Me.LblInstrument.Location = New System.Drawing.Point(237, 17)
        Me.LblInstrument.Name = StringTable.쨋쨮()
        Me.LblInstrument.Size = New System.Drawing.Size(65, 15)
        Me.LblInstrument.TabIndex = 4
        Me.LblInstrument.Text = StringTable.짵쩂()
        '
        'FrmSliceConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(481, 368)
        Me.ControlBox = False
        Me.Controls.Add(Me.GbFiltres)
        Me.Controls.Add(Me.GbPatch)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = StringTable.쨋쨅()
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = StringTable.쨋쨅()
        Me.GbFiltres.ResumeLayout(False)
        Me.GbCommands.ResumeLayout(False)
        Me.GbCommands.PerformLayout()
        Me.GbControls.ResumeLayout(False)
        Me.GbControls.PerformLayout()
        Me.GbPatch.ResumeLayout(False)
        Me.GbPatch.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CbCategory As System.Windows.Forms.ComboBox
	Friend WithEvents LblCategory As System.Windows.Forms.Label
	Friend WithEvents LblInstrument As System.Windows.Forms.Label
	Friend WithEvents CbInstrument As System.Windows.Forms.ComboBox
	Friend WithEvents BtnOK As System.Windows.Forms.Button
	Friend WithEvents BtnCancel As System.Windows.Forms.Button
	Friend WithEvents ChkPitchBendFilter As System.Windows.Forms.CheckBox
	Friend WithEvents ChkPolyAfterTouch As System.Windows.Forms.CheckBox
	Friend WithEvents ChkAfterTouch As System.Windows.Forms.CheckBox
	Friend WithEvents BtnNone As System.Windows.Forms.Button
	Friend WithEvents BtnAll As System.Windows.Forms.Button
	Friend WithEvents LstControls As System.Windows.Forms.ListBox
	Friend WithEvents GbPatch As App.RoundedGroupBox
	Friend WithEvents GbFiltres As App.RoundedGroupBox
	Friend WithEvents GbCommands As App.RoundedGroupBox
	Friend WithEvents GbControls As App.RoundedGroupBox
End Class
End Namespace
