' Holds application-wide state and the helpers around it. Paths are derived at load time from the
' assembly name and the special folders, and per-user settings live under one registry root. Other
' parts hash hardware identifiers into machine keys and supply string, colour, image, hashing and
' file utilities, plus a session Logger. Start-up runs through Initialize: it checks required
' files, calls AppInfo.Initialize, persists a per-user machine GUID, creates the documents folder
' and only then assigns StatsLog. The module's Log opens its file on its first Write and fills a
' header by calling many of the probes below. Option Compare Text makes string =, <> and Select
' Case comparisons in this file case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Security.Principal
Imports System.Text
Imports System.Management
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Reflection
Imports System.Globalization
Imports Microsoft.VisualBasic.Devices
Imports Localization

Namespace App
    Public Module Globals
        ''' <summary>
        ''' Adresse de contact utilisée pour les rapports d'erreurs
        ''' </summary>
        Public Const SupportEmail As String = "contact@publisher.example"

        ''' <summary>
        ''' Nom de l'éditeur
        ''' </summary>
        Public Const PublisherName As String = "Example Publisher"
        Public Const WebsiteUrl As String = "www.publisher.example"

        ''' <summary>
        ''' Guid public de la clé de registre
        ''' </summary>
        Public Const ClassIdGuid As String = "F5D6BF03-CDA7-4804-8511-9C3829FED52B"
        Public Const AppIdGuid As String = "B64F16A2E666446585BD88005AF7DE92"
        ''' <summary>
        ''' Four quote marks in Visual Basic source make a one-character string that holds a single
        ''' double quote.
        ''' </summary>
        Public Const QuoteChar As String = """"

        ''' <summary>
        ''' Stays Nothing until Initialize finishes. Terminate, SetStatsEnabled and
        ''' the fallback in Logger.Write all dereference it.
        ''' </summary>
        Friend StatsLog As LogWriter

        Private Const SeparatorChars As String = """ &#'{}()[]-\=+,?;.:/!<>£€%¤*§"

        <DllImport("kernel32.dll", EntryPoint:="CloseHandle", SetLastError:=True)>
        Private Function CloseHandle(handle As IntPtr) As Boolean
        End Function

        <DllImport("advapi32.dll", EntryPoint:="OpenProcessToken", SetLastError:=True)>
        Private Function OpenProcessToken(processHandle As IntPtr, desiredAccess As Integer, ByRef tokenHandle As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' LPStruct marshals the Guid as a pointer, which is the form the shell function takes. The
        ''' return value is an HRESULT. On success the caller owns the native string in pathPointer
        ''' and must release it with Marshal.FreeCoTaskMem, as GetKnownFolderPath does.
        ''' </summary>
        <DllImport("shell32.dll", EntryPoint:="SHGetKnownFolderPath")>
        Private Function SHGetKnownFolderPath(<MarshalAs(UnmanagedType.LPStruct)> folderId As Guid, flags As UInteger, token As IntPtr, ByRef pathPointer As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' RegisterFileAssociation calls this with event &amp;H8000000 and every other argument
        ''' zero, after it has written its association keys.
        ''' </summary>
        <DllImport("shell32.dll", EntryPoint:="SHChangeNotify")>
        Private Sub SHChangeNotify(eventId As Integer, flags As Integer, item1 As Integer, item2 As Integer)
        End Sub

        ''' <summary>
        ''' Evaluated once at load. The English name of the current UI culture is tested with a
        ''' case-insensitive prefix match, which yields one of two StringTable values. Elsewhere the
        ''' module chooses between paired texts by comparing UiLanguage.ToLower() with
        ''' StringTable.짫(), so the first text of each pair follows the prefix-matching case.
        ''' </summary>
        Public UiLanguage As String = If(CultureInfo.CurrentUICulture.EnglishName.StartsWith(StringTable.짊(), StringComparison.OrdinalIgnoreCase), StringTable.짫(), StringTable.쨥())

        ''' <summary>
        ''' Nom du programme
        ''' </summary>
        Public AppName As String = My.Application.Info.AssemblyName

        ''' <summary>
        ''' Suffixe de la base de registre utilisé par l'application
        ''' </summary>
        Public AppShortName As String = AppName

        ''' <summary>
        ''' Clé dominante de la base de registre utilisée pour l'application
        ''' </summary>
        Public RegistryRootPath As String = StringTable.쨯쨖() & AppShortName & StringTable.쨯쨴()

        ''' <summary>
        ''' Version de l'application
        ''' </summary>
        Public ReadOnly AppVersion As String = My.Application.Info.Version.ToString()

        ''' <summary>
        ''' Guid extrait de la base de registre
        ''' </summary>
        Public MachineId As String = String.Empty

        Public LongSerial As String = String.Empty

        ''' <summary>
        ''' Environment.SpecialFolder.LocalApplicationData
        ''' </summary>
        Public ReadOnly LocalAppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

        ''' <summary>
        ''' Path.Combine(SpecialFolder_LocalApplicationData, AppName)
        ''' </summary>
        Public ReadOnly LocalAppFolder As String = Path.Combine(LocalAppDataPath, AppName)

        ''' <summary>
        ''' Environment.SpecialFolder.ApplicationData
        ''' </summary>
        Public ReadOnly RoamingAppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

        ''' <summary>
        ''' Répertoire secondaire hébergeant les données applicatives : Path.Combine(%AppData%, AppName)
        ''' </summary>
        Public RoamingAppFolder As String = Path.Combine(Environment.GetEnvironmentVariable(StringTable.쨯쨛()), AppName)

        ''' <summary>
        ''' Environment.SpecialFolder.MyDocuments
        ''' </summary>
        Public ReadOnly DocumentsPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        ''' <summary>
        ''' Répertoire principal contenant les données spécifiques à l'utilisateur
        ''' </summary>
        Public ReadOnly DocumentsAppFolder As String = Path.Combine(DocumentsPath, AppName & StringTable.쨯쨤())

        ''' <summary>
        ''' Répertoire où est situé l'exe
        ''' </summary>
        Public ReadOnly InstallDirectory As String = My.Application.Info.DirectoryPath

        ''' <summary>
        ''' Répertoire parent du répertoire de l'exe
        ''' </summary>
        Public InstallParentDirectory As String = Path.GetDirectoryName(InstallDirectory)

        ''' <summary>
        ''' Répertoire parent situé 2 niveaux au dessus du répertoire de l'exe
        ''' </summary>
        Public InstallGrandparentDirectory As String = Path.GetDirectoryName(InstallParentDirectory)

        ''' <summary>
        ''' Répertoire de contrôle des fichiers requis par l'application. Par défaut, correspond au répertoire de l'exe
        ''' </summary>
        Public ExecutableDirectory As String = InstallDirectory

        ''' <summary>
        ''' The parts are joined by plain concatenation, not Path.Combine, so no separator is
        ''' inserted between RoamingAppFolder and the StringTable suffix.
        ''' </summary>
        Public DataDirectory As String = RoamingAppFolder & StringTable.쨯쨸()

        Public LogDirectoryPath As String = Path.Combine(DataDirectory, StringTable.쨯쩅())

        Public BaseFontSize As Single = 10.0F

        ''' <summary>
        ''' Created during module initialization. The Logger constructor reads DocumentsPath and
        ''' AppShortName, and both are declared above this line. No file is opened here; the first
        ''' Write opens it.
        ''' </summary>
        Public Log As Logger = New Logger()

        ''' <summary>
        ''' Décalage en caractères entre l'intitulé et la valeur lors de l'écriture dans le log
        ''' </summary>
        Public LogLabelWidth As Integer = 40

        Public PanelBackColor As Color = SystemColors.ControlLight

        Public PrimaryTextColor As Color = Color.Black

        Public SecondaryTextColor As Color = Color.Black

        ''' <summary>
        ''' Police de caractères par défaut
        ''' </summary>
        Public DefaultFontName As String = String.Empty

        ''' <summary>
        ''' Day zero for date arithmetic. DayNumberToDate adds a day count to it, and Logger.Open
        ''' turns both the assembly revision number and a stored registry day count into dates from
        ''' it. Example: 365 days gives 1 January 1901.
        ''' </summary>
        Public Const Epoch As Date = #1/1/1900#

        ''' <summary>
        ''' Indique si l'application tourne sous le débogueur
        ''' </summary>
        Public IsDebuggerAttached As Boolean = Debugger.IsAttached

        ''' <summary>
        ''' Taille de la zone de travail de l'écran
        ''' </summary>
        Public WorkingAreaSize As Size = New Size(My.Computer.Screen.WorkingArea.Width, My.Computer.Screen.WorkingArea.Height)

        Public SaveErrorMessage As String = String.Empty

        Public UpdateCheckIntervalDays As Integer = 1

        Public ShowNotifications As Boolean = True
        Public IsAutoUpdateEnabled As Boolean = True

        ''' <summary>
        ''' Initialisation de l'application
        ''' </summary>
        Public Sub Initialize()
            'Localise la racine parente où sont situées les ressources globales de l'application
            If Debugger.IsAttached Then
                ' Under a debugger, ExecutableDirectory is redirected to a StringTable-named
                ' folder two levels above the exe's folder. This gives the required-file check
                ' below a second place to look.
                ExecutableDirectory = Path.Combine(InstallGrandparentDirectory, StringTable.쨯짣())
            End If

            'Vérifie que l'application comporte les fichiers requis
            Dim missingFiles As String = String.Empty
            Dim lastError As String
            ' A name counts as missing only when the file exists in neither InstallDirectory nor
            ' ExecutableDirectory. Empty entries are skipped, so a list that holds just an empty
            ' string passes the check.
            For Each fileName As String In AppInfo.RequiredFiles
                If Not String.IsNullOrEmpty(fileName) AndAlso Not File.Exists(Path.Combine(InstallDirectory, fileName)) AndAlso Not File.Exists(Path.Combine(ExecutableDirectory, fileName)) Then
                    ' The StringTable.쨳() separator goes only between entries, never before the
                    ' first, and each entry is prefixed with StringTable.쨯쨳(). With missing files
                    ' A and B the text is prefix, A, separator, prefix, B.
                    If Not String.IsNullOrEmpty(missingFiles) Then
                        missingFiles &= StringTable.쨳()
                    End If
                    missingFiles = missingFiles & StringTable.쨯쨳() & fileName
                End If
            Next
            If Not String.IsNullOrEmpty(missingFiles) Then
                ' The message is a header, the list and a trailer, with the header and trailer
                ' chosen by UiLanguage. End then stops the process at once, so Terminate never
                ' runs and StatsLog is never assigned.
                Custom_MesagBox.Show(If(UiLanguage.ToLower() = StringTable.짫(), StringTable.쨯쩃(), StringTable.쨯쨪()) & StringTable.쨳() & missingFiles & StringTable.쨢짧() & If(UiLanguage.ToLower() = StringTable.짫(), StringTable.쨯쨵(), StringTable.쨯쨟()), AppName, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                End
            End If

            'Très tôt !!
            AppInfo.Initialize()

            'Affiche la dernière erreur
            lastError = String.Empty
            ' ShowLastError starts False in the Logger constructor. This dialog therefore appears
            ' only when something has turned it on and an error was recorded, for example by
            ' CloseLog failing to open a log file.
            If Log.ShowLastError AndAlso Log.HasError Then
                lastError = StringTable.쨯쨻() & Log.LastError
            End If
            If Not String.IsNullOrEmpty(lastError) Then
                Custom_MesagBox.Show(lastError, AppName, False)
            End If

            'Mémorise la police de caractères par défaut en fonction de l'environnement utilisateur
            DefaultFontName = SystemFonts.DefaultFont.Name

            ' CreateSubKey opens the key or creates it, so the read below can meet a missing value
            ' but never a missing key.
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(StringTable.쨯짉())
                With key
                    MachineId = CStr(.GetValue(StringTable.쨯짹(), String.Empty))
                    ' The GUID is generated once per user profile and then stored. Later runs read
                    ' it back, so MachineId stays the same across sessions unless the stored value
                    ' is removed or emptied.
                    If String.IsNullOrEmpty(MachineId) Then
                        MachineId = Guid.NewGuid().ToString().ToUpper()
                        .SetValue(StringTable.쨯짹(), MachineId)
                        .Flush()
                    End If
                    .Close()
                End With
            End Using

            'Crée le répertoire de profil utilisateur
            If Not EnsureDirectory(DocumentsAppFolder, True, If(UiLanguage.ToLower() = StringTable.짫(), StringTable.쨯쨘(), StringTable.쨯짓()) & AppName) Then
                ' This failure is fatal. EnsureDirectory has already shown its own dialog, and
                ' this one names the folder. The log is shut down before End so that its footer is
                ' written; StatsLog never gets assigned.
                Custom_MesagBox.Show(StringTable.쨯짊() & DocumentsAppFolder, False)
                Log.Shutdown()
                End
            End If

            ' StatsLog is assigned only after the LogFolder setter returns. Code reached from inside that
            ' call still sees Nothing.
            Dim store As New LogWriter()
            ' The statistics folder sits under the roaming application-data folder returned by
            ' GetFolderPath, not under DataDirectory or LogDirectoryPath.
            store.LogFolder = Path.Combine(RoamingAppDataPath, StringTable.쨯쩀())
            StatsLog = store
            ' Purging starts only after StatsLog is assigned, and Terminate is the counterpart
            ' that calls StopPurge.
            StatsLog.StartPurge()
        End Sub

        ''' <summary>
        ''' A la fermeture de l'application
        ''' </summary>
        Public Sub Terminate()
            ' Needs Initialize to have completed, or StatsLog is Nothing here.
            ' CheckSingleInstance calls this, so it must also run after Initialize.
            StatsLog.StopPurge()

            ' Styles are saved while the session log is still open, so any logging done during the
            ' save lands in the current file.
            Styles.Instance.Save()

            ' Log.Shutdown comes last. Any Log.Write after it would find no writer and open a
            ' fresh session file with a new header.
            Log.Shutdown()
        End Sub

        ''' <summary>
        ''' Démarre un programme associé à un fichier
        ''' </summary>
        ''' <remarks>Equivaut à Process.Start(mon_fichier)</remarks>
        Public Sub OpenFile(ByVal filePath As String)
            ' A missing path is reported in a dialog and nothing is started; the caller gets no
            ' exception in that case. An existing path is handed to Process.Start as is.
            If Not File.Exists(filePath) Then
                Custom_MesagBox.Show(filePath & StringTable.쨳() & If(UiLanguage.ToLower() = StringTable.짫(), StringTable.쨯쨾(), StringTable.쨯질()), AppName, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                Exit Sub
            End If

            'Lance le programme
            Process.Start(filePath)
        End Sub

        ''' <summary>
        ''' The value is written on every call. WriteLog is told only when the state differs from the
        ''' stored one, and an absent value counts as True. With nothing stored and state False, the
        ''' call writes False and reports Failure.
        ''' </summary>
        Public Sub SetStatsEnabled(ByVal state As Boolean)
            ' A Boolean is stored as text, because RegistryKey.SetValue writes non-integer values
            ' as strings, and CBool turns "True" or "False" back into a Boolean. Trace: stored
            ' False and state True means True is written, the values differ, and WriteLog receives
            ' Warning.
            Dim previousValue As Boolean = CBool(ReadRegistryValue(StringTable.짓(), True))
            WriteRegistryValue(StringTable.짓(), state)
            If state <> previousValue Then StatsLog.WriteLog(If(state, LogCategory.Warning, LogCategory.Failure))
        End Sub

        ''' <summary>
        ''' Affiche l'aide
        ''' </summary>
        Public Sub ShowHelp()
            ' The reachability check comes first. When it fails, an error box is shown and nothing
            ' is started; otherwise Process.Start opens a StringTable address.
            If Not FtpModule.IsServerReachable(StringTable.쨯쨞()) Then
                MessageBox.Show(If(UiLanguage.ToLower() = StringTable.짫(), StringTable.쨠(), StringTable.쩄()), AppName & StringTable.쨦() & If(UiLanguage.ToLower() = StringTable.짫(), StringTable.쨯짪(), StringTable.쨯쨝()), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Process.Start(StringTable.쨯쩄())
        End Sub

#Region "Gestion de la base de registre"

        ''' <summary>
        ''' Renomme une valeur de registre
        ''' </summary>
        Public Sub RenameRegistryValue(ByVal sourceName As String, ByVal destinationName As String)
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryRootPath)
                ' Nothing as the default tells a missing source apart from any stored value. When
                ' the source is absent the method does nothing, and any existing destination is
                ' left untouched.
                Dim value As Object = key.GetValue(sourceName, Nothing)
                If value IsNot Nothing Then
                    'Écrit avec la nouvelle valeur
                    key.SetValue(destinationName, value)
                    ' The copy is written before the source is deleted, so a failure between the
                    ' two leaves both names rather than neither. SetValue picks the registry kind
                    ' from the .NET type, so an expandable string, which GetValue has already
                    ' expanded, is stored back as a plain string.
                    key.DeleteValue(sourceName)
                    key.Flush()
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Ajoute/modifie une valeur de registre
        ''' </summary>
        Public Sub WriteRegistryValue(ByVal name As String, ByVal value As Object)
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryRootPath)
                ' SetValue infers the registry kind from the value. An Integer becomes a DWORD; a
                ' String, and other types such as Boolean or Single, are stored as their ToString
                ' text.
                key.SetValue(name, value)
                ' Flush writes the change through now instead of leaving it until the key is
                ' closed.
                key.Flush()
            End Using
        End Sub

        ''' <summary>
        ''' Lit une valeur de registre
        ''' </summary>
        Public Function ReadRegistryValue(ByVal name As String, ByVal defaultValue As Object) As Object
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryRootPath)
                ' Assigning to the function name sets the return value, and the Using block then
                ' disposes the key before the function returns. defaultValue comes back only when
                ' the value name is absent.
                ReadRegistryValue = key.GetValue(name, defaultValue)
            End Using
        End Function

        ''' <summary>
        ''' Supprime une valeur de la base de registre
        ''' </summary>
        Public Sub DeleteRegistryValue(ByVal name As String)
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryRootPath)
                Try
                    ' DeleteValue throws when the name does not exist. The empty Catch turns
                    ' deleting a missing value into a no-op.
                    key.DeleteValue(name)
                Catch ex As Exception
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Incrémente une valeur de registre
        ''' </summary>
        Public Sub IncrementRegistryValue(ByVal name As String)
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryRootPath)
                ' A missing value counts as 0, so the first call stores 1. A value stored as
                ' numeric text is converted by CInt and written back as a DWORD. At
                ' Integer.MaxValue the addition overflows and throws.
                Dim count As Integer = CInt(key.GetValue(name, 0))
                key.SetValue(name, count + 1)
                key.Flush()
            End Using
        End Sub

        ''' <summary>
        ''' Reads a colour stored either as an integer or as hex text. A missing value returns
        ''' defaultValue without any conversion.
        ''' </summary>
        Public Function ReadColor(ByVal registryKey As RegistryKey, ByVal name As String, ByVal defaultValue As Color) As Color
            If registryKey.GetValue(name, Nothing) Is Nothing Then
                Return defaultValue
            End If

            Dim result As Color = defaultValue
            Try
                ' Or &HFF000000 forces the alpha byte to 255, whatever the stored integer holds.
                ' Example: a stored &H336699 gives an opaque colour with RGB 51, 102, 153. When
                ' CInt cannot convert stored text, the Catch parses that text instead.
                result = Color.FromArgb(CInt(registryKey.GetValue(name, defaultValue.ToArgb())) Or &HFF000000)
            Catch ex As Exception
                ' Text shorter than eight characters is padded with F on the left, so "336699"
                ' becomes "FF336699". ParseColor then reads only the last six characters.
                result = ParseColor(CStr(registryKey.GetValue(name, ToArgbHex(defaultValue))).PadLeft(8, "F"c))
            End Try
            Return result
        End Function

        Public Function ReadBoolean(ByVal registryKey As RegistryKey, ByVal name As String, ByVal defaultValue As Boolean) As Boolean
            ' A missing value returns defaultValue. Any stored text that matches neither of the
            ' two StringTable texts, numbers included, gives False rather than the default.
            If registryKey.GetValue(name, Nothing) Is Nothing Then
                Return defaultValue
            End If

            Dim text As String = CStr(registryKey.GetValue(name, defaultValue)).ToLower()
            ' Under Option Compare Text this Select Case is already case-insensitive, on top of
            ' the ToLower above.
            Select Case text
                Case StringTable.쨯쨠(), StringTable.쨯쨦()
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Name, size and style are stored under three value names built from name plus StringTable
        ''' suffixes, and LoadFont reads the same three back. The Single size is written as
        ''' culture-formatted text and the style as its integer flags.
        ''' </summary>
        Public Sub SaveFont(ByVal name As String, ByVal font As Font)
            WriteRegistryValue(name & StringTable.쨯쨑(), font.Name)
            WriteRegistryValue(name & StringTable.쨯짍(), font.Size)
            WriteRegistryValue(name & StringTable.쨯짘(), CInt(font.Style))
        End Sub

        Public Function LoadFont(ByVal name As String) As Font
            ' Each part has its own fallback: DefaultFontName, which stays empty until Initialize
            ' sets it, size 10, and style 0, which is FontStyle.Regular. CSng parses the stored
            ' size in the current culture, which matches how SaveFont wrote it as long as the
            ' culture is unchanged.
            Dim fontName As String = CStr(ReadRegistryValue(name & StringTable.쨯쨑(), DefaultFontName))
            Dim fontSize As Single = CSng(ReadRegistryValue(name & StringTable.쨯짍(), 10.0F))
            Dim fontStyle As Integer = CInt(ReadRegistryValue(name & StringTable.쨯짘(), 0))
            Return New Font(fontName, fontSize, CType(fontStyle, FontStyle))
        End Function
#End Region

        ''' <summary>
        ''' Détecte les instances supplémentaires de ce programme
        ''' </summary>
        Public Function HasOtherInstance() As Boolean
            ' GetProcessesByName includes the current process, so a count above 1 means at least
            ' one other process has the same name. Any process named AppName counts, wherever its
            ' executable lives.
            Return Process.GetProcessesByName(AppName).Count() > 1
        End Function

        ''' <summary>
        ''' S'il existe une autre instance de ce programme, arrête l'exécution du code en cours.
        ''' </summary>
        Public Sub CheckSingleInstance()
            If HasOtherInstance() Then
                ' The second instance shows the message and runs Terminate, which saves styles and
                ' closes its own log. End then stops it.
                Custom_MesagBox.Show(AppName & If(UiLanguage.ToLower() = StringTable.짫(), StringTable.쨈쨢(), StringTable.쨈짗()), AppName, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                Terminate()
                End
            End If
        End Sub

#Region "Mémoire"

        ''' <summary>
        ''' Retourne la mémoire de l'ordinateur dans l'unité demandée
        ''' </summary>
        Public Function GetMemory(ByVal memoryKind As String, Optional ByVal unit As String = "") As Integer
            ' divider stays 1 when unit matches none of the three StringTable texts, so the result
            ' is in bytes. The three cases divide by 2^10, 2^20 and 2^30.
            Dim divider As Single = 1.0F
            Dim value As Integer
            Dim computerInfo As ComputerInfo
            Select Case unit
                Case StringTable.쨈째()
                    divider = 1024.0F
                Case StringTable.쨈쨯()
                    divider = 1048576.0F
                Case StringTable.쨈쨈()
                    divider = 1073741824.0F
            End Select

            ' -1 is the result for a memoryKind that matches no case. Example: 8589934592 bytes of
            ' physical memory with the 2^30 divider gives 8. In bytes, any amount above
            ' Integer.MaxValue makes CInt throw OverflowException.
            value = -1
            computerInfo = New ComputerInfo()
            Select Case memoryKind
                Case StringTable.쨈짙()
                    value = CInt(computerInfo.TotalPhysicalMemory / divider)
                Case StringTable.쨈짵()
                    value = CInt(computerInfo.AvailablePhysicalMemory / divider)
                Case StringTable.쨈짾()
                    value = CInt(computerInfo.TotalVirtualMemory / divider)
                Case StringTable.쨈짦()
                    value = CInt(computerInfo.AvailableVirtualMemory / divider)
            End Select
            Return value
        End Function

        Public Sub LogMemory(Optional ByVal logId As String = "")
        End Sub

