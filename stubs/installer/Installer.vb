' Stand-in for the program's installer, the file the update check downloads and starts: it only says
' that it ran, and where from.
Module Installer

    Function Main() As Integer
        System.Console.WriteLine("Installer stand-in ran: " & System.Reflection.Assembly.GetExecutingAssembly().Location)
        Return 0
    End Function

End Module
