Imports Localization

Namespace App
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MIDIMeter
	Inherits System.Windows.Forms.UserControl

	'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
	<System.Diagnostics.DebuggerNonUserCode()>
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
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		components = New ComponentModel.Container()
		Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(MIDIMeter))
		Me.PbBarGraph = New System.Windows.Forms.PictureBox()
		Me.PbMask = New System.Windows.Forms.PictureBox()
		Me.DecreaseTimer = New System.Windows.Forms.Timer(Me.components)
		CType(Me.PbBarGraph, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PbMask, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'PbBarGraph
		'
		Me.PbBarGraph.Image = CType(resources.GetObject(StringTable.쨢쨲()), System.Drawing.Image)
		Me.PbBarGraph.Location = New System.Drawing.Point(3, 3)
		Me.PbBarGraph.Name = StringTable.쨢쨿()
		Me.PbBarGraph.Size = New System.Drawing.Size(14, 204)
		Me.PbBarGraph.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PbBarGraph.TabIndex = 0
		Me.PbBarGraph.TabStop = False
		'
		'PbMask
		'
		Me.PbMask.Location = New System.Drawing.Point(23, 3)
		Me.PbMask.Name = StringTable.쨢짢()
		Me.PbMask.Size = New System.Drawing.Size(14, 204)
		Me.PbMask.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PbMask.TabIndex = 1
		Me.PbMask.TabStop = False
		'
		'MIDIMeter
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.PbMask)
		Me.Controls.Add(Me.PbBarGraph)
		Me.Name = StringTable.쨢쨇()
		Me.Size = New System.Drawing.Size(48, 214)
		CType(Me.PbBarGraph, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PbMask, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents PbBarGraph As PictureBox
	Friend WithEvents PbMask As PictureBox
	Friend WithEvents DecreaseTimer As Timer
End Class
End Namespace
