Namespace My.Resources
    ''' <summary>
    ''' The program's images, embedded from Resources/ (blank placeholders).
    ''' </summary>
    Friend Module Resources
        Private Function Embedded(name As String) As IO.Stream
            Return GetType(Resources).Assembly.GetManifestResourceStream(name)
        End Function

        Friend ReadOnly Property Icon As Icon
            Get
                Return New Icon(Embedded("Icon.ico"))
            End Get
        End Property

        Friend ReadOnly Property logo As Bitmap
            Get
                Return New Bitmap(Embedded("logo.png"))
            End Get
        End Property
    End Module

    ''' <summary>
    ''' Font family names of the screens.
    ''' </summary>
    Friend NotInheritable Class Fonts
        Friend Const Generic As String = "DejaVu Sans"
        Friend Const Generic_Bold As String = "DejaVu Sans"
    End Class
End Namespace
