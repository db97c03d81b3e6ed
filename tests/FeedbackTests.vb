Imports Localization

Public Class FeedbackTests
    ''' <summary>
    ''' What the survey's Quit leaves: one feedback file in the statistics folder with the header,
    ''' the answers in the order Feedback passes them, and the report.
    ''' </summary>
    <Fact>
    Public Sub QuitLeavesOneFeedbackFileWithAnswersHeaderAndReport()
        TestHost.EnsureStarted()
        Dim folder As String = App.Globals.StatsLog.LogFolder
        ' The folder is listed before the write so that the new file can be found by difference;
        ' Single then also proves that exactly one file was added.
        Dim before As String() = Directory.GetFiles(folder)
        App.Globals.StatsLog.WriteFeedback(True, False, "other tool", False, True, False, "me@example.org", "too slow")
        Dim written As String = Directory.GetFiles(folder).Except(before).Single()
        Try
            Assert.StartsWith(StringTable.짚짨, Path.GetFileName(written))
            Dim lines As String() = File.ReadAllLines(written)
            Assert.Equal(StringTable.짛, lines(0))
            Assert.Contains(StringTable.짚쨻.PadRight(25) & StringTable.쨋쨗 & App.Globals.MachineId, lines)
            ' The answers start two lines past the StringTable.짚짖 line. If that line were missing,
            ' IndexOf would give -1 and the comparison below would read from the second line and
            ' fail.
            Dim answers As Integer = Array.IndexOf(lines, StringTable.짚짖) + 2
            ' Each checkbox or text answer is its label padded to 25 characters, the
            ' StringTable.쨋쨗 separator and the value, in the order of the arguments above. The
            ' seventh line is fixed, and the mail and comment lines have no padding.
            Assert.Equal({StringTable.짚짴.PadRight(25) & StringTable.쨋쨗 & "True",
                          StringTable.짚짒.PadRight(25) & StringTable.쨋쨗 & "False",
                          StringTable.짚쨨.PadRight(25) & StringTable.쨋쨗 & "other tool",
                          StringTable.짚쨩.PadRight(25) & StringTable.쨋쨗 & "False",
                          StringTable.짚쨥.PadRight(25) & StringTable.쨋쨗 & "True",
                          StringTable.짚쨖.PadRight(25) & StringTable.쨋쨗 & "False",
                          StringTable.짟,
                          StringTable.짚쨴 & "me@example.org",
                          StringTable.짚쨛 & "too slow"}, lines.Skip(answers).Take(9))
            Assert.Contains(StringTable.쨋쨄 & App.Globals.AppShortName, lines)
            ' The Model Name line uses a plain ": " separator instead of the one from StringTable,
            ' and its value is the OutputDevice preference.
            Assert.Contains("Model Name".PadRight(25) & ": " & Core.PreferencesModule.Instance.OutputDevice, lines)
        Finally
            ' The file is deleted even when an assertion fails, so the next run lists the folder
            ' in the same state.
            File.Delete(written)
        End Try
    End Sub
End Class
