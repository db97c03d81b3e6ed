Imports Localization

''' <summary>
''' The update check at start-up (module Updater) and the FTP session, against the stand-in server that
''' tests/run starts on the folder FTP_ROOT. Every case removes what it put there, so the start-up
''' of other tests never finds a newer version.
''' </summary>
Public Class UpdateTests
    Private Shared ReadOnly Root As String = Environment.GetEnvironmentVariable("FTP_ROOT")
    ' The names Updater.DownloadUpdate builds from AppName, the string table stand-in's names and the version
    ' (GetMachineType gives "" here).
    Private Const VersionFile As String = "App쨑짘"
    Private Shared ReadOnly Current As String = GetType(Program).Assembly.GetName().Version.ToString()

    Private Shared Function Installer(version As String) As String
        Return "App쨢쨋" & version & "쨢짳"
    End Function

    ''' <summary>
    ''' Puts the version file (and the installer of version, if given) on the server and runs the
    ''' check, answering each dialog it shows with the next button of answers (else its first
    ''' button). Returns the result, the dialogs' texts, the installer path and the downloaded text,
    ''' and removes what the case put on the server, downloaded or wrote as statistics.
    ''' </summary>
    Private Shared Function Check(lines As String, version As String, showMsg As Boolean, ParamArray answers As String()) As (Result As Boolean, Shown As List(Of String), Update As String, Downloaded As String)
        Dim shown As New List(Of String), done As Boolean, update As String = Nothing
        Dim logs As String() = Directory.GetFiles(App.Globals.StatsLog.LogFolder)
        If lines IsNot Nothing Then File.WriteAllText(Path.Combine(Root, VersionFile), lines)
        If version IsNot Nothing Then File.WriteAllText(Path.Combine(Root, Installer(version)), "setup " & version)
        Dim answer As Action(Of App.Custom_MesagBox) =
            Sub(box)
                If done Then Return
                shown.Add(String.Join(vbLf, box.LstText.Items.Cast(Of String)()))
                TestHost.WhenShown(answer)
                Dim tag As String = If(shown.Count <= answers.Length, answers(shown.Count - 1), Nothing)
                Call If(AllButtons(box).FirstOrDefault(Function(b) CStr(b.Tag) = tag), AllButtons(box).First()).PerformClick()
            End Sub
        TestHost.WhenShown(answer)
        Try
            Dim result As Boolean = App.Updater.DownloadUpdate(showMsg, update)
            Return (result, shown, update, If(File.Exists(update), File.ReadAllText(update), Nothing))
        Finally
            done = True
            For Each f In Directory.GetFiles(Root).Concat(Directory.GetFiles(App.Globals.DocumentsAppFolder, Installer("*"))).
                          Concat(Directory.GetFiles(App.Globals.StatsLog.LogFolder).Except(logs))
                File.Delete(f)
            Next
        End Try
    End Function

    Private Shared Function AllButtons(c As Control) As IEnumerable(Of Button)
        Return c.Controls.OfType(Of Button)().Concat(c.Controls.Cast(Of Control)().SelectMany(AddressOf AllButtons))
    End Function

    ''' <summary> A session with the program's login on a loopback address where no server listens. </summary>
    Private Shared Function Down() As App.FtpModule.FtpSession
        Return New App.FtpModule.FtpSession With {.HostName = "127.0.0.254", .Id = StringTable.FtpUserId, .Password = StringTable.FtpPassword}
    End Function

    <Fact>
    Public Sub DueCheckOffersNewerVersionAndDownloadsIt()
        TestHost.EnsureStarted()
        Dim today As Integer = DateDiff(DateInterval.Day, App.Globals.Epoch, Date.Now)
        App.Globals.WriteRegistryValue(StringTable.질, today)
        Assert.True(App.Updater.IsUpdateCheckDue())
        Assert.False(App.Updater.IsUpdateCheckDue())
        Assert.Equal(today + App.Globals.UpdateCheckIntervalDays, CInt(App.Globals.ReadRegistryValue(StringTable.질, 0)))

        Dim r = Check("99.0.0.1" & vbLf, "99.0.0.1", False, "Yes")
        Assert.True(r.Result)
        Assert.Contains("99.0.0.1", Assert.Single(r.Shown))
        Assert.Equal(Path.Combine(App.Globals.DocumentsAppFolder, Installer("99.0.0.1")), r.Update)
        Assert.Equal("setup 99.0.0.1", r.Downloaded)
    End Sub

    <Fact>
    Public Sub UpdateCheckBranches()
        TestHost.EnsureStarted()
        ' A line is read as key=value when it holds the string table's separator (here its name 쨢짗);
        ' key 쨢쨢 is the version, 쨢째 the SHA-256 as ComputeFileSha256 writes it.
        Dim sha As String = BitConverter.ToString(Security.Cryptography.SHA256.Create().ComputeHash(Text.Encoding.UTF8.GetBytes("setup 99.0.0.1"))).ToLowerInvariant()
        Dim keyed As String = "쨢쨢=99.0.0.1=쨢짗" & vbLf & "쨢째={0}=쨢짗" & vbLf
        Dim question As String = StringTable.쨢쩁 & "99.0.0.1" & StringTable.쨢짧 & StringTable.쨢쨃

        Dim r = Check(String.Format(keyed, sha), "99.0.0.1", False, "Yes")
        Assert.True(r.Result)
        Assert.Equal("setup 99.0.0.1", r.Downloaded)
        ' Wrong checksum: the download is refused with its message.
        r = Check(String.Format(keyed, "00"), "99.0.0.1", False, "Yes", "OK")
        Assert.False(r.Result)
        Assert.Equal({question, StringTable.쨢쨶}, r.Shown)
        ' No: nothing is downloaded, the refusal is recorded (once a day: the gate is opened first).
        Dim today As Integer = DateDiff(DateInterval.Day, App.Globals.Epoch, Date.Now)
        App.Globals.WriteRegistryValue(StringTable.짚쨍, today - 1)
        r = Check("99.0.0.1", "99.0.0.1", False, "No")
        Assert.False(r.Result)
        Assert.Null(r.Downloaded)
        Assert.Equal(today + 1, CInt(App.Globals.ReadRegistryValue(StringTable.짚쨍, 0)))
        ' Newer version without its installer on the server, or the same version: no question.
        Assert.Empty(Check("99.0.0.1", Nothing, False).Shown)
        Assert.Empty(Check(Current, Current, False).Shown)
        ' A version of two parts (build and revision 0), followed by a blank line.
        Assert.True(Check("99.1" & vbLf & vbLf, "99.1", False, "Yes").Result)
        ' Same or older version, empty or missing version file: False, and with showMsg the message.
        Dim upToDate As String = App.Globals.AppName & StringTable.짟 & StringTable.쨢짾
        Assert.Equal({upToDate}, Check(Current, Current, True).Shown)
        Assert.Equal({upToDate}, Check("0.9.0.1", "0.9.0.1", True).Shown)
        Assert.Equal({StringTable.쨢짙}, Check("", Nothing, True).Shown)
        Assert.Equal({StringTable.쨢짙}, Check("beta", Nothing, True).Shown)
        r = Check(Nothing, Nothing, True)
        Assert.False(r.Result)
        Assert.Equal({StringTable.쨢쨯}, r.Shown)
        ' Server down: no question, no crash.
        Dim session As App.FtpModule.FtpSession = App.FtpModule.Session
        App.FtpModule.Session = Down()
        Try
            Assert.Empty(Check("99.0.0.1", "99.0.0.1", False).Shown)
            Assert.NotEmpty(App.FtpModule.Session.ErrorMessage)
        Finally
            App.FtpModule.Session = session
        End Try
    End Sub

    <Fact>
    Public Sub FtpSessionOperations()
        TestHost.EnsureStarted()
        Dim s As App.FtpModule.FtpSession = App.FtpModule.Session
        Dim local As String = Path.Combine(App.Globals.DocumentsAppFolder, "ftp.txt")
        Dim size As Long, modified As Date, names As New List(Of String), files As New List(Of String)
        File.WriteAllText(local, "hello")
        Directory.CreateDirectory(Path.Combine(Root, "dir"))
        Try
            Assert.True(App.FtpModule.IsServerReachable())
            Assert.True(s.FtpPutFile("a.txt", local))
            Assert.True(s.FtpFileExists("a.txt"))
            Assert.True(s.FtpGetFileSize("a.txt", size))
            Assert.Equal(5L, size)
            Assert.True(s.FtpGetFileRename("a.txt", "b.txt"))
            Assert.False(s.FtpFileExists("a.txt"))
            Assert.True(s.FTPGetLastModified("b.txt", modified))
            Assert.InRange(modified, Date.Now.AddDays(-1), Date.Now.AddDays(1))
            ' Files only: the folder is left out.
            Assert.True(s.FTPGetNameListing(names))
            Assert.Equal({"b.txt"}, names)
            Assert.True(s.FTPGetListing("/", files))
            Assert.Equal({"b.txt"}, files)
            Assert.True(s.FtpGetFile("b.txt", local & "2"))
            Assert.Equal("hello", File.ReadAllText(local & "2"))
            ' A local name longer than the file system allows: FluentFTP reports Failed, without an exception.
            Assert.False(s.FtpGetFile("b.txt", Path.Combine(Path.GetTempPath(), New String("a"c, 300))))
            Assert.True(s.FtpFileDelete("b.txt"))

            ' Failures give False, with the reason in ErrorMessage (FluentFTP gives none for a
            ' missing local file).
            Assert.False(s.FtpPutFile("c.txt", local & "3"))
            For Each fails As Func(Of Boolean) In {
                    Function() s.FtpGetFile("b.txt", local & "2"), Function() s.FtpGetFileRename("b.txt", "c.txt"),
                    Function() s.FtpFileDelete("b.txt"), Function() s.FTPGetListing("/none", files)}
                Assert.False(fails())
                Assert.NotEmpty(s.ErrorMessage)
            Next
            Dim down As App.FtpModule.FtpSession = UpdateTests.Down()
            For Each fails As Func(Of Boolean) In {
                    Function() down.FtpFileExists("b.txt"), Function() down.FtpGetFileSize("b.txt", size),
                    Function() down.FtpGetFileRename("b.txt", "c.txt"), Function() down.FtpFileDelete("b.txt"),
                    Function() down.FTPGetLastModified("b.txt", modified), Function() down.FTPGetNameListing(names),
                    Function() down.FTPGetListing("/", files), Function() down.FtpGetFile("b.txt", local & "2"),
                    Function() down.FtpPutFile("c.txt", local)}
                Assert.False(fails())
                Assert.NotEmpty(down.ErrorMessage)
            Next
        Finally
            For Each f In Directory.GetFiles(Root).Concat({local, local & "2"})
                File.Delete(f)
            Next
            Directory.Delete(Path.Combine(Root, "dir"))
        End Try
    End Sub
End Class
