' Shared lookup lists for log files: category names, and the file-name prefixes that the upload
' worker accepts.
Imports Localization

Namespace App
Module LogCategories

    Public ReadOnly CategoryNames As New List(Of String) From {StringTable.쨆, StringTable.짯, StringTable.짝, StringTable.쨏, StringTable.징, StringTable.짇, StringTable.짿, StringTable.쨬, StringTable.쨫, StringTable.쨒}

    ''' <summary>
    ''' Each value is used as an index into CategoryNames, so the enum and that list must keep the
    ''' same order.
    ''' </summary>
    Public Enum LogCategory As Integer
        General
        DailyStart
        Debug
        Trace
        Exiting
        Warning
        Failure
        DailyUsage
        Crash
        Other
    End Enum

    Public ReadOnly LogFilePrefixes As New List(Of String) From {StringTable.쨕, StringTable.짤, StringTable.짬, StringTable.쨄}
End Module
End Namespace
