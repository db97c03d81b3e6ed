Namespace App
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Fader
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Fader))
        Me.PbSlider = New System.Windows.Forms.PictureBox()
        CType(Me.PbSlider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PbSlider
        '
        Me.PbSlider.BackColor = System.Drawing.Color.White
        Me.PbSlider.Image = CType(resources.GetObject(Localization.StringTable.짙짳()), System.Drawing.Image)
        Me.PbSlider.Location = New System.Drawing.Point(7, 10)
        Me.PbSlider.Name = Localization.StringTable.짙짎()
        Me.PbSlider.Size = New System.Drawing.Size(15, 32)
        Me.PbSlider.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PbSlider.TabIndex = 0
        Me.PbSlider.TabStop = False
        '
        'Fader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.PbSlider)
        Me.Name = Localization.StringTable.짙쩁()
        Me.Size = New System.Drawing.Size(32, 53)
        CType(Me.PbSlider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PbSlider As System.Windows.Forms.PictureBox

End Class
End Namespace
