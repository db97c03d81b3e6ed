' Writes report files into a log folder and runs a background worker that uploads and deletes
' them. Each writer creates a new file whose name holds a time stamp, the machine id and the app
' name. After closing the file, it releases purgeSignal to wake the worker and resets the
' countdown that a one-minute timer decrements. Each worker pass lists matching files under
' fileLock, uploads the accepted ones through FtpModule, deletes those that succeed, and reports
' through ProgressChanged whether files remain, which sets HasPendingLogs. The constructor starts
' neither the worker nor the timer; StartPurge does both, and changing LogFolder restarts the
' worker once one exists.
Imports Localization

Namespace App
Module Logging
    Public Class LogWriter
        ''' <summary>
        ''' The semaphore's maximum is set this high so that releases which pile up while the worker
        ''' is busy uploading do not reach the limit.
        ''' </summary>
        Private Const MaxSignals As Integer = Integer.MaxValue

        ''' <summary>
        ''' The worker sets this to True when it starts, and it goes back to False on StopPurge or
        ''' when the current worker sees cancellation.
        ''' </summary>
        Public Property PurgeRunning As Boolean = False

        ''' <summary>
        ''' The default folder sits under the roaming application data folder; the constructor
        ''' creates it if needed.
        ''' </summary>
        Private folderPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), StringTable.쨯쩀)

        Public Property LogFolder As String
            Get
                Return folderPath
            End Get
            Set(value As String)
                folderPath = value
                ' wasRunning is True whenever StartPurge has been called at least once, because
                ' StopPurge leaves PurgeBGW assigned.
                Dim wasRunning As Boolean = PurgeBGW IsNot Nothing
                If wasRunning Then
                    ' The worker reads the folder path only once, so it is stopped here and
                    ' restarted after the new folder exists.
                    StopPurge()
                End If
                ' If the folder cannot be ensured, the process is ended outright and the worker is
                ' not restarted.
                If Not Globals.EnsureDirectory(folderPath, False, StringTable.짛) Then
                    Globals.Terminate()
                    End
                End If
                If wasRunning Then
                    StartPurge()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Set only from ProgressChanged with the worker's "files remain" flag; WriteLog polls it
        ''' when the app is exiting.
        ''' </summary>
        Public Property HasPendingLogs As Boolean
        ''' <summary>
        ''' These values are passed as the ProgressPercentage of ReportProgress; ProgressChanged
        ''' acts only on FilesPending.
        ''' </summary>
        Private Enum LogFlag As Byte
            FilesPending
            Uploading
            Uploaded
            Failed
        End Enum
        Private debugLogEnabled As Boolean = False
        Private traceLogEnabled As Boolean = False

        Private WithEvents PurgeBGW As ComponentModel.BackgroundWorker = Nothing
        ''' <summary>
        ''' A counting semaphore that starts at zero; each Release lets the worker run one more pass
        ''' after its WaitOne.
        ''' </summary>
        Private purgeSignal As Threading.Semaphore

        ''' <summary>
        ''' Ticks once a minute but stays disabled until StartPurge; its Elapsed handler is attached
        ''' by AddHandler in the constructor, not by a Handles clause.
        ''' </summary>
        Private WithEvents TmrSemaphore As New Timers.Timer With {.Interval = 60000, .Enabled = False}
        Private intervalMinutes As Integer = 10
        ''' <summary>
        ''' Minutes until the timer forces a purge pass; every write resets it to intervalMinutes.
        ''' </summary>
        Private minutesLeft As Integer
        ''' <summary>
        ''' Files are created and closed entirely inside this lock, and the worker lists the folder
        ''' under it, so a listing never sees a half-written file.
        ''' </summary>
        Private ReadOnly fileLock As New Object
        ''' <summary>
        ''' The worker takes the category from the fifth part of a file name split on this
        ''' character.
        ''' </summary>
        Private Const NameSeparator As Char = "_"c

        Public Property PurgeIntervalMinutes As Integer
            Get
                Return intervalMinutes
            End Get
            Set(value As Integer)
                ' The running countdown is not changed here; the new value takes effect at the
                ' next reset, after a write or when the countdown reaches zero.
                intervalMinutes = value
            End Set
        End Property

        Public Property DebugLogging As Boolean
            Set(value As Boolean)
                debugLogEnabled = value
            End Set
            Get
                Return debugLogEnabled
            End Get
        End Property

        Public Property TraceLogging As Boolean
            Set(value As Boolean)
                traceLogEnabled = value
            End Set
            Get
                Return traceLogEnabled
            End Get
        End Property

        ''' <summary>
        ''' Unlike the LogFolder setter, this only ensures the folder, creates the semaphore and
        ''' arms the countdown; the worker and timer wait for StartPurge.
        ''' </summary>
        Public Sub New()
            debugLogEnabled = False
            traceLogEnabled = False
            PurgeRunning = False
            If Not Globals.EnsureDirectory(folderPath, False, StringTable.짛) Then
                Globals.Terminate()
                End
            End If
            purgeSignal = New Threading.Semaphore(0, MaxSignals)
            AddHandler TmrSemaphore.Elapsed, AddressOf TmrSemaphore_Elapsed
            minutesLeft = intervalMinutes
        End Sub

        ''' <summary>
        ''' With the default of 10, ten ticks in a row without a write release one signal, so an
        ''' idle app still gets a purge pass every ten minutes.
        ''' </summary>
        Private Sub TmrSemaphore_Elapsed(sender As Object, e As EventArgs)
            minutesLeft -= 1
            If minutesLeft = 0 Then
                ' Turning the timer off and on around the release restarts its minute interval, so
                ' the new countdown begins from a full minute.
                TmrSemaphore.Enabled = False
                purgeSignal.Release(1)
                minutesLeft = intervalMinutes
                TmrSemaphore.Enabled = True
            End If
        End Sub

        Public Sub WriteLog(category As LogCategory)
            Select Case category
                Case LogCategory.DailyStart
                    ' Days are counted from Globals.Epoch; for example, on day 500 with 500
                    ' stored, the call logs and stores 501, so later calls that day exit and day
                    ' 501 logs again.
                    Dim today As Integer = DateDiff(DateInterval.Day, Globals.Epoch, Date.Now)
                    Dim nextDay As Integer
                    nextDay = CInt(Globals.ReadRegistryValue(StringTable.짚쨗, today))
                    ' The value read back is the next day allowed; before it, the method exits
                    ' before any file or purge signal.
                    If today >= nextDay Then
                        Globals.WriteRegistryValue(StringTable.짚쨗, today + 1)
                    Else
                        Exit Sub
                    End If
                ' Uses its own registry value, so the daily start and daily usage entries are
                ' limited to once a day each, separately.
                Case LogCategory.DailyUsage
                    Dim today As Integer = DateDiff(DateInterval.Day, Globals.Epoch, Date.Now)
                    Dim nextDay As Integer
                    nextDay = CInt(Globals.ReadRegistryValue(StringTable.짚쨍, today))
                    If today >= nextDay Then
                        Globals.WriteRegistryValue(StringTable.짚쨍, today + 1)
                    Else
                        Exit Sub
                    End If
                ' Debug and Trace entries are written only while the matching property is on; all
                ' other categories are written on every call.
                Case LogCategory.Debug
                    If Not debugLogEnabled Then Exit Sub
                Case LogCategory.Trace
                    If Not traceLogEnabled Then Exit Sub
                Case Else
            End Select



            ' The category name is looked up by the enum value; the separator used here must
            ' produce at least five "_"-separated parts for the worker's Split.
            Dim fileName As String = StringTable.짚짐 & Date.Now.ToString(StringTable.짚짲) & StringTable.쨈짼 & Globals.MachineId & StringTable.쨈짼 & Globals.AppName & StringTable.쨈짼 & CategoryNames(category) & StringTable.짘
            Dim fullpath As String = IO.Path.Combine(Globals.StatsLog.LogFolder, fileName)
            SyncLock fileLock
                ' CreateNew throws an IOException when a file of this name already exists, and
                ' then the method leaves before releasing the signal.
                Using fileStream As IO.FileStream = New IO.FileStream(fullpath, IO.FileMode.CreateNew, IO.FileAccess.Write)
                    Using wr As New IO.StreamWriter(fileStream, System.Text.Encoding.UTF8)
                        WriteHeader(wr)
                        wr.WriteLine((StringTable.짚짞.PadRight(25) & StringTable.쨋쨗) & CategoryNames(category))

                        AppInfo.WriteReport(wr)
                        wr.Flush()
                        wr.Close()
                    End Using
                End Using
            End SyncLock
            ' The release comes after the lock is released and the file is closed, so the woken
            ' worker finds the complete file.
            purgeSignal.Release(1)
            minutesLeft = intervalMinutes

            ' When exiting with the server reachable, the timer is stopped and the call waits up
            ' to 240 × 250 ms = 60 s for HasPendingLogs to become False.
            If category = LogCategory.Exiting AndAlso FtpModule.IsServerReachable(StringTable.짚쨷) Then
                TmrSemaphore.Enabled = False
                Dim kk As Integer = 240
                Do
                    If Me.HasPendingLogs = False Then Exit Do
                    If kk = 0 Then Exit Do
                    Threading.Thread.Sleep(250)
                    kk -= 1
                Loop
            End If
        End Sub

        Public Sub WriteFeedback(notWhatIExpected As Boolean, preferAnotherTool As Boolean, otherTool As String, notMatchNeeds As Boolean, tooRich As Boolean, notRuns As Boolean, mail As String, comment As String)
            ' Same naming scheme as WriteLog but with no category part, and with its own prefix
            ' and extension.
            Dim fileName As String = StringTable.짚짨 & Date.Now.ToString(StringTable.짚짲) & StringTable.쨈짼 & Globals.MachineId & StringTable.쨈짼 & Globals.AppName & StringTable.짚짼
            Dim fullpath As String = IO.Path.Combine(Globals.StatsLog.LogFolder, fileName)
            SyncLock fileLock
                Using fileStream As IO.FileStream = New IO.FileStream(fullpath, IO.FileMode.CreateNew, IO.FileAccess.Write)
                    Using wr As New IO.StreamWriter(fileStream, System.Text.Encoding.UTF8)
                        WriteHeader(wr)
                        wr.WriteLine(StringTable.짟)
                        wr.WriteLine(StringTable.짚쨱)
                        wr.WriteLine(StringTable.짚짖)
                        wr.WriteLine(StringTable.짚쨱)

                        ' Concatenating a Boolean with a string writes it as True or False.
                        wr.WriteLine((StringTable.짚짴.PadRight(25) & StringTable.쨋쨗) & notWhatIExpected)
                        wr.WriteLine((StringTable.짚짒.PadRight(25) & StringTable.쨋쨗) & preferAnotherTool)
                        wr.WriteLine((StringTable.짚쨨.PadRight(25) & StringTable.쨋쨗) & otherTool)
                        wr.WriteLine((StringTable.짚쨩.PadRight(25) & StringTable.쨋쨗) & notMatchNeeds)
                        wr.WriteLine((StringTable.짚쨥.PadRight(25) & StringTable.쨋쨗) & tooRich)
                        wr.WriteLine((StringTable.짚쨖.PadRight(25) & StringTable.쨋쨗) & notRuns)

                        wr.WriteLine(StringTable.짟)
                        wr.WriteLine(StringTable.짚쨴 & mail)
                        wr.WriteLine(StringTable.짚쨛 & comment)
                        wr.WriteLine(StringTable.짟)

                        AppInfo.WriteReport(wr)
                        wr.Flush()
                        System.Windows.Forms.Application.DoEvents()
                        wr.Close()
                    End Using
                End Using
            End SyncLock
            purgeSignal.Release(1)
            minutesLeft = intervalMinutes

        End Sub
        Public Sub WriteMessage(mail As String, message As String)
            ' Named like a feedback file but with its own prefix and extension; the mail and
            ' message go below the common header.
            Dim fileName As String = StringTable.짚쨤 & Date.Now.ToString(StringTable.짚짲) & StringTable.쨈짼 & Globals.MachineId & StringTable.쨈짼 & Globals.AppName & StringTable.짚쨸
            Dim fullpath As String = IO.Path.Combine(Globals.StatsLog.LogFolder, fileName)
            SyncLock fileLock
                Using fileStream As IO.FileStream = New IO.FileStream(fullpath, IO.FileMode.CreateNew, IO.FileAccess.Write)
                    Using wr As New IO.StreamWriter(fileStream, System.Text.Encoding.UTF8)
                        WriteHeader(wr)
                        wr.WriteLine(StringTable.짛)
                        wr.WriteLine((StringTable.짚쩅.PadRight(25) & StringTable.쨋쨗) & mail)

                        wr.WriteLine()


                        wr.WriteLine((StringTable.짚짣.PadRight(25) & StringTable.쨋쨗) & message)


                        AppInfo.WriteReport(wr)
                        wr.Flush()
                        wr.Close()
                        System.Windows.Forms.Application.DoEvents()
                    End Using
                End Using
            End SyncLock
            purgeSignal.Release(1)
            minutesLeft = intervalMinutes
        End Sub

        ''' <summary>
        ''' Only the app name and the given text are written: no header and no application report.
        ''' </summary>
        Public Sub WriteSession(text As String)
            Dim fileName As String = StringTable.짚쨳 & Date.Now.ToString(StringTable.짚짲) & StringTable.쨈짼 & Globals.MachineId & StringTable.쨈짼 & Globals.AppName & StringTable.짚쨪
            Dim fullpath As String = IO.Path.Combine(Globals.StatsLog.LogFolder, fileName)
            SyncLock fileLock
                Using fileStream As IO.FileStream = New IO.FileStream(fullpath, IO.FileMode.CreateNew, IO.FileAccess.Write)
                    Using wr As New IO.StreamWriter(fileStream, System.Text.Encoding.UTF8)

                        wr.WriteLine(StringTable.짚쩃 & Globals.AppName)

                        wr.WriteLine(text)

                        wr.Flush()
                        wr.Close()
                        System.Windows.Forms.Application.DoEvents()
                    End Using
                End Using
            End SyncLock
            purgeSignal.Release(1)
            minutesLeft = intervalMinutes

        End Sub

        ''' <summary>
        ''' Each line pads its label to 25 characters before the separator, so the values line up in
        ''' one column across all report types.
        ''' </summary>
        Private Sub WriteHeader(wr As System.IO.StreamWriter)
            wr.WriteLine(StringTable.짛)
            wr.WriteLine((StringTable.짚쨟.PadRight(25) & StringTable.쨋쨗) & Date.Now.ToString(StringTable.짚쨵))
            wr.WriteLine((StringTable.짚쨻.PadRight(25) & StringTable.쨋쨗) & Globals.MachineId)
            wr.WriteLine((StringTable.짚짉.PadRight(25) & StringTable.쨋쨗) & Globals.LongSerial)

            wr.WriteLine((StringTable.짚짹.PadRight(25) & StringTable.쨋쨗) & My.Computer.Info.OSFullName & If(Environment.Is64BitOperatingSystem, StringTable.짚쨘, StringTable.짚짓) & StringTable.짟 & Globals.GetWindowsVersionText())
            wr.WriteLine((StringTable.짚짊.PadRight(25) & StringTable.쨋쨗) & Globals.GetProcessorDetails())
            wr.WriteLine((StringTable.짚쩀.PadRight(25) & StringTable.쨋쨗) & Globals.GetMemory(StringTable.쨈짙, StringTable.쨈쨈) & StringTable.짚질)

            wr.WriteLine((StringTable.짚쨾.PadRight(25) & StringTable.쨋쨗) & Globals.GetMemory(StringTable.쨈짵, StringTable.쨈쨈) & StringTable.짚질)
            wr.WriteLine((StringTable.짚쨞.PadRight(25) & StringTable.쨋쨗) & Globals.GetDotNetVersion)
            wr.WriteLine((StringTable.짚쨝.PadRight(25) & StringTable.쨋쨗) & System.Globalization.CultureInfo.CurrentUICulture.EnglishName)

            wr.WriteLine((StringTable.짠.PadRight(25) & StringTable.쨋쨗) & Globals.AppName)

            wr.WriteLine((StringTable.짚짪.PadRight(25) & StringTable.쨋쨗) & Globals.GetMachineType())
            wr.WriteLine((StringTable.짚쩄.PadRight(25) & StringTable.쨋쨗) & Screen.PrimaryScreen.Bounds.ToString)
            wr.WriteLine((StringTable.짚쨠.PadRight(25) & StringTable.쨋쨗) & Globals.GetUiCultureHex)
            wr.WriteLine((StringTable.짚쨦.PadRight(25) & StringTable.쨋쨗) & Globals.GetBatteryStatus)
            wr.WriteLine((StringTable.짚쨑.PadRight(25) & StringTable.쨋쨗) & Globals.GetUiCultureName)

            With My.Application.Info.Version
                ' String.Concat joins the four version parts with the separator string, and Trim
                ' removes any outer whitespace.
                wr.WriteLine((StringTable.짚짍.PadRight(25) & StringTable.쨋쨗) & String.Concat({String.Empty, .Major, StringTable.쨈쨇, .Minor, StringTable.쨈쨇, .Build, StringTable.쨈쨇, .Revision}).Trim())
            End With
            wr.WriteLine((StringTable.짉.PadRight(25) & StringTable.쨋쨗) & Globals.ReadRegistryValue(StringTable.짉, StringTable.짚짘))
        End Sub

        ''' <summary>
        ''' The semaphore is replaced before RunWorkerAsync so the new worker copies the fresh one;
        ''' it starts at zero, so the worker's first pass runs at once and the next pass waits for a
        ''' release.
        ''' </summary>
        Public Sub StartPurge()
            PurgeBGW = New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
            purgeSignal = New Threading.Semaphore(0, MaxSignals)
            PurgeBGW.RunWorkerAsync()
            TmrSemaphore.Enabled = True
        End Sub

        ''' <summary>
        ''' A cancelled worker stops only at the top of its loop, so the release wakes it from
        ''' WaitOne; if it is uploading, it finishes that pass first.
        ''' </summary>
        Public Sub StopPurge()
            TmrSemaphore.Enabled = False
            If Not PurgeBGW Is Nothing AndAlso PurgeBGW.IsBusy Then
                TmrSemaphore.Enabled = False
                PurgeBGW.CancelAsync()
                purgeSignal.Release(1)
                Me.PurgeRunning = False
            End If
        End Sub

        Private Sub PurgeBGW_DoWork(sender As Object, e As ComponentModel.DoWorkEventArgs) Handles PurgeBGW.DoWork

            ' The folder is read once per worker; changing LogFolder restarts the worker so the
            ' new path is used. The worker keeps its own flag and semaphore, which StartPurge replaces.
            Dim di As New IO.DirectoryInfo(folderPath)
            Dim worker As ComponentModel.BackgroundWorker = DirectCast(sender, ComponentModel.BackgroundWorker)
            Dim signal As Threading.Semaphore = purgeSignal
            Dim fi As IO.FileInfo()
            Dim statsEnabled As Boolean
            Dim sendFile As Boolean
            Dim categoryName As String
            Dim fn As Integer = 0
            Me.PurgeRunning = True
            Do
                If worker.CancellationPending Then
                    e.Cancel = True
                    ' Only the current worker clears the flag, so an older worker that notices
                    ' cancellation after a restart leaves the new worker's state alone.
                    If worker Is PurgeBGW Then Me.PurgeRunning = False
                    Exit Sub
                End If

                SyncLock fileLock
                    ' The search pattern is built around the app name; listing under fileLock
                    ' keeps it from overlapping a write.
                    fi = di.GetFiles(StringTable.짳짗 & Globals.AppName & StringTable.짳쨢)
                End SyncLock

                fn = fi.Count()
                ' The progress value carries the LogFlag, and UserState carries whether any files
                ' are still counted as pending.
                PurgeBGW.ReportProgress(LogFlag.FilesPending, fn > 0)
                If fi.Count > 0 Then
                    ' Read once per pass; True is passed as the second argument of the read.
                    statsEnabled = CBool(Globals.ReadRegistryValue(StringTable.짓, True))

                    For Each i As IO.FileInfo In fi
                        sendFile = False
                        Dim tr As String = IO.Path.GetFileNameWithoutExtension(i.Name)
                        ' Files whose first seven characters, as returned by Globals.LeftPart, are
                        ' not a known prefix are skipped and not counted as pending.
                        If LogFilePrefixes.Contains(Globals.LeftPart(tr, 7)) = False Then
                            fn -= 1
                            Continue For
                        End If

                        ' If the name yields no known category, IndexOf returns -1, which falls to
                        ' Case Else, so the file is sent.
                        categoryName = tr.Split(NameSeparator)(4)
                        Select Case CategoryNames.IndexOf(categoryName)
                            ' Indexes 2 and 3 are Debug and Trace; they are sent only when the
                            ' setting read into statsEnabled is True, all others always.
                            Case LogCategory.Debug, LogCategory.Trace
                                sendFile = statsEnabled
                            Case Else
                                sendFile = True
                        End Select
                        If sendFile Then
                            ' A file is deleted only after a successful upload; a failed upload or
                            ' a failed delete leaves the file for a later pass.
                            If FtpModule.Session.FtpPutFile(i.Name, i.FullName) Then
                                Try
                                    IO.File.Delete(i.FullName)
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                        ' The count drops for every accepted file, whatever the upload result, so
                        ' the flag reports False after the last file.
                        fn -= 1
                        PurgeBGW.ReportProgress(LogFlag.FilesPending, fn > 0)
                    Next
                End If
                ' The next pass starts on a release from a write, from the timer countdown or from
                ' StopPurge.
                signal.WaitOne()
            Loop

        End Sub

        Private Sub PurgeBGW_ProgressChanged(sender As Object, e As ComponentModel.ProgressChangedEventArgs) Handles PurgeBGW.ProgressChanged
            Select Case e.ProgressPercentage

                Case CInt(LogFlag.FilesPending)
                    ' UserState is the Boolean sent by DoWork, so HasPendingLogs follows the
                    ' worker's own count.
                    Me.HasPendingLogs = DirectCast(e.UserState, Boolean)

                Case Else
            End Select
        End Sub

    End Class

End Module
End Namespace