#End Region

        ''' <summary>
        ''' Renvoie les propriétés du processeur
        ''' </summary>
        Public Function GetProcessorDetails() As String
            Dim details As String = String.Empty
            ' Queries the WMI class named by StringTable and builds the name, a separator, the
            ' processor id and a terminator from the instance properties. details is reassigned on
            ' every pass, so the text comes from the last instance enumerated.
            Dim processorClass As ManagementClass = New ManagementClass(StringTable.쨈쨋())
            Dim instances As ManagementObjectCollection = processorClass.GetInstances()
            For Each item As ManagementObject In instances
                Dim cpuName As String = item(StringTable.쨯쨑()).ToString()
                Dim description As String = item(StringTable.쨈짚()).ToString()
                Dim processorId As String = item(StringTable.쨈짳()).ToString()
                Dim dataWidth As String = item(StringTable.쨈짎()).ToString()
                details = cpuName & StringTable.짟() & processorId & StringTable.쨈쩁()
            Next

            Return details
        End Function

        ''' <summary>
        ''' Indique la présence d'une batterie
        ''' </summary>
        Public Function GetBatteryStatus() As String
            Try
                ' The enum name of BatteryChargeStatus is compared with a StringTable text to
                ' choose between two results. An exception is returned as text together with its
                ' message, so the log header still gets a value.
                Return If(SystemInformation.PowerStatus.BatteryChargeStatus.ToString() = StringTable.쨈짻(), StringTable.쨈쨃(), StringTable.쨈짧())
            Catch ex As Exception
                Return StringTable.쨈쨺() & ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Retourne la chaîne définissant la version de .NET détectée
        ''' </summary>
        Public Function GetDotNetVersion() As String
            ' Reads the 32-bit registry view of HKEY_LOCAL_MACHINE. OpenSubKey returns Nothing
            ' when the key is absent, and the check below then falls through to the last return.
            Using ndpKey As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32).OpenSubKey(StringTable.쨈쨶())
                If ndpKey IsNot Nothing AndAlso ndpKey.GetValue(StringTable.쨈짭()) IsNot Nothing Then

                    Dim releaseKey As Integer = CInt(ndpKey.GetValue(StringTable.쨈짭()))

                    ' Thresholds are tested from the highest down, and the first one the release
                    ' number reaches wins. Example: 461900 fails 528040, passes 461808 and returns
                    ' the second text. A number below 378389 returns the fallback at the end.
                    If releaseKey >= 528040 Then
                        Return StringTable.쨈짥()
                    End If

                    If releaseKey >= 461808 Then
                        Return StringTable.쨈쨼()
                    End If

                    If releaseKey >= 461308 Then
                        Return StringTable.쨈쨓()
                    End If

                    If releaseKey >= 460798 Then
                        Return StringTable.쨈짱()
                    End If

                    If releaseKey >= 394802 Then
                        Return StringTable.쨈쨧()
                    End If

                    If releaseKey >= 394254 Then
                        Return StringTable.쨈짌()
                    End If

                    If releaseKey >= 393295 Then
                        Return StringTable.쨈쨌()
                    End If

                    If releaseKey >= 379893 Then
                        Return StringTable.쨈쨡()
                    End If

                    If releaseKey >= 378675 Then
                        Return StringTable.쨈쨜()
                    End If

                    If releaseKey >= 378389 Then
                        Return StringTable.쨈짮()
                    End If
                End If

                Return StringTable.쨈쨐()
            End Using
        End Function

        ''' <summary>
        ''' Retourne les identifiants de l'ordinateur courant de l'utilisateur
        ''' </summary>
        Public Sub GetMachineKeys(ByRef longKey As String, ByRef shortKey As String)
            ' Reads the same four values that GetLongSerial hashes and the same two that
            ' GetShortSerial hashes. For one machine state, longKey equals GetLongSerial() and
            ' shortKey equals GetShortSerial(), with the motherboard queried only once.
            Dim boardSerial As String = GetMotherboardSerial()
            Dim diskSerial As String = GetSystemVolumeSerial()
            Dim processorSignature As String = GetProcessorSignature()
            Dim processorId As String = GetProcessorId()
            ' The four strings are concatenated without separators before hashing, so an empty
            ' component simply drops out. A key is still produced when some or all of them are
            ' empty.
            longKey = Md5Hex(boardSerial & diskSerial & processorSignature & processorId).ToUpper()
            Dim isComplete As Boolean = True
            If String.IsNullOrEmpty(boardSerial) Then
                isComplete = False
            End If
            Dim volumeSerial As String = GetVolumeSerial(StringTable.쨈짠())
            If String.IsNullOrEmpty(volumeSerial) Then
                isComplete = False
            End If
            ' shortKey is empty unless both the board serial and the serial of the
            ' StringTable-named volume were read. Unlike longKey, it is not uppercased.
            shortKey = If(isComplete, Md5Hex(boardSerial & volumeSerial), String.Empty)
        End Sub

        ''' <summary>
        ''' Renvoie le numéro de série au format long
        ''' </summary>
        Public Function GetLongSerial() As String
            Dim boardSerial As String = GetMotherboardSerial()
            Dim diskSerial As String = GetSystemVolumeSerial()
            Dim processorSignature As String = GetProcessorSignature()
            Dim processorId As String = GetProcessorId()
            Return Md5Hex(boardSerial & diskSerial & processorSignature & processorId).ToUpper()
        End Function

        ''' <summary>
        ''' Renvoie le numéro de série au format court
        ''' </summary>
        Public Function GetShortSerial() As String
            Dim boardSerial As String = GetMotherboardSerial()
            ' Returns early when either part is missing, so an empty result means one of the two
            ' serials could not be read.
            If String.IsNullOrEmpty(boardSerial) Then Return String.Empty

            Dim volumeSerial As String = GetVolumeSerial(StringTable.쨈짠())
            If String.IsNullOrEmpty(volumeSerial) Then Return String.Empty

            Return Md5Hex(boardSerial & volumeSerial)
        End Function

        ''' <summary>
        ''' Numéro de série de la carte mère
        ''' </summary>
        Public Function GetMotherboardSerial() As String
            Dim boardSerial As String = String.Empty
            Dim debugMessage As String = String.Empty

            Try
                Dim query As SelectQuery = New SelectQuery(StringTable.쨈짡())
                Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher(query)
                For Each item As ManagementObject In searcher.Get()
                    ' When the query returns several instances, the last one's value is kept. No
                    ' instance at all leaves the empty string.
                    boardSerial = item(StringTable.쨈짆()).ToString()
                Next

                searcher.Dispose()
            Catch ex As Exception
                ' A failure is logged as an error and turned into an empty serial, which
                ' GetShortSerial and GetMachineKeys treat as missing.
                Log.Write(StringTable.쨈짷() & ex.Message, True)
                boardSerial = String.Empty
            End Try

            Return boardSerial
        End Function

        ''' <summary>
        ''' Retourne l'identifiant du processeur central
        ''' </summary>
        Public Function GetProcessorId() As String
            Dim processorClass As ManagementClass = New ManagementClass(StringTable.쨈쨀())
            Dim instances As ManagementObjectCollection = processorClass.GetInstances()
            Dim id As String = String.Empty
            For Each item As ManagementObject In instances
                ' Only the first instance whose StringTable-named Boolean property is True
                ' supplies the id; once id is set, later instances are skipped. The Replace below
                ' runs on every pass and strips a StringTable text from the id.
                If String.IsNullOrEmpty(id) Then
                    If CBool(item(StringTable.쨈쨭())) Then
                        id = item(StringTable.쨈짋()).ToString()
                    End If
                    item.Dispose()
                End If
                id = id.Replace(StringTable.쨈집(), String.Empty)
            Next
            processorClass.Dispose()
            Return id
        End Function

        ''' <summary>
        ''' Renvoie le numéro de série d'un volume
        ''' </summary>
        Public Function GetVolumeSerial(Optional ByVal driveLetter As String = "C") As String
            Dim volumeSerial As String = String.Empty
            Try
                ' The WMI object path is built by inserting driveLetter into a StringTable format.
                ' Get loads the object's properties and throws when the object cannot be found;
                ' the Catch logs that and returns an empty string.
                Dim disk As ManagementObject = New ManagementObject(String.Format(StringTable.쨈쨹(), driveLetter))
                disk.Get()
                volumeSerial = disk(StringTable.쨈쩂()).ToString()
                disk.Dispose()
            Catch ex As Exception
                Log.Write(StringTable.쨈쨰() & ex.Message, True)
                volumeSerial = String.Empty
            End Try
            Return volumeSerial
        End Function

        Public Function GetSystemVolumeSerial() As String
            ' GetSystemDriveLetter reduces the root of the system folder to a drive letter, so
            ' this reads the serial of the volume that holds the system folder.
            Return GetVolumeSerial(GetSystemDriveLetter())
        End Function

        ''' <summary>
        ''' Retourne la lettre du disque système
        ''' </summary>
        Public Function GetSystemDriveLetter() As String
            ' The separator keeps the path legal where the system folder is empty (Mono), whose root is then "/".
            Return Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.System) & Path.DirectorySeparatorChar).Replace(StringTable.쨈집(), StringTable.짛()).Replace(StringTable.쨈쨲(), StringTable.짛())
        End Function

        Public Function GetProcessorSignature() As String
            Dim processor As String = String.Empty
            ' Follows the same last-instance-wins pattern as GetMotherboardSerial, but without a
            ' Try. A WMI failure here propagates to the caller, which includes GetMachineKeys and
            ' GetLongSerial.
            Dim query As SelectQuery = New SelectQuery(StringTable.쨈쨿())
            Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            For Each item As ManagementObject In searcher.Get()
                processor = item(StringTable.쨈짢()).ToString()
            Next

            searcher.Dispose()
            ' Every occurrence of a StringTable text is removed from the property value before it
            ' enters the hash.
            Return processor.Replace(StringTable.쨈쨇(), String.Empty)
        End Function

        ''' <summary>
        ''' Retourne la valeur du registre identifiant le processeur
        ''' </summary>
        Public Function GetProcessorIdentifier() As String
            Dim value As String = StringTable.짛()
            Try
                ' Both registry views are read. When both hold a usable value, the 32-bit one is
                ' returned, because it is checked second and overwrites the first.
                Dim regKey64 As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
                Dim regKey32 As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)
                Dim subKey64 As RegistryKey = regKey64.OpenSubKey(StringTable.쨈짛(), RegistryKeyPermissionCheck.ReadSubTree)
                Dim subKey32 As RegistryKey = regKey32.OpenSubKey(StringTable.쨈짛(), RegistryKeyPermissionCheck.ReadSubTree)
                ' The StringTable default marks "no value", and the comparisons below skip it. A
                ' missing subkey leaves subKey64 or subKey32 as Nothing, the next call throws, and
                ' the empty Catch returns the initial value.
                Dim identifier64 As String = CStr(subKey64.GetValue(StringTable.쨈쨚(), StringTable.쨈짜()))
                Dim identifier32 As String = CStr(subKey32.GetValue(StringTable.쨈쨚(), StringTable.쨈짜()))
                subKey64.Close()
                subKey32.Close()

                If Not IsNothing(identifier64) AndAlso identifier64 <> StringTable.쨈짜() Then
                    value = identifier64
                End If

                If Not IsNothing(identifier32) AndAlso identifier32 <> StringTable.쨈짜() Then
                    value = identifier32
                End If

            Catch ex As Exception

            End Try
            Return value
        End Function

        Public Sub ListDevices(Optional ByVal deviceId As String = "")
        End Sub

        ''' <summary>
        ''' Retourne la culture système
        ''' </summary>
        Public Function GetUiCultureHex() As String
            ' Example: LCID 1033 is 409 in hex, padded to "0409" and then lowercased.
            Return Hex(CultureInfo.InstalledUICulture.LCID).PadLeft(4, "0"c).ToLower()
        End Function

        Public Function GetUiCultureName() As String
            Return CultureInfo.InstalledUICulture.Name
        End Function

        Public Function IsLoginTimeoutZero() As Boolean
            Dim loginTimeout As Integer = -1
            Try
                ' A missing key makes OpenSubKey return Nothing and the GetValue call throw. The
                ' Catch keeps -1, so an absent value reads as False, the same as any non-zero
                ' timeout.
                loginTimeout = CInt(Registry.CurrentUser.OpenSubKey(StringTable.쨈쨎()).GetValue(StringTable.쨈짺(), -1))
            Catch ex As Exception

            End Try
            Return loginTimeout = 0
        End Function

        ''' <summary>
        ''' Renvoie le type d'exécutable et la machine cible
        ''' </summary>
        Public Function GetPeKind() As String
            Dim programKind As PortableExecutableKinds
            Dim machine As ImageFileMachine
            ' GetPEKind reports the PE flags and the target machine of the running assembly's
            ' manifest module. The result describes how the assembly was built, not the hardware
            ' it runs on.
            Assembly.GetExecutingAssembly().ManifestModule.GetPEKind(programKind, machine)
            Return programKind.ToString() & StringTable.쨈짰() & machine.ToString()
        End Function

        ''' <summary>
        ''' Retourne l'architecture du processeur
        ''' </summary>
        Public Function GetMachineType() As String
            Dim programKind As PortableExecutableKinds
            Dim machine As ImageFileMachine
            Assembly.GetExecutingAssembly().ManifestModule.GetPEKind(programKind, machine)

            Dim value As String = String.Empty

            ' Compares the ImageFileMachine name with StringTable texts. Visual Basic Case blocks
            ' do not fall through, so the two empty Case branches leave value as an empty string.
            Select Case machine.ToString()
                Case StringTable.쨈쨉()
                    value = StringTable.쨈쨮()
                Case StringTable.쨈쨅()
                Case StringTable.쨈짩()
                Case StringTable.쨈짟()
                    value = StringTable.짍()
            End Select
            Return value
        End Function

        ''' <summary>
        ''' L'application a été lancée avec les droits administrateur
        ''' </summary>
        Public Function IsAdministrator() As Boolean
            ' Tests the role of the current process token. Under UAC, an unelevated process of an
            ' administrator account is not in the Administrator role.
            Return New WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator)
        End Function

        ''' <summary>
        ''' Version de la plate-forme où l'application est utilisée
        ''' </summary>
        Public Function GetWindowsVersionText() As String
            Try
                ' A missing key leads to the fallback text at the end. An exception is returned as
                ' text together with its message rather than thrown.
                Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey(StringTable.쨈짫())
                If key IsNot Nothing Then
                    Dim productName As String = CStr(key.GetValue(StringTable.쨈쨊()))
                    Dim servicePack As String = CStr(key.GetValue(StringTable.쨈쨽()))
                    Dim buildNumber As String = CStr(key.GetValue(StringTable.쨈짽()))
                    ' Product name, service pack and build number fill the StringTable format. A
                    ' missing value comes back as Nothing and formats as empty.
                    Return String.Format(StringTable.쨈짔(), productName, servicePack, buildNumber)
                End If
            Catch ex As Exception
                Return StringTable.쨈쨙() & ex.Message
            End Try
            Return StringTable.쨈짶()
        End Function

        ''' <summary>
        ''' Numéro de version sous forme d'entier long
        ''' </summary>
        Private Function GetVersionNumber() As Long
            Dim versionNumber As Long
            With My.Application.Info.Version
                versionNumber = CLng(.Major.ToString().PadLeft(2, "0"c) & .Minor.ToString().PadLeft(2, "0"c) & .Build.ToString().PadLeft(2, "0"c) & .Revision.ToString().PadLeft(5, "0"c))
            End With
            Return versionNumber
        End Function

        ''' <summary>
        ''' Retourne la version d'un fichier
        ''' </summary>
        Public Function GetFileVersion(ByVal fileName As String) As String
            If Not File.Exists(fileName) Then
                Log.Write(StringTable.쨈쨂() & fileName & StringTable.쨈쨣(), True)
                Return String.Empty
            End If
            ' FileVersion is Nothing when the file has no version resource. Logger.Open prints the
            ' same text for that case and for an empty version.
            Return FileVersionInfo.GetVersionInfo(fileName).FileVersion
        End Function

        ''' <summary>
        ''' Détermine si le fichier est verrouillé
        ''' </summary>
        Public Function IsFileLocked(ByVal fileName As String) As Boolean
            If Not File.Exists(fileName) Then
                Return False
            End If

            Try
                ' The file is opened with a sharing mode that locks out other readers and writers.
                ' If another handle is already open, the open fails with an IOException, which
                ' counts as locked. Other exceptions, such as access denied, are not caught and
                ' reach the caller.
                Dim fileNumber As Integer = FreeFile()
                FileOpen(fileNumber, fileName, OpenMode.Input, OpenAccess.Read, OpenShare.LockReadWrite)
                FileClose(fileNumber)
            Catch ex As IOException
                Return True
            End Try

            'Le fichier est déverrouillé
            Return False
        End Function

        ''' <summary>
        ''' Renvoie True si le fichier est verrouillé et que l'utilisateur a choisi d'interrompre l'écriture ou la lecture
        ''' </summary>
        Public Function WaitForFileUnlock(ByVal filePath As String, ByVal message As String) As Boolean
            If Not File.Exists(filePath) Then Return False
            If Not IsFileLocked(filePath) Then Return False

            Do
                ' Each pass asks the user, and any answer other than OK returns True at once.
                ' After OK the loop waits 100 ms and tests again, so the dialog reappears until
                ' the file is free. A file that disappears also ends the wait, with False.
                If Custom_MesagBox.Show(StringTable.쨈쨔() & filePath & StringTable.쨈짏(), AppName & StringTable.쨦() & message, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, False) <> DialogResult.OK Then
                    Return True
                End If

                Thread.Sleep(100)
            Loop While IsFileLocked(filePath)

            'Déverrouillage constaté
            Return False
        End Function

        Public Function GetKnownFolderPath() As String
            Dim pathPointer As IntPtr
            Dim reason As String
            ' The folder GUID comes from StringTable. Flags 0 and a zero token request the current
            ' user's folder with default behaviour.
            Dim result As Integer = SHGetKnownFolderPath(New Guid(StringTable.쨈쨆()), 0UI, IntPtr.Zero, pathPointer)
            Select Case result
                ' &H80004005 and &H80070057 are negative Integer literals in Visual Basic, so they
                ' match the HRESULT as returned. Each gets its own reason text, and any other code
                ' is shown in hex.
                Case &H80004005
                    reason = StringTable.쨈짯()
                Case &H80070057
                    reason = StringTable.쨈짝()
                Case 0
                    ' On success the string is copied into managed memory and the native buffer
                    ' freed, and the path is returned with no dialog.
                    Dim folderPath As String = Marshal.PtrToStringUni(pathPointer)
                    Marshal.FreeCoTaskMem(pathPointer)
                    Return folderPath
                Case Else
                    reason = Hex(result) & StringTable.쨈쨏()
            End Select
            Custom_MesagBox.Show(If(UiLanguage.ToLower() = StringTable.짫(), StringTable.쨈쨬() & reason & StringTable.쨈쨫() & DocumentsPath & StringTable.쨈쨒(), StringTable.쨈징() & reason & StringTable.쨈짇() & DocumentsPath & StringTable.쨈짿()), AppName, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
            ' On any failure the user is told, and DocumentsPath is returned instead, so the
            ' caller receives a usable path either way.
            Return DocumentsPath
        End Function

        ''' <summary>
        ''' Crée un répertoire s'il n'existe pas. Renvoie True si l'opération a réussi
        ''' </summary>
        Public Function EnsureDirectory(ByVal folderPath As String, ByVal useIcon As Boolean, Optional ByVal message As String = "") As Boolean
            ' An existing folder skips creation but still goes through SetFolderIcon, so every
            ' call rewrites the folder's icon and settings file. CreateDirectory also creates any
            ' missing parent folders.
            If Not Directory.Exists(folderPath) Then
                Try
                    Directory.CreateDirectory(folderPath)
                Catch ex As Exception
                    Log?.Write(StringTable.쨈쨕() & folderPath & StringTable.쨈짤() & ex.Message, True)
                    Custom_MesagBox.Show(If(UiLanguage.ToLower() = StringTable.짫(), StringTable.쨈쨄(), StringTable.쨈짬()) & StringTable.쨳() & folderPath & StringTable.쨳() & ex.Message & StringTable.쨢짧() & If(UiLanguage.ToLower() = StringTable.짫(), StringTable.쨈쨁(), StringTable.쨯쨟()), AppName, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    ' A failure is logged and shown with the folder and the exception message,
                    ' then reported as False without touching any icon.
                    Return False
                End Try
            End If
            'Crée le fichier utilisé par le shell pour l'icône du répertoire
            SetFolderIcon(folderPath, If(useIcon, My.Resources.Icon, Nothing), message)
            Return True
        End Function

        ''' <summary>
        ''' Associe une icône au répertoire lors de l'accès dans l'explorateur Windows
        ''' </summary>
        Public Sub SetFolderIcon(ByVal folderPath As String, ByVal iconPath As String, Optional ByVal message As String = "")
            ' Loads the icon from the file and hands it to the Icon overload. A missing or invalid
            ' file throws from the Icon constructor before anything in the folder is changed.
            SetFolderIcon(folderPath, New Icon(iconPath), message)
        End Sub

        ''' <summary>
        ''' Associe une icône au répertoire lors de l'accès dans l'explorateur Windows
        ''' </summary>
        Public Sub SetFolderIcon(ByVal folderPath As String, ByVal folderIcon As Icon, Optional ByVal message As String = "")
            Dim iconFile As String
            ' The settings file name comes from StringTable. The method removes the icon named in
            ' the settings file, removes its own fixed-name icon, writes the new icon and then
            ' rebuilds the settings file. The settings file has to be read here because it is
            ' deleted further down.
            Dim settingsPath As String = Path.Combine(folderPath, StringTable.쨈쨗())
            Dim ansiEncoding As Encoding

            'On recherche l'icône associée au répertoire
            If File.Exists(settingsPath) Then
                Dim line As String
                Using reader As StreamReader = New StreamReader(settingsPath, Encoding.UTF8)
                    While True
                        line = reader.ReadLine()

                        If line Is Nothing Then
                            Exit While
                        End If

                        ' Only the first line that starts with the icon key, ignoring leading
                        ' spaces and case, is acted on; every other line is skipped.
                        If Not line.Trim().StartsWith(StringTable.쨈쨍(), StringComparison.OrdinalIgnoreCase) Then Continue While

                        'On efface l'icône existante du répertoire
                        iconFile = line.Split("="c)(1)

                        ' Split on "=" and index 1 gives the text between the first and second
                        ' equals signs. A value that is not a bare file name, such as one with a
                        ' folder part, ends the search, so only icons inside this folder are ever
                        ' deleted.
                        If Path.GetFileName(iconFile) <> iconFile Then Exit While

                        iconFile = Path.Combine(folderPath, iconFile)

                        ' If the named icon no longer exists, the search ends without error.
                        If Not File.Exists(iconFile) Then Exit While

                        ' Hidden and System are cleared before the file is deleted; the fixed-name
                        ' icon below gets the same treatment.
                        File.SetAttributes(iconFile, File.GetAttributes(iconFile) And Not (FileAttributes.Hidden Or FileAttributes.System))
                        File.Delete(iconFile)

                        Exit While
                    End While
                End Using
            End If

            ' The icon file name is fixed by StringTable, so an old copy is removed even when the
            ' settings file did not name it.
            iconFile = Path.Combine(folderPath, StringTable.쨈짐())
            If File.Exists(iconFile) Then
                File.SetAttributes(iconFile, File.GetAttributes(iconFile) And Not (FileAttributes.Hidden Or FileAttributes.System))
                File.Delete(iconFile)
            End If

            If folderIcon IsNot Nothing Then
                'Génère le nouveau fichier icône masqué
                Using stream As FileStream = New FileStream(iconFile, FileMode.Create, FileAccess.Write, FileShare.None)
                    folderIcon.Save(stream)
                End Using
                ' FileMode.Create with FileShare.None replaces whatever was there, and the new
                ' icon is marked Hidden only after it has been written.
                File.SetAttributes(iconFile, File.GetAttributes(iconFile) Or FileAttributes.Hidden)
            End If

            'Supprime le fichier de paramètres courant
            If File.Exists(settingsPath) Then
                ' Hidden, System and ReadOnly are all cleared, because File.Delete refuses a
                ' read-only file and an earlier call left this file Hidden and System.
                Dim attributes As FileAttributes = File.GetAttributes(settingsPath)
                attributes = attributes And Not FileAttributes.Hidden
                attributes = attributes And Not FileAttributes.System
                attributes = attributes And Not FileAttributes.ReadOnly
                File.SetAttributes(settingsPath, attributes)
                File.Delete(settingsPath)
            End If

            ' With no icon and no message, the folder ends up with neither file, and a System
            ' attribute set by an earlier call is not removed.
            If folderIcon IsNot Nothing OrElse Not String.IsNullOrEmpty(message) Then
                'Recrée le fichier : on ajoute une icône au répertoire et/ou une info-bulle
                ansiEncoding = Encoding.GetEncoding(1252)
                Using writer As StreamWriter = New StreamWriter(settingsPath, False, ansiEncoding)
                    writer.WriteLine(StringTable.쨈짲())
                    If folderIcon IsNot Nothing Then
                        ' The icon line uses the same StringTable key that the reader above
                        ' searches for, so the next call finds this icon by name and deletes it.
                        writer.WriteLine(StringTable.쨈쨍() & Path.GetFileName(iconFile))
                        writer.WriteLine(StringTable.쨈짞())
                    End If
                    If Not String.IsNullOrEmpty(message) Then
                        writer.WriteLine(StringTable.쨈쨷() & message)
                    End If
                End Using
                'Masque le fichier et rend le répertoire "system" pour autoriser la personnalisation
                File.SetAttributes(settingsPath, File.GetAttributes(settingsPath) Or FileAttributes.Hidden Or FileAttributes.System)
                File.SetAttributes(folderPath, File.GetAttributes(folderPath) Or FileAttributes.System)
            End If
        End Sub

        ''' <summary>
        ''' Rétablit ou crée les associations pour l'application
        ''' </summary>
        Public Sub RegisterFileAssociation(ByVal iconPath As String)
            ' The association name is a StringTable prefix plus AppName, with two StringTable
            ' characters each replaced by a third. command wraps InstallDirectory combined with
            ' AppName in StringTable text.
            Dim associationName As String = StringTable.쨈짨() & AppName.Replace(StringTable.쨈쨇(), StringTable.쨈짼()).Replace(StringTable.짟(), StringTable.쨈짼())
            Dim command As String = StringTable.쨈쨱() & Path.Combine(InstallDirectory, AppName) & StringTable.쨈짖()

            Dim appKey As RegistryKey = Nothing
            Dim commandKey As RegistryKey = Nothing
            Try
                ' The keys go under HKEY_CURRENT_USER. CreateSubKey opens keys that already exist,
                ' so calling this again simply rewrites the values.
                appKey = Registry.CurrentUser.CreateSubKey(StringTable.쨈짴() & associationName)
                If appKey IsNot Nothing Then
                    appKey.SetValue(StringTable.짛(), iconPath)
                    appKey.SetValue(StringTable.쨈짒(), command)
                End If
                commandKey = Registry.CurrentUser.CreateSubKey(StringTable.쨈짴() & associationName & StringTable.쨈쨨())
                If commandKey IsNot Nothing Then
                    ' The command key's default value is the same command followed by a
                    ' StringTable suffix.
                    Dim value As String = command & StringTable.쨈쨩()
                    commandKey.SetValue(StringTable.짛(), value)
                End If
                'Force l'actualisation des associations par l'explorateur Windows
                SHChangeNotify(&H8000000, 0, 0, 0)
            Catch ex As Security.SecurityException
                ' Only SecurityException is caught. Other registry errors propagate after Finally
                ' has closed whichever keys were opened.
                Custom_MesagBox.Show(StringTable.쨈쨥() & ex.Message, False)
            Finally
                appKey?.Close()
                commandKey?.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Renvoie le hash MD5 du fichier
        ''' </summary>
        Public Function GetFileHash(ByVal filePath As String) As String
            Dim md5Text As String
            ' Returns an empty string both for a missing file and for any read error.
            If Not File.Exists(filePath) Then Return String.Empty
            md5Text = String.Empty

            Try
                Using stream As FileStream = New FileStream(filePath, FileMode.Open, FileAccess.Read)
                    Dim hash As Byte() = MD5.Create().ComputeHash(stream)
                    Dim builder As StringBuilder = New StringBuilder(hash.Length * 2)
                    For i As Integer = 0 To hash.Length - 1
                        ' Each byte is formatted with the StringTable format string, and the whole
                        ' text is lowercased afterwards.
                        builder.Append(hash(i).ToString(StringTable.쨈쨖()))
                    Next
                    md5Text = builder.ToString().ToLower()
                End Using
            Catch ex As Exception
                md5Text = String.Empty
            End Try
            Return md5Text
        End Function

        ''' <summary>
        ''' Calcule et retourne la valeur d'empreinte SHA1
        ''' </summary>
        Public Function GetFileSha1(ByVal filePath As String) As String
            If Not File.Exists(filePath) Then Return String.Empty

            Dim sha1Hash As String = String.Empty
            ' Unlike GetFileHash and ComputeFileSha1, this read has no Try, so a file that exists
            ' but cannot be opened throws to the caller.
            Using stream As FileStream = New FileStream(filePath, FileMode.Open, FileAccess.Read)
                Dim sha As SHA1 = SHA1.Create()
                Dim hash() As Byte = sha.ComputeHash(stream)
                Dim builder As StringBuilder = New StringBuilder(hash.Length * 2)

                For i As Integer = 0 To hash.Length - 1
                    builder.Append(hash(i).ToString(StringTable.쨈쨖()))
                Next

                sha1Hash = builder.ToString().ToLower()
            End Using

            Return sha1Hash
        End Function

        Public Function ComputeFileMd5(ByVal filePath As String) As String
            If Not File.Exists(filePath) Then
                Return String.Empty
            End If

            Try
                ' Both the stream and the hasher are disposed. Any failure after the existence
                ' check gives an empty string.
                Using stream As FileStream = New FileStream(filePath, FileMode.Open, FileAccess.Read)
                    Using hasher As MD5 = MD5.Create()
                        Dim hash() As Byte = hasher.ComputeHash(stream)
                        Dim builder As StringBuilder = New StringBuilder()
                        For i As Integer = 0 To hash.Length - 1
                            builder.Append(hash(i).ToString(StringTable.쨈쨖()))
                        Next
                        Return builder.ToString().ToLower()
                    End Using
                End Using
            Catch ex As Exception

            End Try

            Return String.Empty
        End Function

        Public Function ComputeFileSha1(ByVal filePath As String) As String
            If Not File.Exists(filePath) Then
                Return String.Empty
            End If

            Try
                ' Same shape as ComputeFileMd5 with SHA-1: output is lowercase, and an empty
                ' string covers both a missing file and a read failure.
                Using stream As FileStream = New FileStream(filePath, FileMode.Open, FileAccess.Read)
                    Using hasher As SHA1 = SHA1.Create()
                        Dim hash() As Byte = hasher.ComputeHash(stream)
                        Dim builder As StringBuilder = New StringBuilder()
                        For i As Integer = 0 To hash.Length - 1
                            builder.Append(hash(i).ToString(StringTable.쨈쨖()))
                        Next
                        Return builder.ToString().ToLower()
                    End Using
                End Using
            Catch ex As Exception

            End Try

            Return String.Empty
        End Function

        Public Function ComputeFileSha256(ByVal filePath As String) As String
            If Not File.Exists(filePath) Then
                Return String.Empty
            End If

            Using sha As SHA256 = SHA256.Create()
                Using stream As FileStream = File.OpenRead(filePath)
                    ' BitConverter.ToString separates the byte pairs with hyphens; the Replace
                    ' removes a StringTable text from that output before lowercasing. This method
                    ' has no Try, so a read error propagates.
                    Return BitConverter.ToString(sha.ComputeHash(stream)).Replace(StringTable.쨈쨴(), StringTable.짛()).ToLowerInvariant()
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Renvoie la liste des éléments du tableau d'octets séparés par le caractère spécifié
        ''' </summary>
        Public Function JoinBytes(ByVal bytes As Byte(), ByVal separator As Char) As String
            Dim result As String = String.Empty
            ' Every byte is written in decimal followed by the separator. For an empty array
            ' UBound is -1, so the loop does not run and the result is empty.
            For i = 0 To UBound(bytes)
                result = result & bytes(i).ToString() & separator
            Next

            If Not String.IsNullOrEmpty(result) Then
                ' Drops the trailing separator: bytes 1, 20, 3 with a comma give "1,20,3," and
                ' then "1,20,3".
                result = LeftPart(result, result.Length - 1)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Retourne la date du jour au format demandé
        ''' </summary>
        Public Function FormatToday(ByVal dateFormat As String, ByVal returnFormat As String) As String
            ' DateString supplies today's date as text in the form Visual Basic uses for it.
            ' dateFormat must describe exactly that text, otherwise ParseExact throws
            ' FormatException.
            Return Date.ParseExact(DateString, dateFormat, Nothing).ToString(returnFormat)
        End Function

#Region "Mot de passe aléatoire"
        ''' <summary>
        ''' Génère une liste de caractères aléatoires
        ''' </summary>
        Public Function GenerateRandomString(Optional ByVal length As Integer = 32) As String
            ' The alphabet is a comma-separated StringTable list, so a comma can never be one of
            ' the output characters.
            Dim characters As String() = StringTable.쨈쨛().Split(","c)

            Dim result As String = String.Empty
            Using generator As RandomNumberGenerator = RandomNumberGenerator.Create()
                Dim buffer(3) As Byte
                For i As Integer = 1 To length
                    'On prend un caractère au hasard et on l'ajoute à la chaîne de résultats
                    generator.GetBytes(buffer)
                    ' Four random bytes become a UInt32, and Mod maps it to an index. With 10
                    ' characters, 123456789 gives index 9. A length of 0 or less returns an empty
                    ' string.
                    result &= characters(CInt(BitConverter.ToUInt32(buffer, 0) Mod CUInt(characters.Length)))
                Next
            End Using
            Return result
        End Function

        Public Function NewGuidString() As String
            ' Uppercase with hyphens, the same form that Initialize stores as MachineId.
            Return Guid.NewGuid().ToString().ToUpper()
        End Function
#End Region

#Region "Insère une chaine de texte formatée"
        ''' <summary>
        ''' Ecrit un texte au format défini par la police, les couleurs et l'alignement dans le composant RichTextBox
        ''' </summary>
        Public Sub AppendFormattedText(ByRef richText As RichTextBox, ByVal text As String, ByVal textFont As Font, ByVal fontColor As Color, ByVal backColor As Color, Optional ByVal alignment As HorizontalAlignment = HorizontalAlignment.Left)
            With richText
                'Place le curseur à la fin du texte
                .SelectionStart = .TextLength
                ' A zero-length selection at the end makes the selection settings below apply to
                ' the text that AppendText inserts there.
                .SelectionLength = 0
                .SelectionColor = fontColor
                .SelectionBackColor = backColor
                .SelectionFont = textFont
                .SelectionAlignment = alignment

                If Not String.IsNullOrEmpty(text) Then
                    .AppendText(text)
                End If

                ' Only the colour is reset to ForeColor afterwards. Font, back colour and
                ' alignment stay set at the caret for whatever is typed next.
                .SelectionColor = .ForeColor
            End With
        End Sub

#End Region

        ''' <summary>
        ''' Indique si le caractère est un séparateur
        ''' </summary>
        Public Function IsSeparator(ByVal text As String) As Boolean
            ' String.Contains does a substring test. Text of several characters matches when it
            ' appears in the list exactly as written, and an empty string always matches.
            Return StringTable.쨈쨤().Contains(text)
        End Function

        ''' <summary>
        ''' Remplace toutes les occurrences de search par replacement
        ''' </summary>
        Public Function ReplaceText(ByVal source As String, ByVal search As String, ByVal replacement As String, ByVal comparisonType As StringComparison, ByVal useSegments As Boolean) As String
            ' An empty search returns source unchanged. Without this guard, IndexOf with an empty
            ' search would keep matching at the same offset in the loop below.
            If String.IsNullOrEmpty(source) OrElse String.IsNullOrEmpty(search) Then Return source

            If useSegments Then
                ' Segment mode replaces whole words only. SplitText isolates words equal to
                ' search, each part equal to search under comparisonType becomes replacement, and
                ' the other parts are copied back unchanged.
                Dim parts As String() = SplitText(source, search, useSegments, comparisonType)
                Dim result As String = String.Empty
                Dim max As Integer = parts.Count() - 1
                For i As Integer = 0 To max
                    If parts(i).Equals(search, comparisonType) Then
                        result &= replacement
                    Else
                        result &= parts(i)
                    End If
                Next
                Return result
            End If

            ' Initial capacity is the source length capped at 4096; the builder grows as needed.
            Dim replaced As New StringBuilder(Math.Min(4096, source.Length))
            Dim offset As Integer = 0
            While True
                ' Trace for "a-b-c", "-" and "+": a match at 1 appends "a" and "+" and moves to 2.
                ' A match at 3 appends "b" and "+" and moves to 4. No match follows, so the tail
                ' "c" gives "a+b+c".
                Dim searchOffset As Integer = source.IndexOf(search, offset, comparisonType)
                If searchOffset < 0 Then Exit While
                replaced.Append(source, offset, searchOffset - offset)
                replaced.Append(replacement)
                offset = searchOffset + search.Length
            End While
            ' Appends the tail after the last match, or the whole source when nothing matched.
            replaced.Append(source, offset, source.Length - offset)
            Return replaced.ToString()
        End Function

        Public Function SplitText(ByVal text As String, ByVal stopWord As String, ByVal useSegments As Boolean, ByVal comparisonType As StringComparison) As String()
            Dim parts As New List(Of String)()

            Dim value As String = text
            Dim position As Integer = 0

            ' Segment mode first cuts the text into runs of non-separator characters (words) and
            ' single separator characters. It uses the same StringTable list as IsSeparator.
            If useSegments Then
                Dim segments As New List(Of TextSegment)()
                Dim builder As StringBuilder = New StringBuilder()
                Dim current As String
                Try
                    ' An empty or Nothing text returns an empty array.
                    If String.IsNullOrEmpty(text) Then
                        Return parts.ToArray()
                    End If

                    For Each character As Char In text
                        If StringTable.쨈쨤().Contains(character.ToString()) Then
                            If builder.Length > 0 Then
                                segments.Add(New TextSegment() With {
                                             .IsWord = True,
                                             .Text = builder.ToString()
                                             })
                                builder.Clear()
                            End If
                            segments.Add(New TextSegment() With {
                                         .IsWord = False,
                                         .Text = character.ToString()
                                         })
                        Else
                            builder.Append(character)
                        End If
                    Next

                    If builder.Length > 0 Then
                        segments.Add(New TextSegment() With {
                                     .IsWord = True,
                                     .Text = builder.ToString()
                                     })
                    End If

                Catch ex As Exception
                    ' A failure while segmenting is logged, and whatever segments were collected
                    ' are still processed.
                    Log.Write(StringTable.쨈쨸() & ex.Message, True)
                End Try

                'Recherche chaque segment égal au mot d'arrêt
                current = String.Empty
                For Each segment As TextSegment In segments
                    ' A whole-word match becomes its own part, and everything between matches,
                    ' separators included, is gathered into one part. Example, where space and
                    ' comma are separators: "a cat, cat" with stop word "cat" yields "a ", "cat",
                    ' ", ", "cat".
                    If segment.IsWord AndAlso segment.Text.Equals(stopWord, comparisonType) Then
                        If Not String.IsNullOrEmpty(current) Then
                            parts.Add(current)
                            current = String.Empty
                        End If
                        parts.Add(segment.Text)
                    Else
                        current &= segment.Text
                    End If
                Next

                If Not String.IsNullOrEmpty(current) Then
                    parts.Add(current)
                End If

                Return parts.ToArray()
            End If

            ' Without segments, matches are found anywhere, even inside words. Example: "a,b,c"
            ' split on "," first adds "a" and "," and keeps "b,c"; that still holds a match, so
            ' the loop runs again. The result is "a", ",", "b", ",", "c".
            While True
                position = value.IndexOf(stopWord, comparisonType)

                If position <> -1 Then
                    ' A match at the very start adds only the matched text, with no empty part
                    ' before it.
                    If position = 0 Then
                        parts.Add(value.Substring(0, stopWord.Length))
                        value = value.Substring(stopWord.Length, value.Length - stopWord.Length)
                    Else
                        ' taken is cut from the text itself, so it keeps the casing found there
                        ' even when comparisonType ignores case.
                        Dim taken As String = value.Substring(position, stopWord.Length)
                        Dim part As String = value.Substring(0, position)
                        Dim newLength As Integer = value.Length - position - stopWord.Length
                        value = value.Substring(position + stopWord.Length, newLength)
                        parts.Add(part)
                        parts.Add(taken)
                    End If
                    If Not String.IsNullOrEmpty(value) Then
                        If value.IndexOf(stopWord, comparisonType) <> -1 Then
                            Continue While
                        End If
                        ' The remainder is added only once no further match is left in it.
                        parts.Add(value)
                    End If
                    Exit While
                Else
                    ' Reached only on the first pass, when text does not contain stopWord at all.
                    ' The result is then an empty array, not the original text.
                    Return parts.ToArray()
                End If
            End While
            Return parts.ToArray()
        End Function

        ''' <summary>
        ''' Convertit une chaine en entier (0 si invalide)
        ''' </summary>
        Public Function ToInteger(ByVal text As String) As Integer
            Dim result As Integer
            ' NumberStyles.Any with the invariant culture accepts signs, surrounding spaces,
            ' thousands separators, currency symbols and parentheses, so "1,234" parses to 1234.
            ' Any failure, including a value outside the Integer range, returns 0, which looks the
            ' same as a real "0".
            If Not Integer.TryParse(text, NumberStyles.Any, NumberFormatInfo.InvariantInfo, result) Then
                Return 0
            End If
            Return result
        End Function

        Public Function IsInteger(ByVal text As String) As Boolean
            Dim result As Integer
            ' Uses the same parsing rules as ToInteger, so True here means ToInteger returns the
            ' parsed value and not its failure 0.
            Return Integer.TryParse(text, NumberStyles.Any, NumberFormatInfo.InvariantInfo, result)
        End Function

#Region "Gestion des chaines"

        ''' <summary>
        ''' Retourne la chaine avec la 1ère lettre en majuscule
        ''' </summary>
        ''' <param name="text">Si la chaine est vide, la retourne telle quelle</param>
        Public Function Capitalize(ByVal text As String) As String
            Dim result As String
            ' The rest of the text is lowercased, not kept: "hELLO" becomes "H" plus "ello", that
            ' is "Hello".
            Select Case text.Length
                Case 0
                    result = text
                Case 1
                    result = text.ToUpper()
                Case Else
                    result = text.Substring(0, 1).ToUpper() & text.Substring(1).ToLower()
            End Select
            Return result
        End Function

        ''' <summary>
        ''' Retourne un booléen indiquant si l'email est valide
        ''' </summary>
        Public Function IsValidEmail(ByVal email As String) As Boolean
            ' A StringTable text anywhere in the address rejects it before MailAddress is tried.
            If email.Contains(StringTable.쨈쩅()) Then
                Return False
            End If

            Dim address As MailAddress
            Try
                ' An empty string makes MailAddress throw ArgumentException, a malformed one
                ' FormatException. Nothing already fails at Contains above.
                address = New MailAddress(email)
            Catch ex As FormatException
                Return False
            Catch ex As ArgumentException
                Return False
            End Try

            ' MailAddress accepts forms that these checks reject. The user part may not end with a
            ' StringTable text that the host must contain but may neither start nor end with. The
            ' host also may not start or end with a second StringTable text.
            If address.User.EndsWith(StringTable.쨈쨇()) Then
                Return False
            End If
            If Not address.Host.Contains(StringTable.쨈쨇()) Then
                Return False
            End If
            If address.Host.StartsWith(StringTable.쨈쨇()) OrElse address.Host.EndsWith(StringTable.쨈쨇()) Then
                Return False
            End If
            If address.Host.StartsWith(StringTable.쨈쨴()) OrElse address.Host.EndsWith(StringTable.쨈쨴()) Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Retourne un booléen indiquant si la chaine est une adresse http(s) valide
        ''' </summary>
        Public Function IsValidUrl(ByVal text As String) As Boolean
            ' AndAlso binds tighter than OrElse. The text is rejected when it starts with neither
            ' StringTable prefix, or when it contains StringTable.짟() anywhere, which InStr finds
            ' with a text comparison.
            If Not text.StartsWith(StringTable.쨈짣(), StringComparison.OrdinalIgnoreCase) AndAlso Not text.StartsWith(StringTable.쨈쨳(), StringComparison.OrdinalIgnoreCase) OrElse InStr(text, StringTable.짟(), CompareMethod.Text) > 0 Then Return False

            Dim uri As Uri = Nothing
            If Uri.TryCreate(text, UriKind.Absolute, uri) Then
                ' Passing the prefix test is not enough: the parsed scheme must also be http or
                ' https.
                Return uri.Scheme = Uri.UriSchemeHttp OrElse uri.Scheme = Uri.UriSchemeHttps
            End If

            Return False
        End Function

        ''' <summary>
        ''' Indique si la chaine est un nom d'hôte valide
        ''' </summary>
        Public Function IsValidHostName(ByVal text As String) As Boolean
            ' CheckHostName returns Unknown for an empty, Nothing or malformed name. Any greater
            ' value, that is Basic, Dns, IPv4 or IPv6, counts as valid.
            Return Uri.CheckHostName(text) > UriHostNameType.Unknown
        End Function

        Public Function IsNumeric(ByVal text As String) As Boolean
            Dim value As Double
            ' Inside this module, an unqualified IsNumeric call reaches this member instead of the
            ' Visual Basic function. It parses with the invariant culture and NumberStyles.Any.
            Return Double.TryParse(text, NumberStyles.Any, NumberFormatInfo.InvariantInfo, value)
        End Function

        Public Function Shorten(ByVal text As String, ByVal maxSize As Integer) As String
            If String.IsNullOrEmpty(text) OrElse maxSize <= 0 Then Return String.Empty

            If text.Length > maxSize Then
                ' Text longer than maxSize is cut and a StringTable marker is added, so the result
                ' can be longer than maxSize. Example: "Strasbourg" with 4 gives "Stra" followed
                ' by the marker.
                Return text.Substring(0, maxSize) & StringTable.쨈쨪()
            End If
            Return text
        End Function

        Public Function ToHexDump(ByVal text As String) As String
            If String.IsNullOrEmpty(text) Then
                Return String.Empty
            End If

            Dim result As String = String.Empty
            Dim character As Char
            Dim count As Integer = text.Length
            For i As Integer = 1 To count
                ' Mid is 1-based, which is why the loop runs from 1 to the length.
                character = CChar(Mid(text, i, 1))

                result &= StringTable.쨈쩃()

                Select Case character
                    Case ControlChars.Lf
                        result &= StringTable.쨈쨟()
                    Case ControlChars.Cr
                        result &= StringTable.쨈쨵()
                    Case ControlChars.Tab
                        result &= StringTable.쨈쨻()
                    Case " "c
                        result &= StringTable.쨈짉()
                    Case Else
                        ' Characters without a special label are shown as two spaces followed by
                        ' the character itself.
                        result = result & Space(2) & character
                End Select

                ' Every character, the specially labelled ones included, gets its code in hex
                ' padded to two digits between StringTable texts. Asc uses the system ANSI code
                ' page for characters outside ASCII.
                result = result & StringTable.쨈집() & Hex(Asc(character)).PadLeft(2, "0"c) & StringTable.쨈짹()
            Next

            ' Drops the last two characters of the built text, which follow the final entry.
            Return LeftPart(result, result.Length - 2)
        End Function

        ''' <summary>
        ''' Met en majuscule la première lettre de chaque mot
        ''' </summary>
        Public Function ToTitleCase(ByVal text As String) As String
            If String.IsNullOrEmpty(text) Then Return String.Empty

            Dim result As String = StringTable.짛()

            'Convertit la chaine en minuscules
            text = text.ToLower()
            Dim upper As Boolean = True
            Dim count As Integer = text.Length
            For i As Integer = 1 To count
                Dim letter As String = Mid(text, i, 1)
                ' The text is lowercased first. A letter is then uppercased when it is the first
                ' one or follows one of the four StringTable boundary texts.
                If upper Then letter = letter.ToUpper()
                result &= letter
                Select Case letter
                    Case StringTable.짟(), StringTable.쨈쨇(), StringTable.쨈쨴(), StringTable.쨈짼()
                        upper = True
                    Case Else
                        upper = False
                End Select
            Next
            Return result
        End Function

        Public Function Md5Hex(ByVal text As String) As String
            Using md5Hash As MD5 = MD5.Create()
                ' Hashes the UTF-8 bytes of text. Each byte is formatted with a StringTable format
                ' and no case change is applied here; GetLongSerial uppercases the result itself.
                Dim data As Byte() = Encoding.UTF8.GetBytes(text)

                Dim hashBytes As Byte() = md5Hash.ComputeHash(data)

                Dim builder As New StringBuilder()

                For Each value As Byte In hashBytes
                    builder.Append(value.ToString(StringTable.쨈짓()))
                Next

                Return builder.ToString()
            End Using
        End Function

        Public Function Sha1Hex(ByVal text As String) As String
            Dim result As String = String.Empty

            Using sha As SHA1 = SHA1.Create()
                Dim data As Byte() = Encoding.UTF8.GetBytes(text)

                Dim hashBytes As Byte() = sha.ComputeHash(data)

                Dim builder As New StringBuilder()

                For Each value As Byte In hashBytes
                    builder.Append(value.ToString(StringTable.쨈짓()))
                Next

                result = builder.ToString()
            End Using
            Return result
        End Function

        ''' <summary>
        ''' Retourne les premiers caractères du texte
        ''' </summary>
        ''' <remarks>LeftPart("Strasbourg", 3) retourne "Str".</remarks>
        Public Function LeftPart(ByVal text As String, ByVal size As Integer) As String
            Dim result As String
            If String.IsNullOrEmpty(text) Then
                result = String.Empty
            Else
                ' A negative size is treated as 1, so a size of -5 on "abc" gives "a". Size 0
                ' gives an empty string, and a size past the end returns the whole text.
                ' JoinBytes, ToHexDump and ToComponentText rely on this to drop trailing
                ' characters.
                If size < 0 Then size = 1
                result = text.Substring(0, Math.Min(size, text.Length))
            End If
            Return result
        End Function

        ''' <summary>
        ''' Retourne les derniers caractères du texte
        ''' </summary>
        ''' <remarks>RightPart("Strasbourg", 5) retourne "bourg".</remarks>
        Public Function RightPart(ByVal text As String, ByVal size As Integer) As String
            Dim result As String
            If String.IsNullOrEmpty(text) Then
                result = String.Empty
            Else
                ' A size larger than the text returns the whole text. "FF336699" with 6 gives
                ' "336699", which is how ParseColor uses it.
                If text.Length >= size Then
                    result = text.Substring(text.Length - size, size)
                Else
                    result = text
                End If
            End If
            Return result
        End Function

        ''' <summary>
        ''' Corrige l'encodage de la chaine
        ''' </summary>
        Public Function FixEncoding(ByVal text As String) As String
            Dim result As String
            ' Re-encodes the text in a StringTable-named encoding and decodes those bytes as
            ' UTF-8. This reverses text that was UTF-8 read as that encoding: if the encoding maps
            ' "Ã" and "©" to bytes C3 and A9, "Ã©" becomes "é".
            Dim data As Byte() = Encoding.GetEncoding(StringTable.쨈쨘()).GetBytes(text)
            result = Encoding.UTF8.GetString(data)
            Return result
        End Function

#End Region

#Region "Arithmétique"
        Public Function Clamp(ByVal value As Byte, ByVal min As Byte, ByVal max As Byte) As Byte
            ' Min is applied before Max, so when min exceeds max the result is min: Clamp(5, 10,
            ' 0) returns 10. The same holds for every overload.
            Return Math.Max(min, Math.Min(max, value))
        End Function

        Public Function Clamp(ByVal value As Integer, ByVal min As Integer, ByVal max As Integer) As Integer
            Return Math.Max(min, Math.Min(max, value))
        End Function

        Public Function Clamp(ByVal value As Single, ByVal min As Single, ByVal max As Single) As Single
            Return Math.Max(min, Math.Min(max, value))
        End Function

        Public Function Clamp(ByVal value As Double, ByVal min As Double, ByVal max As Double) As Double
            Return Math.Max(min, Math.Min(max, value))
        End Function

        ''' <summary>
        ''' Retourne le sinus d'un angle en degrés
        ''' </summary>
        Public Function SinDeg(ByVal angle As Integer) As Double
            ' Multiplying by π/180 converts degrees to radians, so SinDeg(90) is 1 and CosDeg(180)
            ' is -1.
            Return Math.Sin(angle * (Math.PI / 180))
        End Function

        ''' <summary>
        ''' Retourne le cosinus d'un angle en degrés
        ''' </summary>
        Public Function CosDeg(ByVal angle As Integer) As Double
            Return Math.Cos(angle * (Math.PI / 180))
        End Function

        Public Function SinDeg(ByVal angle As Double) As Double
            Return Math.Sin(angle * (Math.PI / 180))
        End Function

        Public Function CosDeg(ByVal angle As Double) As Double
            Return Math.Cos(angle * (Math.PI / 180))
        End Function

        ''' <summary>
        ''' Retourne un booléen indiquant si l'entier est impair
        ''' </summary>
        Public Function IsOdd(ByVal value As Integer) As Boolean
            ' Mod keeps the sign of the dividend, so -3 Mod 2 is -1 and negative odd numbers
            ' return False here.
            Return (value Mod 2) = 1
        End Function

        Public Function IsOdd(ByVal value As Single) As Boolean
            ' Fractional values are neither odd nor even: 3.5 Mod 2 is 1.5.
            Return (value Mod 2) = 1
        End Function

        Public Function IsOdd(ByVal value As Decimal) As Boolean
            Return value Mod 2 = 1
        End Function

        ''' <summary>
        ''' Retourne un booléen indiquant si l'entier est pair
        ''' </summary>
        Public Function IsEven(ByVal value As Integer) As Boolean
            ' IsEven(-4) returns True, because the remainder is 0 whatever the sign.
            Return (value Mod 2) = 0
        End Function

        Public Function IsEven(ByVal value As Single) As Boolean
            Return (value Mod 2) = 0
        End Function

        Public Function IsEven(ByVal value As Decimal) As Boolean
            Return value Mod 2 = 0
        End Function

        ''' <summary>
        ''' Convertit une couleur HSL en RGB
        ''' </summary>
        Public Function ToRgb(ByVal coords As HslColor) As RgbColor
            Return HslToRgb(coords.Hue, coords.Saturation, coords.Lightness)
        End Function

        ''' <summary>
        ''' Convertit des coordonnées HSL en couleur RGB
        ''' </summary>
        Public Function HslToRgb(ByVal hue As Double, ByVal saturation As Double, ByVal lightness As Double) As RgbColor
            ' With no saturation, every channel is lightness times 255, which is a grey. The value
            ' is rounded through a StringTable format string, Double.Parse in the current culture,
            ' and CInt.
            If saturation = 0 Then
                Return New RgbColor() With {
                    .Red = CInt(Double.Parse(String.Format(StringTable.쨈짊(), lightness * 255))),
                    .Green = CInt(Double.Parse(String.Format(StringTable.쨈짊(), lightness * 255))),
                    .Blue = CInt(Double.Parse(String.Format(StringTable.쨈짊(), lightness * 255)))
                }
            End If

            Try
                ' q and p are the upper and lower channel bounds. Below lightness 0.5, q is l × (1
                ' + s); otherwise it is l + s − l × s. p is then 2l − q.
                Dim q As Double = If(lightness < 0.5, lightness * (1 + saturation), lightness + saturation - lightness * saturation)
                Dim p As Double = 2 * lightness - q
                Dim hueValue As Double = hue / 360 'Les valeurs H, S, et L se trouvent entre 0 et 1.
                Dim t(2) As Double
                ' The three channels sample the hue a third of a turn apart, and the loop wraps
                ' any value outside 0–1 back by one full turn.
                t(0) = hueValue + 1 / 3 'Rouge
                t(1) = hueValue 'Vert
                t(2) = hueValue - 1 / 3 'Bleu
                For i As Integer = 0 To 2
                    If t(i) < 0 Then
                        t(i) += 1
                    End If

                    If t(i) > 1 Then
                        t(i) -= 1
                    End If

                    ' Piecewise ramp: rising from p while t is below 1/6, flat at q up to 1/2,
                    ' falling until 2/3, then flat at p.
                    If t(i) * 6 < 1 Then
                        t(i) = p + (q - p) * 6 * t(i)
                    ElseIf t(i) * 2 < 1 Then
                        t(i) = q
                    ElseIf t(i) * 3 < 2 Then
                        t(i) = p + (q - p) * (2 / 3 - t(i)) * 6
                    Else
                        t(i) = p
                    End If
                Next

                ' Worked example for hue 0, saturation 1, lightness 0.5: q = 1 and p = 0. t is
                ' 1/3, 0 and 2/3, which gives q, p and p, so the result is 255, 0, 0. RgbColor's
                ' setters clamp each channel to 0–255.
                Return New RgbColor() With {
                    .Red = CInt(Double.Parse(String.Format(StringTable.쨈짊(), t(0) * 255))),
                    .Green = CInt(Double.Parse(String.Format(StringTable.쨈짊(), t(1) * 255))),
                    .Blue = CInt(Double.Parse(String.Format(StringTable.쨈짊(), t(2) * 255)))
                }
            Catch ex As Exception
                ' Any exception is logged, and an RgbColor with all channels at 0 is returned.
                Log.Write(StringTable.쨈쩀() & ex.Message, True)
            End Try

            Return New RgbColor()
        End Function

        ''' <summary>
        ''' Convertit une couleur RGB en HSL
        ''' </summary>
        Public Function ToHsl(ByVal value As RgbColor) As HslColor
            Return RgbToHsl(value.Red, value.Green, value.Blue)
        End Function

        Public Function RgbToHsl(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer) As HslColor
            Try
                Dim hue As Double = 0
                Dim saturation As Double = 0
                Dim luminosity As Double = 0
                Dim scaledRed As Double = red / 255
                Dim scaledGreen As Double = green / 255
                Dim scaledBlue As Double = blue / 255
                ' Channels are scaled to 0–1, and hue is computed from whichever channel is the
                ' maximum, in 60-degree steps.
                Dim max As Double = Math.Max(scaledRed, Math.Max(scaledGreen, scaledBlue))
                Dim min As Double = Math.Min(scaledRed, Math.Min(scaledGreen, scaledBlue))
                If max = min Then
                    hue = 0
                ElseIf max = scaledRed AndAlso scaledGreen >= scaledBlue Then
                    hue = 60 * (scaledGreen - scaledBlue) / (max - min)
                ElseIf max = scaledRed AndAlso scaledGreen < scaledBlue Then
                    ' Adding 360 keeps hue non-negative when red is highest but blue exceeds
                    ' green. RGB 255, 0, 51 gives 60 × (0 − 0.2) / 1 + 360 = 348.
                    hue = 60 * (scaledGreen - scaledBlue) / (max - min) + 360
                ElseIf max = scaledGreen Then
                    hue = 60 * (scaledBlue - scaledRed) / (max - min) + 120
                ElseIf max = scaledBlue Then
                    hue = 60 * (scaledRed - scaledGreen) / (max - min) + 240
                End If

                luminosity = (max + min) / 2
                ' Black and greys get saturation 0; otherwise the denominator depends on which
                ' half of the lightness range the colour is in. RGB 255, 0, 0 gives L = 0.5 and S
                ' = 1 / 1 = 1.
                If luminosity = 0 OrElse max = min Then
                    saturation = 0
                ElseIf 0 < luminosity AndAlso luminosity <= 0.5 Then
                    saturation = (max - min) / (max + min)
                ElseIf luminosity > 0.5 Then
                    saturation = (max - min) / (2 - (max + min))
                End If

                Return New HslColor() With {
                    .Hue = hue,
                    .Saturation = saturation,
                    .Lightness = luminosity
                }
            Catch ex As Exception
                Log.Write(StringTable.쨈질() & ex.Message, True)
            End Try

            Return New HslColor()
        End Function

        Public Function ToArgbHex(ByVal value As Color) As String
            ' Alpha comes first, then red, green and blue. ReadColor passes this text as the
            ' default when it falls back to parsing text.
            Return String.Format(StringTable.쨈쨾(), value.A, value.R, value.G, value.B).ToUpper()
        End Function

        Public Function ToRgbHex(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer) As String
            Return String.Format(StringTable.쨈쨞(), red, green, blue).ToUpper()
        End Function

        ''' <summary>
        ''' Retourne les composantes de la couleur sous forme de liste
        ''' </summary>
        Public Function ToComponentText(ByVal value As Color) As String
            ' ToArgb is signed, so for any alpha of &H10 or more Hex yields eight digits. The loop
            ' reads them as four pairs at positions 1, 3, 5 and 7.
            Dim hexColor As String = Hex(value.ToArgb())
            Dim result As String = String.Empty
            Dim position As Integer = 1
            Do
                ' Each pair is given to Val behind a StringTable prefix and appended as a number
                ' followed by a StringTable separator.
                result = result & CStr(Val(StringTable.쨈쨝() & Mid(hexColor, position, 2))) & StringTable.쨈짰()
                position += 2
            Loop While position <= 7
            ' Drops the last two characters that follow the final component.
            Return LeftPart(result, result.Length - 2)
        End Function

        Public Function ParseColor(ByVal value As String) As Color
            Dim result As Color
            Dim key As String = value.Trim()
            ' An empty value and one StringTable keyword both give black.
            If String.IsNullOrEmpty(key) OrElse key = StringTable.쨈짪() Then
                Return Color.Black
            End If

            'Recherche parmi les couleurs connues
            Dim index As Integer = 1
            Dim knownName As String
            Do
                ' Color.ToString yields the form "Color [Name]", and the Substring removes the
                ' first seven characters and the last one. "Color [Red]" has length 11, so
                ' Substring(7, 3) gives "Red".
                knownName = Convert.ToString(Color.FromKnownColor(CType(index, KnownColor)))
                knownName = knownName.Substring(7, knownName.Length - 8)
                ' The name comparison is case-insensitive under Option Compare Text. KnownColor
                ' values 1 to 167 are tried in turn.
                If knownName = key Then
                    Return Color.FromName(key)
                End If
                index += 1
            Loop While index <= 167

            ' Text that starts with this StringTable prefix is converted to a number by CInt and
            ' rewritten as hex digits by Hex.
            If LeftPart(key, 1) = StringTable.쨈쨴() Then
                key = Hex(CInt(key))
            End If

            ' Only the last six characters count, so any alpha part is dropped and the result is
            ' always opaque.
            key = RightPart(key, 6)

            ' Example: "336699" gives 51, 102 and 153. Convert.ToByte with base 16 throws for a
            ' pair that is not hex, and nothing here catches it.
            Dim red As Integer = Convert.ToByte(Mid(key, 1, 2), 16)
            Dim green As Integer = Convert.ToByte(Mid(key, 3, 2), 16)
            Dim blue As Integer = Convert.ToByte(Mid(key, 5, 2), 16)
            result = Color.FromArgb(255, red, green, blue)

            Return result
        End Function

        Public Function ParseColors(ByVal text As String, ByVal separator As Char) As Color()
            Dim items As String() = text.Split(separator)
            Dim colors(UBound(items)) As Color
            For i = 0 To UBound(items)
                ' Every item has one StringTable text removed before parsing, and the array keeps
                ' the order of the items.
                colors(i) = ParseColor(items(i).Replace(StringTable.쨈쨝(), String.Empty))
            Next
            Return colors
        End Function

        ''' <summary>
        ''' Retourne la luminosité d'une couleur (0 à 255)
        ''' </summary>
        Public Function GetBrightness(ByVal value As Color) As Integer
            ' The weights 299, 587 and 114 sum to 1000, so the result stays within 0–255. White
            ' gives 255000 / 1000 = 255, and pure blue gives 29070 / 1000, about 29.
            Return CInt((value.R * 299 + value.G * 587 + value.B * 114) / 1000)
        End Function

        ''' <summary>
        ''' Idem, mais adapté au contraste
        ''' </summary>
        Public Function GetLuminance(ByVal value As Color) As Double
            ' The weights sum to 1, so the value runs from 0 to 255, not 0 to 1. Pure green gives
            ' 0.7152 × 255, about 182.4.
            Return 0.2126 * value.R + 0.7152 * value.G + 0.0722 * value.B
        End Function

        ''' <summary>
        ''' Éclaircit (facteur positif) ou assombrit (facteur négatif) une couleur. Facteur de 1 à -1
        ''' </summary>
        Public Function Tint(ByVal baseColor As Color, ByVal factor As Single) As Color
            Dim red As Single = baseColor.R
            Dim green As Single = baseColor.G
            Dim blue As Single = baseColor.B
            If factor < 0 Then
                ' A negative factor scales every channel toward 0: -0.25 becomes a multiplier of
                ' 0.75, so 200 becomes 150.
                factor += 1
                red *= factor
                green *= factor
                blue *= factor
            Else
                ' A positive factor moves each channel toward 255 by that fraction of the gap.
                ' With 0.5, 100 becomes 155 × 0.5 + 100 = 177.5, and CInt rounds that half to
                ' even, giving 178.
                red = (255 - red) * factor + red
                green = (255 - green) * factor + green
                blue = (255 - blue) * factor + blue
            End If
            ' Alpha is kept. A factor outside -1 to 1 pushes channels out of 0–255, and FromArgb
            ' then throws.
            baseColor = Color.FromArgb(baseColor.A, CInt(red), CInt(green), CInt(blue))
            Return baseColor
        End Function

        ''' <summary>
        ''' Retourne un rectangle aux 4 angles arrondis
        ''' </summary>
        Public Function RoundedRectangle(ByVal bounds As Rectangle, ByVal radius As Integer) As GraphicsPath
            Dim diameter As Integer = 2 * radius
            ' Each corner arc uses a square of side 2 × radius. Bounds 0, 0, 100, 50 with radius
            ' 10 place the squares at x/y 0/0, 80/0, 80/30 and 0/30, each 20 wide.
            Dim arcRect As Rectangle = New Rectangle(bounds.Location, New Size(diameter, diameter))

            Dim path As GraphicsPath = New GraphicsPath()
            ' haut gauche
            path.AddArc(arcRect, 180, 90)
            ' haut droite
            arcRect.X = bounds.Right - diameter
            path.AddArc(arcRect, 270, 90)
            ' bas droite
            arcRect.Y = bounds.Bottom - diameter
            path.AddArc(arcRect, 0, 90)
            ' bas gauche
            arcRect.X = bounds.Left
            path.AddArc(arcRect, 90, 90)

            path.CloseFigure()

            Return path
        End Function

        ''' <summary>
        ''' Indique si le caractère ne produit aucun pixel visible avec la police donnée
        ''' </summary>
        Public Function IsBlankGlyph(ByVal character As Char, ByVal textFont As Font) As Boolean
            Dim textSize As SizeF
            Dim bitmap As Bitmap
            Dim found As Boolean
            Dim data As Imaging.BitmapData
            Dim bufferSize As Integer

            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                ' Measures the character on a screen device context to size the bitmap used for
                ' the test.
                textSize = g.MeasureString(character.ToString(), textFont)
            End Using

            ' One pixel is added in each direction so the bitmap is never zero-sized.
            bitmap = New Bitmap(CInt(textSize.Width) + 1, CInt(textSize.Height) + 1)
            Using g As Graphics = Graphics.FromImage(bitmap)
                ' Starting from a transparent background means that only pixels touched by the
                ' glyph get a non-zero alpha.
                g.Clear(Color.Transparent)
                g.DrawString(character.ToString(), textFont, Brushes.Black, 0, 0)
            End Using

            found = False

            data = bitmap.LockBits(New Rectangle(0, 0, bitmap.Width, bitmap.Height), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
            Dim pointer As IntPtr = data.Scan0
            bufferSize = Math.Abs(data.Stride) * bitmap.Height
            Dim pixels(bufferSize - 1) As Byte
            Marshal.Copy(pointer, pixels, 0, bufferSize)

            ' In 32bppArgb memory each pixel is stored B, G, R, A, so index + 3 is the alpha byte.
            ' The first non-zero alpha proves that the glyph is visible.
            For index As Integer = 0 To pixels.Length - 4 Step 4
                If pixels(index + 3) <> 0 Then
                    found = True
                    Exit For
                End If
            Next

            'Libère le bitmap
            bitmap.UnlockBits(data)
            bitmap.Dispose()

            Return Not found
        End Function

        ''' <summary>
        ''' Sérialise une image
        ''' </summary>
        Public Function ImageToBytes(ByVal sourceImage As Image) As Byte()
            Using stream As MemoryStream = New MemoryStream()
                ' The image is saved in the format it was loaded from (RawFormat), so bytes from a
                ' PNG stay PNG.
                sourceImage.Save(stream, sourceImage.RawFormat)
                Return stream.ToArray()
            End Using
        End Function

        ''' <summary>
        ''' Désérialise une image
        ''' </summary>
        Public Function BytesToImage(ByVal data As Byte()) As Image
            Using stream As MemoryStream = New MemoryStream(data)
                Return Image.FromStream(stream)
            End Using
        End Function

        ''' <summary>
        ''' Charge une image depuis un fichier (ignore les profils de couleur)
        ''' </summary>
        Public Function LoadImage(ByRef img As Image, ByVal fileName As String, ByRef message As String) As Boolean
            message = String.Empty

            ' The file is opened outside the Try, so a missing or unreadable file throws to the
            ' caller. Only decoding errors become False, with message set and logged.
            Using stream As FileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                Try
                    ' GDI+ reads the stream for the image's whole life, so the image gets its own copy.
                    Dim copy As New MemoryStream()
                    stream.CopyTo(copy)
                    copy.Position = 0
                    ' Passing False for embedded colour management makes GDI+ ignore colour
                    ' profiles stored in the file.
                    img = Image.FromStream(copy, False)
                    Return True
                Catch ex As Exception
                    message = StringTable.쨈쩄() & fileName & StringTable.쨈쨠() & ex.Message
                    Log.Write(message, True)
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Enregistre une image au format png
        ''' </summary>
        Public Function SavePng(ByVal img As Image, ByVal fileName As String, ByRef message As String) As Boolean
            message = String.Empty

            ' FileMode.Create empties an existing file before the Try runs. A failure during the
            ' copy or the encoding returns False with message set and nothing logged.
            Using stream As FileStream = New FileStream(fileName, FileMode.Create, FileAccess.Write)
                Try
                    Dim bitmap As Bitmap = New Bitmap(img)
                    bitmap.Save(stream, Imaging.ImageFormat.Png)
                    bitmap.Dispose()
                    Return True
                Catch ex As Exception
                    message = StringTable.쨈쨦() & ex.Message
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Convertit une image dans un autre format
        ''' </summary>
        Public Sub ConvertImage(ByVal source As String, ByVal format As Imaging.ImageFormat, ByVal destination As String, ByRef message As String)
            message = String.Empty
            Try
                ' Image.FromFile keeps the source file locked while the image is alive, and the
                ' Using block releases it before returning. Failures only set message.
                Using img As Image = Image.FromFile(source)
                    img.Save(destination, format)
                End Using
            Catch ex As Exception
                message = StringTable.쨈쨑() & ex.Message
            End Try
        End Sub

        Public Function GetImageExtension(ByVal img As Image) As String
            ' ImageFormat.Equals compares the format GUIDs, so RawFormat matches the static
            ' formats. Any format not listed gets the last StringTable text.
            If img.RawFormat.Equals(Imaging.ImageFormat.Bmp) Then
                Return StringTable.쨈짍()
            End If

            If img.RawFormat.Equals(Imaging.ImageFormat.Emf) Then
                Return StringTable.쨈짘()
            End If

            If img.RawFormat.Equals(Imaging.ImageFormat.Exif) Then
                Return StringTable.짙짗()
            End If

            If img.RawFormat.Equals(Imaging.ImageFormat.Gif) Then
                Return StringTable.짙쨢()
            End If

            If img.RawFormat.Equals(Imaging.ImageFormat.Icon) Then
                Return StringTable.쨈짒()
            End If

            If img.RawFormat.Equals(Imaging.ImageFormat.Jpeg) Then
                Return StringTable.짙째()
            End If

            If img.RawFormat.Equals(Imaging.ImageFormat.MemoryBmp) Then
                Return StringTable.짙쨯()
            End If

            If img.RawFormat.Equals(Imaging.ImageFormat.Png) Then
                Return StringTable.짙쨈()
            End If

            If img.RawFormat.Equals(Imaging.ImageFormat.Tiff) Then
                Return StringTable.짙짙()
            End If

            If img.RawFormat.Equals(Imaging.ImageFormat.Wmf) Then
                Return StringTable.짙짵()
            End If

            Return StringTable.짙짾()
        End Function

        ''' <summary>
        ''' Dessine l'image d'une PictureBox avec une rotation
        ''' </summary>
        Private Sub RotateImage(ByRef pictureBox As PictureBox, ByVal rotationAngle As Integer)
            Dim imageWidth As Integer = pictureBox.Image.Width
            Dim imageHeight As Integer = pictureBox.Image.Height
            Dim sourceImage As Image = pictureBox.Image
            'Conversion des degrés en radians
            Dim radians As Double = rotationAngle / 180 * Math.PI
            ' The offsets depend on the width only. At 0° both are 0. At 90° x is 0 and y is
            ' −width, so after the coordinate system is turned, the image is drawn one width
            ' upward.
            Dim x As Single = CSng(Math.Sqrt(2) * imageWidth * Math.Sin(radians / 2) * Math.Cos(Math.PI / 4 + radians / 2))
            Dim y As Single = CSng(-Math.Sqrt(2) * imageWidth * Math.Sin(radians / 2) * Math.Cos(Math.PI / 4 - radians / 2))
            Using g As Graphics = pictureBox.CreateGraphics()
                g.Clear(Color.White)
                g.RotateTransform(rotationAngle)
                g.DrawImage(sourceImage, x, y, imageWidth, imageHeight)
            End Using
        End Sub

        ''' <summary>
        ''' Récupère le ratio entre la hauteur et la largeur d'une image
        ''' </summary>
        Public Function GetImageRatio(ByVal fileName As String) As Single
            Dim img As Image = Nothing
            Dim ratio As Single
            Using stream As FileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                Try
                    img = Image.FromStream(stream)
                Catch ex As Exception
                    Log.Write(StringTable.짙짦() & ex.Message, True)
                End Try
            End Using

            ratio = 1.0F
            If img IsNot Nothing Then
                ' Height divided by width: an image 800 high and 600 wide gives about 1.333. A
                ' file that cannot be decoded is logged and gives 1.0.
                ratio = CSng(img.Height / img.Width)
            End If
            img?.Dispose()

            Return ratio
        End Function

        ''' <summary>
        ''' Retourne un bitmap 32 bits issu de la conversion du fichier image
        ''' </summary>
        ''' <param name="fileName">Fichier à transformer</param>
        ''' <param name="result">Bitmap encodé sur 32 bits</param>
        ''' <param name="transparentBackground">Rend transparent le fond</param>
        Public Function LoadBitmap32(ByVal fileName As String, ByRef result As Image, Optional ByVal transparentBackground As Boolean = False) As Boolean
            Dim stream As FileStream = Nothing
            Try
                Dim bitmap As Bitmap = Nothing
                stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)

                ' The optional MakeTransparent call is applied to the decoded source before it is
                ' copied.
                Using source As New Bitmap(stream)
                    If transparentBackground Then
                        source.MakeTransparent()
                    End If

                    ' Drawing into a new Format32bppPArgb bitmap converts any source pixel format
                    ' to 32-bit premultiplied ARGB and detaches the pixels from the file stream,
                    ' which is closed right afterwards.
                    bitmap = New Bitmap(source.Width, source.Height, Imaging.PixelFormat.Format32bppPArgb)
                    Using g As Graphics = Graphics.FromImage(bitmap)
                        g.DrawImage(source, Point.Empty)
                        g.Flush()
                    End Using
                End Using

                stream.Close()

                ' result receives a clone of the converted bitmap.
                result = CType(bitmap.Clone(), Image)

                stream.Dispose()
                Return True
            Catch ex As Exception
                stream?.Dispose()
                Log.Write(StringTable.짙쨋() & ex.Message, True)
                Return False
            End Try
        End Function

        Public Function BytesToIcon(ByVal data As Byte()) As Icon
            Dim result As Icon = Nothing
            Try
                Using stream As MemoryStream = New MemoryStream(data)
                    ' Any failure, including data that is not an icon, returns Nothing without
                    ' logging.
                    result = New Icon(stream)
                End Using
            Catch ex As Exception
            End Try

            Return result
        End Function
