' Records whatever Windows is playing, through WASAPI loopback, into an in-memory WAV. When
' capture stops, that WAV is written to a fixed file under the roaming app folder, which is later
' exported as WAV or MP3. A second module runs single FluentFTP operations and a ping check. A
' recording goes StartRecording, then optional PauseRecording and ResumeRecording, then
' StopRecording, whose asynchronous stop raises StoppedAction; SaveTo stops a running recording
' before reading the file. The capture thread's DataAvailable handler and StoppedAction share the
' writer and stream under one lock, and each FTP operation opens and disposes its own connection.
Option Compare Text

Imports System.IO
Imports System.Net.NetworkInformation
Imports FluentFTP
Imports Localization

Namespace App
''' <summary>
''' Default is created when this module is first accessed, so the AudioRecorder constructor starts
''' Media Foundation at that moment, and every caller shares that one recorder's flags, timer and
''' file.
''' </summary>
Friend Module RecorderModule

    ''' <summary>
    ''' オーディオレコーダー
    ''' </summary>
    Public ReadOnly [Default] As New AudioRecorder

    ''' <summary>
    ''' Each StartRecording builds a new capture, silence player, stream and writer, and
    ''' StoppedAction tears down the capture, stream and writer once the capture has stopped.
    ''' IsRecording and IsPausing only reflect the flags set by the public methods; they never read
    ''' the capture's own state.
    ''' </summary>
    Public Class AudioRecorder

        ''' <summary>
        ''' 録音中フラグ
        ''' </summary>
        Private _IsRecording As Boolean

        ''' <summary>
        ''' 一時停止中フラグ
        ''' </summary>
        Private _IsPausing As Boolean

        ''' <summary>
        ''' WASAPI ループバックキャプチャ
        ''' </summary>
        Private LoopbackCapture As NAudio.Wave.WasapiLoopbackCapture

        ''' <summary>
        ''' メモリストリームに録音データを書き込む WaveFileWriter
        ''' </summary>
        Private WaveWriter As NAudio.Wave.WaveFileWriter

        ''' <summary>
        ''' 録音データを書き込むストリーム
        ''' </summary>
        Private AudioStream As MemoryStream

        ''' <summary>
        ''' ハードウェア非依存のオーディオ出力
        ''' </summary>
        Private SilentOutput As NAudio.Wave.WaveOutEvent

        ''' <summary>
        ''' 録音データの書き込み中にDataAvailable イベントにより録音データが通知されるため
        ''' このロックオブジェクトでスレッドセーフにする
        ''' </summary>
        Private Shared ReadOnly LockObject As New Object

        ''' <summary>
        ''' wav ファイルパス
        ''' </summary>
        Private ReadOnly WaveFilePath As String

        ''' <summary>
        ''' 音声ファイル拡張子
        ''' </summary>
        Private ReadOnly AudioExtensions As List(Of String)

        ''' <summary>
        ''' 録音の経過時間計測に使うストップウォッチ
        ''' </summary>
        Private RecordingTimer As Stopwatch

        ''' <summary>
        ''' 録音中フラグ
        ''' </summary>
        Public ReadOnly Property IsRecording As Boolean
            Get
                Return _IsRecording
            End Get
        End Property

        ''' <summary>
        ''' 一時停止中フラグ
        ''' </summary>
        Public ReadOnly Property IsPausing As Boolean
            Get
                Return _IsPausing
            End Get
        End Property

        ''' <summary>
        ''' 録音の経過時間
        ''' </summary>
        Public ReadOnly Property RecordingElapsedMilliseconds As Long
            Get
                ' The stopwatch runs only between StartRecording or ResumeRecording and the next
                ' pause or stop, so paused time is excluded: recording 10 s, pausing 5 s and
                ' recording 3 s more reads 13000. It keeps its last value after StopRecording
                ' until the next StartRecording resets it.
                Return RecordingTimer.ElapsedMilliseconds
            End Get
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()

            ' フラグ
            _IsRecording = False
            _IsPausing = False

            ' wav ファイルパス作成
            WaveFilePath = Path.Combine(RoamingAppFolder, StringTable.RecordingFilePath)

            ' 音声ファイル拡張子
            AudioExtensions = New List(Of String) From {
                StringTable.Aac1Extension,
                StringTable.Aac2Exetnsion,
                StringTable.Flac1Extension,
                StringTable.Flac2Exetnsion
            }

            ' 録音の経過時間計測に使うストップウォッチ
            RecordingTimer = New Stopwatch()

            ' Media Foundation must be running before MediaFoundationEncoder can encode in the MP3
            ' branch of SaveTo, so it is started once here rather than on every save.
            NAudio.MediaFoundation.MediaFoundationApi.Startup()

        End Sub

        ''' <summary>
        ''' 録音
        ''' </summary>
        Public Sub StartRecording()

            ' キャプチャとファイル書き込みプロセスの初期化
            InitializeCapture()

            ' キャプチャ開始
            LoopbackCapture.StartRecording()
            ' The flags are set only after the capture has started, so an exception from
            ' InitializeCapture or from starting the capture leaves IsRecording False.
            _IsRecording = True
            _IsPausing = False

            ' Because the timer starts after this 50 ms sleep, audio captured during that interval
            ' is in the file but is not counted in RecordingElapsedMilliseconds.
            Threading.Thread.Sleep(50)

            ' Reset before Start makes every recording's elapsed time begin at zero instead of
            ' adding to the previous recording's.
            RecordingTimer.Reset()
            RecordingTimer.Start()

        End Sub

        ''' <summary>
        ''' 録音を一時停止
        ''' </summary>
        Public Sub PauseRecording()

            ' Capture keeps running while paused; LoopbackCapture_DataAvailable drops buffers while this flag
            ' is set, so paused audio is discarded rather than queued.
            _IsPausing = True
            ' Stopping rather than resetting keeps the elapsed time, so ResumeRecording continues
            ' counting from it.
            RecordingTimer.Stop()

            ' Must be called after StartRecording, because SilentOutput is Nothing until
            ' InitializeCapture has run; the same holds for the Play call in ResumeRecording.
            SilentOutput.Pause()

        End Sub

        ''' <summary>
        ''' 録音を再開
        ''' </summary>
        Public Sub ResumeRecording()

            ' With the flag cleared, the next DataAvailable buffer is appended right after the
            ' last pre-pause buffer, so the paused span is absent from the WAV rather than filled
            ' with silence.
            _IsPausing = False
            RecordingTimer.Start()

            SilentOutput.Play()

        End Sub

        ''' <summary>
        ''' 録音を停止する
        ''' </summary>
        Public Sub StopRecording()

            '録音停止時刻を取得する
            RecordingTimer.Stop()

            ' フラグ
            _IsRecording = False
            ' DataAvailable does not check IsRecording, so buffers that arrive after these flags
            ' are cleared but before the capture has actually stopped are still written to the
            ' WAV.
            _IsPausing = False

            ' LoopbackCapture is Nothing before the first StartRecording and after StoppedAction
            ' has run, so in those states this method only stops the timer and clears the flags.
            If LoopbackCapture IsNot Nothing Then

                LoopbackCapture.StopRecording()

                ' LoopbackCapture.StopRecording() は非同期らしいので LoopbackCapture.CaptureState が停止を示すまで待つ
                Do
                    ' Polling every 50 ms, the loop ends when the capture reports Stopped or when
                    ' StoppedAction, on the capture thread, has already set LoopbackCapture to
                    ' Nothing; the Nothing test comes first so the state is never read from a
                    ' cleared field.
                    Threading.Thread.Sleep(50)
                Loop While LoopbackCapture IsNot Nothing AndAlso LoopbackCapture.CaptureState <> NAudio.CoreAudioApi.CaptureState.Stopped

                ' The silence player is stopped but kept; InitializeCapture disposes it when the
                ' next recording starts.
                SilentOutput.Stop()

            End If

        End Sub

        ''' <summary>
        ''' 録音内容を保存
        ''' </summary>
        ''' <param name="filePath">録音内容の保存先ファイルパス</param>
        Public Function SaveTo(filePath As String) As Boolean

            ' Cleared first so that a True return leaves SaveErrorMessage empty; every False return
            ' fills it with the reason for the caller to show.
            SaveErrorMessage = String.Empty

            ' An empty or Nothing path is rejected before any file is deleted or any recording is
            ' stopped.
            If String.IsNullOrEmpty(filePath) Then

                ' The help text appended to the prefix depends on the UI language: the English
                ' help when UiLanguage matches StringTable.English, otherwise the other string.
                SaveErrorMessage = StringTable.StartUpMessageSavingFilePathEmpty & If(UiLanguage.ToLower() = StringTable.English, StringTable.ToolStripRecordingSaveAsHelp, StringTable.SelectSaveLocationFirst)

                Return False

            End If

            Try

                ' Any exception from deleting an existing target is swallowed; a real problem with
                ' the path then surfaces in the copy or encode step below, whose catch does set
                ' SaveErrorMessage.
                File.Delete(filePath)

            Catch ex As Exception
            End Try


            ' Stopping first makes StoppedAction write the recorded stream out to WaveFilePath,
            ' which both branches below read; when nothing is recording, the file from the last
            ' stopped recording is used.
            If _IsRecording Then
                StopRecording()
            End If

            ' Path.GetExtension keeps the leading dot, so a path ending in Take1.MP3 yields .mp3,
            ' the form the Case values are compared with.
            Dim extension As String = Path.GetExtension(filePath).ToLower()

            ' Under Option Compare Text these string cases match without regard to case; only the
            ' WAV and MP3 extensions are accepted, and every other extension falls to Case Else.
            Select Case extension

                Case StringTable.WaveExtension

                    Try

                        ' The WAV is copied byte for byte, overwriting any file still at the
                        ' target after the delete above.
                        File.Copy(WaveFilePath, filePath, True)

                    Catch ex As Exception

                        ' The exception text is appended to the localized prefix so the caller can
                        ' show both.
                        SaveErrorMessage = StringTable.StartUpMessageSavingFileWriteFailed & ex.Message

                        Return False

                    End Try

                Case StringTable.Mp3Extension

                    Try

                        ' Using closes the reader even when encoding throws, so WaveFilePath is
                        ' not left open when the next recording writes it.
                        Using wfr As New NAudio.Wave.WaveFileReader(WaveFilePath)
                            ' The encoder depends on Media Foundation having been started in the
                            ' constructor, and it takes its input format from the WAV header
                            ' written by WaveFileWriter.
                            NAudio.Wave.MediaFoundationEncoder.EncodeToMp3(wfr, filePath)
                        End Using

                    Catch ex As Exception

                        SaveErrorMessage = StringTable.StartUpMessageSavingFileEncodingFailed & ex.Message

                        Return False

                    End Try

                Case Else

                    ' This reuses the empty-path prefix, with file-type help chosen by UI language
                    ' in the same way as for an empty path.
                    SaveErrorMessage = StringTable.StartUpMessageSavingFilePathEmpty & If(UiLanguage.ToLower() = StringTable.English, StringTable.ToolStripRecordingSaveAsFileTypeHelp, StringTable.SelectSavingFileTypeCorrectly)

                    Return False

            End Select

            ' Reached only after a successful copy or encode, with SaveErrorMessage still empty.
            Return True

        End Function

        ''' <summary>
        ''' キャプチャとファイル書き込みの準備
        ''' </summary>
        Private Sub InitializeCapture()

            ' WASAPI ループバックキャプチャ
            LoopbackCapture = New NAudio.Wave.WasapiLoopbackCapture()

            ' ループバックキャプチャは録音対象のデバイスである Windows で何らかの音が再生されているときしか録音できない。
            ' ずっと無音が流れているストリームをハードウェア非依存のオーディオ出力に接続することで、常に録音が可能になる。
            ' @see https://github.com/naudio/NAudio/wiki/Loopback-Recorder
            Dim silentStream As New NAudio.Wave.SilenceProvider(New NAudio.Wave.WaveFormat(LoopbackCapture.WaveFormat.SampleRate, LoopbackCapture.WaveFormat.BitsPerSample, LoopbackCapture.WaveFormat.Channels))

            ' ハードウェア非依存のオーディオ出力
            SilentOutput?.Dispose()
            ' The previous player was disposed on the line above, so repeated recordings keep only
            ' one silence player alive.
            SilentOutput = New NAudio.Wave.WaveOutEvent()
            ' SilenceProvider is given the capture's own sample rate, bit depth and channel count,
            ' for example 48000 Hz, 32 bits and 2 channels, so the silence matches the device
            ' being captured in those three values.
            SilentOutput.Init(silentStream)
            ' Playback starts here, before StartRecording starts the capture, so the silence is
            ' already playing when capture begins.
            SilentOutput.Play()

            ' メモリストリームに録音データを書き込む WaveFileWriter
            AudioStream = New MemoryStream(4096)
            ' The writer puts a WAV header into the stream using the capture's format and appends
            ' every buffer after it. The 4096-byte capacity is only the starting size and grows,
            ' so the whole recording stays in memory until StoppedAction writes it out.
            WaveWriter = New NAudio.Wave.WaveFileWriter(AudioStream, LoopbackCapture.WaveFormat)

            ' 録音データを受け取るイベント
            AddHandler LoopbackCapture.DataAvailable, AddressOf LoopbackCapture_DataAvailable

            ' 録音終了通知イベント
            AddHandler LoopbackCapture.RecordingStopped, AddressOf StoppedAction

        End Sub

        ''' <summary>
        ''' 録音データを書き込む
        ''' </summary>
        Private Sub LoopbackCapture_DataAvailable(sender As Object, e As NAudio.Wave.WaveInEventArgs)

            ' Buffers are dropped while paused, and also after StoppedAction has set WaveWriter
            ' to Nothing.
            If Not _IsPausing AndAlso WaveWriter IsNot Nothing Then

                ' 録音データの書き込み中に停止処理で writer を破棄した時に例外が発生する。
                ' それを防ぐために writer の Write を try catch することもできるが、データ喪失の恐れがある。
                ' スレッドセーフにすることでデータを守りつつ例外の発生を防ぐ。
                SyncLock LockObject
                    ' Only the first BytesRecorded bytes of the buffer are valid and the buffer
                    ' can be larger, so the count comes from the event args rather than from the
                    ' buffer length.
                    WaveWriter.Write(e.Buffer, 0, e.BytesRecorded)
                End SyncLock

            End If

        End Sub

        ''' <summary>
        ''' 録音データの保存処理
        ''' </summary>
        Private Sub StoppedAction(sender As Object, e As NAudio.Wave.StoppedEventArgs)

            ' 録音終了通知イベント
            RemoveHandler LoopbackCapture.DataAvailable, AddressOf LoopbackCapture_DataAvailable
            ' Both handlers are detached from this capture instance before it is disposed, so it
            ' raises nothing more into this recorder; the next StartRecording attaches them to a
            ' new capture.
            RemoveHandler LoopbackCapture.RecordingStopped, AddressOf StoppedAction

            LoopbackCapture.Dispose()
            ' Setting the field to Nothing is one of the two exits of the wait loop in
            ' StopRecording, and it makes that method skip the stop on any later call.
            LoopbackCapture = Nothing

            ' 書き込んだ内容をストリームへ繁栄
            WaveWriter.Flush()
            ' WaveWriter.Flush updates the size fields in the WAV header to match the data written
            ' so far, before the stream's bytes are copied to the file below.
            AudioStream.Flush()

            ' 保存フォルダー作成
            If Not IO.Directory.Exists(RoamingAppFolder) AndAlso Not Globals.EnsureDirectory(RoamingAppFolder, False, StringTable.CreateFolderErrorMessage) Then
                End
            End If

            ' wav 新規保存
            SyncLock LockObject

                ' ストリームを先頭=0にシーク
                AudioStream.Position = 0

                ' wav ファイルとして書き込み
                File.WriteAllBytes(WaveFilePath, AudioStream.ToArray())

            End SyncLock

            ' メモリストリーム破棄
            WaveWriter.Close()
            ' WaveWriter set to Nothing makes any late DataAvailable call skip writing instead
            ' of touching a disposed writer.
            WaveWriter.Dispose()
            WaveWriter = Nothing
            AudioStream.Close()
            AudioStream.Dispose()
            ' The next InitializeCapture creates a new, empty stream, so each recording's file
            ' contains only its own audio.
            AudioStream = Nothing

            ' GCを動作させ、メモリを解放する
            GC.Collect()

        End Sub

    End Class

End Module

''' <summary>
''' Session is the one module-wide FtpSession, configured from StringTable. Every operation
''' overwrites its ErrorMessage and ElapsedTime, so read them right after the call they belong to,
''' before other code uses the session.
''' </summary>
Public Module FtpModule

    Public Session As New FtpSession With {
        .HostName = StringTable.FtpHostName,
        .Id = StringTable.FtpUserId,
        .Password = StringTable.FtpPassword
    }

    ''' <summary>
    ''' The session holds no connection between calls: each operation builds a FluentFTP client from
    ''' HostName, Id and Password, connects, performs one request and disposes the client, keeping
    ''' only configuration and the last call's results here.
    ''' </summary>
    Public Class FtpSession : Implements IDisposable

        Private _HostName As String
        Private _Id As String
        Private _Password As String
        ''' <summary>
        ''' Cleared at the start of every operation and set to the exception text, or to a
        ''' StringTable message, when the operation fails.
        ''' </summary>
        Private _ErrorMessage As String = String.Empty
        Private _ErrorCode As Integer = 0
        Private _IFtpStatus As Boolean = False
        ''' <summary>
        ''' Milliseconds taken by the last operation, reset to zero when a new one starts.
        ''' </summary>
        Private _ElapsedTime As Long = 0
        ''' <summary>
        ''' When empty no logger is attached; otherwise every FluentFTP trace message is appended to
        ''' this file.
        ''' </summary>
        Private _FtpLogFile As String = String.Empty

        Public Property Id() As String
            Set(ByVal value As String)
                _Id = value
            End Set
            Get
                Return _Id
            End Get
        End Property

        Public Property Password() As String
            Set(ByVal value As String)
                _Password = value
            End Set
            Get
                Return _Password
            End Get
        End Property

        Public Property HostName() As String
            Set(ByVal value As String)
                _HostName = value
            End Set
            Get
                Return _HostName
            End Get
        End Property

        Public Property ElapsedTime() As Long
            Set(ByVal value As Long)
                _ElapsedTime = value
            End Set
            Get
                Return _ElapsedTime
            End Get
        End Property

        Public Property FtpLogFile() As String
            Set(ByVal value As String)
                _FtpLogFile = value
            End Set
            Get
                Return _FtpLogFile
            End Get
        End Property

        Public Property ErrorMessage() As String
            Set(ByVal value As String)
                _ErrorMessage = value
            End Set
            Get
                Return _ErrorMessage
            End Get
        End Property

        Public Property ErrorCode() As Integer
            Set(ByVal value As Integer)
                _ErrorCode = value
            End Set
            Get
                Return _ErrorCode
            End Get
        End Property

        Public Property IFtpStatus() As Boolean
            Set(ByVal value As Boolean)
                _IFtpStatus = value
            End Set
            Get
                Return _IFtpStatus
            End Get
        End Property

        ''' <summary>
        ''' Nothing is set here; host, id and password come from an object initializer as in
        ''' Session, and all three are read by every operation.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' ファイルが存在チェックをする関数
        ''' </summary>
        ''' <param name="filePath">ファイルパス</param>
        ''' <returns>TRUE:存在する FALSE:存在しない</returns>
        Public Function FtpFileExists(ByVal filePath As String) As Boolean

            ' False means either that the file is absent or that the check failed; ErrorMessage is
            ' empty in the first case and holds the exception text in the second.
            Dim FtpStatus As Boolean = True

            _ErrorMessage = String.Empty
            _ElapsedTime = 0

            Dim tmStopWatch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch
            tmStopWatch.Start()

            ' A new client per call means each method pays for a full connect and login, and Using
            ' disposes the client even after an exception.
            Using ftp As New FluentFTP.FtpClient(_HostName, _Id, _Password)

                If Not String.IsNullOrEmpty(_FtpLogFile) Then
                    ' Each trace message is formatted with the current time, level and text by
                    ' StringTable.FtpLogFormat and appended to the log file, which is opened and
                    ' closed for every line.
                    ftp.LegacyLogger = Sub(traceLevel As FluentFTP.FtpTraceLevel, Msg As String)
                                           File.AppendAllText(_FtpLogFile, String.Format(StringTable.FtpLogFormat, DateTime.Now, traceLevel, Msg, Environment.NewLine))
                                       End Sub
                End If

                Try
                    ftp.Connect()
                    FtpStatus = ftp.FileExists(filePath)

                Catch ex As Exception

                    _ErrorMessage = ex.Message

                    FtpStatus = False

                End Try
            End Using

            ' The stopwatch stops after the Using block, so the elapsed time covers connecting,
            ' the request and disposing the client.
            tmStopWatch.Stop()

            _ElapsedTime = tmStopWatch.ElapsedMilliseconds

            Return FtpStatus

        End Function

        ''' <summary>
        ''' ファイルサイズを取得する ※取得できない場合は-1
        ''' </summary>
        Public Function FtpGetFileSize(ByVal filePath As String, ByRef fileSize As Long) As Boolean

            ' fileSize is ByRef and is assigned only when GetFileSize returns; after an exception
            ' it keeps whatever the caller passed in, so check the return value first.
            Dim FtpStatus As Boolean = True

            _ErrorMessage = String.Empty
            _ElapsedTime = 0

            Dim tmStopWatch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch
            tmStopWatch.Start()

            Using ftp As New FluentFTP.FtpClient(_HostName, _Id, _Password)

                If Not String.IsNullOrEmpty(_FtpLogFile) Then
                    ftp.LegacyLogger = Sub(traceLevel As FluentFTP.FtpTraceLevel, Msg As String)
                                           File.AppendAllText(_FtpLogFile, String.Format(StringTable.FtpLogFormat, DateTime.Now, traceLevel, Msg, Environment.NewLine))
                                       End Sub
                End If

                Try
                    ftp.Connect()
                    fileSize = ftp.GetFileSize(filePath)

                Catch ex As Exception

                    FtpStatus = False

                    _ErrorMessage = ex.Message

                End Try
            End Using

            tmStopWatch.Stop()

            _ElapsedTime = tmStopWatch.ElapsedMilliseconds

            Return FtpStatus

        End Function

        ''' <summary>
        ''' ファイル名の変更をする関数
        ''' </summary>
        ''' <param name="filePath">ファイルパス（変更元ファイルパス）</param>
        ''' <param name="newFilePath">新規ファイルパス（変更先ファイルパス）</param>
        ''' <returns>TRUE:成功 FALSE:失敗</returns>
        Public Function FtpGetFileRename(ByVal filePath As String, ByVal newFilePath As String) As Boolean

            ' Both paths are on the server, and True is returned only when Connect and Rename both
            ' complete without an exception.
            Dim FtpStatus As Boolean = True

            _ErrorMessage = String.Empty
            _ElapsedTime = 0

            Dim tmStopWatch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch
            tmStopWatch.Start()

            Using ftp As New FluentFTP.FtpClient(_HostName, _Id, _Password)

                If Not String.IsNullOrEmpty(_FtpLogFile) Then
                    ftp.LegacyLogger = Sub(traceLevel As FluentFTP.FtpTraceLevel, Msg As String)
                                           File.AppendAllText(_FtpLogFile, String.Format(StringTable.FtpLogFormat, DateTime.Now, traceLevel, Msg, Environment.NewLine))
                                       End Sub
                End If

                Try
                    ftp.Connect()
                    ftp.Rename(filePath, newFilePath)
                Catch ex As Exception

                    _ErrorMessage = ex.Message

                    FtpStatus = False

                End Try
            End Using

            tmStopWatch.Stop()

            _ElapsedTime = tmStopWatch.ElapsedMilliseconds

            Return FtpStatus

        End Function

        ''' <summary>
        ''' ファイルを削除する関数
        ''' </summary>
        ''' <param name="filePath">ファイルパス（削除元ファイルパス）</param>
        ''' <returns>TRUE:成功 FALSE:失敗</returns>
        Public Function FtpFileDelete(ByVal filePath As String) As Boolean

            ' True is returned only when Connect and DeleteFile complete without an exception;
            ' otherwise the exception text becomes ErrorMessage.
            Dim FtpStatus As Boolean = True

            _ErrorMessage = String.Empty
            _ElapsedTime = 0

            Dim tmStopWatch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch
            tmStopWatch.Start()

            Using ftp As New FluentFTP.FtpClient(_HostName, _Id, _Password)

                If Not String.IsNullOrEmpty(_FtpLogFile) Then
                    ftp.LegacyLogger = Sub(traceLevel As FluentFTP.FtpTraceLevel, Msg As String)
                                           File.AppendAllText(_FtpLogFile, String.Format(StringTable.FtpLogFormat, DateTime.Now, traceLevel, Msg, Environment.NewLine))
                                       End Sub
                End If

                Try
                    ftp.Connect()
                    ftp.DeleteFile(filePath)
                Catch ex As Exception

                    _ErrorMessage = ex.Message

                    FtpStatus = False

                End Try
            End Using

            tmStopWatch.Stop()

            _ElapsedTime = tmStopWatch.ElapsedMilliseconds

            Return FtpStatus

        End Function

        ''' <summary>
        ''' ファイルの最終更新日を取得する関数
        ''' </summary>
        Public Function FTPGetLastModified(ByVal filePath As String, ByRef LastModived As Date) As Boolean

            ' LastModived is assigned only on success; after an exception it keeps the caller's
            ' value.
            Dim FtpStatus As Boolean = True

            _ErrorMessage = String.Empty
            _ElapsedTime = 0

            Dim tmStopWatch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch
            tmStopWatch.Start()

            Using ftp As New FluentFTP.FtpClient(_HostName, _Id, _Password)

                If Not String.IsNullOrEmpty(_FtpLogFile) Then
                    ftp.LegacyLogger = Sub(traceLevel As FluentFTP.FtpTraceLevel, Msg As String)
                                           File.AppendAllText(_FtpLogFile, String.Format(StringTable.FtpLogFormat, DateTime.Now, traceLevel, Msg, Environment.NewLine))
                                       End Sub
                End If

                Try
                    ftp.Connect()
                    LastModived = ftp.GetModifiedTime(filePath)
                Catch ex As Exception

                    _ErrorMessage = ex.Message

                    FtpStatus = False

                End Try
            End Using

            tmStopWatch.Stop()

            _ElapsedTime = tmStopWatch.ElapsedMilliseconds

            Return FtpStatus

        End Function

        ''' <summary>
        ''' ファイル一覧を取得する(ファイル名のみ)
        ''' </summary>
        Public Function FTPGetNameListing(ByRef fileList As List(Of String)) As Boolean

            ' GetNameListing is called without a path, so this lists the server's working
            ' directory after login.
            Dim FtpStatus As Boolean = True

            _ErrorMessage = String.Empty
            _ElapsedTime = 0

            Dim tmStopWatch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch
            tmStopWatch.Start()

            ' The list is cleared before connecting, so a failed connection leaves it empty, while
            ' an exception in the middle of the loop leaves the names already added.
            fileList.Clear()

            Using ftp As New FluentFTP.FtpClient(_HostName, _Id, _Password)

                If Not String.IsNullOrEmpty(_FtpLogFile) Then
                    ftp.LegacyLogger = Sub(traceLevel As FluentFTP.FtpTraceLevel, Msg As String)
                                           File.AppendAllText(_FtpLogFile, String.Format(StringTable.FtpLogFormat, DateTime.Now, traceLevel, Msg, Environment.NewLine))
                                       End Sub
                End If

                Try
                    ftp.Connect()

                    ' Each name costs an extra DirectoryExists request, and directory names are
                    ' dropped: entries a.txt, logs and b.wav, where logs is a directory, give a
                    ' list of a.txt and b.wav.
                    For Each wRead In ftp.GetNameListing()

                        ' ディレクトリ判定
                        If ftp.DirectoryExists(wRead) = False Then

                            ' ディレクトリターンの取得
                            fileList.Add(wRead)

                        End If

                    Next

                Catch ex As Exception

                    _ErrorMessage = ex.Message

                    FtpStatus = False

                End Try
            End Using

            tmStopWatch.Stop()

            _ElapsedTime = tmStopWatch.ElapsedMilliseconds

            Return FtpStatus

        End Function

        ''' <summary>
        ''' ファイル一覧を取得する(ファイル情報付き)
        ''' </summary>
        Public Function FTPGetListing(ByVal path As String, ByRef fileList As List(Of String)) As Boolean

            ' Unlike FTPGetNameListing, the entry type arrives with the listing itself, so no
            ' extra request is made per entry.
            Dim FtpStatus As Boolean = True

            _ErrorMessage = String.Empty
            _ElapsedTime = 0

            Dim tmStopWatch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch
            tmStopWatch.Start()

            ' Cleared before connecting; on failure the list holds only the entries added before
            ' the exception.
            fileList.Clear()

            Using ftp As New FluentFTP.FtpClient(_HostName, _Id, _Password)

                If Not String.IsNullOrEmpty(_FtpLogFile) Then
                    ftp.LegacyLogger = Sub(traceLevel As FluentFTP.FtpTraceLevel, Msg As String)
                                           File.AppendAllText(_FtpLogFile, String.Format(StringTable.FtpLogFormat, DateTime.Now, traceLevel, Msg, Environment.NewLine))
                                       End Sub
                End If


                Try
                    ftp.Connect()

                    For Each wRead In ftp.GetListing(path)

                        ' ディレクトリ以外を取得する
                        If wRead.Type = FtpObjectType.File Then

                            ' Only entries typed as File are kept, so directories and links are
                            ' left out, and only the bare name is stored, not the full remote
                            ' path.
                            fileList.Add(wRead.Name)

                        End If

                    Next

                Catch ex As Exception

                    _ErrorMessage = ex.Message

                    FtpStatus = False

                End Try
            End Using

            tmStopWatch.Stop()

            _ElapsedTime = tmStopWatch.ElapsedMilliseconds

            Return FtpStatus

        End Function

        ''' <summary>
        ''' ファイルをダウンロードする関数
        ''' </summary>
        ''' <param name="fromFilePath">元のファイルパス</param>
        ''' <param name="toFilePath">保存先のファイルパス</param>
        ''' <returns>TRUE:成功 FALSE:失敗</returns>
        Public Function FtpGetFile(ByVal fromFilePath As String, ByVal toFilePath As String) As Boolean

            Dim FtpStatus As Boolean = True

            _ErrorMessage = String.Empty
            _ElapsedTime = 0

            Dim tmStopWatch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch
            tmStopWatch.Start()

            Using ftp As New FluentFTP.FtpClient(_HostName, _Id, _Password)

                If Not String.IsNullOrEmpty(_FtpLogFile) Then
                    ftp.LegacyLogger = Sub(traceLevel As FluentFTP.FtpTraceLevel, Msg As String)
                                           File.AppendAllText(_FtpLogFile, String.Format(StringTable.FtpLogFormat, DateTime.Now, traceLevel, Msg, Environment.NewLine))
                                       End Sub
                End If

                ' result is assigned only if DownloadFile returns; after an exception it keeps its
                ' default value and is still evaluated by the Select below.
                Dim result As FluentFTP.FtpStatus

                Try
                    ftp.Connect()

                    ' FluentFTP takes the local path first, so toFilePath is where the file is
                    ' written and fromFilePath is the remote source.
                    result = ftp.DownloadFile(toFilePath, fromFilePath)

                Catch ex As Exception

                    _ErrorMessage = ex.Message

                    FtpStatus = False

                End Try

                Select Case result

                    Case FluentFTP.FtpStatus.Success

                        FtpStatus = True

                    ' A local write error is reported as Failed, without an exception.
                    Case FluentFTP.FtpStatus.Failed

                        FtpStatus = False

                    Case FluentFTP.FtpStatus.Skipped

                        ' A Skipped transfer is reported to the caller as a lost internet
                        ' connection.
                        _ErrorMessage = StringTable.InternetConnectionIsDisconnected

                        FtpStatus = False

                End Select

            End Using

            tmStopWatch.Stop()

            _ElapsedTime = tmStopWatch.ElapsedMilliseconds

            Return FtpStatus

        End Function

        ''' <summary>
        ''' ファイルをアップロードする関数
        ''' </summary>
        ''' <param name="toFilePath">ftp先のファイルパス</param>
        ''' <param name="fromFilePath">アップロードするファイルパス</param>
        ''' <returns>TRUE:成功 FALSE:失敗</returns>
        Public Function FtpPutFile(ByVal toFilePath As String, ByVal fromFilePath As String) As Boolean

            Dim FtpStatus As Boolean = True

            _ErrorMessage = String.Empty
            _ElapsedTime = 0

            Dim tmStopWatch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch
            tmStopWatch.Start()

            Using ftp As New FluentFTP.FtpClient(_HostName, _Id, _Password)

                If Not String.IsNullOrEmpty(_FtpLogFile) Then
                    ftp.LegacyLogger = Sub(traceLevel As FluentFTP.FtpTraceLevel, Msg As String)
                                           File.AppendAllText(_FtpLogFile, String.Format(StringTable.FtpLogFormat, DateTime.Now, traceLevel, Msg, Environment.NewLine))
                                       End Sub
                End If

                Dim result As FluentFTP.FtpStatus

                Try
                    ftp.Connect()

                    ' The local path comes first here too, and Overwrite replaces an existing
                    ' remote file at toFilePath.
                    result = ftp.UploadFile(fromFilePath, toFilePath, FtpRemoteExists.Overwrite)

                Catch ex As Exception

                    _ErrorMessage = ex.Message

                    FtpStatus = False

                End Try

                Select Case result

                    Case FluentFTP.FtpStatus.Success

                        FtpStatus = True

                    ' UploadFile reports a missing local file as Failed, without an exception.
                    Case FluentFTP.FtpStatus.Failed

                        FtpStatus = False

                    Case FluentFTP.FtpStatus.Skipped

                        ' As in FtpGetFile, Skipped is reported as a lost connection.
                        _ErrorMessage = StringTable.InternetConnectionIsDisconnected

                        FtpStatus = False

                End Select

            End Using

            tmStopWatch.Stop()

            _ElapsedTime = tmStopWatch.ElapsedMilliseconds

            Return FtpStatus

        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            GC.SuppressFinalize(Me)
        End Sub

    End Class

    ''' <summary>
    ''' FTP接続可能かを示す値を取得する
    ''' </summary>
    ''' <param name="Caller">呼び出し元のメソッド名(この引数を省略すると、呼び出し元のメソッド名が自動で設定されるため通常は省略して呼び出す)</param>
    ''' <returns>FTP接続可能な場合はTrue</returns>
    Public Function IsServerReachable(<System.Runtime.CompilerServices.CallerMemberName> Optional Caller As String = Nothing) As Boolean

        ' This tests only whether StringTable.FtpIpAddress answers a ping within 500 ms, not
        ' whether the FTP service responds. Any exception, including a PingException, yields
        ' False.
        Dim bFlg As Boolean = True

        Try
            '   レスポンスが返ってこなかった時の時間を指定 500 = 0.5秒
            bFlg = My.Computer.Network.Ping(StringTable.FtpIpAddress, 500)
        Catch ex As PingException

            bFlg = False

        Catch ex As Exception

            bFlg = False

        End Try

        Return bFlg

    End Function

End Module
End Namespace
