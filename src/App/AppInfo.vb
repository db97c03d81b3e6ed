' Holds application-wide settings and produces three kinds of output. Initialize sets shared
' colors, the long serial and logger options on Globals. WriteReport writes a titled block of
' device and registry settings to a writer the caller supplies. ShowAbout fills a RichTextBox with
' formatted about text, reading the two colors Initialize assigns, so calling it earlier leaves it
' with whatever Globals held before. The file names in RequiredFiles and the two files whose
' versions ShowAbout reports all come from StringTable entries.
Imports System.Drawing.Drawing2D
Imports Sanford.Multimedia.Midi
Imports System.Security.Permissions
Imports System.IO
Imports System.Security.Cryptography
Imports System
Imports System.Drawing
Imports System.IO.Compression
Imports EvvoBex.IO_Classes
Imports Localization


Namespace App
Module AppInfo

    Public Const EnableDiagnostics As Boolean = False
    '======================
    '   DEV OPTIONS
    '======================
    Public Const DebugMode As Boolean = False
    Public Const DebugMidi As Boolean = False
    Public Const DebugUi As Boolean = False
    ''' <summary>
    ''' Width each report label is padded to before the ": " separator. "Model Name" (10 characters)
    ''' gets 15 trailing spaces, so every value starts at character 28 (25 plus the two separator
    ''' characters).
    ''' </summary>
    Public Const PadWidth As Integer = 25
    ''' <summary>
    ''' Eighteen file names taken from StringTable. The third (쨋쨣) and the last (쨋짬) are also the
    ''' files whose versions ShowAbout looks up under the install directory.
    ''' </summary>
    Public RequiredFiles() As String = {StringTable.쨋짶(), StringTable.쨋쨂(), StringTable.쨋쨣(), StringTable.쨋쨔(), StringTable.쨋짏(), StringTable.쨋쨆(), StringTable.쨋짯(), StringTable.쨋짝(), StringTable.쨋쨏(), StringTable.쨋징(), StringTable.쨋짇(), StringTable.쨋짿(), StringTable.쨋쨬(), StringTable.쨋쨫(), StringTable.쨋쨒(), StringTable.쨋쨕(), StringTable.쨋짤(), StringTable.쨋짬()}
    Public IsEnabled As Boolean = True

    ''' <summary>
    ''' Assigns fixed values to shared Globals state. Calling it again simply reassigns the same
    ''' values, and it recomputes LongSerial.
    ''' </summary>
    Public Sub Initialize()
        ' These colors are read back by ShowAbout, which takes PrimaryTextColor and PanelBackColor
        ' for nearly every piece of text it appends.
        Globals.PanelBackColor = Color.FromArgb(220, 220, 220)
        Globals.PrimaryTextColor = Color.DarkBlue
        Globals.SecondaryTextColor = Color.Aqua

        ' The serial is computed once here and cached in Globals.LongSerial, so later readers see
        ' the value from the last Initialize call.
        Globals.LongSerial = Globals.GetLongSerial()
        ' Logger options are plain assignments on the shared Globals.Log instance, so they take
        ' the values set here each time Initialize runs.
        With Globals.Log
            .MaxFiles = 50
            .ShowLastError = False
            .DebugMode = True
            .ShowTimestamp = True
            .IsVerbose = False
            .OpenOnClose = True
        End With
    End Sub

    '=================
    '  Logger
    '=================
    Public Sub WriteReport(ByVal writer As StreamWriter)

        ' Writes one report block to the caller's writer, which this method neither flushes nor
        ' closes. The block opens with a StringTable line, then a title, an underline and the
        ' padded settings.
        writer.WriteLine(StringTable.짛())

        ' Both rules use this title's length. A 14-character StringTable prefix plus a 6-character
        ' AppShortName gives two rules of 20 "=" signs.
        Dim t As String = StringTable.쨋쨄() & Globals.AppShortName
        writer.WriteLine(t)
        writer.WriteLine(StrDup(t.Length, "="))

        ' The model name is the output device stored in the preferences instance, written as it
        ' stands.
        writer.WriteLine("Model Name".PadRight(PadWidth) & ": " & Core.PreferencesModule.Instance.OutputDevice)
        ' Each registry setting is read with a default of 0 and passed through CInt, which raises
        ' an exception if the stored value cannot be converted to an integer.
        writer.WriteLine("Pitch Bend Range".PadRight(PadWidth) & ": " & CInt(Globals.ReadRegistryValue("Pitch Bend Range", 0)))
        writer.WriteLine("Master Tune".PadRight(PadWidth) & ": " & CInt(Globals.ReadRegistryValue("Master Tune", 0)))
        writer.WriteLine("Initial Tempo".PadRight(PadWidth) & ": " & CInt(Globals.ReadRegistryValue("Initial Tempo", 0)))

        ' Closing rule, the same length as the underline, so the block is framed evenly.
        writer.WriteLine(StrDup(t.Length, "="))
    End Sub

    ''' <summary>
    ''' Appends the about text to rtb one piece at a time, so the order of these calls is the order
    ''' of the text. Each call gets its own Font, sized 10 points except the second heading at 11.
    ''' </summary>
    Public Sub ShowAbout(ByRef rtb As RichTextBox)
        ' bg takes the primary text color and fc the panel background color. Both are passed in
        ' that order to every append below. fn is the system default font family.
        Dim bg As Color = Globals.PrimaryTextColor, fc As Color = Globals.PanelBackColor, fn As String = SystemFonts.DefaultFont.Name
        ' The first four lines are centered bold headings. Each ends with a line break so the next
        ' alignment applies to a new line.
        Globals.AppendFormattedText(rtb, StringTable.쨋쨍() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Bold), bg, fc, HorizontalAlignment.Center)
        Globals.AppendFormattedText(rtb, StringTable.쨋짐() & Environment.NewLine, New Font(fn, 11.0, FontStyle.Bold), bg, fc, HorizontalAlignment.Center)
        Globals.AppendFormattedText(rtb, StringTable.쨋짲() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Bold), bg, fc, HorizontalAlignment.Center)
        Globals.AppendFormattedText(rtb, StringTable.쨋짞() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Bold), bg, fc, HorizontalAlignment.Center)
        ' Empty appends with only a line break separate the sections.
        Globals.AppendFormattedText(rtb, Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        ' AppName is written without a line break, so the StringTable text appended next continues
        ' on the same line. It is drawn italic bold in a fixed color instead of bg.
        Globals.AppendFormattedText(rtb, Globals.AppName, New Font(fn, 10.0, FontStyle.Italic Or FontStyle.Bold), Color.FromArgb(99, 36, 35), fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋쨷() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋짨() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋짼() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, Globals.AppName, New Font(fn, 10.0, FontStyle.Italic Or FontStyle.Bold), Color.FromArgb(99, 36, 35), fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋쨱() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Bold), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋짖() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋짴() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋짒() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋쨨() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Bold), bg, fc, HorizontalAlignment.Left)
        ' Inserts the version of the file named by StringTable.쨋짬, resolved against the install
        ' directory, between two StringTable fragments.
        Globals.AppendFormattedText(rtb, StringTable.쨋쨩() & Globals.GetFileVersion(Path.Combine(Globals.InstallDirectory, StringTable.쨋짬())) & StringTable.쨋쨥() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋쨖() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋쨴() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Bold), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋쨛() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋쨤() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋쨸() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Bold), bg, fc, HorizontalAlignment.Left)
        ' Same lookup for the file named by StringTable.쨋쨣, the third entry of RequiredFiles.
        Globals.AppendFormattedText(rtb, StringTable.쨋쩅() & Globals.GetFileVersion(Path.Combine(Globals.InstallDirectory, StringTable.쨋쨣())) & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, StringTable.쨋짣() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        Globals.AppendFormattedText(rtb, Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Left)
        ' The last three lines return to centered alignment, the first two bold.
        Globals.AppendFormattedText(rtb, StringTable.쨋쨳() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Bold), bg, fc, HorizontalAlignment.Center)
        Globals.AppendFormattedText(rtb, StringTable.쨋쨪() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Bold), bg, fc, HorizontalAlignment.Center)
        Globals.AppendFormattedText(rtb, StringTable.쨋쩃() & Environment.NewLine, New Font(fn, 10.0, FontStyle.Regular), bg, fc, HorizontalAlignment.Center)

    End Sub

End Module
End Namespace