#End Region

#Region "Tests"
        Public Sub ReportException(ByVal ex As Exception, Optional ByVal message As String = "")
        End Sub
#End Region

#Region "Autres"
        Public Function FormatDecimal(ByVal value As Double) As String
            ' Rounds to three places, so 2.34567 becomes 2.346. One StringTable text in the
            ' culture-dependent ToString output is then replaced with another.
            Return Math.Round(value, 3).ToString().Replace(StringTable.짙짚(), StringTable.쨈쨇())
        End Function

        ''' <summary>
        ''' Convertit un nombre de jours depuis le 1er janvier 1900 en date
        ''' </summary>
        Public Function DayNumberToDate(ByVal value As Integer) As String
            ' Adds the day count to Epoch, so 365 gives 1 January 1901, formatted with a
            ' StringTable format.
            Dim result As DateTime = Epoch
            result = result.AddDays(value)
            Return result.ToString(StringTable.짶())
        End Function
#End Region

        ''' <summary>
        ''' One piece produced by SplitText's segment mode: either a run of non-separator characters
        ''' (IsWord True) or a single separator character (IsWord False).
        ''' </summary>
        Private Class TextSegment
            Private _text As String
            Private _isWord As Boolean

            Public Property Text As String
                Get
                    Return _text
                End Get
                Set(value As String)
                    _text = value
                End Set
            End Property

            Public Property IsWord As Boolean
                Get
                    Return _isWord
                End Get
                Set(value As Boolean)
                    _isWord = value
                End Set
            End Property

            Public Sub Reset(Optional ByVal value As String = "")
            End Sub
        End Class

        ''' <summary>
        ''' Channels are clamped to 0–255 on every assignment, so HslToRgb values slightly out of
        ''' range are pinned instead of rejected.
        ''' </summary>
        Public Class RgbColor
            Private _red As Integer = 0
            Private _green As Integer = 0
            Private _blue As Integer = 0

            Public Property Red As Integer
                Get
                    Return _red
                End Get
                Set(value As Integer)
                    ' A value of 300 is stored as 255 and -5 as 0; Green and Blue behave the same.
                    _red = Math.Max(0, Math.Min(255, value))
                End Set
            End Property

            Public Property Green As Integer
                Get
                    Return _green
                End Get
                Set(value As Integer)
                    _green = Math.Max(0, Math.Min(255, value))
                End Set
            End Property

            Public Property Blue As Integer
                Get
                    Return _blue
                End Get
                Set(value As Integer)
                    _blue = Math.Max(0, Math.Min(255, value))
                End Set
            End Property

            Public Function ToColor() As Color
                ' The three-argument FromArgb gives an opaque colour.
                Return Color.FromArgb(_red, _green, _blue)
            End Function
        End Class

        ''' <summary>
        ''' Hue is clamped to 0–360, and saturation and lightness to 0–1. The hue computed by
        ''' RgbToHsl already falls within 0–360.
        ''' </summary>
        Public Class HslColor
            Private _hue As Double = 0
            Private _saturation As Double = 0
            Private _lightness As Double = 0

            Public Property Hue As Double
                Get
                    Return _hue
                End Get
                Set(value As Double)
                    _hue = Math.Max(0, Math.Min(360, value))
                End Set
            End Property

            Public Property Saturation As Double
                Get
                    Return _saturation
                End Get
                Set(value As Double)
                    _saturation = Math.Max(0, Math.Min(1, value))
                End Set
            End Property

            Public Property Lightness As Double
                Get
                    Return _lightness
                End Get
                Set(value As Double)
                    _lightness = Math.Max(0, Math.Min(1, value))
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Writes one session log file, opened on the first Write. Open keeps the folder down to
        ''' _maxFiles logs, this session's included.
        ''' </summary>
        Public Class Logger
            ''' <summary>
            ''' Upper bound for IndentLevel and Verbosity; Indent clamps to the same range.
            ''' </summary>
            Private Const MaxLevel As Integer = 10
            Private _debugMode As Boolean
            Private _showTimestamp As Boolean
            ''' <summary>
            ''' Number of session logs kept in the folder. Open deletes older ones beyond this
            ''' count.
            ''' </summary>
            Private _maxFiles As Integer = 50
            Private _enabled As Boolean = True
            Private _suffix As String = String.Empty
            Private _hasError As Boolean = False
            Private Const LogExtension As String = ".bbslog"
            Private _tracePath As String
            Private _traceEnabled As Boolean
            Private _lastError As String
            Private _verbosity As Integer
            Private _indentLevel As Integer
            Private _showLastError As Boolean
            Private _verbose As Boolean
            Private _traceWriter As StreamWriter = Nothing
            Private _folder As String
            Private _useFolderIcon As Boolean
            Private _filePath As String
            ''' <summary>
            ''' Nothing means that no session file is open. Write opens one on demand, and CloseLog
            ''' sets this back to Nothing.
            ''' </summary>
            Private _writer As StreamWriter = Nothing
            Private _openOnClose As Boolean
            Private _stopwatch As Stopwatch
            ''' <summary>
            ''' Millisecond mark of the previous timing report, used as the base of the next
            ''' difference.
            ''' </summary>
            Private _lastElapsed As Long = 0

            Public Property MaxFiles As Integer
                Get
                    Return _maxFiles
                End Get
                Set(value As Integer)
                    _maxFiles = value
                End Set
            End Property

            Public Property Suffix As String
                Get
                    Return _suffix
                End Get
                Set(value As String)
                    _suffix = value
                End Set
            End Property

            Public Property IsEnabled As Boolean
                Get
                    Return _enabled
                End Get
                Set(value As Boolean)
                    _enabled = value
                End Set
            End Property

            Public Property TracePath As String
                Get
                    Return _tracePath
                End Get
                Set(value As String)
                    _tracePath = value
                End Set
            End Property

            Public Property TraceEnabled As Boolean
                Get
                    Return _traceEnabled
                End Get
                Set(value As Boolean)
                    _traceEnabled = value
                End Set
            End Property

            Public Property LastError As String
                Get
                    Return _lastError
                End Get
                Set(value As String)
                    _lastError = value
                End Set
            End Property

            Public Property Folder As String
                Get
                    Return _folder
                End Get
                Set(value As String)
                    _folder = value
                End Set
            End Property

            Public Property UseFolderIcon As Boolean
                Get
                    Return _useFolderIcon
                End Get
                Set(value As Boolean)
                    _useFolderIcon = value
                End Set
            End Property

            ''' <summary>
            ''' ErrorMessage and LastError read and write the same _lastError field.
            ''' </summary>
            Public Property ErrorMessage As String
                Get
                    Return _lastError
                End Get
                Set(value As String)
                    _lastError = value
                End Set
            End Property

            Public Property IndentLevel As Integer
                Get
                    Return _indentLevel
                End Get
                Set(value As Integer)
                    ' Values are clamped to 0 through MaxLevel, so 15 becomes 10 and -2 becomes 0.
                    _indentLevel = Math.Min(MaxLevel, Math.Max(0, value))
                End Set
            End Property

            Public Property Verbosity As Integer
                Get
                    Return _verbosity
                End Get
                Set(value As Integer)
                    _verbosity = Math.Min(MaxLevel, Math.Max(0, value))
                End Set
            End Property

            Public Property IsVerbose As Boolean
                Get
                    Return _verbose
                End Get
                Set(value As Boolean)
                    _verbose = value
                End Set
            End Property

            Public Property OpenOnClose As Boolean
                Get
                    Return _openOnClose
                End Get
                Set(value As Boolean)
                    _openOnClose = value
                End Set
            End Property

            Public Property ShowLastError As Boolean
                Get
                    Return _showLastError
                End Get
                Set(value As Boolean)
                    _showLastError = value
                End Set
            End Property

            Public Property DebugMode As Boolean
                Get
                    Return _debugMode
                End Get
                Set(value As Boolean)
                    _debugMode = value
                End Set
            End Property

            Public Property ShowTimestamp As Boolean
                Get
                    Return _showTimestamp
                End Get
                Set(value As Boolean)
                    _showTimestamp = value
                End Set
            End Property

            Public Property HasError As Boolean
                Get
                    Return _hasError
                End Get
                Set(value As Boolean)
                    _hasError = value
                End Set
            End Property

            ''' <summary>
            ''' Runs when the module's Log field is created during module initialization. The trace
            ''' path and the log folder are both under DocumentsPath, named from AppShortName plus
            ''' StringTable suffixes.
            ''' </summary>
            Public Sub New()
                _maxFiles = 50
                _verbosity = 3
                _indentLevel = 0
                _hasError = False
                _tracePath = Path.Combine(DocumentsPath, AppShortName & StringTable.짳쨣())
                _traceEnabled = True
                _showLastError = False
                _debugMode = False
                _showTimestamp = False
                _verbose = False
                _folder = Path.Combine(DocumentsPath, AppShortName & StringTable.짳쨔())
                _useFolderIcon = True
                _openOnClose = False
            End Sub

            Public Sub Reset()
            End Sub

            Public Sub Trace(ByVal message As String, Optional ByVal detail As String = "")
            End Sub

            Public Sub WriteTiming(ByVal message As String)
            End Sub

            Public Sub TraceWarning(ByVal message As String, Optional ByVal detail As String = "")
            End Sub

            Public Sub Indent(ByVal count As Integer)
                ' Adds count and clamps the result: at level 8, Indent(5) gives 10; at level 2,
                ' Indent(-3) gives 0.
                _indentLevel = Math.Min(MaxLevel, Math.Max(0, _indentLevel + count))
            End Sub

            Public Sub Shutdown()
                ' Closing writes the footer, so calling Shutdown when no file is open leaves no
                ' trace.
                CloseLog()
            End Sub

            Public Sub WriteDated(ByVal message As String, ByVal time As DateTime)
            End Sub

            ''' <summary>
            ''' Ouvre le fichier de log de la session et y inscrit la configuration de l'ordinateur
            ''' </summary>
            Public Sub Open()
                Dim files As FileInfo()
                Dim names As String()
                Dim dayCount As Integer
                ' Open does nothing while a file is already open, so repeated calls keep one
                ' session file.
                If _writer Is Nothing Then
                    ' A null writer takes EnsureDirectory's own log line, which would re-enter Open.
                    _writer = New StreamWriter(Stream.Null)
                    Dim created As Boolean = EnsureDirectory(_folder, _useFolderIcon, If(UiLanguage.ToLower() = StringTable.짫(), StringTable.짳쨆(), StringTable.짳짏()) & StringTable.짟() & AppName)
                    _writer = Nothing
                    ' If the folder cannot be created, Open returns with _writer still Nothing,
                    ' and Write then takes its fallback path.
                    If Not created Then Exit Sub
                    Dim folderInfo As New DirectoryInfo(_folder)
                    ' GetFiles uses a StringTable search pattern, and the descending sort by
                    ' CreationTime puts the newest file first in names.
                    files = folderInfo.GetFiles(StringTable.짳짯())
                    names = New String(0) {}
                    For Each logFile As FileInfo In files.OrderByDescending(Function(item) item.CreationTime)
                        ReDim Preserve names(UBound(names) + 1)
                        names(UBound(names)) = logFile.Name
                    Next

                    'Supprime les fichiers les plus anciens
                    If UBound(names) >= _maxFiles Then
                        ' names(0) is the empty slot created above, so files sit at indices 1 to
                        ' n, newest first. With _maxFiles at 50 and 60 existing logs, indices 50
                        ' to 60 are deleted. That leaves the 49 newest logs before this session's
                        ' file is added.
                        For i As Integer = _maxFiles To UBound(names)
                            File.Delete(Path.Combine(_folder, names(i)))
                        Next
                    End If

                    ' The file name is AppName, the optional suffix and the current time formatted
                    ' with the invariant culture, joined by a StringTable separator and ended with
                    ' a StringTable extension.
                    Me._filePath = Path.Combine(_folder, AppName & If(Not String.IsNullOrEmpty(_suffix), StringTable.쨈짼() & _suffix, String.Empty) & StringTable.쨈짼() & Now.ToString(StringTable.짳짝(), DateTimeFormatInfo.InvariantInfo) & StringTable.짘())
                    ' _writer is assigned before the first header Write; otherwise each Write
                    ' below would find it Nothing and call Open again. UTF8Encoding(True) writes a
                    ' byte-order mark at the start of the new file.
                    _writer = New StreamWriter(_filePath, False, New UTF8Encoding(True))
                    Write(StringTable.짳쨏(), False)
                    Write(StringTable.짳징(), False)
                    Write(StringTable.짳쨏(), False)
                    ' Each header line pads its label to LogLabelWidth and puts a StringTable
                    ' separator before the value.
                    Write(StringTable.짳짇().PadRight(LogLabelWidth) & StringTable.짳짿() & CStr(Now), False)
                    Write(StringTable.짳쨬().PadRight(LogLabelWidth) & StringTable.짳짿() & _folder, False)
                    Write(StringTable.짳쨫().PadRight(LogLabelWidth) & StringTable.짳짿() & _filePath, False)
                    Write(StringTable.짳쨒().PadRight(LogLabelWidth) & StringTable.짳짿() & CStr(Debugger.IsAttached), False)
                    ' The header runs the module's system probes: Windows version, processor via
                    ' WMI, culture, memory, .NET release, battery and screens. The first Write of
                    ' a session therefore pays for these queries.
                    Write(StringTable.짳쨕().PadRight(LogLabelWidth) & StringTable.짳짿() & My.Computer.Info.OSFullName & If(Environment.Is64BitOperatingSystem, StringTable.짳짬(), StringTable.짳짤()) & StringTable.짟() & GetWindowsVersionText(), False)
                    Write(StringTable.짳쨄().PadRight(LogLabelWidth) & StringTable.짳짿() & GetProcessorDetails(), False)
                    Write(StringTable.짳쨁().PadRight(LogLabelWidth) & StringTable.짳짿() & GetUiCultureHex(), False)
                    Write(StringTable.짳쨗().PadRight(LogLabelWidth) & StringTable.짳짿() & GetUiCultureName(), False)
                    ' Memory is reported with the 2^30 divider of GetMemory, followed by a
                    ' StringTable unit text.
                    Write(StringTable.짳쨍().PadRight(LogLabelWidth) & StringTable.짳짿() & CStr(GetMemory(StringTable.쨈짙(), StringTable.쨈쨈())) & StringTable.짚질(), False)
                    Write(StringTable.짳짐().PadRight(LogLabelWidth) & StringTable.짳짿() & CStr(GetMemory(StringTable.쨈짵(), StringTable.쨈쨈())) & StringTable.짚질(), False)
                    Write(StringTable.짳짲().PadRight(LogLabelWidth) & StringTable.짳짿() & GetDotNetVersion(), False)
                    Write(StringTable.짳짞().PadRight(LogLabelWidth) & StringTable.짳짿() & Environment.Version.ToString(), False)
                    Write(StringTable.짳쨷().PadRight(LogLabelWidth) & StringTable.짳짿() & GetBatteryStatus(), False)
                    Write(StringTable.짳짨().PadRight(LogLabelWidth) & StringTable.짳짿() & CStr(Screen.AllScreens.Count()), False)
                    Write(StringTable.짳짼().PadRight(LogLabelWidth) & StringTable.짳짿() & Screen.PrimaryScreen.DeviceName.Replace(StringTable.짳쨱(), String.Empty), False)
                    For Each display As Screen In Screen.AllScreens
                        Write(StringTable.짳짖().PadRight(LogLabelWidth) & StringTable.짳짿() & display.DeviceName.Replace(StringTable.짳쨱(), String.Empty), False)
                        Write(StringTable.짳짴().PadRight(LogLabelWidth) & StringTable.짳짿() & display.Bounds.ToString(), False)
                    Next
                    Write(String.Empty, False)
                    Write(StringTable.짳짒(), False)
                    Write(StringTable.짳쨨(), False)
                    Write(StringTable.짳짒(), False)
                    ' An empty RequiredFiles list, or one whose first entry is empty, writes a
                    ' single StringTable line instead of the per-file listing.
                    If AppInfo.RequiredFiles.Count() = 0 OrElse String.IsNullOrEmpty(AppInfo.RequiredFiles(0)) Then
                        Write(If(UiLanguage.ToLower() = StringTable.짫(), StringTable.짳쨥(), StringTable.짳쨩()), False)
                    Else
                        For Each fileName As String In AppInfo.RequiredFiles
                            Write(StringTable.짵쨽() & fileName, False)
                            Dim version As String = String.Empty
                            Dim found As Boolean = False
                            ' Uses the same lookup order as Initialize, InstallDirectory first and
                            ' then ExecutableDirectory. A missing file and an empty version each
                            ' get their own text.
                            If File.Exists(Path.Combine(InstallDirectory, fileName)) Then
                                version = GetFileVersion(Path.Combine(InstallDirectory, fileName))
                                found = True
                            End If
                            If Not found AndAlso File.Exists(Path.Combine(ExecutableDirectory, fileName)) Then
                                version = GetFileVersion(Path.Combine(ExecutableDirectory, fileName))
                                found = True
                            End If
                            If Not found Then
                                version = If(UiLanguage.ToLower() = StringTable.짫(), StringTable.짳쨴(), StringTable.짳쨖())
                            ElseIf String.IsNullOrEmpty(version) Then
                                version = If(UiLanguage.ToLower() = StringTable.짫(), StringTable.짳쨤(), StringTable.짳쨛())
                            End If
                            Write(StringTable.짳쨸() & version, False)
                        Next
                    End If
                    Write(String.Empty, False)
                    Write(StringTable.짳쩅(), False)
                    Write(StringTable.짳짣(), False)
                    Write(StringTable.짳쩅(), False)
                    With My.Application.Info
                        Write(StringTable.짳쨳().PadRight(LogLabelWidth) & StringTable.짳짿() & .ProductName, False)
                        ' The assembly revision number is shown both as is and as a day count from
                        ' Epoch turned into a date.
                        Write(StringTable.짳쨪().PadRight(LogLabelWidth) & StringTable.짳짿() & .Version.ToString() & StringTable.짵쨙() & Epoch.AddDays(.Version.Revision).ToString(StringTable.짶()) & StringTable.짵짶(), False)
                    End With
                    Write(StringTable.짳쩃().PadRight(LogLabelWidth) & StringTable.짳짿() & AppShortName, False)
                    Write(StringTable.짳쨟().PadRight(LogLabelWidth) & StringTable.짳짿() & CStr(False), False)
                    Write(StringTable.짳쨵().PadRight(LogLabelWidth) & StringTable.짳짿() & CStr(False), False)
                    Write(StringTable.짳쨻().PadRight(LogLabelWidth) & StringTable.짳짉(), False)
                    Write(StringTable.짳짹().PadRight(LogLabelWidth) & StringTable.짳짿() & CStr(_debugMode), False)
                    Write(StringTable.짳짓().PadRight(LogLabelWidth) & StringTable.짳짿() & LocalAppDataPath, False)
                    Write(StringTable.짳쨘().PadRight(LogLabelWidth) & StringTable.짳짿() & LocalAppFolder, False)
                    Write(StringTable.짳짊().PadRight(LogLabelWidth) & StringTable.짳짿() & RoamingAppFolder, False)
                    Write(StringTable.짳쩀().PadRight(LogLabelWidth) & StringTable.짳짿() & RoamingAppDataPath, False)
                    Write(StringTable.짳질().PadRight(LogLabelWidth) & StringTable.짳짿() & DocumentsAppFolder, False)
                    Write(StringTable.짳쨾().PadRight(LogLabelWidth) & StringTable.짳짿() & ExecutableDirectory, False)
                    Write(StringTable.짳쨞().PadRight(LogLabelWidth) & StringTable.짳짿() & DocumentsPath, False)
                    Write(StringTable.짳쨝().PadRight(LogLabelWidth) & StringTable.짳짿() & DefaultFontName, False)
                    Write(String.Empty, False)
                    Write(StringTable.짳짪().PadRight(LogLabelWidth) & StringTable.짳쩄(), False)
                    Write(StringTable.짳쨠().PadRight(LogLabelWidth) & StringTable.짳짿() & CStr(CBool(ReadRegistryValue(StringTable.쨻(), True))), False)
                    Write(StringTable.짳쨦().PadRight(LogLabelWidth) & StringTable.짳짿() & CStr(ReadRegistryValue(StringTable.짉(), StringTable.짳쨑())), False)
                    ' A missing registry value defaults to today's day count since Epoch, so the
                    ' date printed is then the current day.
                    dayCount = CInt(ReadRegistryValue(StringTable.질(), DateDiff(DateInterval.Day, Epoch, DateTime.Now)))
                    Write(StringTable.짳짍().PadRight(LogLabelWidth) & StringTable.짳짿() & CStr(dayCount) & StringTable.짵쨙() & Epoch.AddDays(dayCount).ToString(StringTable.짶()) & StringTable.짵짶(), False)
                    ' StatsLog can still be Nothing when the first Write happens before Initialize
                    ' assigns it, and ?. then prints an empty value.
                    Write(StringTable.짳짘().PadRight(LogLabelWidth) & StringTable.짳짿() & StatsLog?.LogFolder, False)
                    Write(StringTable.짎짗().PadRight(LogLabelWidth) & StringTable.짳짿() & CStr(CBool(ReadRegistryValue(StringTable.짓(), True))), False)
                    If Debugger.IsAttached Then
                        Write(String.Empty, False)
                        Write(StringTable.짎쨢().PadRight(LogLabelWidth) & StringTable.짳쩄(), False)
                        Write(StringTable.짎째().PadRight(LogLabelWidth) & StringTable.짳짿() & MachineId, False)
                    End If
                    ' These two lines are written through the module's Log field rather than
                    ' through this instance.
                    Log.Write(String.Empty, True)
                    Log.Write(StringTable.짎쨯().PadRight(LogLabelWidth) & StringTable.짳쩄(), False)
                    Write(String.Empty, False)
                    _writer.Flush()
                End If
            End Sub

            ''' <summary>
            ''' Écrit une ligne dans le fichier de log
            ''' </summary>
            Public Async Sub Write(ByVal message As String, Optional ByVal flush As Boolean = True)
                ' Every Write with no open file tries Open. If Open gives up because the folder
                ' cannot be created, the message goes to StatsLog and a message box instead, and
                ' the next Write tries again.
                If _writer Is Nothing Then
                    Open()
                End If
                If _writer IsNot Nothing Then
                    Dim line As String = String.Empty
                    ' With ShowTimestamp set, the line starts with the current time between two
                    ' StringTable texts, followed by two spaces.
                    If _showTimestamp Then
                        line = StringTable.짎짻() & Now.ToString(StringTable.짎짧()) & StringTable.짎쨃() & Space(2)
                    End If
                    line &= message
                    ' Write is an Async Sub: if the write has not completed, the caller resumes at
                    ' this Await, and the Flush below runs later.
                    Await _writer.WriteLineAsync(line)
                    _writer.Flush()
                Else
                    ' StatsLog is accessed with ?., so a Write before Initialize still shows the
                    ' box without failing on a Nothing StatsLog.
                    StatsLog?.WriteMessage(String.Empty, message)
                    MessageBox.Show(If(UiLanguage.ToLower() = StringTable.짫(), StringTable.짎쨶(), StringTable.짎쨺()) & StringTable.쨳() & message)
                End If
            End Sub

            ''' <summary>
            ''' Ferme le fichier de log
            ''' </summary>
            Public Sub CloseLog()
                If _writer IsNot Nothing Then
                    ' The footer lines go through Write while _writer is still set, so they land
                    ' in the current file instead of opening a new one.
                    Write(StringTable.짟(), True)
                    Write(StringTable.짎쨈() & Now.ToString(StringTable.짎짙()), True)
                    _writer.Close()
                    If _openOnClose Then
                        ' Where no program opens the file (Mono opens no document), that is kept as the last error.
                        Try
                            Process.Start(_filePath)
                        Catch ex As ComponentModel.Win32Exception
                            _lastError = ex.Message
                            _hasError = True
                        End Try
                    End If
                End If
                ' Cleared unconditionally, so the next Write starts a new session file with a new
                ' name and header.
                _writer = Nothing
            End Sub

            Public Sub Suspend()
            End Sub

            Public Sub StopTimer()
                _stopwatch?.Stop()
            End Sub

            Public Sub StartTimer()
                _stopwatch?.Start()
            End Sub

            Public Sub LogElapsed(Optional ByVal label As String = "")
                If _stopwatch IsNot Nothing Then
                    If Not String.IsNullOrEmpty(label) Then
                        label &= StringTable.짟()
                    End If
                    ' Reports the time since the previous mark: 1500 ms elapsed with _lastElapsed
                    ' at 1200 reports 300, then the mark moves to 1500. Nothing happens while
                    ' _stopwatch is Nothing.
                    WriteTiming(label & StringTable.짎짵() & CStr(_stopwatch.ElapsedMilliseconds - _lastElapsed) & StringTable.짎짾())
                    _lastElapsed = _stopwatch.ElapsedMilliseconds
                End If
            End Sub

            Public Function GetElapsed(Optional ByVal reset As Boolean = True) As String
                Dim result As String = String.Empty
                If _stopwatch IsNot Nothing Then
                    ' Returns the same difference as LogElapsed. With reset False the mark does
                    ' not move, so repeated calls return growing values.
                    result = StringTable.짟() & (_stopwatch.ElapsedMilliseconds - _lastElapsed).ToString() & StringTable.짎짾()
                    If reset Then
                        _lastElapsed = _stopwatch.ElapsedMilliseconds
                    End If
                End If
                Return result
            End Function

            Public Sub ResetTimer()
                If _stopwatch IsNot Nothing Then
                    With _stopwatch
                        .Stop()
                        .Reset()
                    End With
                End If
                ' The stopwatch is dropped, not just reset. StartTimer, StopTimer, LogElapsed and
                ' GetElapsed then do nothing until a new stopwatch is assigned.
                _stopwatch = Nothing
                _lastElapsed = 0
            End Sub
        End Class
    End Module
End Namespace
