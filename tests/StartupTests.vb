''' <summary>
''' Checks what the program's start-up leaves behind and how it stops. After the single start, the
''' machine id is 36 hex digits and hyphens, one registry value reads False, the documents and log
''' folders exist and every badge is loaded. RecordFirstRun is called outside xunit's context after
''' two registry values are reset and any old log removed. It flips both values, stores today's date
''' and writes one log file named after the first category; a second call writes none. A copy of the
''' output folder missing its sixth required file, launched under mono, must show a window titled
''' App and keep running without creating mono's registry folder.
''' </summary>
Public Class StartupTests
    <Fact>
    Public Sub StartRecordsMachineAndFirstRunAndMakesTheFolders()
        TestHost.EnsureStarted()
        Assert.Matches("^[0-9A-F-]{36}$", App.Globals.MachineId)
        Assert.Equal("False", CStr(App.Globals.ReadRegistryValue(Localization.StringTable.쨻, True)))
        Assert.True(Directory.Exists(App.Globals.DocumentsAppFolder))
        Assert.True(Directory.Exists(App.Globals.StatsLog.LogFolder))
        Assert.True(App.SharedState.Badges.All(Function(badge) badge IsNot Nothing))
    End Sub

    <Fact>
    Public Sub FirstRunIsRecordedOnceWithItsStatisticsFile()
        TestHost.EnsureStarted()
        Dim folder As String = App.Globals.StatsLog.LogFolder
        Dim installFile As String = Directory.GetFiles(folder).SingleOrDefault(Function(f) f.EndsWith(App.LogCategories.CategoryNames(0) & Localization.StringTable.짘))
        If installFile IsNot Nothing Then File.Delete(installFile)
        App.Globals.WriteRegistryValue(Localization.StringTable.쨻, True)
        App.Globals.WriteRegistryValue(Localization.StringTable.짓, False)
        TestHost.WithoutContext(AddressOf App.Updater.RecordFirstRun)
        Assert.Equal("False", CStr(App.Globals.ReadRegistryValue(Localization.StringTable.쨻, True)))
        Assert.Equal("True", CStr(App.Globals.ReadRegistryValue(Localization.StringTable.짓, False)))
        Assert.Equal(Date.Today.ToString(Localization.StringTable.짹), CStr(App.Globals.ReadRegistryValue(Localization.StringTable.짉, "")))
        Dim written As String() = Directory.GetFiles(folder).Where(Function(f) f.EndsWith(App.LogCategories.CategoryNames(0) & Localization.StringTable.짘)).ToArray()
        Assert.Single(written)
        File.Delete(written(0))
        ' Not a first run any more: nothing is recorded again.
        TestHost.WithoutContext(AddressOf App.Updater.RecordFirstRun)
        Assert.False(Directory.GetFiles(folder).Any(Function(f) f.EndsWith(App.LogCategories.CategoryNames(0) & Localization.StringTable.짘)))
    End Sub

    <Fact>
    Public Sub MissingRequiredFileStopsTheStartWithItsMessage()
        Dim copy As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(copy)
        For Each f As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            File.Copy(f, Path.Combine(copy, Path.GetFileName(f)))
        Next
        File.Delete(Path.Combine(copy, App.AppInfo.RequiredFiles(5)))
        Dim start As New ProcessStartInfo("mono", "App.exe") With {.WorkingDirectory = copy, .UseShellExecute = False}
        start.EnvironmentVariables("HOME") = copy
        Using app As Process = Process.Start(start)
            ' The message box, captioned with the program's name, shows and the start waits on it
            ' (End follows once it is answered) before the machine is recorded.
            Dim search As Process = Process.Start(New ProcessStartInfo("xdotool", "search --sync --onlyvisible --pid " & app.Id & " --name ^App$") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Assert.True(search.WaitForExit(60000))
            Assert.NotNull(search.StandardOutput.ReadLine())
            Assert.False(app.WaitForExit(2000))
            Assert.False(Directory.Exists(Path.Combine(copy, ".mono", "registry")))
            app.Kill()
        End Using
    End Sub
End Class
