Imports Microsoft.Win32
Imports Localization
Imports App

''' <summary>
''' The library calls no screen starts: recent-items list, session log, usage-statistics writer
''' and the Globals helpers they rest on.
''' </summary>
Public Class LibraryTests
    ''' <summary>
    ''' "N" formats the GUID as 32 hex digits without dashes, so each call gives a new temp path.
    ''' The folder is not created here.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Return Path.Combine(Path.GetTempPath(), "LibraryTests" & Guid.NewGuid().ToString("N"))
    End Function

    ''' <summary>
    ''' Available is used because Visible reads False for any item whose owner is not shown;
    ''' Available gives the state that was set on the item.
    ''' </summary>
    Private Shared Function Shown(items As List(Of ToolStripMenuItem)) As String
        Return String.Join("|", items.Where(Function(i) i.Available).Select(Function(i) i.Text))
    End Function

    <Fact>
    Public Sub RecentListKeepsTheNewestThreeAcrossReloads()
        Dim key As String = "Software\LibraryTests\Recent"
        Dim menu As New List(Of ToolStripMenuItem) From {New ToolStripMenuItem(), New ToolStripMenuItem(), New ToolStripMenuItem()}
        Dim separator As New ToolStripSeparator()
        Dim list As New RecentItemList With {.SetRegistryKeyPath = key, .SetMenuItems = menu, .SetSeparator = separator}
        ' On a key with no entries, Load shows no items and hides the separator.
        list.Load()
        Assert.Equal("", Shown(menu))
        Assert.False(separator.Available)
        For Each entry As String In {"a.mid", "b.mid", "c.mid", "d.mid"}
            list.Add(entry)
        Next
        ' With three menu slots, the four additions keep the newest first and a.mid drops off.
        Assert.Equal("d.mid|c.mid|b.mid", Shown(menu))
        Assert.True(separator.Available)

        ' A new list on the same key reads the saved entries back; a repeated entry moves to the front.
        Dim menu2 As New List(Of ToolStripMenuItem) From {New ToolStripMenuItem(), New ToolStripMenuItem(), New ToolStripMenuItem()}
        Dim separator2 As New ToolStripSeparator()
        Dim reloaded As New RecentItemList With {.SetRegistryKeyPath = key, .SetMenuItems = menu2, .SetSeparator = separator2}
        reloaded.Load()
        Assert.Equal("d.mid|c.mid|b.mid", Shown(menu2))
        ' Re-adding an entry that is already listed moves it to the front without a duplicate, and
        ' the others shift down.
        reloaded.Add("b.mid")
        Assert.Equal("b.mid", reloaded.FirstItem)
        Assert.Equal("b.mid|d.mid|c.mid", Shown(menu2))
        reloaded.Remove("d.mid")
        reloaded.Remove("c.mid")
        Assert.Equal("b.mid", Shown(menu2))
        Assert.True(separator2.Available)
        ' Removing the last entry also hides the separator.
        reloaded.Remove("b.mid")
        Assert.False(separator2.Available)
        ' Loading again after the removals gives an empty FirstItem, so the removals were stored
        ' as well; this also leaves the key empty for the next run.
        reloaded.Load()
        Assert.Equal("", reloaded.FirstItem)
    End Sub

    <Fact>
    Public Sub SessionLogHoldsItsReportKeepsMaxFilesAndCloses()
        TestHost.EnsureStarted()
        Dim folder As String = NewFolder()
        Directory.CreateDirectory(folder)
        ' The folder listing's pattern is hidden; under the stand-in only a file of its very name is an older log.
        Dim olderLog As String = Path.Combine(folder, StringTable.짳짯)
        File.WriteAllText(olderLog, "older session")
        ' With MaxFiles 2 the older log and this session's file may both stay.
        Dim log As New Logger With {.Folder = folder, .MaxFiles = 2}
        log.Write("first line")
        Assert.True(File.Exists(olderLog))
        log.CloseLog()
        ' Single shows that only the session file starts with AppName, so the older log is not
        ' matched here.
        Dim logFile As String = Directory.GetFiles(folder, Globals.AppName & "*").Single()
        Dim lines As String() = File.ReadAllLines(logFile)
        Assert.Contains(StringTable.짳징, lines)
        ' Report lines pad their label to LogLabelWidth and then add the StringTable.짳짿 separator
        ' and a value: the log folder, an empty value, and the statistics folder.
        Assert.Contains(StringTable.짳쨬.PadRight(Globals.LogLabelWidth) & StringTable.짳짿 & folder, lines)
        Assert.Contains(StringTable.짳쨄.PadRight(Globals.LogLabelWidth) & StringTable.짳짿, lines)
        Assert.Contains(StringTable.짳짘.PadRight(Globals.LogLabelWidth) & StringTable.짳짿 & Globals.StatsLog.LogFolder, lines)
        ' The written line is third from last, because two lines follow it and the last one starts
        ' with StringTable.짎쨈.
        Assert.Equal("first line", lines(lines.Length - 3))
        Assert.StartsWith(StringTable.짎쨈, lines.Last())
        ' The next Write opens a new file; with MaxFiles 1 the older log goes, leaving only this session's.
        log.MaxFiles = 1
        log.Write("second session")
        log.CloseLog()
        Assert.False(File.Exists(olderLog))
        ' The second session ends up at the same path, and its line sits in the same
        ' third-from-last slot.
        Assert.Equal("second session", File.ReadAllLines(logFile).Reverse().Skip(2).First())
    End Sub

    <Fact>
    Public Sub SessionLogWhoseFolderCannotBeMadeShowsTheFailure()
        TestHost.EnsureStarted()
        ' A file is put where the folder should be, so a log folder under it cannot be created.
        Dim blocker As String = NewFolder()
        File.WriteAllText(blocker, "")
        ' The shared logger is kept so that the Finally can restore it even if the write throws.
        Dim saved As Logger = Globals.Log
        Dim logs As String() = Directory.GetFiles(Globals.StatsLog.LogFolder)
        Dim shown As New List(Of String)
        ' The folder message, then the line that could not be logged.
        TestHost.WhenShown(Of Custom_MesagBox)(
            Sub(box)
                shown.Add(box.Text)
                AddHandler box.FormClosed, Sub() TestHost.WhenShown(Of Form)(Sub(f) f.Close())
                MessageBoxTests.Press(box, "OK")
            End Sub)
        Globals.Log = New Logger With {.Folder = Path.Combine(blocker, "logs")}
        Try
            Globals.Log.Write("first line")
        Finally
            Globals.Log = saved
        End Try
        ' The line that could not be logged goes to a new statistics file under the StringTable.짚짣
        ' label, the same label WriteMessage uses for its text.
        Dim totals As String = Directory.GetFiles(Globals.StatsLog.LogFolder).Except(logs).Single()
        Assert.Contains(StringTable.짚짣.PadRight(25) & StringTable.쨋쨗 & "first line", File.ReadAllLines(totals))
        File.Delete(totals)
        ' Only the folder message is recorded, and its title is the program name.
        Assert.Equal({Globals.AppName}, shown)
    End Sub

    <Fact>
    Public Sub StatisticsFilesLandOncePerCategoryAndTheWorkerSendsNothing()
        TestHost.EnsureStarted()
        Dim store As LogWriter = Globals.StatsLog
        Dim saved As String = store.LogFolder
        Dim folder As String = NewFolder()
        ' Moving the folder restarts the purge worker on it; the old worker ends.
        Dim worker As Func(Of ComponentModel.BackgroundWorker) = Function() CType(GetType(LogWriter).GetProperty("PurgeBGW", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(store), ComponentModel.BackgroundWorker)
        Dim old As ComponentModel.BackgroundWorker = worker()
        TestHost.WithoutContext(Sub() store.LogFolder = folder)
        Try
            ' The old worker must stop and a new one run on the new folder; Pump waits for the
            ' first.
            Assert.True(TestHost.Pump(Function() Not old.IsBusy))
            Assert.True(worker().IsBusy)
            Dim files As Func(Of String, String()) = Function(suffix) Directory.GetFiles(folder).Where(Function(f) f.EndsWith(suffix)).ToArray()
            ' A category's file name ends with StringTable.쨈짼, the category's name and the
            ' StringTable.짘 suffix that every statistics file here shares.
            Dim categoryFiles As Func(Of LogCategory, String()) = Function(c) files(StringTable.쨈짼 & CategoryNames(c) & StringTable.짘)
            Globals.DeleteRegistryValue(StringTable.짚쨗)
            Globals.DeleteRegistryValue(StringTable.짚쨍)
            For Each category As LogCategory In [Enum].GetValues(GetType(LogCategory))
                ' The loop skips Warning and Failure. Since every category must have exactly one
                ' file at the end, theirs come from the later calls.
                If category <> LogCategory.Warning AndAlso category <> LogCategory.Failure Then store.WriteLog(category)
            Next
            ' Daily ones are gated for the rest of the day (a second file of the same name would throw).
            store.WriteLog(LogCategory.DailyStart)
            ' Writing the two daily categories a second time must add no file; the Single check
            ' below depends on this.
            store.WriteLog(LogCategory.DailyUsage)
            ' The loop wrote Debug and Trace too, but with their switches off nothing was written.
            Assert.Empty(categoryFiles(LogCategory.Debug))
            Assert.Empty(categoryFiles(LogCategory.Trace))
            store.DebugLogging = True
            store.TraceLogging = True
            store.WriteLog(LogCategory.Debug)
            store.WriteLog(LogCategory.Trace)
            ' The switches are turned off again so that later writes in this and other tests do
            ' not add Debug or Trace files.
            store.DebugLogging = False
            store.TraceLogging = False
            ' Switching statistics off and on is logged once each; setting the same state again is not.
            Globals.SetStatsEnabled(False)
            Globals.SetStatsEnabled(True)
            ' Setting True a second time is a repeat of the current state, so it adds no file.
            Globals.SetStatsEnabled(True)
            For Each category As LogCategory In [Enum].GetValues(GetType(LogCategory))
                Assert.Single(categoryFiles(category))
            Next
            ' The Crash file holds its own category name under the StringTable.짚짞 label.
            Assert.Contains(StringTable.짚짞.PadRight(25) & StringTable.쨋쨗 & CategoryNames(LogCategory.Crash), File.ReadAllLines(categoryFiles(LogCategory.Crash).Single()))

            ' Each write wakes the worker; its pass lists the folder and finds nothing to send.
            store.HasPendingLogs = True
            store.WriteSession("session line")
            store.WriteMessage("someone@example.org", "totals line")
            store.WriteFeedback(True, False, "other tool", True, False, True, "mail line", "comment line")
            Dim waited As Integer = 0
            While store.HasPendingLogs AndAlso waited < 100
                Threading.Thread.Sleep(100)
                waited += 1
            End While
            Assert.False(store.HasPendingLogs)
            ' The worker is still running after its pass.
            Assert.True(store.PurgeRunning)
            ' Every file is still there and each name once: nothing was sent (and deleted).
            Assert.Equal({StringTable.짚쩃 & Globals.AppName, "session line"}, File.ReadAllLines(files(StringTable.짚쨪).Single()))
            Dim totals As String() = File.ReadAllLines(files(StringTable.짚쨸).Single())
            Assert.Contains(StringTable.짚쨻.PadRight(25) & StringTable.쨋쨗 & Globals.MachineId, totals)
            Assert.Contains(StringTable.짚쩅.PadRight(25) & StringTable.쨋쨗 & "someone@example.org", totals)
            Assert.Contains(StringTable.짚짣.PadRight(25) & StringTable.쨋쨗 & "totals line", totals)
            ' The totals file also holds a Model Name line, as the feedback file does.
            Assert.Contains(totals, Function(l) l.StartsWith("Model Name"))
            Dim settings As String() = File.ReadAllLines(files(StringTable.짚짼).Single())
            Assert.Contains(StringTable.짚쨨.PadRight(25) & StringTable.쨋쨗 & "other tool", settings)
            Assert.Contains(StringTable.짚쨴 & "mail line", settings)
            Assert.Contains(StringTable.짚쨛 & "comment line", settings)
            ' Ten files end with the shared suffix: the category files plus the ones the three
            ' writes added, all still present.
            Assert.Equal(10, files(StringTable.짘).Length)
        Finally
            ' The statistics folder is restored in the Finally, which restarts the worker on it
            ' for the tests that follow.
            TestHost.WithoutContext(Sub() store.LogFolder = saved)
        End Try
    End Sub

    <Fact>
    Public Sub TextHelpersSplitReplaceAndCut()
        Dim ignoreCase As StringComparison = StringComparison.OrdinalIgnoreCase
        ' Plain mode keeps each stop word as a part; text without it gives no parts.
        Assert.Equal({"a", ",", "b", ",", "c"}, Globals.SplitText("a,b,c", ",", False, ignoreCase))
        ' Leading and trailing separators give no empty parts.
        Assert.Equal({",", "a", ","}, Globals.SplitText(",a,", ",", False, ignoreCase))
        ' Without a match, plain mode returns nothing, not the whole text.
        Assert.Empty(Globals.SplitText("abc", ",", False, ignoreCase))
        ' Segment mode cuts at the hidden separator characters; only whole words equal to the stop word stand alone.
        Dim s As String = StringTable.쨈쨤.Substring(0, 1)
        ' "Foo" matches regardless of case and stands alone, while "food" keeps the separators
        ' next to it in one part.
        Assert.Equal({"Foo", s & "food" & s, "foo"}, Globals.SplitText("Foo" & s & "food" & s & "foo", "foo", True, ignoreCase))
        ' Unlike plain mode, segment mode returns the whole text as one part when nothing matches.
        Assert.Equal({"abc"}, Globals.SplitText("abc", "x", True, ignoreCase))
        ' In segment mode only whole segments are replaced, so "food" is left as it is.
        Assert.Equal("x" & s & "food" & s & "x", Globals.ReplaceText("foo" & s & "food" & s & "FOO", "foo", "x", ignoreCase, True))
        ' Outside segment mode every occurrence is replaced, including the one inside "food".
        Assert.Equal("x xd", Globals.ReplaceText("Foo food", "foo", "x", ignoreCase, False))
        ' Replaced text is not searched again: each "a" becomes "aa" once, so "aa" gives "aaaa"
        ' and the loop ends.
        Assert.Equal("aaaa", Globals.ReplaceText("aa", "a", "aa", StringComparison.Ordinal, False))

        Assert.Equal("Str", Globals.LeftPart("Strasbourg", 3))
        ' A negative length drops that many characters from the end, so "abc" with -2 gives "a".
        Assert.Equal("a", Globals.LeftPart("abc", -2))
        Assert.Equal("abc", Globals.LeftPart("abc", 9))
        Assert.Equal("bourg", Globals.RightPart("Strasbourg", 5))
        Assert.Equal("abc", Globals.RightPart("abc", 9))
        ' A length past the text gives the whole text, and Nothing gives an empty string.
        Assert.Equal("", Globals.RightPart(Nothing, 2))
        ' The result starts from a hidden string, and no one-letter text equals a hidden word separator.
        Assert.Equal(StringTable.짛 & "Hello world", Globals.ToTitleCase("hELLO WORLD"))
        Assert.Equal("", Globals.ToTitleCase(""))
        Assert.False(Globals.IsValidEmail(""))
        ' Each character gets an entry with its shown form and two-digit upper-case hex: "A" is
        ' 41, the space 20 and the line feed 0A. The space and line feed are shown by hidden
        ' labels, and the "A" is padded to three characters.
        Assert.Equal(StringTable.쨈쩃 & "  A" & StringTable.쨈집 & "41" & StringTable.쨈짹 &
                     StringTable.쨈쩃 & StringTable.쨈짉 & StringTable.쨈집 & "20" & StringTable.쨈짹 &
                     StringTable.쨈쩃 & StringTable.쨈쨟 & StringTable.쨈집 & "0A", Globals.ToHexDump("A " & vbLf))
    End Sub

    <Fact>
    Public Sub ColourHelpersParseConvertAndTint()
        TestHost.EnsureStarted()
        ' ToArgb is compared because Color.Red is a known colour, and Color equality also compares
        ' that state.
        Assert.Equal(Color.Red.ToArgb(), Globals.ParseColor("red").ToArgb())
        ' Surrounding spaces are trimmed, and six hex digits get an alpha of 255.
        Assert.Equal(Color.FromArgb(255, 255, 128, 0), Globals.ParseColor(" #FF8000 "))
        ' The empty part after the trailing ";" parses as Black.
        Assert.Equal({Color.FromArgb(255, 0, 0, 255), Color.Black}, Globals.ParseColors("0000FF;", ";"c))

        Dim orange As HslColor = Globals.RgbToHsl(255, 128, 0)
        ' With red as the maximum, the hue is 60 × (G − B) / (max − min) = 60 × 128 / 255 ≈ 30.12.
        ' The lightness is (1 + 0) / 2 = 0.5, and the saturation is 1.
        Assert.Equal(30.12, orange.Hue, 2)
        Assert.Equal(1.0, orange.Saturation, 6)
        Assert.Equal(0.5, orange.Lightness, 6)
        Assert.Equal(240.0, Globals.RgbToHsl(0, 0, 255).Hue, 6)
        ' Equal channels give a saturation of 0.
        Assert.Equal(0.0, Globals.RgbToHsl(90, 90, 90).Saturation, 6)
        ' The way back formats through a hidden number format, which formats as its own name, so it ends on
        ' its logged error path: black.
        Assert.Equal(Color.FromArgb(0, 0, 0), Globals.ToRgb(orange).ToColor())

        ' A factor of -0.5 halves each channel, so 200, 100 and 50 become 100, 50 and 25.
        Assert.Equal(Color.FromArgb(255, 100, 50, 25), Globals.Tint(Color.FromArgb(200, 100, 50), -0.5F))
        ' A factor of 0.5 moves each channel halfway to 255: 100 + 155 × 0.5 = 177.5, which rounds
        ' to 178. The alpha of 128 is kept.
        Assert.Equal(Color.FromArgb(128, 178, 178, 178), Globals.Tint(Color.FromArgb(128, 100, 100, 100), 0.5F))
        ' A factor of 2 is rejected with an ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() Globals.Tint(Color.Gray, 2.0F))
    End Sub

    <Fact>
    Public Sub FileHelpersLockAndFolderIcon()
        Dim folder As String = NewFolder()
        ' Creating the folder with an icon writes a non-empty icon file and a settings file that
        ' holds the tip text.
        Assert.True(Globals.EnsureDirectory(folder, True, "folder tip"))
        Dim iconFile As String = Path.Combine(folder, StringTable.쨈짐)
        Dim settingsFile As String = Path.Combine(folder, StringTable.쨈쨗)
        Assert.True(New FileInfo(iconFile).Length > 0)
        Assert.Contains("folder tip", File.ReadAllText(settingsFile))
        ' Again on the same folder, then without icon or message: the icon and its settings file go.
        Assert.True(Globals.EnsureDirectory(folder, True, "folder tip"))
        ' Without an icon and tip, the call removes both files again.
        Assert.True(Globals.EnsureDirectory(folder, False))
        Assert.False(File.Exists(iconFile))
        Assert.False(File.Exists(settingsFile))

        Dim data As String = Path.Combine(folder, "data.bin")
        ' A file that does not exist counts as not locked.
        Assert.False(Globals.IsFileLocked(data))
        File.WriteAllText(data, "x")
        Assert.False(Globals.IsFileLocked(data))
        ' A reader that shares only reading is enough for the file to count as locked.
        Using reader As New FileStream(data, FileMode.Open, FileAccess.Read, FileShare.Read)
            Assert.True(Globals.IsFileLocked(data))
        End Using
    End Sub

    <Fact>
    Public Sub RegistryHelpersAndFileAssociation()
        Globals.WriteRegistryValue("LibraryTests.Count", 5)
        ' Incrementing a stored 5 gives 6.
        Globals.IncrementRegistryValue("LibraryTests.Count")
        Assert.Equal(6, CInt(Globals.ReadRegistryValue("LibraryTests.Count", 0)))
        ' Incrementing a missing value starts from 0, which gives 1.
        Globals.IncrementRegistryValue("LibraryTests.New")
        Assert.Equal(1, CInt(Globals.ReadRegistryValue("LibraryTests.New", 0)))
        ' Renaming replaces the existing target (1 becomes 6) and removes the source, so reads of
        ' the source fall back to the default.
        Globals.RenameRegistryValue("LibraryTests.Count", "LibraryTests.New")
        Assert.Equal("gone", Globals.ReadRegistryValue("LibraryTests.Count", "gone"))
        Assert.Equal(6, CInt(Globals.ReadRegistryValue("LibraryTests.New", 0)))
        ' Renaming a source that does not exist leaves the target unchanged.
        Globals.RenameRegistryValue("LibraryTests.Absent", "LibraryTests.New")
        Assert.Equal(6, CInt(Globals.ReadRegistryValue("LibraryTests.New", 0)))
        Globals.DeleteRegistryValue("LibraryTests.New")
        ' Deleting a value that is already gone does not throw.
        Globals.DeleteRegistryValue("LibraryTests.New")
        Assert.Equal("gone", Globals.ReadRegistryValue("LibraryTests.New", "gone"))
        ' No login timeout key for this user.
        Assert.False(Globals.IsLoginTimeoutZero())

        ' The association is written under the current user, with the icon path as its default
        ' value and a command value built from the install directory.
        Globals.RegisterFileAssociation("/icons/song.ico")
        Dim association As String = StringTable.쨈짴 & StringTable.쨈짨 & Globals.AppName
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(association)
            Assert.Equal("/icons/song.ico", key.GetValue(StringTable.짛))
            Assert.Equal(StringTable.쨈쨱 & Path.Combine(Globals.InstallDirectory, Globals.AppName) & StringTable.쨈짖, key.GetValue(StringTable.쨈짒))
        End Using
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(association & StringTable.쨈쨨)
            Assert.EndsWith(StringTable.쨈쨩, CStr(key.GetValue(StringTable.짛)))
        End Using
    End Sub
End Class
