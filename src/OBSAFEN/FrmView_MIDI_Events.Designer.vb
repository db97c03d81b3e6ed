Namespace OBSAFEN
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmView_MIDI_Events
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmView_MIDI_Events))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MENU_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.MENU_File_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MENU_Goto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MENU_Goto_Track = New System.Windows.Forms.ToolStripMenuItem()
        Me.MENU_CbTracksNames = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MENU_Goto_BegFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MENU_Goto_BegTrack = New System.Windows.Forms.ToolStripMenuItem()
        Me.MENU_Goto_EndTrack = New System.Windows.Forms.ToolStripMenuItem()
        Me.MENU_Goto_NextTrack = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MENU_Goto_NextSysEx = New System.Windows.Forms.ToolStripMenuItem()
        Me.DgvMIDI = New System.Windows.Forms.DataGridView()
        Me.AdresseHexa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DtTimeHexa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DtTimeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EventHexa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Ch = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DgvMIDI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MENU_File, Me.MENU_Goto})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1012, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MENU_File
        '
        Me.MENU_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MENU_File_Save, Me.toolStripSeparator2})
        Me.MENU_File.Name = "MENU_File"
        Me.MENU_File.Size = New System.Drawing.Size(54, 20)
        Me.MENU_File.Text = "&Fichier"
        Me.MENU_File.Visible = False
        '
        'MENU_File_Save
        '
        Me.MENU_File_Save.Image = CType(resources.GetObject("MENU_File_Save.Image"), System.Drawing.Image)
        Me.MENU_File_Save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MENU_File_Save.Name = "MENU_File_Save"
        Me.MENU_File_Save.Size = New System.Drawing.Size(177, 22)
        Me.MENU_File_Save.Text = "&Enregistrer"
        Me.MENU_File_Save.Visible = False
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(174, 6)
        '
        'MENU_Goto
        '
        Me.MENU_Goto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MENU_Goto_Track, Me.ToolStripSeparator1, Me.MENU_Goto_BegFile, Me.MENU_Goto_BegTrack, Me.MENU_Goto_EndTrack, Me.MENU_Goto_NextTrack, Me.ToolStripSeparator3, Me.MENU_Goto_NextSysEx})
        Me.MENU_Goto.Name = "MENU_Goto"
        Me.MENU_Goto.Size = New System.Drawing.Size(52, 20)
        Me.MENU_Goto.Text = "&Aller à"
        '
        'MENU_Goto_Track
        '
        Me.MENU_Goto_Track.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MENU_CbTracksNames})
        Me.MENU_Goto_Track.Name = "MENU_Goto_Track"
        Me.MENU_Goto_Track.Size = New System.Drawing.Size(160, 22)
        Me.MENU_Goto_Track.Text = "Piste"
        '
        'MENU_CbTracksNames
        '
        Me.MENU_CbTracksNames.Name = "MENU_CbTracksNames"
        Me.MENU_CbTracksNames.Size = New System.Drawing.Size(121, 23)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(157, 6)
        '
        'MENU_Goto_BegFile
        '
        Me.MENU_Goto_BegFile.Name = "MENU_Goto_BegFile"
        Me.MENU_Goto_BegFile.Size = New System.Drawing.Size(160, 22)
        Me.MENU_Goto_BegFile.Tag = "BEG_FILE"
        Me.MENU_Goto_BegFile.Text = "Début du fichier"
        '
        'MENU_Goto_BegTrack
        '
        Me.MENU_Goto_BegTrack.Name = "MENU_Goto_BegTrack"
        Me.MENU_Goto_BegTrack.Size = New System.Drawing.Size(160, 22)
        Me.MENU_Goto_BegTrack.Tag = "BEG_TRACK"
        Me.MENU_Goto_BegTrack.Text = "Début de la piste"
        '
        'MENU_Goto_EndTrack
        '
        Me.MENU_Goto_EndTrack.Name = "MENU_Goto_EndTrack"
        Me.MENU_Goto_EndTrack.Size = New System.Drawing.Size(160, 22)
        Me.MENU_Goto_EndTrack.Tag = "END_TRACK"
        Me.MENU_Goto_EndTrack.Text = "Fin de la piste"
        '
        'MENU_Goto_NextTrack
        '
        Me.MENU_Goto_NextTrack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MENU_Goto_NextTrack.Name = "MENU_Goto_NextTrack"
        Me.MENU_Goto_NextTrack.Size = New System.Drawing.Size(160, 22)
        Me.MENU_Goto_NextTrack.Tag = "NEXT_TRACK"
        Me.MENU_Goto_NextTrack.Text = "Piste suivante"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(157, 6)
        Me.ToolStripSeparator3.Visible = False
        '
        'MENU_Goto_NextSysEx
        '
        Me.MENU_Goto_NextSysEx.Name = "MENU_Goto_NextSysEx"
        Me.MENU_Goto_NextSysEx.Size = New System.Drawing.Size(160, 22)
        Me.MENU_Goto_NextSysEx.Tag = "NEXT_SYSEX"
        Me.MENU_Goto_NextSysEx.Text = "SysEx suivant"
        Me.MENU_Goto_NextSysEx.Visible = False
        '
        'DgvMIDI
        '
        Me.DgvMIDI.AllowUserToResizeRows = False
        Me.DgvMIDI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DgvMIDI.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        Me.DgvMIDI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvMIDI.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.AdresseHexa, Me.DtTimeHexa, Me.DtTimeValue, Me.EventHexa, Me.Ch, Me.Description, Me.Value})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.BlanchedAlmond
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.SaddleBrown
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgvMIDI.DefaultCellStyle = DataGridViewCellStyle1
        Me.DgvMIDI.Location = New System.Drawing.Point(12, 30)
        Me.DgvMIDI.Name = "DgvMIDI"
        Me.DgvMIDI.Size = New System.Drawing.Size(997, 424)
        Me.DgvMIDI.TabIndex = 10
        '
        'AdresseHexa
        '
        Me.AdresseHexa.HeaderText = "Adresse"
        Me.AdresseHexa.Name = "AdresseHexa"
        Me.AdresseHexa.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AdresseHexa.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.AdresseHexa.Width = 70
        '
        'DtTimeHexa
        '
        Me.DtTimeHexa.HeaderText = "Delta (hexa)"
        Me.DtTimeHexa.Name = "DtTimeHexa"
        Me.DtTimeHexa.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DtTimeValue
        '
        Me.DtTimeValue.HeaderText = "Delta"
        Me.DtTimeValue.Name = "DtTimeValue"
        Me.DtTimeValue.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'EventHexa
        '
        Me.EventHexa.HeaderText = "Evénement (hexa)"
        Me.EventHexa.Name = "EventHexa"
        Me.EventHexa.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Ch
        '
        Me.Ch.HeaderText = "Ch"
        Me.Ch.Name = "Ch"
        Me.Ch.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Ch.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Description
        '
        Me.Description.HeaderText = "Description"
        Me.Description.Name = "Description"
        Me.Description.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Description.Width = 85
        '
        'Value
        '
        Me.Value.HeaderText = "Value"
        Me.Value.Name = "Value"
        Me.Value.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'FrmView_MIDI_Events
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1012, 456)
        Me.Controls.Add(Me.DgvMIDI)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "FrmView_MIDI_Events"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MIDI Events"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DgvMIDI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MENU_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MENU_File_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MENU_Goto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MENU_Goto_BegTrack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MENU_Goto_EndTrack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MENU_Goto_NextTrack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DgvMIDI As System.Windows.Forms.DataGridView
    Friend WithEvents MENU_Goto_BegFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MENU_Goto_Track As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MENU_CbTracksNames As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AdresseHexa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DtTimeHexa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DtTimeValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EventHexa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ch As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MENU_Goto_NextSysEx As ToolStripMenuItem
End Class
End Namespace
