' A square rotary knob control that holds a Single value kept between Minimum and Maximum, changed
' by the mouse wheel, by dragging vertically, or reset by double-click. OnPaint maps the value
' onto a 280-degree arc starting at 130 degrees. It fills a sector and draws a pointer at the same
' angle over three concentric discs whose sizes are fractions of the width. resetValue is shared
' state: UpdateResetValue recomputes it when Mode, Minimum, Maximum or DoubleClickValue change,
' double-click applies it, and in Balance mode the sector is empty at that value. The mouse
' handlers keep pressed, hovered and lastMousePos so that drags act only while the button is down
' over the control.
Imports System.ComponentModel

Namespace CustomControls
Public Class PotControl
    ''' <summary>
    ''' Standard fills the sector from the start of the arc up to the value; Balance fills it
    ''' between the value and the arc's midpoint, so it grows either way from centre.
    ''' </summary>
    Public Enum PotMode As Byte
        Standard
        Balance
    End Enum
    Public Delegate Sub ValueChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub HoverStateChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MouseReleasedHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub ResetRequestedHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MousePressedHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event ResetRequested As ResetRequestedHandler
    Public Event HoverStateChanged As HoverStateChangedHandler
    Public Event MousePressed As MousePressedHandler
    Public Event MouseReleased As MouseReleasedHandler
    Public Event ValueChanged As ValueChangedHandler
    Private ReadOnly captions As List(Of String) = New List(Of String) From {Localization.StringTable.SureToDeleteExistingExports(), Localization.StringTable.setImage()}
    ''' <summary>
    ''' Full sweep of the arc in degrees; it also caps Maximum, so Maximum can never exceed 280.
    ''' </summary>
    Private Const MaxAngle As Int32 = 280
    ''' <summary>
    ''' Whole-number value applied on double-click; in Balance mode also the value at which no
    ''' sector is drawn.
    ''' </summary>
    Private resetValue As Int32
    ''' <summary>
    ''' Mouse position at the last press or processed move, used as the origin of each vertical drag
    ''' delta.
    ''' </summary>
    Private lastMousePos As Point
    Public Sub New()
        InitializeComponent()
        ' Double buffering with all painting done in OnPaint avoids flicker, since every change
        ' repaints the whole control.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        modeValue = PotMode.Standard
        redrawEnabled = True
        ' Computed here so resetValue already matches Standard mode and the default
        ' DoubleClickValue of 80 before any property is set.
        Me.UpdateResetValue()
    End Sub
    <Category("FensaRex_Pot"), _
     Description("Mode de fonctionnement (Standard ou Balance)"), _
     DefaultValue(PotMode.Standard)> _
    Public Property Mode() As PotMode
        Get
            Return modeValue
        End Get
        Set(ByVal value As PotMode)
            modeValue = value
            ' Switching mode changes how resetValue is derived, so it is recomputed before
            ' repainting.
            Me.UpdateResetValue()
            Me.Invalidate()
        End Set
    End Property
    Private modeValue As PotMode = PotMode.Standard
    <Category("FensaRex_Pot"), _
     Description("Autorise au pas le dessin automatique sur changement de propriété"), _
     DefaultValue(True)> _
    Public Property AutoRedraw() As Boolean
        Get
            Return redrawEnabled
        End Get
        Set(ByVal value As Boolean)
            redrawEnabled = value
            ' Turning it off only suppresses painting; turning it on repaints at once so that
            ' changes made in the meantime appear.
            If (redrawEnabled) Then Me.Invalidate()
        End Set
    End Property
    Private redrawEnabled As Boolean = True
    <Category("FensaRex_Pot"), _
     Description("Valeur courante"), _
     DefaultValue(GetType(Single), "80.0F")> _
    Public Shadows Property Value() As Single
        Get
            Return currentValue
        End Get
        Set(ByVal value As Single)
            ' Kept within Minimum to Maximum. ValueChanged is raised even when the value is unchanged.
            currentValue = Math.Max(minValue, Math.Min(value, maxValue))
            Me.Invalidate()
            RaiseEvent ValueChanged(Me, New EventArgs)
        End Set
    End Property
    Private maxValue As Single = 100.0F
    Private currentValue As Single = 80.0F
    Private minValue As Single = 0.0F
    <Category("FensaRex_Pot"), _
     Description("Valeur Mini"), _
     DefaultValue(0)> _
    Public Property Minimum() As Int32
        Get
            Return CInt(minValue)
        End Get
        Set(ByVal value As Int32)
            ' Minimum is kept between 0 and the current Maximum, so a Minimum above Maximum makes
            ' them equal, and OnPaint's sweep then stays 0.
            minValue = Math.Max(0.0F, Math.Min(value, maxValue))
            Me.UpdateResetValue()
            Me.Invalidate()
        End Set
    End Property
    <Category("FensaRex_Pot"), _
     Description("Valeur Maxi"), _
     DefaultValue(GetType(Single), "100.0F")> _
    Public Property Maximum() As Int32
        Get
            Return CInt(maxValue)
        End Get
        Set(ByVal value As Int32)
            ' Maximum is kept between Minimum and MaxAngle; with Minimum 0, setting 500 stores 280
            ' and setting -5 stores 0.
            maxValue = Math.Min(MaxAngle, Math.Max(value, minValue))
            Me.UpdateResetValue()
            Me.Invalidate()
        End Set
    End Property
    <Category("FensaRex_Pot"), _
     Description("Valeur sur DoubleClic"), _
     DefaultValue(GetType(Single), "80.0F")> _
    Public Shadows Property DoubleClickValue() As Single
        Get
            Return dblClickValue
        End Get
        Set(ByVal value As Single)
            dblClickValue = value
            ' In Standard mode CInt rounds to the nearest even integer on halves, so 2.5 gives 2.
            Me.UpdateResetValue()
        End Set
    End Property
    ''' <summary>
    ''' Field initializers run in declaration order, so this copies currentValue's default of 80.
    ''' </summary>
    Private dblClickValue As Single = currentValue
    <Category("FensaRex_Pot"), _
     Description("Incrément sur MouseWheel"), _
     DefaultValue(1)> _
    Public Property WheelStep() As Int32
        Get
            Return wheelIncrement
        End Get
        Set(ByVal value As Int32)
            ' Used only by the wheel handler, as the change per wheel event whatever the size of
            ' Delta.
            wheelIncrement = value
        End Set
    End Property
    Private wheelIncrement As Int32 = 1
    <Category("FensaRex_Pot"), _
     Description("Incrément sur MouseMove"), _
     DefaultValue(1)> _
    Public Property MoveStep() As Single
        Get
            Return moveIncrement
        End Get
        Set(ByVal value As Single)
            ' Value change per pixel of vertical drag; fractional steps are allowed.
            moveIncrement = value
        End Set
    End Property
    Private moveIncrement As Single = 1
    <Category("FensaRex_Pot"), _
     Description("Autorise MouseWheel"), _
     DefaultValue(True)> _
    Public Property WheelEnabled() As Boolean
        Get
            Return wheelAllowed
        End Get
        Set(ByVal value As Boolean)
            wheelAllowed = value
        End Set
    End Property
    Private wheelAllowed As Boolean = True
    <Category("FensaRex_Pot"), _
     Description("Mouse est Down")> _
    Public ReadOnly Property IsMouseDown() As Boolean
        Get
            ' pressed is set by MouseDown and cleared by MouseUp.
            Return pressed
        End Get
    End Property
    Private pressed As Boolean = False
    <Category("FensaRex_Pot"), _
     Description("Mouse est Over")> _
    Public ReadOnly Property IsMouseOver() As Boolean
        Get
            Return hovered
        End Get
    End Property
    Private hovered As Boolean = False
    <Category("FensaRex_Pot"), _
     Description("Epaisseur des traits des secteur"), _
     DefaultValue(GetType(Single), "0.1F")> _
    Public Property SectorLineWidth() As Single
        Get
            Return sectorWidth
        End Get
        Set(ByVal value As Single)
            ' Used twice: as the pen width of each sector ray, and multiplied by Width as the
            ' inset of the gradient disc from the edge.
            sectorWidth = value
            Me.Invalidate()
        End Set
    End Property
    Private sectorWidth As Single = 0.1
    <Category("FensaRex_Pot"), _
     Description("Diamètre de l'anneau"), _
     DefaultValue(GetType(Single), "0.12F")> _
    Public Property RingDiameter() As Single
        Get
            Return ringSize
        End Get
        Set(ByVal value As Single)
            ' Fraction of Width added to the inset between the gradient disc and the dark ring
            ' fill.
            ringSize = value
            Me.Invalidate()
        End Set
    End Property
    Private ringSize As Single = 0.12
    <Category("FensaRex_Pot"), _
     Description("Diamètre du chapeau"), _
     DefaultValue(GetType(Single), "0.07F")> _
    Public Property CapDiameter() As Single
        Get
            Return capSize
        End Get
        Set(ByVal value As Single)
            ' Fraction of Width added once more to the inset for the light cap.
            capSize = value
            Me.Invalidate()
        End Set
    End Property
    Private capSize As Single = 0.07
    <Category("FensaRex_Pot"), _
     Description("Distance centre / début trait"), _
     DefaultValue(GetType(Single), "0.15F")> _
    Public Property IndexStart() As Single
        Get
            Return lineStart
        End Get
        Set(ByVal value As Single)
            ' Fraction of the radius where the pointer begins; 0.15 on a width of 100 puts it 7.5
            ' px from the centre.
            lineStart = value
            Me.Invalidate()
        End Set
    End Property
    Private lineStart As Single = 0.15
    <Category("FensaRex_Pot"), _
     Description("Distance centre / fin trait"), _
     DefaultValue(GetType(Single), "0.4F")> _
    Public Property IndexEnd() As Single
        Get
            Return lineEnd
        End Get
        Set(ByVal value As Single)
            lineEnd = value
            Me.Invalidate()
        End Set
    End Property
    Private lineEnd As Single = 0.4
    <Category("FensaRex_Pot"), _
     Description("Epaisseur du trait sur le chapeau (Impair)"), _
     DefaultValue(5)> _
    Public Property IndexThickness() As Int32
        Get
            Return lineThickness
        End Get
        Set(ByVal value As Int32)
            lineThickness = value
            ' The pointer is drawn as thickness \ 2 lines either side of its angle, so an odd
            ' count keeps it centred. A setting of 4 becomes 5, drawing at pointerAngle ± 2.
            If (lineThickness > 0 AndAlso App.Globals.IsEven(lineThickness)) Then lineThickness += 1
            Me.Invalidate()
        End Set
    End Property
    Private lineThickness As Int32 = 5
    <Category("FensaRex_Pot"), _
     Description("Couleur du trait d'index"), _
     DefaultValue(GetType(Color), "Black")> _
    Public Property IndexColor() As Color
        Get
            Return lineColor
        End Get
        Set(ByVal value As Color)
            lineColor = value
            Me.Invalidate()
        End Set
    End Property
    Private lineColor As Color = Color.Black
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' With AutoRedraw off nothing is drawn, not even the background, and the base OnPaint,
        ' which raises the Paint event, is skipped too.
        If (Not AutoRedraw) Then Return
        ' half is both the centre x and y and the radius, which relies on the square size kept by
        ' Pot_SizeChanged.
        Dim half As Single = Me.Width \ 2, inset As Int32 = 0, sweep As Int32 = 0
        ' Arc length in degrees. With Minimum 0, Maximum 100 and Value 80 this gives 280 * 80 /
        ' 100 = 224. It is skipped at the minimum or when Minimum equals Maximum, so the arc is
        ' then 0.
        If (currentValue <> minValue AndAlso maxValue <> minValue) Then sweep = MaxAngle * (currentValue - minValue) / (maxValue - minValue)
        With e.Graphics
            .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            .Clear(Me.BackColor)
            Select Case modeValue
                Case PotMode.Standard
                    ' Standard mode draws one ray from the centre to the rim per whole degree from
                    ' 130 to the pointer angle, and the rays together form the filled sector; at
                    ' sweep 0 a single ray at 130 is still drawn.
                    For x As Int32 = 130 To 130 + sweep
                        .DrawLine(New Pen(Me.ForeColor, sectorWidth), half + 1, half + 1, half - 1 + (half - 2) * CSng(App.Globals.CosDeg(x)), half - 1 + (half - 2) * CSng(App.Globals.SinDeg(x)))
                    Next x
                Case Else
                    ' Compares the value rounded to a whole number, so with resetValue 50 a value
                    ' of 50.3 draws no sector.
                    Select Case CInt(currentValue)
                        Case resetValue
                        ' 270 is 130 + 140, the pointer angle at half of the 280-degree sweep.
                        ' With Minimum 0, Maximum 100, resetValue 50 and Value 25, sweep is 70, so
                        ' rays run from 200 up to 270.
                        Case Is < resetValue
                            For x As Int32 = 130 + sweep To 270
                                .DrawLine(New Pen(Me.ForeColor, sectorWidth), half + 1, half + 1, half - 1 + (half - 2) * CSng(App.Globals.CosDeg(x)), half - 1 + (half - 2) * CSng(App.Globals.SinDeg(x)))
                            Next x
                        ' With the same range and Value 75, sweep is 210, so rays run from 270 to
                        ' 340.
                        Case Is > resetValue
                            For x As Int32 = 270 To 130 + sweep
                                .DrawLine(New Pen(Me.ForeColor, sectorWidth), half + 1, half + 1, half - 1 + (half - 2) * CSng(App.Globals.CosDeg(x)), half - 1 + (half - 2) * CSng(App.Globals.SinDeg(x)))
                            Next x
                    End Select
            End Select
            ' Each disc is inset further by a fraction of Width. With Width 100 and the defaults
            ' the insets are 10, then 22, then 29, and each rectangle subtracts 2 more to stay
            ' inside the control.
            inset += CInt(Me.Width * sectorWidth)
            Dim discRect As Rectangle = New Rectangle(inset, inset, Me.Width - (2 * inset) - 2, Me.Height - (2 * inset) - 2)
            Dim p0 As Point = New Point(discRect.Left, discRect.Top)
            Dim p1 As Point = New Point(discRect.Left + discRect.Width, discRect.Bottom)
            ' The gradient runs diagonally from the disc's top-left to its bottom-right, from
            ' light to dark.
            Using l0 As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(p0, p1, Color.LightGray, Color.FromArgb(255, 62, 64, 72))  'Create start and ending point and create the object
                .FillEllipse(l0, discRect)
            End Using
            inset += CInt(Me.Width * ringSize)
            Using b0 As New SolidBrush(Color.FromArgb(255, 62, 64, 72))
                .FillEllipse(b0, New Rectangle(inset, inset, Me.Width - (2 * inset) - 2, Me.Height - (2 * inset) - 2))
            End Using
            inset += CInt(Me.Width * capSize)
            .FillEllipse(Brushes.LightGray, New Rectangle(inset, inset, Me.Width - (2 * inset) - 2, Me.Height - (2 * inset) - 2))
            If (lineThickness > 0) Then
                ' Uses the same angle as the end of the Standard sector, so the pointer lines up
                ' with the arc's edge.
                Dim pointerAngle As Int32 = 130 + sweep
                For x As Int32 = pointerAngle - lineThickness \ 2 To pointerAngle + lineThickness \ 2
                    ' Each ray runs from half * lineStart to half * lineEnd from the centre; with
                    ' width 100 and the defaults that is 7.5 to 20 px. The fan of 2-px rays gives
                    ' the pointer its thickness.
                    .DrawLine(New Pen(lineColor, 2), CSng(half + (half * lineStart) * App.Globals.CosDeg(x)), CSng(half + (half * lineStart) * App.Globals.SinDeg(x)),
                             CSng(half + (half * lineEnd) * App.Globals.CosDeg(x)), CSng(half + (half * lineEnd) * App.Globals.SinDeg(x)))
                Next x
            End If
        End With
        MyBase.OnPaint(e)
    End Sub
    ''' <summary>
    ''' Called from the constructor and the Mode, Minimum, Maximum and DoubleClickValue setters.
    ''' </summary>
    Private Sub UpdateResetValue()
        ' The Balance reset is the middle of the range, rounded up when the span is odd, offset by
        ' Minimum. Minimum 0 and Maximum 101 give span 101 and reset 51; Minimum 10 and Maximum
        ' 100 give 45 + 10 = 55.
        If (modeValue = PotMode.Balance) Then
            Dim span As Int32 = CInt(maxValue - minValue)
            resetValue = CInt((If(App.Globals.IsEven(span), span \ 2, (span + 1) \ 2)) + minValue)
        Else
            ' In Standard mode the double-click target is DoubleClickValue rounded to an integer.
            resetValue = CInt(dblClickValue)
        End If
    End Sub
    ''' <summary>
    ''' Acts only in Balance mode and sets the field directly, so it neither clamps, repaints nor
    ''' raises ValueChanged.
    ''' </summary>
    Public Sub ApplyResetValue()
        If (modeValue = PotMode.Balance) Then
            currentValue = resetValue
        End If
    End Sub
    Private Sub Pot_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SizeChanged
        ' Rounds both sides down to even numbers, then forces the height to equal the width so
        ' OnPaint can use Width \ 2 as both centre and radius; 101 by 60 becomes 100 by 60, then
        ' 100 by 100.
        Me.Size = New Size((Me.Size.Width \ 2) * 2, (Me.Size.Height \ 2) * 2)
        Me.Width = Me.Size.Width
        Me.Height = Me.Width
        Me.Invalidate()
    End Sub
    Private Sub Pot_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.BackColorChanged, MyBase.ForeColorChanged
        Me.Invalidate()
    End Sub
    Private Sub Pot_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseWheel
        If (wheelAllowed) Then
            ' Only the sign of Delta matters, and zero counts as a decrease. Clamping here lets
            ' the check below skip setting Value at a limit, which would otherwise raise
            ' ValueChanged again.
            Dim newValue As Single = If(e.Delta > 0, Math.Min(currentValue + wheelIncrement, maxValue), Math.Max(currentValue - wheelIncrement, minValue))
            If (newValue <> currentValue) Then Me.Value = newValue
        End If
    End Sub
    Private Sub Pot_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseMove
        ' Acts only while the button is down over the control and the position has actually
        ' changed.
        If (hovered AndAlso New Point(e.X, e.Y) <> lastMousePos AndAlso pressed) Then
            ' Screen y grows downward, so dragging up raises the value: moving from y 50 to 40
            ' with MoveStep 1 adds 10.
            Dim newValue As Single = currentValue - ((e.Y - lastMousePos.Y) * moveIncrement)
            If (newValue > maxValue) Then newValue = maxValue
            If (newValue < minValue) Then newValue = minValue
            ' Moving the origin on every processed move makes each change relative to the previous
            ' event, not to the press point; horizontal-only moves update it without changing the
            ' value.
            lastMousePos = New Point(e.X, e.Y)
            If (newValue <> currentValue) Then Me.Value = newValue
        End If
    End Sub
    Private Sub Pot_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseEnter
        hovered = True
        ' Enter and leave raise the same event, so handlers read IsMouseOver to tell them apart.
        RaiseEvent HoverStateChanged(Me, e)
    End Sub
    Private Sub Pot_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseLeave
        hovered = False
        RaiseEvent HoverStateChanged(Me, e)
    End Sub
    Private Sub Pot_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
        ' Records the press point so the first drag delta is measured from here.
        lastMousePos = New Point(e.X, e.Y)
        pressed = True
        RaiseEvent MousePressed(Me, e)
    End Sub
    Private Sub Pot_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp
        pressed = False
        ' MousePressed is also raised on release, after pressed is cleared, so its handlers see
        ' IsMouseDown False; MouseReleased follows.
        RaiseEvent MousePressed(Me, e)
        RaiseEvent MouseReleased(Me, e)
    End Sub
    Private Sub Pot_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DoubleClick
        ' Goes through the Value property, so in both modes resetValue is clamped, repainted and
        ' reported through ValueChanged.
        Me.Value = resetValue
    End Sub
End Class
End Namespace
