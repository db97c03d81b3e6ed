' Stand-in for the Sanford.Multimedia.Midi package, which no registry serves: the one type the code names.
Namespace Sanford.Multimedia.Midi
    Public Class OutputDevice
    End Class
End Namespace
