' Holds a song's configuration (a version stamp, deck settings and sixteen per-channel slice
' settings) and the user preferences kept in the current user's registry. SongConfig_Class creates
' its sixteen SliceConfig_Class entries and resets all its parts through Initialize. Each slice
' tracks enabled controllers in two forms: a 128-entry Boolean array that the XML serializer
' ignores, and a list of disabled controller numbers that it keeps. LoadDisabledControlList and
' LoadEnabledControl convert between the two forms, so changes to the array only survive XML
' serialization once the list is rebuilt. A single module-level Preferences instance is shared,
' and it is read and written through Load and Save.
Imports System.IO

Namespace EvvoBex

Public Module IO_Classes

    Public Class SongConfig_Class
        Public Property Version As Version_Class = New Version_Class
        Public Property DeckConfig As DeckConfig_Class = New DeckConfig_Class
        ''' <summary>
        ''' The bound 15 gives sixteen slots, indices 0 to 15, and every slot starts as Nothing
        ''' until the constructor fills it.
        ''' </summary>
        Public Property SliceConfig() As SliceConfig_Class() = New SliceConfig_Class(15) {}

        ''' <summary>
        ''' The slices must exist before Initialize runs, because Initialize calls Initialize on
        ''' each element and would fail on an empty slot.
        ''' </summary>
        Public Sub New()
            For i = 0 To 15
                SliceConfig(i) = New SliceConfig_Class()
            Next
            Initialize()
        End Sub

        Public Sub Initialize()
            Me.Version.Initialize()
            Me.DeckConfig.Initialize()
            For i = 0 To 15
                Me.SliceConfig(i).Initialize()
                ' The slice's own Initialize leaves Channel alone, so each slice's channel is set
                ' from its index here; for example, SliceConfig(9) gets Channel 9.
                Me.SliceConfig(i).Channel = i
            Next
        End Sub

        Public Sub Trace(Optional ByVal Info As String = "")

        End Sub
    End Class

    Public Class Version_Class
        Public Property Major As String
        Public Property Minor As String
        Public Property Build As String
        Public Property Revision As String

        Public Sub New()
            Initialize()
        End Sub

        Public Sub Initialize()
            Dim VersionInfo As System.Version = My.Application.Info.Version
            Me.Major = String.Empty & VersionInfo.Major
            Me.Minor = String.Empty & VersionInfo.Minor
            Me.Build = String.Empty & VersionInfo.Build
            Me.Revision = String.Empty & VersionInfo.Revision
            VersionInfo = Nothing
        End Sub

        ''' <summary>
        ''' Joins the four stored parts with the localized separator, so the result is built from
        ''' whatever strings are currently in the properties.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Empty & Me.Major & Localization.StringTable.VersionSeparator() & Me.Minor & Localization.StringTable.VersionSeparator() & Me.Build & Localization.StringTable.VersionSeparator() & Me.Revision
        End Function
    End Class

    Public Class DeckConfig_Class
        Public Property MasterVolume As Integer
        Public Property Tempo As Integer
        Public Property Transpo As Integer
        Public Property Position As Integer
        Public Property Marker1 As Integer
        Public Property Marker2 As Integer
        Public Property LoopMode As Boolean

        Public Sub New()
            Initialize()
        End Sub

        ''' <summary>
        ''' Restores every deck value, so calling this again discards any earlier changes.
        ''' </summary>
        Public Sub Initialize()
            Me.MasterVolume = 127
            Me.Tempo = 50
            Me.Transpo = 11
            Me.Position = 0
            Me.Marker1 = 0
            Me.Marker2 = 0
            Me.LoopMode = False
        End Sub

        ''' <summary>
        ''' Values are written into the existing Dest object rather than replacing it, so every
        ''' holder of that reference sees the copy.
        ''' </summary>
        Public Sub ReCopy(ByVal Dest As DeckConfig_Class)
            Dest.MasterVolume = Me.MasterVolume
            Dest.Tempo = Me.Tempo
            Dest.Transpo = Me.Transpo
            Dest.Position = Me.Position
            Dest.Marker1 = Me.Marker1
            Dest.Marker2 = Me.Marker2
            Dest.LoopMode = Me.LoopMode
        End Sub

        Public Sub Trace(Optional ByVal Info As String = "")

        End Sub
    End Class

    Public Class SliceConfig_Class
        Public Property Channel As Integer
        Public Property Patch As Integer
        Public Property Reverb As Integer
        Public Property Chorus As Integer
        Public Property Pan As Integer
        Public Property Solo As Boolean
        Public Property Mute As Boolean
        Public Property Fader As Integer
        Public Property PolyAfterTouchEnabled As Boolean
        Public Property AfterTouchEnabled As Boolean
        Public Property PitchWheelEnabled As Boolean
        Public Property DisabledControlList As List(Of Integer) = New List(Of Integer)
        ''' <summary>
        ''' Indexed by controller number 0 to 127; the XmlIgnore attribute leaves this array out of
        ''' XML, so only DisabledControlList carries this state there.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> Public EnabledControl(127) As Boolean

        Public Sub New()
            Initialize()
        End Sub

        ''' <summary>
        ''' Channel is not reset here; SongConfig_Class.Initialize assigns it.
        ''' </summary>
        Public Sub Initialize()
            Me.Patch = &HFFF
            Me.Reverb = 0
            Me.Chorus = 0
            Me.Pan = 64
            Me.Solo = False
            Me.Mute = False
            Me.Fader = 95
            Me.PolyAfterTouchEnabled = True
            Me.AfterTouchEnabled = True
            Me.PitchWheelEnabled = True
            ' A fresh empty list plus an all-true array leaves both forms agreeing that no
            ' controller is disabled.
            Me.DisabledControlList = New List(Of Integer)
            For cc = 0 To 127
                Me.EnabledControl(cc) = True
            Next
        End Sub

        ''' <summary>
        ''' Channel is copied as well, so Dest becomes a full duplicate. Dest gets its own new list,
        ''' so later edits to either list do not affect the other.
        ''' </summary>
        Public Sub ReCopy(ByRef Dest As SliceConfig_Class)
            Dest.Channel = Me.Channel
            Dest.Patch = Me.Patch
            Dest.Reverb = Me.Reverb
            Dest.Chorus = Me.Chorus
            Dest.Pan = Me.Pan
            Dest.Solo = Me.Solo
            Dest.Mute = Me.Mute
            Dest.Fader = Me.Fader
            Dest.PolyAfterTouchEnabled = Me.PolyAfterTouchEnabled
            Dest.AfterTouchEnabled = Me.AfterTouchEnabled
            Dest.PitchWheelEnabled = Me.PitchWheelEnabled
            Dest.DisabledControlList = New List(Of Integer)
            For Each DisabledControl As Integer In Me.DisabledControlList
                Dest.DisabledControlList.Add(DisabledControl)
            Next
            ' Elements are copied into Dest's existing array instead of sharing Me's array.
            For cc = 0 To 127
                Dest.EnabledControl(cc) = Me.EnabledControl(cc)
            Next
        End Sub

        ''' <summary>
        ''' Rebuilds the array from the list after it has been filled, for example by
        ''' deserialization.
        ''' </summary>
        Public Sub LoadEnabledControl()
            For cc = 0 To 127
                ' A controller counts as enabled only when its number is absent from the list.
                ' With a list of {7, 64}, entries 7 and 64 become False and the rest become True.
                ' Numbers outside 0 to 127, and repeated numbers, change nothing more.
                Me.EnabledControl(cc) = (Me.DisabledControlList.IndexOf(cc) = -1)
            Next
        End Sub

        ''' <summary>
        ''' Rebuilds the list from the array, with numbers in ascending order and no repeats.
        ''' </summary>
        Public Sub LoadDisabledControlList()
            Me.DisabledControlList = New List(Of Integer)
            For cc = 0 To 127
                If Me.EnabledControl(cc) = False Then
                    Me.DisabledControlList.Add(cc)
                End If
            Next
        End Sub

        Public Sub Trace(Optional ByVal Info As String = "", Optional ByVal Verbose As Boolean = False)

        End Sub
    End Class

End Module

End Namespace

Namespace Core

Public Module PreferencesModule
    ''' <summary>
    ''' Created with constructor defaults when the module is first used; call Load to bring in the
    ''' stored values.
    ''' </summary>
    Public Instance As Preferences = New Preferences()

    Public Class Preferences
        Public Property UserName As String
        Public Property DataFolder As String
        Public Property OutputDevice As String
        Public Property CheckUpdates As Boolean
        Public Property AutoConnect As Boolean
        Public Property RememberWindow As Boolean
        Public Property Theme As String

        Public Sub New()
            Me.UserName = Localization.StringTable.DefaultUserName()
            Me.Theme = Localization.StringTable.DefaultTheme()
            Me.DataFolder = System.IO.Path.Combine(App.Globals.DocumentsPath, App.Globals.AppName)
            Me.OutputDevice = Localization.StringTable.DefaultOutputDevice()
            Me.CheckUpdates = False
            Me.AutoConnect = False
            Me.RememberWindow = True
        End Sub

        ''' <summary>
        ''' The constructor first fills in defaults, and then every property is overwritten, so the
        ''' copy matches the source.
        ''' </summary>
        Public Function Clone() As Preferences
            Dim cfg As New Preferences()
            cfg.UserName = Me.UserName
            cfg.Theme = Me.Theme
            cfg.DataFolder = Me.DataFolder
            cfg.OutputDevice = Me.OutputDevice
            cfg.CheckUpdates = Me.CheckUpdates
            cfg.AutoConnect = Me.AutoConnect
            cfg.RememberWindow = Me.RememberWindow
            Return cfg
        End Function

        Public Sub Load()
            ' CreateSubKey opens the key or creates it, so Load also works when nothing has been
            ' saved yet. Each missing value falls back to the default passed to GetValue.
            Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(App.Globals.RegistryRootPath)
                ' The user name is lower-cased and also copied into the global UI language
                ' setting.
                Me.UserName = CStr(key.GetValue(Localization.StringTable.UserNameKey(), Localization.StringTable.DefaultUserName())).ToLower()
                App.Globals.UiLanguage = Me.UserName.ToLower()
                Me.Theme = CStr(key.GetValue(Localization.StringTable.ThemeKey(), Localization.StringTable.DefaultTheme()))
                Me.OutputDevice = CStr(key.GetValue(Localization.StringTable.OutputDeviceKey(), Localization.StringTable.DefaultOutputDevice()))
                Me.DataFolder = CStr(key.GetValue(Localization.StringTable.DataFolderKey(), Path.Combine(App.Globals.DocumentsPath, App.Globals.AppName)))
                ' Save stores Booleans as the strings "True" and "False", and CBool turns them
                ' back into Booleans. The default used here when the value is missing is True,
                ' while the constructor sets False.
                Me.CheckUpdates = CBool(key.GetValue(Localization.StringTable.CheckUpdatesKey(), True))
                Me.AutoConnect = CBool(key.GetValue(Localization.StringTable.AutoConnectKey(), False))
                Me.RememberWindow = CBool(key.GetValue(Localization.StringTable.RememberWindowKey(), True))
            End Using
        End Sub

        ''' <summary>
        ''' Writes all seven preferences under the same key that Load reads.
        ''' </summary>
        Public Sub Save()
            Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(App.Globals.RegistryRootPath)
                key.SetValue(Localization.StringTable.UserNameKey(), Me.UserName)
                key.SetValue(Localization.StringTable.ThemeKey(), Me.Theme)
                key.SetValue(Localization.StringTable.DataFolderKey(), Me.DataFolder)
                key.SetValue(Localization.StringTable.OutputDeviceKey(), Me.OutputDevice)
                key.SetValue(Localization.StringTable.CheckUpdatesKey(), Me.CheckUpdates)
                key.SetValue(Localization.StringTable.AutoConnectKey(), Me.AutoConnect)
                key.SetValue(Localization.StringTable.RememberWindowKey(), Me.RememberWindow)
            End Using
        End Sub

        Public Sub Trace(Optional ByVal Info As String = "")

        End Sub
    End Class
End Module

End Namespace
