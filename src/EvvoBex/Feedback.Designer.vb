Imports Localization

Namespace EvvoBex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Feedback
    Inherits System.Windows.Forms.Form

    'Form a été substitué pour dispose les composants (utilisé par le Concepteur Windows Form).  Utilisez l'Éditeur de code pour le modifier.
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
    'Elle peut s'affichée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Feedback))
        Me.LblSorry = New System.Windows.Forms.Label()
        Me.LblQueryReason = New System.Windows.Forms.Label()
        Me.ChkNotRuns = New System.Windows.Forms.CheckBox()
        Me.TbComment = New System.Windows.Forms.TextBox()
        Me.LblComment = New System.Windows.Forms.Label()
        Me.TbOtherTool = New System.Windows.Forms.TextBox()
        Me.ChkTooRich = New System.Windows.Forms.CheckBox()
        Me.ChkNotMatchNeeds = New System.Windows.Forms.CheckBox()
        Me.ChkPreferAnotherTool = New System.Windows.Forms.CheckBox()
        Me.ChkNotWhatIExpected = New System.Windows.Forms.CheckBox()
        Me.BtnQuit = New System.Windows.Forms.Button()
        Me.TbMail = New System.Windows.Forms.TextBox()
        Me.LblQueryMail = New System.Windows.Forms.Label()
        Me.LblAdress = New System.Windows.Forms.Label()
        Me.LblWarning = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LblSorry
        '
        Me.LblSorry.AutoSize = True
        Me.LblSorry.Font = New System.Drawing.Font(StringTable.MainFont(), 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSorry.Location = New System.Drawing.Point(7, 9)
        Me.LblSorry.Name = StringTable.LblSorryName()
        Me.LblSorry.Size = New System.Drawing.Size(249, 18)
        Me.LblSorry.TabIndex = 0
        Me.LblSorry.Text = StringTable.LblSorryText()
        '
        'LblQueryReason
        '
        Me.LblQueryReason.AutoSize = True
        Me.LblQueryReason.Font = New System.Drawing.Font(StringTable.MainFont(), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQueryReason.Location = New System.Drawing.Point(7, 44)
        Me.LblQueryReason.Name = StringTable.LblQueryReasonName()
        Me.LblQueryReason.Size = New System.Drawing.Size(357, 16)
        Me.LblQueryReason.TabIndex = 1
        Me.LblQueryReason.Text = StringTable.LblQueryReasonText()
        '
        'ChkNotRuns
        '
        Me.ChkNotRuns.AutoSize = True
        Me.ChkNotRuns.Location = New System.Drawing.Point(10, 165)
        Me.ChkNotRuns.Name = StringTable.ChkNotRunsName()
        Me.ChkNotRuns.Size = New System.Drawing.Size(170, 17)
        Me.ChkNotRuns.TabIndex = 7
        Me.ChkNotRuns.Text = StringTable.ChkNotRunsText()
        Me.ChkNotRuns.UseVisualStyleBackColor = True
        '
        'TbComment
        '
        Me.TbComment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TbComment.Location = New System.Drawing.Point(11, 209)
        Me.TbComment.Multiline = True
        Me.TbComment.Name = StringTable.TbCommentName()
        Me.TbComment.Size = New System.Drawing.Size(520, 96)
        Me.TbComment.TabIndex = 6
        '
        'LblComment
        '
        Me.LblComment.AutoSize = True
        Me.LblComment.Location = New System.Drawing.Point(7, 193)
        Me.LblComment.Name = StringTable.LblCommentName()
        Me.LblComment.Size = New System.Drawing.Size(147, 13)
        Me.LblComment.TabIndex = 5
        Me.LblComment.Text = StringTable.LblCommentText()
        '
        'TbOtherTool
        '
        Me.TbOtherTool.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TbOtherTool.Location = New System.Drawing.Point(150, 94)
        Me.TbOtherTool.Name = StringTable.TbOtherToolName()
        Me.TbOtherTool.Size = New System.Drawing.Size(381, 20)
        Me.TbOtherTool.TabIndex = 4
        '
        'ChkTooRich
        '
        Me.ChkTooRich.AutoSize = True
        Me.ChkTooRich.Location = New System.Drawing.Point(10, 142)
        Me.ChkTooRich.Name = StringTable.ChkTooRichName()
        Me.ChkTooRich.Size = New System.Drawing.Size(161, 17)
        Me.ChkTooRich.TabIndex = 3
        Me.ChkTooRich.Text = StringTable.ChkTooRichText()
        Me.ChkTooRich.UseVisualStyleBackColor = True
        '
        'ChkNotMatchNeeds
        '
        Me.ChkNotMatchNeeds.AutoSize = True
        Me.ChkNotMatchNeeds.Location = New System.Drawing.Point(10, 119)
        Me.ChkNotMatchNeeds.Name = StringTable.ChkNotMatchNeedsName()
        Me.ChkNotMatchNeeds.Size = New System.Drawing.Size(162, 17)
        Me.ChkNotMatchNeeds.TabIndex = 2
        Me.ChkNotMatchNeeds.Text = StringTable.ChkNotMatchNeedsText()
        Me.ChkNotMatchNeeds.UseVisualStyleBackColor = True
        '
        'ChkPreferAnotherTool
        '
        Me.ChkPreferAnotherTool.AutoSize = True
        Me.ChkPreferAnotherTool.Location = New System.Drawing.Point(10, 96)
        Me.ChkPreferAnotherTool.Name = StringTable.ChkPreferAnotherToolName()
        Me.ChkPreferAnotherTool.Size = New System.Drawing.Size(146, 17)
        Me.ChkPreferAnotherTool.TabIndex = 1
        Me.ChkPreferAnotherTool.Text = StringTable.ChkPreferAnotherToolText()
        Me.ChkPreferAnotherTool.UseVisualStyleBackColor = True
        '
        'ChkNotWhatIExpected
        '
        Me.ChkNotWhatIExpected.AutoSize = True
        Me.ChkNotWhatIExpected.Location = New System.Drawing.Point(10, 73)
        Me.ChkNotWhatIExpected.Name = StringTable.ChkNotWhatIExpectedName()
        Me.ChkNotWhatIExpected.Size = New System.Drawing.Size(211, 17)
        Me.ChkNotWhatIExpected.TabIndex = 0
        Me.ChkNotWhatIExpected.Text = StringTable.ChkNotWhatIExpectedText()
        Me.ChkNotWhatIExpected.UseVisualStyleBackColor = True
        '
        'BtnQuit
        '
        Me.BtnQuit.Font = New System.Drawing.Font(StringTable.MainFont(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnQuit.Location = New System.Drawing.Point(435, 397)
        Me.BtnQuit.Name = StringTable.BtnQuitName()
        Me.BtnQuit.Size = New System.Drawing.Size(84, 25)
        Me.BtnQuit.TabIndex = 3
        Me.BtnQuit.Text = StringTable.BtnQuitText()
        Me.BtnQuit.UseVisualStyleBackColor = True
        '
        'TbMail
        '
        Me.TbMail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TbMail.Location = New System.Drawing.Point(90, 334)
        Me.TbMail.Name = StringTable.TbMailName()
        Me.TbMail.Size = New System.Drawing.Size(441, 20)
        Me.TbMail.TabIndex = 8
        '
        'LblQueryMail
        '
        Me.LblQueryMail.AutoSize = True
        Me.LblQueryMail.Location = New System.Drawing.Point(9, 315)
        Me.LblQueryMail.Name = StringTable.LblQueryMailName()
        Me.LblQueryMail.Size = New System.Drawing.Size(417, 13)
        Me.LblQueryMail.TabIndex = 9
        Me.LblQueryMail.Text = StringTable.LblQueryMailText()
        '
        'LblAdress
        '
        Me.LblAdress.AutoSize = True
        Me.LblAdress.Location = New System.Drawing.Point(9, 338)
        Me.LblAdress.Name = StringTable.LblAdressName()
        Me.LblAdress.Size = New System.Drawing.Size(81, 13)
        Me.LblAdress.TabIndex = 10
        Me.LblAdress.Text = StringTable.LblAdressText()
        '
        'LblWarning
        '
        Me.LblWarning.Font = New System.Drawing.Font(StringTable.MainFont(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWarning.ForeColor = System.Drawing.Color.Red
        Me.LblWarning.Location = New System.Drawing.Point(7, 367)
        Me.LblWarning.Name = StringTable.LblWarningName()
        Me.LblWarning.Size = New System.Drawing.Size(524, 19)
        Me.LblWarning.TabIndex = 18
        Me.LblWarning.Text = StringTable.LblWarningText()
        Me.LblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Feedback
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ClientSize = New System.Drawing.Size(539, 429)
        Me.ControlBox = False
        Me.Controls.Add(Me.LblWarning)
        Me.Controls.Add(Me.LblAdress)
        Me.Controls.Add(Me.LblQueryMail)
        Me.Controls.Add(Me.TbMail)
        Me.Controls.Add(Me.ChkNotRuns)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.TbComment)
        Me.Controls.Add(Me.LblComment)
        Me.Controls.Add(Me.LblQueryReason)
        Me.Controls.Add(Me.TbOtherTool)
        Me.Controls.Add(Me.LblSorry)
        Me.Controls.Add(Me.ChkTooRich)
        Me.Controls.Add(Me.ChkNotWhatIExpected)
        Me.Controls.Add(Me.ChkNotMatchNeeds)
        Me.Controls.Add(Me.ChkPreferAnotherTool)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject(StringTable.FeedbackIconKey()), System.Drawing.Icon)
        Me.Name = StringTable.FeedbackName()
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = StringTable.FeedbackText()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblSorry As Label
    Friend WithEvents LblQueryReason As Label
    Friend WithEvents TbComment As TextBox
    Friend WithEvents LblComment As Label
    Friend WithEvents TbOtherTool As TextBox
    Friend WithEvents ChkTooRich As CheckBox
    Friend WithEvents ChkNotMatchNeeds As CheckBox
    Friend WithEvents ChkPreferAnotherTool As CheckBox
    Friend WithEvents ChkNotWhatIExpected As CheckBox
    Friend WithEvents BtnQuit As Button
    Friend WithEvents ChkNotRuns As CheckBox
    Friend WithEvents TbMail As TextBox
    Friend WithEvents LblQueryMail As Label
    Friend WithEvents LblAdress As Label
    Friend WithEvents LblWarning As Label
End Class
End Namespace
