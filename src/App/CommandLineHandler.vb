Option Compare Text

Namespace App
Module CommandLineHandler
    Public Sub HandleArguments()

        '  Voir s'il y a un argument 
        Dim args As String() = System.Environment.GetCommandLineArgs

        '  Ne prend en compte que les arguments et non pas le path
        If args.Length = 2 Then

            ' 2e paramètre seulement
            If Not System.String.IsNullOrEmpty(args(1).Trim) Then
                ' Option Compare Text makes this comparison case-insensitive. Exactly one argument
                ' is accepted, counting the executable path as the first.
                If args(1).Trim.ToLower = Localization.StringTable.짙짻() Then
                    Globals.WriteRegistryValue(Localization.StringTable.짓(), True)
                    Globals.WriteRegistryValue(Localization.StringTable.쨻(), True)

                    Globals.StatsLog.WriteLog(LogCategory.Exiting)

                    ' Blocks until the dialog closes.
                    Call My.Forms.Feedback.ShowDialog()
                End If
            End If

        End If
    End Sub
End Module
End Namespace
