Imports System.ComponentModel

Namespace App
Public Class MIDIMeter

#Region "Constantes et énumérations"

	Private Const ckValMax As Double = UShort.MaxValue		' 65535

	Public Enum LevelScale As Byte
		Logarithmic = 0 ' perceived volume
		Linear = 1 ' linear amplitude
	End Enum

#End Region

#Region "Déclaration des champs"

	'Champs privés liés à une propriété publique
	'Ces champs privés conservent la valeur réelle des propriétés, tandis que des propriétés publiques définies par l'utilisateur
	'retournent int (usable), avec gestion logique, de la valeur du champ.
	'L'extension des propriétés pour tout inclure (valeur min et max) est réservée pour les propriété publiques de la classe.

	Private scaleMode As LevelScale = LevelScale.Linear			' Affichage en échelle Lin ou log

	Private levelMin As Integer = 0								' Level Min
	Private levelValue As Double = 0							'valeur actuelle
	Private levelMax As Double = ckValMax						' Level Max
	Private levelStep As Double = ckValMax / levelMax			'		 Pas de variation
	Private decreasePeriod As Integer = 70						' periode Timer Decrease
	Private decreaseRatio As Integer = 90						'Ratio Decrease
	Private maskColor As Color = BackColor						'		  couleur du masque

#End Region

#Region "Propriétés liées aux champs"

	<Category("MIDIMeter"), Description("Affichage en échelle Lin ou log")>
	Public Property ScaleType As LevelScale
		Get
			Return scaleMode
		End Get
		Set(ByVal NewValue As LevelScale)
			scaleMode = NewValue
			UpdateMask()
		End Set
	End Property

	<Category("MIDIMeter"), Description("Couleur de fond de PbMask")>
	Public Property MaskBackColor As Color
		Get
			Return maskColor
		End Get
		Set(ByVal NewValue As Color)
			maskColor = NewValue
			PbMask.BackColor = maskColor
		End Set
	End Property

	<Category("MIDIMeter"), Description("Level Max [NbLedsMax..65535]")>
	Public Property Maximum As Integer
		Get
			Return CInt(levelMax)
		End Get
		Set(ByVal NewValue As Integer)
			levelMax = Math.Max(1, Math.Min(NewValue, CInt(ckValMax)))
			levelStep = ckValMax / levelMax
			UpdateMask()
		End Set
	End Property

	<Category("MIDIMeter"), Description("Level Min (>= 0)")>
	Public Property Minimum As Integer
		Get
			Return levelMin
		End Get
		Set(ByVal NewValue As Integer)
			levelMin = Math.Max(0, NewValue)
			UpdateMask()
		End Set
	End Property

	<Category("MIDIMeter"), Description("Level affiché [Min..Max]")>
	Public Property Level As Integer
		Get
			Return CInt(levelValue)
		End Get
		Set(ByVal NewValue As Integer)
			If NewValue <> levelValue Then
				levelValue = Math.Max(levelMin, Math.Min(NewValue, levelMax))
				UpdateMask()
			End If
		End Set
	End Property

	<Category("MIDIMeter"), Description("Periode Timer Decrease (10 a 200 mS)")>
	Public Property DecreaseInterval As Integer
		Get
			Return decreasePeriod
		End Get
		Set(ByVal NewValue As Integer)
			decreasePeriod = Math.Max(10, Math.Min(NewValue, 200))
			DecreaseTimer.Interval = decreasePeriod
			UpdateMask()
		End Set
	End Property

	<Category("MIDIMeter"), Description("Ratio Decrease (70% a 99%)")>
	Public Property DecreasePercent As Integer
		Get
			Return decreaseRatio
		End Get
		Set(ByVal NewValue As Integer)
			decreaseRatio = Math.Max(70, Math.Min(NewValue, 99))
		End Set
	End Property

#End Region

#Region "Méthode d'initialisation"

	Public Sub New()

		InitializeComponent()
		SetStyle(ControlStyles.DoubleBuffer, True)
		SetStyle(ControlStyles.UserPaint, True)
		SetStyle(ControlStyles.AllPaintingInWmPaint, True)

		'Init Colour et Timer
		PbMask.BackColor = maskColor
		With DecreaseTimer
			.Interval = decreasePeriod
			.Enabled = True
		End With

	End Sub

	Private Sub UpdateMask()

		'Amplitudes
		PbMask.Height = CInt(PbBarGraph.Height * (levelMax - levelValue) / levelMax)

	End Sub

#End Region

#Region "Méthodes de la classe"

	'Couleur
	Private Sub Meter_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.BackColorChanged
		PbMask.BackColor = maskColor
	End Sub

	'Resize
	Private Sub Meter_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged

		With PbBarGraph
			.Location = New Point(0, 0)
			.Size = Me.Size
		End With
		With PbMask
			.Location = New Point(0, 0)
			.Size = Me.Size
		End With

	End Sub

	'Timer
	Private Sub DecreaseTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecreaseTimer.Tick

		'Update
		DecreaseTimer.Stop()
		levelValue *= (decreaseRatio / 100)        'Décrémente
		If levelValue <= levelMin Then levelValue = levelMin  'Au mini
		UpdateMask()
		DecreaseTimer.Start()

	End Sub

#End Region

End Class
End Namespace
