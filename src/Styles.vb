''' <summary>
''' Theme manager: one shared Styler holds the current theme and paints forms, their controls and
''' their components with its colours.
''' </summary>
Public NotInheritable Class Styles
    Public Shared ReadOnly Instance As New Styler()

    ''' <summary>
    ''' Text and background colours of a theme.
    ''' </summary>
    Public Class Palette
        Public Property Texte As Color
        Public Property Fond As Color
    End Class

    Public Class Styler
        Private ReadOnly themes As New Dictionary(Of String, Palette)(StringComparer.OrdinalIgnoreCase) From {
            {"Light", New Palette With {.Texte = SystemColors.ControlText, .Fond = SystemColors.Control}},
            {"Dark", New Palette With {.Texte = Color.Gainsboro, .Fond = Color.FromArgb(45, 45, 48)}}}
        Private themeName As String = "Light"

        ''' <summary>
        ''' Colours of the current theme; a name that is not a theme gives the light one.
        ''' </summary>
        Public ReadOnly Property Style_Du_Programme As Palette
            Get
                Return If(themes.ContainsKey(themeName), themes(themeName), themes("Light"))
            End Get
        End Property

        Public ReadOnly Property IsDarkMode As Boolean
            Get
                Return String.Equals(themeName, "Dark", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>
        ''' Makes the named theme current.
        ''' </summary>
        Public Sub Apply(name As String)
            themeName = name
        End Sub

        ''' <summary>
        ''' Paints the theme chooser.
        ''' </summary>
        Public Sub Apply(combo As ComboBox)
            Paint(combo, False)
        End Sub

        ''' <summary>
        ''' Paints the form named by key, and with recurse all its controls.
        ''' </summary>
        Public Sub Apply(form As Form, recurse As Boolean, key As String)
            Paint(form, recurse)
        End Sub

        ''' <summary>
        ''' Paints the menus among a form's components; components may be Nothing.
        ''' </summary>
        Public Sub Apply(form As Form, components As ComponentModel.ComponentCollection)
            If components Is Nothing Then Exit Sub
            For Each item As Control In components.OfType(Of ToolStrip)()
                Paint(item, False)
            Next
        End Sub

        ''' <summary>
        ''' End of session: the preferences, the theme among them, are stored.
        ''' </summary>
        Public Sub Save()
            Core.PreferencesModule.Instance.Save()
        End Sub

        Private Sub Paint(target As Control, recurse As Boolean)
            target.BackColor = Style_Du_Programme.Fond
            target.ForeColor = Style_Du_Programme.Texte
            If recurse Then
                For Each child As Control In target.Controls
                    Paint(child, True)
                Next
            End If
        End Sub
    End Class
End Class
