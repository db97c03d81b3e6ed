' Implements a vertical fader control whose thumb is the PbSlider picture box and whose value is
' always read back from that box's Top. Dragging, the mouse wheel and PlaceSlider all move Top
' directly, while double-click and the CurrentValue setter turn a value into a Top. Each change of
' Top fires LocationChanged, which recomputes mValue and raises ValueChanged. mUsableHeight ties
' all of this together: PlaceSlider sets it, and the value mapping, the drag and wheel limits and
' the painted track and ticks all depend on it.
Option Explicit On
Option Strict On
Option Compare Binary

Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace App
''' <summary>
''' Vertical fader. The value is derived from the thumb's Top: Top 1 gives Maximum and Top
''' mUsableHeight gives Minimum.
''' </summary>
Public Class Fader

    ''' <summary>
    ''' Smallest Top the thumb may take, which maps to Maximum; the largest is mUsableHeight, which
    ''' maps to Minimum.
    ''' </summary>
    Const MinimumTop As Integer = 1
    Private mSliderSize As Size = New Size(15, 32)
    Private mMaximum As Integer = 100
    Private mValue As Integer = 50
    Private mMinimum As Integer = 0
    Private mDoubleClickValue As Integer = 50
    Private mWheelEnabled As Boolean = True
    Private mWheelIncrement As Integer = 1
    Private mTrackColor As Color = Color.Gray
    Private mLineColor As Color = Color.DarkGray
    Private mMouseOver As Boolean = False

    Private mLastPoint As Point
    ''' <summary>
    ''' Also used as the largest allowed Top, so it must be recomputed whenever the control or thumb
    ''' size changes.
    ''' </summary>
    Private mUsableHeight As Integer       ' Hauteur "utile" (en pixels) pour l'échelle
    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event HoverChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' Je n'utilise pas Resize(Sender as Obkect, e as EventArgs) car la variable
        ' mUsableHeight n'est pas initiaisée encore
        PlaceSlider()

    End Sub
    ''' <summary>
    ''' Centers the thumb and recomputes the usable height. Moving the thumb here raises
    ''' LocationChanged, so every resize also recomputes the value and raises ValueChanged. For
    ''' example, Height 132 with a 32 px thumb gives Top 50 and mUsableHeight 99.
    ''' </summary>
    Private Sub PlaceSlider()
        With PbSlider
            .Left = (Me.Width - .Width) \ 2 - 1
            .Top = (Me.Height - .Height) \ 2
            mUsableHeight = Me.Height - .Height - 1
        End With
        Invalidate()
    End Sub

    Private Sub UpdateValueFromSlider()
        ' Span between the two end positions of Top, at least 1 so a single position gives Minimum.
        Dim découpage As Integer = Math.Max(1, mUsableHeight - 1)
        With PbSlider
            ' Linear map from Top to value. With mUsableHeight 100, Minimum 0 and Maximum 100: Top
            ' 1 gives 99/99*100 = 100, Top 100 gives 0, and Top 50 gives 50.5, which CInt rounds
            ' to 50.
            Dim valeurF As Single = CSng(mMinimum + (mMaximum - mMinimum) * (mUsableHeight - .Top) / découpage)

            ' Clamped again because Top can be outside 1..mUsableHeight, for example after
            ' PlaceSlider centers the thumb in a very short control.
            mValue = CInt(Math.Min(Math.Max(mMinimum, valeurF), mMaximum))
        End With
        RaiseEvent ValueChanged(Me, New EventArgs())
    End Sub


    <Category("BbS_Fader")> _
    <Description("Dimension du Curseur")> _
    <DefaultValue(GetType(Size), "15, 32")> _
    Public Property SliderSize() As Size
        Get
            Return Me.mSliderSize
        End Get
        Set(ByVal Value As Size)
            Me.mSliderSize = Value
            Me.PbSlider.Size = Me.mSliderSize
            PlaceSlider()
        End Set
    End Property

    <Category("BbS_Fader")> _
<Description("Couleur de la glissiere du curseur")> _
<DefaultValue(GetType(Color), "Gray")> _
    Public Property TrackColor() As Color
        Get
            Return Me.mTrackColor
        End Get
        Set(ByVal Value As Color)
            Me.mTrackColor = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("BbS_Fader")> _
    <Description("Couleur du trait sur le curseur (Transparent = pas de trait)")> _
    <DefaultValue(GetType(Color), "DarkGray")> _
    Public Property LineColor() As Color
        Get
            Return Me.mLineColor
        End Get
        Set(ByVal Value As Color)
            Me.mLineColor = Value
            Me.Refresh()
        End Set
    End Property



    <Category("BbS_Fader")> _
    <Description("Valeur Minimun")> _
    <DefaultValue(GetType(Integer), "0")> _
    Public Property Minimum() As Integer
        Get
            Return Me.mMinimum
        End Get
        Set(ByVal Value As Integer)
            Me.mMinimum = Value
        End Set
    End Property

    <Category("BbS_Fader")> _
    <Description("Valeur courante")> _
    <DefaultValue(GetType(Integer), "50")> _
    Public Property CurrentValue() As Integer
        Get
            Return Me.mValue
        End Get
        Set(ByVal Value As Integer)
            ' Clamped to Minimum..Maximum before it is placed.
            Dim limité As Integer = Math.Max(Me.mMinimum, Math.Min(Value, Me.mMaximum))
            Me.mValue = limité
            Dim découpage As Integer = mUsableHeight - 1
            Dim valeurS As Single = CSng((limité - Me.mMinimum) / (Me.mMaximum - Me.mMinimum))

            ' Inverse of UpdateValueFromSlider. With mUsableHeight 100, value 50 gives 100 -
            ' 0.5*99 = 50.5, which CInt rounds to Top 50. The LocationChanged handler then
            ' overwrites mValue with the value recomputed from that Top, so rounding can shift it
            ' by one.
            PbSlider.Top = CInt(Me.mUsableHeight - (valeurS * découpage))
        End Set
    End Property

    <Category("BbS_Fader")> _
    <Description("Valeur Maximum")> _
    <DefaultValue(GetType(Integer), "100")> _
    Public Property Maximum() As Integer
        Get
            Return Me.mMaximum
        End Get
        Set(ByVal Value As Integer)
            ' Like Minimum, this only stores the bound. The thumb is not moved and the value is
            ' not recomputed until Top next changes.
            Me.mMaximum = Value
        End Set
    End Property

    <Category("BbS_Fader")> _
    <Description("Valeur sur DoubleClic")> _
    <DefaultValue(GetType(Integer), "50")> _
    Public Property DoubleClickValue() As Integer
        Get
            Return Me.mDoubleClickValue
        End Get
        Set(ByVal Value As Integer)
            Me.mDoubleClickValue = Value
        End Set
    End Property

    <Category("BbS_Fader")> _
    <Description("Autorise Mouse Wheel")> _
    <DefaultValue(True)> _
    Public Property MouseWheelEnabled() As Boolean
        Get
            Return Me.mWheelEnabled
        End Get
        Set(ByVal Value As Boolean)
            Me.mWheelEnabled = Value
        End Set
    End Property

    <Category("BbS_Fader")> _
    <Description("Incrément sur MouseWheel")> _
    <DefaultValue(1)> _
    Public Property WheelIncrement() As Integer
        Get
            Return Me.mWheelIncrement
        End Get
        Set(ByVal Value As Integer)
            Me.mWheelIncrement = Value
        End Set
    End Property

    <Category("BbS_Fader")> _
<Description("Indique si la souris est sur le controle")> _
<DefaultValue(False)> _
    Public ReadOnly Property IsMouseOver() As Boolean
        Get
            Return Me.mMouseOver
        End Get
    End Property

    Private Sub Fader_SizeChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Keeps the width even so that Width \ 2 - 1 and the thumb's centering offset line up.
        ' Changing Width raises SizeChanged again, so PlaceSlider runs twice.
        If (Globals.IsOdd(Me.Width)) Then Me.Width -= 1
        PlaceSlider()
    End Sub

    Private Sub Fader_BackColorChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
        Me.Invalidate()
    End Sub

    Private Sub Fader_ForeColorChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.ForeColorChanged
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim graph As Graphics = e.Graphics

        graph.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        graph.Clear(Me.BackColor)

        ' Trait central
        Dim trackPen As New Pen(mTrackColor, 3)
        ' The track runs from the thumb's center at Top 1 to its center at Top mUsableHeight, so
        ' it spans exactly the range the thumb's midline can reach.
        graph.DrawLine(trackPen, _
                       New Point(Me.Width \ 2 - 1, CInt(1 + PbSlider.Height / 2)), _
                       New Point(Me.Width \ 2 - 1, CInt(mUsableHeight + PbSlider.Height / 2)))
        trackPen.Dispose()

        ' Dessin de la graduation

        Dim pasGraduation As Integer = (mUsableHeight - 1) \ 10
        Dim tickY As Integer
        Dim tickPen As New Pen(Me.ForeColor, 1)

        For y As Integer = 0 To 10
            tickY = CInt(1 + PbSlider.Height / 2 + (pasGraduation * y))

            ' Short ticks on each side of the track, running from just outside the thumb's edges
            ' to a few pixels away from the 3 px track line.
            graph.DrawLine(tickPen, New Point(Me.PbSlider.Left - 3, tickY), New Point(Me.Width \ 2 - 1 - 6, tickY))
            graph.DrawLine(tickPen, New Point(Me.Width \ 2 - 1 + 5, tickY), New Point(Me.PbSlider.Left + Me.PbSlider.Width + 2, tickY))
        Next y
        tickPen.Dispose()

        Const decalage As Integer = 2

        graph = Nothing

        With PbSlider
            If mLineColor <> System.Drawing.Color.Transparent Then
                ' Draws into the thumb's own Image, so PbSlider must have an image. The line stays
                ' in that bitmap, and setting LineColor to Transparent later stops further drawing
                ' but does not erase it.
                Dim ograph As Graphics = Graphics.FromImage(.Image)
                Dim linePen As New Pen(mLineColor, 3)
                ograph.DrawLine(linePen, _
                               New Point(0, CInt(.Height / 2 - decalage)), _
                               New Point(.Width, CInt(.Height / 2 - decalage)))
                ograph.Flush()
                linePen.Dispose()
                ograph.Dispose()
            End If
        End With

        MyBase.OnPaint(e)
    End Sub


    ' Déplacement du curseur dans le picturebox
    Private Sub PbSlider_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PbSlider.MouseDown
        ' Screen coordinates are used so the measured movement does not depend on the thumb moving
        ' under the cursor.
        mLastPoint = MousePosition
    End Sub

    Private Sub PbSlider_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PbSlider.MouseMove
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        Dim actuel As Point
        actuel = MousePosition
        If actuel.Y = mLastPoint.Y Then Exit Sub

        ' Moves Top by the cursor's vertical travel, clamped to MinimumTop..mUsableHeight.
        Dim courant As Integer = Math.Min(Math.Max(MinimumTop, PbSlider.Top + (actuel.Y - mLastPoint.Y)), mUsableHeight)

        If courant = PbSlider.Top Then Exit Sub
        ' mLastPoint advances only when the thumb actually moves. After the cursor passes an end,
        ' the thumb does not come back until the cursor returns to the point where the thumb hit
        ' that end.
        mLastPoint = actuel
        PbSlider.Top = courant
    End Sub

    Private Sub Fader_MouseWheel(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If mWheelEnabled = False Then Exit Sub

        ' Wheel up (positive Delta) lowers Top and so raises the value. The increment is in pixels
        ' of Top, so with mUsableHeight 100 and range 0..100 one notch of 1 changes the value by
        ' about 1.
        Dim courant As Integer = Math.Min(Math.Max(MinimumTop, PbSlider.Top + If(e.Delta > 0, -mWheelIncrement, mWheelIncrement)), mUsableHeight)
        If courant = PbSlider.Top Then Exit Sub
        PbSlider.Top = courant
    End Sub

    Private Sub PbSlider_LocationChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PbSlider.LocationChanged
        UpdateValueFromSlider()
    End Sub

    Private Sub PbSlider_DoubleClick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PbSlider.DoubleClick
        ' Goes through the CurrentValue setter, so the double-click value is clamped and placed
        ' like any assigned value.
        CurrentValue = mDoubleClickValue
    End Sub

    ''' <summary>
    ''' Both the thumb and the control itself are handled. Moving between them can therefore raise
    ''' HoverChanged more than once, and the flag ends up reflecting whichever event arrives last.
    ''' </summary>
    Private Sub PbSlider_MouseEnter(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PbSlider.MouseEnter, Me.MouseEnter
        mMouseOver = True
        RaiseEvent HoverChanged(Me, e)
    End Sub

    Private Sub PbSlider_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PbSlider.MouseLeave, Me.MouseLeave
        mMouseOver = False
        RaiseEvent HoverChanged(Me, e)
    End Sub

End Class
End Namespace
