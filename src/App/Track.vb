Imports System.ComponentModel

Namespace App
''' <summary>
''' The channel "track" on the Mixer
''' - you can define : Tracks displayed or Masters;
''' - Display of the level meter
''' </summary>
Public Class Track
    Private ReadOnly trackLabels As New List(Of String) From {Localization.StringTable.짚짶(), Localization.StringTable.짚쨂()} ' Some literals
    Private _mode As ChannelMode = ChannelMode.Standard
    Private _soloOn As Boolean

    ''' <summary>
    ''' Define the mode of operation
    ''' Standard or Master
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ChannelMode
        ''' <summary>
        ''' Standard is 0, so a strip is standard by default.
        ''' </summary>
        Master = 1
        Standard = 0
    End Enum

    <Category("Track"),
   Description("Mode de fonctionnement de la tranche (Standard ou Master)")>
    Public Property Mode() As ChannelMode
        Get
            Return _mode
        End Get
        Set(value As ChannelMode)
            _mode = value
            UpdateAudible() ' Master strips are always audible
            UpdateLayout()
        End Set
    End Property

    ''' <summary>
    ''' Get Name On LblName
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    <Category("Track"),
     Description("Nom de la tranche")>
    Public Property NameA() As String
        Set(value As String)
            Me.LblName.Text = value
            LblName.Invalidate()
        End Set
        Get
            Return Me.LblName.Text
        End Get
    End Property

    <Category("Track"),
     Description("Couleur du trait sur le curseur")>
    Public Property BaseLineColorA() As Color
        Set(value As Color)
            Me.Fader.LineColor = value
        End Set
        Get
            Return Me.Fader.LineColor
        End Get
    End Property

    ' Fader level
    Private _level As Integer
    ''' <summary>
    ''' The field starts at the empty value 4095, but the setter does not run for it. The label
    ''' keeps its designer text until PatchNumber is assigned.
    ''' </summary>
    Private _patch As Integer = 4095       ' Patch Number (MIDI value 0..127 and DRUM)
    Private _audible As Boolean = True   ' if the track is audible (not mute and not solo)
    Private _levelRatio As Single          ' Coefficient to display Level 
    ''' <summary>
    ''' This flag is lowered while values are loaded from outside, so the change events only report
    ''' user actions.
    ''' </summary>
    Private _raiseEvents As Boolean = True     ' avoid raising events when init or reset

    ''' <summary>
    ''' Number of Patch affected on track
    ''' </summary>
    ''' <remarks>(0..127) and DRUM</remarks>
    <Category("Track"),
      Description("Numéro de patch affecté à la tranche. -1 = DRUM &hFFF = Vide")>
    Public Property PatchNumber As Integer
        Get
            Return _patch
        End Get
        Set(value As Integer)
            _patch = value
            Select Case _patch
                ' -1 is the DRUM value named in the property description and shows a fixed label.
                Case -1
                    setInstrument.Invoke(Localization.StringTable.짚쨙())

                ' 4095 clears the instrument label.
                Case 4095 'Sort de l'ordonnancement
                    setInstrument.Invoke(String.Empty)
                Case Else
                    ' Only the low seven bits index the instrument list, so 130 shows entry 2 and
                    ' -2 shows entry 126.
                    setInstrument.Invoke(EvvoBex.MidiPorts.Instruments(_patch And 127))
            End Select

            Me.LblInstV.Invalidate()

        End Set
    End Property

    ''' <summary>
    ''' If the track is Audible (Not mute and not not solo)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>ReadOnly</remarks>
    <Category("Audible"),
     Description("Son audible sur la tranche")>
    Public ReadOnly Property IsAudible As Boolean
        Get
            Return _audible
        End Get
    End Property

    ''' <summary>
    ''' Return the percent Track Level (Fader)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>0..1</remarks>
    <Category("Track"),
     Description("Pourcentage de niveau (0..1)")>
    Public ReadOnly Property LevelPercent As Single
        Get
            ' This is the fader value as a fraction of its maximum, for example 64 / 127 ≈ 0.504.
            Return CSng(Me.Fader.CurrentValue / Me.Fader.Maximum)
        End Get
    End Property

    Private _solo As Boolean = False ' Solo On Solo Off
    <Category("Track"),
     Description("Tranche Solo")>
    Public Property Solo As Boolean
        Set(value As Boolean)
            ' No SoloToggled is raised here, only the badge and IsAudible are updated.
            _solo = value
            ' Badges 0 and 1 are used as solo off and on, and 2 and 3 as mute off and on.
            Me.PbSolo.Image = If(_solo, SharedState.Badges(1), SharedState.Badges(0))
            UpdateAudible()
        End Set
        Get
            Return _solo
        End Get
    End Property

    ''' <summary>
    ''' A strip cannot see the others. SoloOn has to be set on every strip whenever any strip's solo
    ''' state changes, or IsAudible stays stale.
    ''' </summary>
    <Category("Track"),
     Description("Une tranche au moins est Solo")>
    Public WriteOnly Property SoloOn As Boolean
        Set(value As Boolean)
            _soloOn = value
            UpdateAudible()
        End Set
    End Property

    Private _mute As Boolean = False ' Mute On Mute Off
    <Category("Track"),
     Description("Tranche Mute")>
    Public Property Mute As Boolean
        Set(value As Boolean)
            _mute = value
            Me.PbMute.Image = If(_mute, SharedState.Badges(3), SharedState.Badges(2))
            UpdateAudible() ' Manage IsAudible
        End Set
        Get
            Return _mute
        End Get
    End Property

    ''' <summary>
    ''' MouseWheel allowed (up and down)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    <Category("Track"),
     Description("MouseWheel autorisé")>
    Public Property AllowWheel() As Boolean
        Set(value As Boolean)
            Me.Fader.MouseWheelEnabled = value
        End Set
        Get
            Return Me.Fader.MouseWheelEnabled
        End Get
    End Property

    ''' <summary>
    ''' Value Mini for Track Level
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    <Category("Track"),
     Description("Valeur mini du fader")>
    Public Property MinimumLevel() As Integer
        Set(value As Integer)
            Me.Fader.Minimum = value
        End Set
        Get
            Return Me.Fader.Minimum
        End Get
    End Property

    ''' <summary>
    ''' Value Maxi for Track Level
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    <Category("Track"),
     Description("Valeur maxi du fader")>
    Public Property MaximumLevel() As Integer
        Set(value As Integer)
            Me.Fader.Maximum = value
        End Set
        Get
            Return Me.Fader.Maximum
        End Get
    End Property

    ''' <summary>
    ''' Fader value on double click
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    <Category("Track"),
     Description("Valeur du fader sur DoubleClic")>
    Public Property DefaultLevel() As Integer
        Set(value As Integer)
            Me.Fader.DoubleClickValue = value
        End Set
        Get
            Return Me.Fader.DoubleClickValue
        End Get
    End Property

    ''' <summary>
    ''' Value of the Chorus, set without raising the event
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    <Category("Track"),
     Description("Valeur de Chorus")>
    Public Property ChorusValue() As Integer
        Set(value As Integer)
            ' The flag stops ChorusChanged from echoing a value the host set itself. It relies on
            ' the pot raising ValueChanged during the assignment.
            _raiseEvents = False
            Me.PotChorus.Value = value
            _raiseEvents = True
        End Set
        Get
            Return CInt(Me.PotChorus.Value)
        End Get
    End Property

    ''' <summary>
    ''' Value of the Reverb, set without raising the event
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    <Category("Track"),
     Description("Valeur de Reverb")>
    Public Property ReverbValue() As Integer
        Set(value As Integer)
            _raiseEvents = False
            Me.PotReverb.Value = value
            _raiseEvents = True
        End Set
        Get
            Return CInt(Me.PotReverb.Value)
        End Get
    End Property

    ''' <summary>
    ''' Value of the Pan, set without raising the event
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    <Category("Track"),
     Description("Valeur de Panoramique")>
    Public Property PanVal() As Integer
        Set(value As Integer)
            _raiseEvents = False
            Me.PotPan.Value = value
            _raiseEvents = True
        End Set
        Get
            Return CInt(Me.PotPan.Value)
        End Get
    End Property

    ''' <summary>
    ''' Value of the fader, set without raising the event
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    <Category("Track"),
     Description("Valeur du fader")>
    Public Property Level() As Integer
        Set(value As Integer)
            _raiseEvents = False
            ' _level is set before the fader so the getter returns the requested value even if no
            ' ValueChanged follows.
            _level = value
            Me.Fader.CurrentValue = _level
            ' The flag is raised again before DoEvents runs pending messages, so a fader change
            ' made by the user in that window still raises FaderChanged.
            _raiseEvents = True
            Application.DoEvents()
        End Set
        Get
            Return _level
        End Get
    End Property


    ''' <summary>
    ''' Design New Track and define ColorEvents
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        '  Cet appel est requis par le concepteur. 
        InitializeComponent()

        setInstrument = Sub(text As String)
                            Me.LblInstV.Text = text
                        End Sub
        setMeter = Sub(value As Integer)
                       ' The incoming level is scaled by the fader position. With the fader at 64
                       ' of 127 the ratio is about 0.504, so an input of 100 draws 50 on the
                       ' meter. _levelRatio is only refreshed in Fader_ValueChanged.
                       Me.VuMeter.Level = CInt(value * _levelRatio)
                   End Sub
        clearMeter = Sub()
                         Me.VuMeter.Level = 0
                     End Sub
        setFader = Sub(value As Integer)
                       ' The flag is lowered around the assignment so that the value received from
                       ' outside is not raised back as FaderChanged. This only holds if the fader
                       ' raises ValueChanged during the assignment.
                       _raiseEvents = False
                       Me.Fader.CurrentValue = value
                       _raiseEvents = True
                   End Sub

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent(). 
        Me.Fader.SliderSize = New System.Drawing.Size(15, 32)
        Me.Fader.TrackColor = Color.Gray
        Me.LblInstV.Left += 1

        Me.LblInstV.BackColor = Color.Black

        Me.BorderStyle = Windows.Forms.BorderStyle.None
        Me.PnlMeter.BorderStyle = Windows.Forms.BorderStyle.None
        LblName.ForeColor = Color.White
        LblName.BackColor = BackColor

        ' These are attached after InitializeComponent, so the designer's start values on the pots
        ' raise no events.
        AddHandler Me.PotChorus.ValueChanged, AddressOf PotChorus_ValueChanged
        AddHandler Me.PotReverb.ValueChanged, AddressOf PotReverb_ValueChanged
        AddHandler Me.PotPan.ValueChanged, AddressOf PotPan_ValueChanged


        ' The fader is set before its handler is attached, so this start value raises no
        ' FaderChanged. _level is copied by hand for the same reason, and the handler is then run
        ' once so that _levelRatio and the value label start from this value.
        Me.Fader.CurrentValue = 80
        _level = Me.Fader.CurrentValue
        AddHandler Me.Fader.ValueChanged, AddressOf Fader_ValueChanged
        Fader_ValueChanged(Me.Fader, EventArgs.Empty)
        ' With the defaults (standard, no solo anywhere, not muted) this leaves the strip audible.
        UpdateAudible()  ' Initialise Solo ok
        ' This is needed even if Mode is never set, so that the master buttons start hidden on
        ' a standard strip.
        UpdateLayout()  ' Set Visibility Track or Master

    End Sub

    Private ReadOnly setInstrument As NameHandler
    ''' <summary>
    ''' Set the instrument label from any thread
    ''' </summary>
    ''' <param name="text"></param>
    ''' <remarks></remarks>
    Public Sub json_Label(ByVal text As String)
        If Me.InvokeRequired Then
            ' BeginInvoke queues the call on the UI thread without waiting, so the label may
            ' change after this method returns.
            Me.BeginInvoke(setInstrument, New Object() {text})
        Else
            setInstrument.Invoke(text)
        End If
    End Sub

    Private ReadOnly setMeter As MeterHandler
    ''' <summary>
    ''' Draw Value Vu meter 
    ''' </summary>
    ''' <param name="value">Value</param>
    ''' <remarks></remarks>
    Public Sub json_Vol(ByVal value As Integer)

        If Me.InvokeRequired Then
            Me.BeginInvoke(setMeter, New Object() {value})
        Else
            setMeter.Invoke(value)
        End If

    End Sub

    Private ReadOnly clearMeter As ClearMeterHandler
    ''' <summary>
    ''' RAZ the VuMeter
    ''' </summary>
    ''' <remarks>.</remarks>
    Public Sub json_Raz()
        If Me.InvokeRequired Then
            ' The clear delegate takes no argument, so an empty argument array is passed.
            Me.BeginInvoke(clearMeter, New Object() {})
        Else
            clearMeter.Invoke()
        End If
    End Sub

    Private ReadOnly setFader As FaderSetHandler
    ''' <summary>
    ''' Load Fader with value readed
    ''' Latch Flag for avoid Event when receipt Value
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks>.</remarks>
    Public Sub json_Level(ByVal value As Integer)
        If Me.InvokeRequired Then
            Me.BeginInvoke(setFader, New Object() {value})
        Else
            setFader.Invoke(value)
        End If
    End Sub

    Private Sub LblInstV_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles LblInstV.Paint
        ' The label is hidden on master strips, so nothing is drawn then.
        If Me.LblInstV.Visible = False Then
            Return
        End If

        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        ' The label is painted by hand to draw the instrument name top to bottom, 4 px below its
        ' top edge, over its own back colour.
        g.Clear(CType(sender, Label).BackColor)
        Dim brush As New SolidBrush(DirectCast(sender, Label).ForeColor), format As New StringFormat With {.FormatFlags = StringFormatFlags.DirectionVertical}
        g.DrawString(
                 DirectCast(sender, Label).Text,
                 DirectCast(sender, Label).Font,
                 brush,
                 New PointF(0.0F, 4.0F),
                 format)
        brush.Dispose() : format.Dispose()
    End Sub

    Private Sub UpdateLayout()
        Dim isStandard As Boolean = (_mode = ChannelMode.Standard)

        Me.PnlMeter.Visible = isStandard ' Meter
        Me.LblInstV.Visible = isStandard ' Instrument
        Me.PotChorus.Visible = isStandard ' Chorus
        Me.LblChorus.Visible = isStandard ' Chorus Title 
        Me.PotReverb.Visible = isStandard ' Reverb
        Me.LblReverb.Visible = isStandard ' Reverb Title
        Me.PotPan.Visible = isStandard ' Pan
        Me.LblPan.Visible = isStandard ' Pan Title
        Me.PbMute.Visible = isStandard ' Mute
        Me.PbSolo.Visible = isStandard ' Solo

        ' Master buttons
        Me.BtnMasterResetChorus.Visible = Not isStandard
        Me.BtnMasterResetReverb.Visible = Not isStandard
        Me.BtnMasterResetPan.Visible = Not isStandard
        Me.BtnMasterResetSolo.Visible = Not isStandard
        Me.BtnMasterResetMute.Visible = Not isStandard
        Me.BtnMasterSetMute.Visible = Not isStandard
        Select Case _mode

            Case ChannelMode.Standard
                ' The meter panel is kept as wide as the fader so both columns line up.
                Me.PnlMeter.Width = Me.Fader.Width
                Me.PbMute.Left = Me.PnlMeter.Left + 1 ' Mute Button
                Me.PbSolo.Left = Me.PnlMeter.Left + 1 ' Solo Button
                ' Width Track on Fader
                Me.Width = Me.Fader.Left + Me.Fader.Width + 3

            Case ChannelMode.Master
                ' Basic Design
                Me.Width = 50
                With Me.Fader
                    .Width = Me.Width - 6 ' Width
                    .SliderSize = New Size(25, 32)
                End With

                Me.LblName.Width = Me.Width - 3
                ' Master mode overwrites the name label with a fixed string, so a NameA value set
                ' earlier is lost.
                Me.LblName.Text = Localization.StringTable.짚쨂()

                ' All four buttons are centred using the chorus button's width, which matches the
                ' others at 40. For example, (50 - 40) \ 2 = 5.
                Me.BtnMasterResetChorus.Left = (Me.Width - Me.BtnMasterResetChorus.Width) \ 2
                Me.BtnMasterResetReverb.Left = (Me.Width - Me.BtnMasterResetChorus.Width) \ 2
                Me.BtnMasterResetPan.Left = (Me.Width - Me.BtnMasterResetChorus.Width) \ 2
                Me.BtnMasterResetSolo.Left = (Me.Width - Me.BtnMasterResetChorus.Width) \ 2

                ' The two mute buttons sit side isStandard side under the solo reset. At 20 px each,
                ' set-mute starts at 5 + 20 = 25.
                Me.BtnMasterResetMute.Left = Me.BtnMasterResetSolo.Left
                Me.BtnMasterSetMute.Size = Me.BtnMasterResetMute.Size
                Me.BtnMasterSetMute.Top = Me.BtnMasterResetMute.Top
                Me.BtnMasterSetMute.Left = Me.BtnMasterResetMute.Left + Me.BtnMasterResetMute.Width
        End Select

        ' The value label follows the strip width, for example 46 px on a master strip.
        Me.LblFaderValue.Width = Me.Width - 4

    End Sub

    ''' <summary>
    ''' Master strips are always audible. On a standard strip, mute always wins. When any strip is
    ''' soloed, only soloed strips play; for example, solo on with mute on is still silent.
    ''' </summary>
    Private Sub UpdateAudible()

        If _mode = ChannelMode.Standard Then
            If _soloOn Then
                _audible = _solo And Not _mute ' One Solo at least and Not mute For Track play the Instrument
            Else
                _audible = Not _mute        ' No Solo and ok no mute
            End If
        Else
            _audible = True
        End If
    End Sub

    ''' <summary>
    ''' The strip colour is pushed down to the child controls, since the designer gave them their
    ''' own colours.
    ''' </summary>
    Private Sub Track_BackColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.BackColorChanged
        Me.LblChorus.BackColor = BackColor
        Me.PotChorus.BackColor = BackColor
        Me.LblReverb.BackColor = BackColor
        Me.PotReverb.BackColor = BackColor
        Me.LblPan.BackColor = BackColor
        Me.PotPan.BackColor = BackColor
        Me.Fader.BackColor = BackColor
        LblName.ForeColor = ForeColor
        LblName.BackColor = BackColor
    End Sub

    Private Sub Track_ForeColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ForeColorChanged
        Me.LblChorus.ForeColor = ForeColor
        Me.LblReverb.ForeColor = ForeColor
        Me.LblPan.ForeColor = ForeColor
        Me.Fader.ForeColor = ForeColor

        Me.LblName.ForeColor = ForeColor
        ' Reset buttons keep black text whatever ForeColor is, to stay readable on their coloured
        ' backgrounds.
        Me.BtnMasterResetChorus.ForeColor = Color.Black
        Me.BtnMasterResetReverb.ForeColor = Color.Black
        Me.BtnMasterResetPan.ForeColor = Color.Black
        Me.BtnMasterResetSolo.ForeColor = Color.Black
        Me.BtnMasterResetMute.ForeColor = Color.Black
        Me.BtnMasterSetMute.ForeColor = Color.Black

    End Sub

    Private Sub Fader_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        _level = Me.Fader.CurrentValue
        ' "/" is floating division in VB, so 64 / 127 gives about 0.504 rather than 0.
        _levelRatio = CSng(Me.Fader.CurrentValue / Me.Fader.Maximum)
        ' The percent shown is rounded by CInt. For example, 64 of 127 gives 50.39, shown as 50,
        ' and 127 of 127 shows 100.
        Me.LblFaderValue.Text = CInt((Me.Fader.CurrentValue / Me.Fader.Maximum) * 100).ToString

        UpdateAudible() ' Manage IsAudible

        If _raiseEvents Then
            RaiseEvent FaderChanged(Me, e)
        End If

    End Sub

    Private Sub LblInstV_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LblInstV.DoubleClick
        ' CInt of an empty Tag gives 0, so an untagged label raises the event. Only a Tag of 9
        ' suppresses it.
        If CInt(Me.LblInstV.Tag) <> 9 Then
            RaiseEvent InstrumentDoubleClick(Me, e)
        End If

    End Sub

    Private Sub PotChorus_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If _raiseEvents Then
            RaiseEvent ChorusChanged(Me, e)
        End If
    End Sub

    Private Sub PotReverb_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If _raiseEvents Then
            RaiseEvent ReverbChanged(Me, e)
        End If
    End Sub

    Private Sub PotPan_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If _raiseEvents Then
            RaiseEvent PanChanged(Me, e)
        End If

    End Sub

    'Changement de l'état Solo
    Private Sub PbSolo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PbSolo.Click
        ' Unlike the Solo setter, a click raises SoloToggled. The setter stays silent so the host
        ' can set state without an echo.
        _solo = Not _solo
        Me.PbSolo.Image = If(_solo, SharedState.Badges(1), SharedState.Badges(0))

        UpdateAudible() ' Test si toucher Son

        RaiseEvent SoloToggled(Me, e)
    End Sub

    Private Sub PbMute_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PbMute.Click
        _mute = Not _mute
        Me.PbMute.Image = If(_mute, SharedState.Badges(3), SharedState.Badges(2))

        UpdateAudible() ' Test si toucher Son

        RaiseEvent MuteToggled(Me, e)

    End Sub

    Private Sub BtnMasterResetChorus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMasterResetChorus.Click
        RaiseEvent MasterResetChorus(Me, e)
    End Sub

    Private Sub BtnMasterResetReverb_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMasterResetReverb.Click
        RaiseEvent MasterResetReverb(Me, e)
    End Sub

    Private Sub BtnMasterResetPan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMasterResetPan.Click
        RaiseEvent MasterResetPan(Me, e)
    End Sub

    Private Sub BtnMasterResetSolo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMasterResetSolo.Click
        RaiseEvent MasterResetSolo(Me, e)
    End Sub

    Private Sub BtnMasterResetMute_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMasterResetMute.Click
        RaiseEvent MasterResetMute(Me, e)
    End Sub

    Private Sub BtnMasterSetMute_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMasterSetMute.Click
        RaiseEvent MasterSetMute(Me, e)
    End Sub

    Public Event InstrumentDoubleClick As ValueDoubleClickHandler
    Public Event ChorusChanged As ChorusChangedHandler
    Public Event ReverbChanged As ReverbChangedHandler
    Public Event PanChanged As PanChangedHandler
    Public Event SoloToggled As SoloToggledHandler
    Public Event MuteToggled As MuteToggledHandler
    Public Event FaderChanged As FaderChangedHandler
    Public Event MasterResetMute As ResetMuteHandler
    Public Event MasterSetMute As SetMuteHandler
    Public Event MasterResetSolo As ResetSoloHandler
    Public Event MasterResetPan As ResetPanHandler
    Public Event MasterResetChorus As ResetChorusHandler
    Public Event MasterResetReverb As ResetReverbHandler

    Public Delegate Sub ResetPanHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ValueDoubleClickHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MuteToggledHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub PanChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ResetChorusHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub FaderChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ChorusChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MeterHandler(ByVal value As Integer)
    Public Delegate Sub ResetSoloHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ReverbChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ResetReverbHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub FaderSetHandler(ByVal value As Integer)
    Public Delegate Sub SoloToggledHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub NameHandler(ByVal text As String)
    Public Delegate Sub ClearMeterHandler()
    Public Delegate Sub SetMuteHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ResetMuteHandler(ByVal sender As Object, ByVal e As EventArgs)

End Class
End Namespace
