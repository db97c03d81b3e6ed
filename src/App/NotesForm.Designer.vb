Imports Localization

Namespace App
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NotesForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		TbNotes = New System.Windows.Forms.TextBox()
		BtnDown = New System.Windows.Forms.Button()
		BtnUp = New System.Windows.Forms.Button()
		SuspendLayout()
		' 
		' TbNotes
		' 
		TbNotes.BackColor = System.Drawing.Color.White
		TbNotes.Font = New System.Drawing.Font(StringTable.쨢쨧(), 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
		TbNotes.Location = New System.Drawing.Point(5, 37)
		TbNotes.Multiline = True
		TbNotes.Name = StringTable.쨢짌()
		TbNotes.ScrollBars = System.Windows.Forms.ScrollBars.Both
		TbNotes.Size = New System.Drawing.Size(1079, 494)
		TbNotes.TabIndex = 14
		' 
		' BtnDown
		' 
		BtnDown.Font = New System.Drawing.Font(StringTable.쨢쨌(), 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(2))
		BtnDown.Location = New System.Drawing.Point(64, 5)
		BtnDown.Name = StringTable.쨢쨡()
		BtnDown.Size = New System.Drawing.Size(46, 26)
		BtnDown.TabIndex = 15
		BtnDown.Tag = StringTable.쨢쨜()
		BtnDown.Text = StringTable.쨢짮()
		BtnDown.UseVisualStyleBackColor = True
		' 
		' BtnUp
		' 
		BtnUp.Font = New System.Drawing.Font(StringTable.쨢쨌(), 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(2))
		BtnUp.Location = New System.Drawing.Point(12, 5)
		BtnUp.Name = StringTable.쨢쨐()
		BtnUp.Size = New System.Drawing.Size(46, 26)
		BtnUp.TabIndex = 16
		BtnUp.Tag = StringTable.쨢짠()
		BtnUp.Text = StringTable.쨢짡()
		BtnUp.UseVisualStyleBackColor = True
		' 
		' NotesForm
		' 
		AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
		AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		BackColor = System.Drawing.SystemColors.ControlDarkDark
		ClientSize = New System.Drawing.Size(1094, 538)
		Controls.Add(BtnUp)
		Controls.Add(BtnDown)
		Controls.Add(TbNotes)
		MaximizeBox = False
		MinimizeBox = False
		MinimumSize = New System.Drawing.Size(1110, 577)
        Name = StringTable.쨢짆()
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Text = StringTable.쨢짷()
        TopMost = True
		ResumeLayout(False)
		PerformLayout()
	End Sub
	Friend WithEvents TbNotes As System.Windows.Forms.TextBox
    Friend WithEvents BtnDown As System.Windows.Forms.Button
    Friend WithEvents BtnUp As System.Windows.Forms.Button

End Class
End Namespace
