' Wraps the Windows multimedia MIDI output API so the program can list output devices, open one by
' its product name and send channel messages and system-exclusive data to it. A single
' MidiOutDevice, created when the module is first used, enumerates the devices in its constructor
' and keeps their names in a list whose position 0 is the MIDI mapper (device ID -1). Callers must
' open a device with openMidiOut before sending, since every send goes through the one stored
' handle. They should end with closeMidiOut, which openMidiOut also calls first, so reopening
' releases the previous handle. The lookup lists give display names for instrument programs, their
' groups, message kinds and controller numbers.
Option Compare Text

Imports System.Runtime.InteropServices
Imports Localization

Namespace EvvoBex
Public Module MidiPorts

#Region "MIDI Member"
    ''' <summary>
    ''' Standard MIDI Note On status for channel 0 (0x90); adding a channel number 0–15 gives
    ''' 144–159, which is how setNoteOn and setNoteOff form their status byte.
    ''' </summary>
    Public Const NoteOnStatus As Byte = 144
    Public Const ChannelVoiceNoteOn As Byte = 144
    Public Const ChannelBase As Byte = 1
    Public Const ControllerVolume As Byte = 7
    Public Const ControllerPan As Byte = 10
    Public Const ControllerPortamento As Byte = 65
    Public Const ControllerReverb As Byte = 91
    Public Const ControllerChorus As Byte = 93
    Public Const ControllerAllSoundOff As Byte = 120
    ''' <summary>
    ''' Controller 123 is the MIDI All Notes Off message; resetAllControl and playMidiOutSimple send
    ''' it with value 0 to silence notes without resetting other controller values.
    ''' </summary>
    Public Const ControllerAllNotesOff As Byte = 123

#End Region

#Region "MIDI P/Invoke"
    ''' <summary>
    ''' The winmm functions return an MMRESULT code directly; callers in this module compare it with
    ''' MMSYSERR_NOERROR and turn it into text with getOutErrorMessage, rather than reading the last
    ''' Win32 error.
    ''' </summary>
    <DllImport("winmm.dll", SetLastError:=True)>
    Public Function midiOutGetNumDevs() As Integer
    End Function
    ''' <summary>
    ''' Device IDs run from 0 to midiOutGetNumDevs() - 1, and -1 addresses the MIDI mapper; both
    ''' enumeration loops start at -1 for that reason.
    ''' </summary>
    <DllImport("winmm.dll", SetLastError:=True)>
    Public Function midiOutGetDevCapsA(ByVal uDeviceID As Integer, ByRef caps As MidiOutCaps, ByVal cbMidiOutCaps As Integer) As Integer
    End Function
    <DllImport("winmm.dll", SetLastError:=True)>
    Public Function midiOutGetDevCaps(ByVal deviceID As IntPtr, ByRef caps As MidiOutCaps, ByVal cbMidiOutCaps As Integer) As Integer
    End Function
    ''' <summary>
    ''' The handle is written back through lphMidiOut; passing zero for callback, instance and flags
    ''' opens the device with no completion callback, so outputToMidiOut has to poll for completion
    ''' itself.
    ''' </summary>
    <DllImport("winmm.dll", SetLastError:=True)>
    Public Function midiOutOpen(ByRef lphMidiOut As IntPtr, ByVal uDeviceID As Integer, ByVal dwCallback As IntPtr, ByVal dwInstance As IntPtr, ByVal dwFlags As Integer) As Integer
    End Function
    <DllImport("winmm.dll", SetLastError:=True)>
    Public Function midiOutShortMsg(ByVal hmo As IntPtr, ByVal ByteShortMSG As Integer) As Integer
    End Function
    ''' <summary>
    ''' A long-message header must be prepared before midiOutLongMsg and unprepared before its
    ''' buffer is freed; outputToMidiOut keeps that order.
    ''' </summary>
    <DllImport("winmm.dll", SetLastError:=True)>
    Public Function midiOutPrepareHeader(ByVal hmo As IntPtr, ByRef lpMidiOutHdr As MidiHeader, ByVal cbPreparedHeader As Integer) As Integer
    End Function
    <DllImport("winmm.dll", SetLastError:=True)>
    Public Function midiOutUnprepareHeader(ByVal hmo As IntPtr, ByRef mhdr As MidiHeader, ByVal size As Integer) As Integer
    End Function
    <DllImport("winmm.dll", SetLastError:=True)>
    Public Function midiOutLongMsg(ByVal hmo As IntPtr, ByRef lpMidiOutHdr As MidiHeader, ByVal cbMidiOutHdr As Integer) As Boolean
    End Function
    <DllImport("winmm.dll", SetLastError:=True)>
    Public Function midiOutClose(ByVal hmo As IntPtr) As Integer
    End Function
#End Region

#Region "MIDI Data"
    ''' <summary>
    ''' Constructing this instance enumerates devices immediately, so any enumeration error box
    ''' appears when the module is first touched.
    ''' </summary>
    Public OutDevice As New MidiOutDevice()

    ''' <summary>
    ''' Holds 128 names, one per program number 0–127, so a name's position is the byte sent by
    ''' setProgramChange; playMidiOutSimple relies on this by passing IndexOf of the first entry,
    ''' which is 0.
    ''' </summary>
    Public Instruments As New List(Of String) From {
        StringTable.쨢짝(), StringTable.쨢쨏(), StringTable.쨢징(), StringTable.쨢짇(), StringTable.쨢짿(), StringTable.쨢쨬(), StringTable.쨢쨫(), StringTable.쨢쨒(),
        StringTable.쨢쨕(), StringTable.쨢짤(), StringTable.쨢짬(), StringTable.쨢쨄(), StringTable.쨢쨁(), StringTable.쨢쨗(), StringTable.쨢쨍(), StringTable.쨢짐(),
        StringTable.쨢짲(), StringTable.쨢짞(), StringTable.쨢쨷(), StringTable.쨢짨(), StringTable.쨢짼(), StringTable.쨢쨱(), StringTable.쨢짖(), StringTable.쨢짴(),
        StringTable.쨢짒(), StringTable.쨢쨨(), StringTable.쨢쨩(), StringTable.쨢쨥(), StringTable.쨢쨖(), StringTable.쨢쨴(), StringTable.쨢쨛(), StringTable.쨢쨤(),
        StringTable.쨢쨸(), StringTable.쨢쩅(), StringTable.쨢짣(), StringTable.쨢쨳(), StringTable.쨢쨪(), StringTable.쨢쩃(), StringTable.쨢쨟(), StringTable.쨢쨵(),
        StringTable.쨢쨻(), StringTable.쨢짉(), StringTable.쨢짹(), StringTable.쨢짓(), StringTable.쨢쨘(), StringTable.쨢짊(), StringTable.쨢쩀(), StringTable.쨢질(),
        StringTable.쨢쨾(), StringTable.쨢쨞(), StringTable.쨢쨝(), StringTable.쨢짪(), StringTable.쨢쩄(), StringTable.쨢쨠(), StringTable.쨢쨦(), StringTable.쨢쨑(),
        StringTable.쨢짍(), StringTable.쨢짘(), StringTable.째짗(), StringTable.째쨢(), StringTable.째째(), StringTable.째쨯(), StringTable.째쨈(), StringTable.째짙(),
        StringTable.째짵(), StringTable.째짾(), StringTable.째짦(), StringTable.째쨋(), StringTable.째짚(), StringTable.째짳(), StringTable.째짎(), StringTable.째쩁(),
        StringTable.째짻(), StringTable.째짧(), StringTable.째쨃(), StringTable.째쨺(), StringTable.째쨶(), StringTable.째짭(), StringTable.째짥(), StringTable.째쨼(),
        StringTable.째쨓(), StringTable.째짱(), StringTable.째쨧(), StringTable.째짌(), StringTable.째쨌(), StringTable.째쨡(), StringTable.째쨜(), StringTable.째짮(),
        StringTable.째쨐(), StringTable.째짠(), StringTable.째짡(), StringTable.째짆(), StringTable.째짷(), StringTable.째쨀(), StringTable.째쨭(), StringTable.째짋(),
        StringTable.째집(), StringTable.째쨹(), StringTable.째쩂(), StringTable.째쨰(), StringTable.째쨲(), StringTable.째쨿(), StringTable.째짢(), StringTable.째쨇(),
        StringTable.째짛(), StringTable.째쨚(), StringTable.째짜(), StringTable.째쨎(), StringTable.째짺(), StringTable.째짰(), StringTable.째쨉(), StringTable.째쨮(),
        StringTable.째쨅(), StringTable.째짩(), StringTable.째짟(), StringTable.째짫(), StringTable.째쨊(), StringTable.째쨽(), StringTable.째짽(), StringTable.째짔(),
        StringTable.째쨙(), StringTable.째짶(), StringTable.째쨂(), StringTable.째쨣(), StringTable.째쨔(), StringTable.째짏(), StringTable.째쨆(), StringTable.째짯()}

    ''' <summary>
    ''' Holds 128 entries, one per program number 0–127. Each category repeats over its eight programs.
    ''' </summary>
    Public InstrumentCategories As New List(Of String) From {
        StringTable.째짝(), StringTable.째짝(), StringTable.째짝(), StringTable.째짝(), StringTable.째짝(), StringTable.째짝(), StringTable.째짝(), StringTable.째짝(),
        StringTable.째쨏(), StringTable.째쨏(), StringTable.째쨏(), StringTable.째쨏(), StringTable.째쨏(), StringTable.째쨏(), StringTable.째쨏(), StringTable.째쨏(),
        StringTable.째징(), StringTable.째징(), StringTable.째징(), StringTable.째징(), StringTable.째징(), StringTable.째징(), StringTable.째징(), StringTable.째징(),
        StringTable.째짇(), StringTable.째짇(), StringTable.째짇(), StringTable.째짇(), StringTable.째짇(), StringTable.째짇(), StringTable.째짇(), StringTable.째짇(),
        StringTable.째짿(), StringTable.째짿(), StringTable.째짿(), StringTable.째짿(), StringTable.째짿(), StringTable.째짿(), StringTable.째짿(), StringTable.째짿(),
        StringTable.째쨬(), StringTable.째쨬(), StringTable.째쨬(), StringTable.째쨬(), StringTable.째쨬(), StringTable.째쨬(), StringTable.째쨬(), StringTable.째쨬(),
        StringTable.째쨫(), StringTable.째쨫(), StringTable.째쨫(), StringTable.째쨫(), StringTable.째쨫(), StringTable.째쨫(), StringTable.째쨫(), StringTable.째쨫(),
        StringTable.째쨒(), StringTable.째쨒(), StringTable.째쨒(), StringTable.째쨒(), StringTable.째쨒(), StringTable.째쨒(), StringTable.째쨒(), StringTable.째쨒(),
        StringTable.째쨕(), StringTable.째쨕(), StringTable.째쨕(), StringTable.째쨕(), StringTable.째쨕(), StringTable.째쨕(), StringTable.째쨕(), StringTable.째쨕(),
        StringTable.째짤(), StringTable.째짤(), StringTable.째짤(), StringTable.째짤(), StringTable.째짤(), StringTable.째짤(), StringTable.째짤(), StringTable.째짤(),
        StringTable.째짬(), StringTable.째짬(), StringTable.째짬(), StringTable.째짬(), StringTable.째짬(), StringTable.째짬(), StringTable.째짬(), StringTable.째짬(),
        StringTable.째쨄(), StringTable.째쨄(), StringTable.째쨄(), StringTable.째쨄(), StringTable.째쨄(), StringTable.째쨄(), StringTable.째쨄(), StringTable.째쨄(),
        StringTable.째쨁(), StringTable.째쨁(), StringTable.째쨁(), StringTable.째쨁(), StringTable.째쨁(), StringTable.째쨁(), StringTable.째쨁(), StringTable.째쨁(),
        StringTable.째쨗(), StringTable.째쨗(), StringTable.째쨗(), StringTable.째쨗(), StringTable.째쨗(), StringTable.째쨗(), StringTable.째쨗(), StringTable.째쨗(),
        StringTable.째쨍(), StringTable.째쨍(), StringTable.째쨍(), StringTable.째쨍(), StringTable.째쨍(), StringTable.째쨍(), StringTable.째쨍(), StringTable.째쨍(),
        StringTable.째짐(), StringTable.째짐(), StringTable.째짐(), StringTable.째짐(), StringTable.째짐(), StringTable.째짐(), StringTable.째짐(), StringTable.째짐()}

    ''' <summary>
    ''' Holds 82 entries; the first 35 positions all hold the same string, so only positions 35 and
    ''' above carry distinct names.
    ''' </summary>
    Public MessageNames As New List(Of String) From {
        StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(),
        StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(),
        StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(),
        StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(),
        StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(), StringTable.짛(),
        StringTable.째짲(), StringTable.째짞(), StringTable.째쨷(), StringTable.째짨(), StringTable.째짼(), StringTable.째쨱(), StringTable.째짖(), StringTable.째짴(),
        StringTable.째짒(), StringTable.째쨨(), StringTable.째쨩(), StringTable.째쨥(), StringTable.째쨖(), StringTable.째쨴(), StringTable.째쨛(), StringTable.째쨤(),
        StringTable.째쨸(), StringTable.째쩅(), StringTable.째짣(), StringTable.째쨳(), StringTable.째쨪(), StringTable.째쩃(), StringTable.째쨟(), StringTable.째쨵(),
        StringTable.째쨻(), StringTable.째짉(), StringTable.째짹(), StringTable.째짓(), StringTable.째쨘(), StringTable.째짊(), StringTable.째쩀(), StringTable.째질(),
        StringTable.째쨾(), StringTable.째쨞(), StringTable.째쨝(), StringTable.째짪(), StringTable.째쩄(), StringTable.째쨠(), StringTable.째쨦(), StringTable.째쨑(),
        StringTable.째짍(), StringTable.째짘(), StringTable.쨯짗(), StringTable.쨯쨢(), StringTable.쨯째(), StringTable.쨯쨯(), StringTable.쨯쨈()}

    ''' <summary>
    ''' One name per controller number 0–127, matching the numbering of ControllerVolume (7),
    ''' ControllerPan (10) and the others; numbers such as 9, 14, 15 and 20 to 31 share a single
    ''' repeated entry.
    ''' </summary>
    Public ControllerNames As New List(Of String) From {
        StringTable.쨯짙(), StringTable.쨯짵(), StringTable.쨯짾(), StringTable.쨯짦(), StringTable.쨯쨋(), StringTable.쨯짚(), StringTable.쨯짳(), StringTable.쨯짎(),
        StringTable.쨯쩁(), StringTable.쨯짦(), StringTable.쨯짻(), StringTable.쨯짧(), StringTable.쨯쨃(), StringTable.쨯쨺(), StringTable.쨯짦(), StringTable.쨯짦(),
        StringTable.쨯쨶(), StringTable.쨯짭(), StringTable.쨯짥(), StringTable.쨯쨼(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(),
        StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(),
        StringTable.쨯쨓(), StringTable.쨯짱(), StringTable.쨯쨧(), StringTable.쨯짌(), StringTable.쨯쨌(), StringTable.쨯쨡(), StringTable.쨯쨜(), StringTable.쨯짮(),
        StringTable.쨯쨐(), StringTable.쨯짠(), StringTable.쨯짡(), StringTable.쨯짆(), StringTable.쨯짷(), StringTable.쨯쨀(), StringTable.쨯쨭(), StringTable.쨯짋(),
        StringTable.쨯집(), StringTable.쨯쨹(), StringTable.쨯쩂(), StringTable.쨯쨰(), StringTable.쨯쨲(), StringTable.쨯쨿(), StringTable.쨯짢(), StringTable.쨯쨇(),
        StringTable.쨯짛(), StringTable.쨯쨚(), StringTable.쨯짜(), StringTable.쨯쨎(), StringTable.쨯짺(), StringTable.쨯짰(), StringTable.쨯쨉(), StringTable.쨯쨮(),
        StringTable.쨯쨅(), StringTable.쨯짩(), StringTable.쨯짟(), StringTable.쨯짫(), StringTable.쨯쨊(), StringTable.쨯쨽(), StringTable.쨯짽(), StringTable.쨯짔(),
        StringTable.쨯쨙(), StringTable.쨯짶(), StringTable.쨯쨂(), StringTable.쨯쨣(), StringTable.쨯쨔(), StringTable.쨯짏(), StringTable.쨯쨆(), StringTable.쨯짯(),
        StringTable.쨯짝(), StringTable.쨯쨏(), StringTable.쨯징(), StringTable.쨯짇(), StringTable.쨯짿(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(),
        StringTable.쨯쨬(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯쨫(), StringTable.쨯쨒(), StringTable.쨯쨕(), StringTable.쨯짤(), StringTable.쨯짬(),
        StringTable.쨯쨄(), StringTable.쨯쨁(), StringTable.쨯쨗(), StringTable.쨯쨍(), StringTable.쨯짐(), StringTable.쨯짲(), StringTable.쨯짦(), StringTable.쨯짦(),
        StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(),
        StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(), StringTable.쨯짦(),
        StringTable.쨯짞(), StringTable.쨯쨷(), StringTable.쨯짨(), StringTable.쨯짼(), StringTable.쨯쨱(), StringTable.쨯짖(), StringTable.쨯짴(), StringTable.쨯짒()}

#End Region

#Region "MIDI Structure"
    ''' <summary>
    ''' Filled by midiOutGetDevCapsA; Pack 1 and the fixed 32-character inline ProductName keep the
    ''' field offsets in step with the native capability record, and ProductName is the key used to
    ''' match devices by name.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure MidiOutCaps
        Public wMid As Short
        Public wPid As Short
        Public DriverVersion As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)>
        Public ProductName As String
        Public wTechnology As Short
        Public wVoices As Short
        Public wNotes As Short
        Public wChannelMask As Short
        Public Support As Integer
    End Structure
    ''' <summary>
    ''' Describes one system-exclusive buffer: lpData points to unmanaged memory, while BufferLength
    ''' and dwBytesRecorded both carry the byte count set in outputToMidiOut.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure MidiHeader
        Public lpData As IntPtr
        Public BufferLength As Integer
        Public dwBytesRecorded As Integer
        Public dwUser As Integer
        Public dwFlags As Integer
        Public lpNext As Integer
        Public reserved As Integer
        Public dwOffset As Integer
        Public dwReserved0 As Integer
        Public dwReserved1 As Integer
        Public dwReserved2 As Integer
        Public dwReserved3 As Integer
    End Structure

#End Region

#Region "MIDI Class"
    ''' <summary>
    ''' Owns one output handle at a time; every send method writes to midiOutHandle without checking
    ''' _isMidiOpened, so the device must be opened first.
    ''' </summary>
    Public Class MidiOutDevice

        Private Const MIDIERR_UNPREPARED As Integer = 64
        Private Const MIDIERR_STILLPLAYING As Integer = 65
        Private Const MIDIERR_NOTREADY As Integer = 67
        Private Const MIDIERR_BADOPENMODE As Integer = 70
        Private Const MIDIERR_NODEVICE As Integer = 68
        Private Const MMSYSERR_BASE As Integer = 0
        Private Const MMSYSERR_NOERROR As Integer = 0
        Private Const MMSYSERR_ERROR As Integer = 1
        Private Const MMSYSERR_BADDEVICEID As Integer = 2
        Private Const MMSYSERR_NOTENABLED As Integer = 3
        Private Const MMSYSERR_ALLOCATED As Integer = 4
        Private Const MMSYSERR_INVALHANDLE As Integer = 5
        Private Const MMSYSERR_NODRIVER As Integer = 6
        Private Const MMSYSERR_NOMEM As Integer = 7
        Private Const MMSYSERR_NOTSUPPORTED As Integer = 8
        Private Const MMSYSERR_BADERRNUM As Integer = 9
        Private Const MMSYSERR_INVALFLAG As Integer = 10
        Private Const MMSYSERR_INVALPARAM As Integer = 11
        Private Const MMSYSERR_HANDLEBUSY As Integer = 12
        Private Const MMSYSERR_INVALIDALIAS As Integer = 13
        Private Const MMSYSERR_BADDB As Integer = 14
        Private Const MMSYSERR_KEYNOTFOUND As Integer = 15
        Private Const MMSYSERR_READERROR As Integer = 16
        Private Const MMSYSERR_WRITEERROR As Integer = 17
        Private Const MMSYSERR_DELETEERROR As Integer = 18
        Private Const MMSYSERR_VALNOTFOUND As Integer = 19
        Private Const MMSYSERR_NODRIVERCB As Integer = 20

        ''' <summary>
        ''' Set by midiOutOpen in openMidiOut and released by midiOutClose in closeMidiOut; it stays
        ''' zero until the first open.
        ''' </summary>
        Private midiOutHandle As IntPtr
        ''' <summary>
        ''' Guards closeMidiOut so midiOutClose runs only after a successful open, and only once per
        ''' open.
        ''' </summary>
        Private _isMidiOpened As Boolean = False

        ''' <summary>
        ''' Device product names in enumeration order: entry i holds device ID i - 1, so entry 0 is
        ''' the mapper. It is built once in the constructor and not refreshed afterwards.
        ''' </summary>
        Private _AvailableMidiOut As List(Of String)
        Public ReadOnly Property AvailableMidiOut As List(Of String)
            Get
                Return _AvailableMidiOut
            End Get
        End Property

        ''' <summary>
        ''' Enumeration happens here, so a device that is plugged in later is not listed until a new
        ''' instance is made.
        ''' </summary>
        Public Sub New()

            _AvailableMidiOut = getAvailableMIDIOut()

        End Sub

        ''' <summary>
        ''' Returns the winmm device ID for a name and, through the ByRef parameter, replaces the
        ''' name with the one actually chosen. Example: a name found at list position 3 returns 2
        ''' and keeps the name; an unknown name falls back to the position of a fixed StringTable
        ''' entry, and if that is absent too, returns -1 and sets the name to entry 0. The list must
        ''' hold at least one entry, since position index + 1 is always read.
        ''' </summary>
        Public Function getMidiOutDeviceIdFromName(ByRef midiOutName As String) As Integer

            ' List.IndexOf uses ordinal equality, so unlike the = comparison in openMidiOut, this
            ' match is case-sensitive despite Option Compare Text.
            Dim index = _AvailableMidiOut.IndexOf(midiOutName)
            If index < 0 Then
                index = _AvailableMidiOut.IndexOf(StringTable.짳짭())
                ' Converts the list position to a device ID; the Else branch leaves -1, the
                ' mapper, when the fallback name is missing.
                If index >= 0 Then index -= 1 Else index = -1
            Else
                index -= 1
            End If
            ' index + 1 turns the device ID back into a list position, which is always in range
            ' once the list is non-empty.
            midiOutName = _AvailableMidiOut(index + 1)

            Return index

        End Function
        ''' <summary>
        ''' Returns the list position, not the device ID (position minus one), or -1 when the name
        ''' is not listed.
        ''' </summary>
        Public Function getMidiOutIndexFromName(ByVal midiOutName As String) As Integer

            Return _AvailableMidiOut.IndexOf(midiOutName)

        End Function

        ''' <summary>
        ''' Packs a Control Change short message with the status in the low byte, controller in the
        ''' second and value in the third. Example: controller 7, value 127, channel 0 gives 176 +
        ''' 1792 + 8323072 = 8325040 (0x7F07B0).
        ''' </summary>
        Public Sub setControlValue(ByVal ctrlNumber As Byte, ByVal ctrlValue As Byte, ByVal channel As Byte)

            Dim message = 176 + channel + ctrlNumber * &H100 + ctrlValue * &H10000
            midiOutShortMsg(midiOutHandle, message)

        End Sub
        ''' <summary>
        ''' Same packing as setControlValue with controller fixed to ControllerPan; panValue 64 on
        ''' channel 2 gives 178 + 2560 + 4194304 = 4197042.
        ''' </summary>
        Public Sub setPanValue(ByVal panValue As Byte, ByVal channel As Byte)

            Dim message = 176 + channel + ControllerPan * 256 + panValue * &H10000
            midiOutShortMsg(midiOutHandle, message)

        End Sub

        ''' <summary>
        ''' Program Change carries a single data byte, so the third byte stays zero; status 192 +
        ''' channel selects channels 0–15.
        ''' </summary>
        Public Sub setProgramChange(ByVal progChangeValue As Byte, ByVal channel As Byte)

            Dim message = 192 + channel + progChangeValue * &H100
            midiOutShortMsg(midiOutHandle, message)

        End Sub

        ''' <summary>
        ''' Key 60 with velocity 100 on channel 0 packs as 144 + 15360 + 6553600 = 6569104
        ''' (0x643C90).
        ''' </summary>
        Public Sub setNoteOn(ByVal key As Byte, ByVal velocity As Byte, ByVal channel As Byte)

            Dim message = NoteOnStatus + channel + key * &H100 + velocity * &H10000
            midiOutShortMsg(midiOutHandle, message)

        End Sub
        ''' <summary>
        ''' Sends Note On with velocity 0, which MIDI treats as Note Off for that key; the third
        ''' byte is left zero by omitting it.
        ''' </summary>
        Public Sub setNoteOff(ByVal key As Byte, ByVal channel As Byte)

            Dim message = NoteOnStatus + channel + key * &H100
            midiOutShortMsg(midiOutHandle, message)

        End Sub

        ''' <summary>
        ''' Sends All Notes Off on all 16 channels (0–15); other controller values such as volume
        ''' and pan stay as they were.
        ''' </summary>
        Public Sub resetAllControl()

            For i As Byte = 0 To 15
                setControlValue(ControllerAllNotesOff, 0, i)
            Next

        End Sub
        ''' <summary>
        ''' Opens the output whose product name matches midiDevName, falling back to the mapper when
        ''' no device matches. Errors are logged in every case and shown in a message box only when
        ''' suppressErrorMsgBox is False; a failed capability query during the search ends the
        ''' method without opening anything.
        ''' </summary>
        Public Sub openMidiOut(ByVal midiDevName As String, ByVal suppressErrorMsgBox As Boolean)

            Dim result As Long = -1
            Dim lpno As Integer
            Dim Caps As New MidiOutCaps
            Dim sdone As Boolean = False
            ' Releasing the current handle first lets the same instance be reopened on a different
            ' device without leaking the old one.
            closeMidiOut()
            ' Starts at -1 so the mapper is considered too, in the same order as
            ' getAvailableMIDIOut builds its list.
            For lpno = -1 To midiOutGetNumDevs() - 1
                result = midiOutGetDevCapsA(lpno, Caps, Marshal.SizeOf(Caps))
                If result <> MMSYSERR_NOERROR Then
                    If Not suppressErrorMsgBox Then
                        App.Custom_MesagBox.Show(StringTable.짳짥() & getOutErrorMessage(result), App.Globals.AppName & StringTable.짳쨼(), MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End If
                    App.Globals.Log.Write(StringTable.짳쨓() & getOutErrorMessage(result), True)
                    Exit Sub
                End If
                ' Option Compare Text makes this = comparison case-insensitive, so names differing
                ' only in case still match.
                If Caps.ProductName = midiDevName Then
                    sdone = True
                    Exit For
                End If
            Next
            ' The warning text is assembled in pieces, each picked by comparing the lower-cased UI
            ' language with one StringTable entry.
            If Not sdone Then
                If Not suppressErrorMsgBox Then
                    App.Custom_MesagBox.Show(If(App.Globals.UiLanguage.ToLower = StringTable.짫(), StringTable.짳쨧(), StringTable.짳짱()) & midiDevName & StringTable.짟() & If(App.Globals.UiLanguage.ToLower = StringTable.짫(), StringTable.짳쨌(), StringTable.짳짌()) & StringTable.쨳() & If(App.Globals.UiLanguage.ToLower = StringTable.짫(), StringTable.짳쨜(), StringTable.짳쨡()), App.Globals.AppName & StringTable.짳쨼(), MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                End If
                ' After a loop that finds nothing, lpno has run past the last device to
                ' midiOutGetNumDevs(), so it is reset to -1 to open the mapper instead.
                lpno = -1
                result = midiOutGetDevCapsA(-1, Caps, Marshal.SizeOf(Caps))
                If result <> MMSYSERR_NOERROR Then
                    If Not suppressErrorMsgBox Then
                        App.Custom_MesagBox.Show(StringTable.짳짮() & getOutErrorMessage(result), App.Globals.AppName & StringTable.짳쨼(), MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End If
                    App.Globals.Log.Write(StringTable.짳쨐() & getOutErrorMessage(result), True)
                End If
            End If
            ' Reached either with the matched device ID or with -1; a failed capability query in
            ' the fallback branch is logged but does not stop this attempt.
            result = midiOutOpen(midiOutHandle, lpno, IntPtr.Zero, IntPtr.Zero, 0)
            ' The flag is raised optimistically and cleared again below on failure, so
            ' closeMidiOut only acts on a handle that really opened.
            _isMidiOpened = True
            If result <> MMSYSERR_NOERROR Then
                _isMidiOpened = False
                If Not suppressErrorMsgBox Then
                    App.Custom_MesagBox.Show(StringTable.짳짠() & getOutErrorMessage(result), App.Globals.AppName & StringTable.짳쨼(), MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                End If
                App.Globals.Log.Write(StringTable.짳짡() & getOutErrorMessage(result), True)
                Exit Sub
            End If

        End Sub
        ''' <summary>
        ''' Sends a whole byte array, typically system exclusive, as one long message: copies it
        ''' into unmanaged memory, prepares the header, sends it, waits until the driver gives the
        ''' buffer back, then frees the memory. The array must not be Nothing, since UBound is read
        ''' at once.
        ''' </summary>
        Public Sub outputToMidiOut(ByVal byteLongMessage As Byte())

            Dim mhdr As New MidiHeader
            ' UBound gives the last index, so adding one yields the byte count; a six-byte array
            ' gives 6.
            Dim size = (UBound(byteLongMessage) + 1)
            mhdr.lpData = Marshal.AllocHGlobal(size)
            For bytecnt As Integer = 0 To size - 1
                Marshal.WriteByte(mhdr.lpData, bytecnt, byteLongMessage(bytecnt))
            Next bytecnt
            mhdr.BufferLength = size
            mhdr.dwBytesRecorded = size
            ' The header size is passed as the literal 48 rather than from Marshal.SizeOf, in all
            ' three header calls.
            midiOutPrepareHeader(midiOutHandle, mhdr, 48)
            midiOutLongMsg(midiOutHandle, mhdr, 48)
            ' The driver may still be playing the buffer after midiOutLongMsg returns.
            While midiOutUnprepareHeader(midiOutHandle, mhdr, 48) = MIDIERR_STILLPLAYING
                System.Threading.Thread.Sleep(1)
            End While
            ' Freed only after unprepare stops reporting MIDIERR_STILLPLAYING, so the driver is no
            ' longer reading this memory.
            Marshal.FreeHGlobal(mhdr.lpData)
        End Sub
        ''' <summary>
        ''' Sends the General MIDI System On universal system-exclusive message (F0 7E 7F 09 01 F7),
        ''' which asks a GM device to enter General MIDI mode.
        ''' </summary>
        Public Sub outputGMOnMessage()

            Dim gmOnMsg() As Byte = {&HF0, &H7E, &H7F, &H9, &H1, &HF7}
            outputToMidiOut(gmOnMsg)

        End Sub

        ''' <summary>
        ''' Plays a short test note on the named device: opens it with error boxes enabled, selects
        ''' program 0, sets channel 0 volume to 127, plays middle C (key 60) at velocity 100, then
        ''' silences it and closes the device.
        ''' </summary>
        Public Sub playMidiOutSimple(ByVal midiDevName As String)

            openMidiOut(midiDevName, False)
            ' IndexOf of the first Instruments entry is 0, so this selects program 0 on channel 0.
            setProgramChange(CByte(Instruments.IndexOf(StringTable.쨢짝())), 0)
            setControlValue(ControllerVolume, 127, 0)
            setNoteOn(60, 100, 0)
            ' Blocks the calling thread for 800 ms so the note is heard before All Notes Off and
            ' the close.
            System.Threading.Thread.Sleep(800)
            setControlValue(ControllerAllNotesOff, 0, 0)
            closeMidiOut()

        End Sub

        ''' <summary>
        ''' Maps an MMRESULT code to its display text; any code not listed here, including codes
        ''' outside these ranges, yields an empty string.
        ''' </summary>
        Private Function getOutErrorMessage(ByVal result As Long) As String

            Dim str As String = String.Empty
            Select Case result
                Case MIDIERR_UNPREPARED
                    str = StringTable.짳짆()
                Case MIDIERR_NODEVICE
                    str = StringTable.짳짷()
                Case MIDIERR_STILLPLAYING
                    str = StringTable.짳쨀()
                Case MIDIERR_NOTREADY
                    str = StringTable.짳쨭()
                Case MIDIERR_BADOPENMODE
                    str = StringTable.짳짋()
                Case MMSYSERR_NOERROR
                    str = StringTable.짳집()
                Case MMSYSERR_ERROR
                    str = StringTable.짳쨹()
                Case MMSYSERR_BADDEVICEID
                    str = StringTable.짳쩂()
                Case MMSYSERR_NOTENABLED
                    str = StringTable.짳쨰()
                Case MMSYSERR_ALLOCATED
                    str = StringTable.짳쨲()
                Case MMSYSERR_INVALHANDLE
                    str = StringTable.짳쨿()
                Case MMSYSERR_NODRIVER
                    str = StringTable.짳짢()
                Case MMSYSERR_NOMEM
                    str = StringTable.짳쨇()
                Case MMSYSERR_NOTSUPPORTED
                    str = StringTable.짳짛()
                Case MMSYSERR_BADERRNUM
                    str = StringTable.짳쨚()
                Case MMSYSERR_INVALFLAG
                    str = StringTable.짳짜()
                Case MMSYSERR_INVALPARAM
                    str = StringTable.짳쨎()
                Case MMSYSERR_HANDLEBUSY
                    str = StringTable.짳짺()
                Case MMSYSERR_INVALIDALIAS
                    str = StringTable.짳짰()
                Case MMSYSERR_BADDB
                    str = StringTable.짳쨉()
                Case MMSYSERR_KEYNOTFOUND
                    str = StringTable.짳쨮()
                Case MMSYSERR_READERROR
                    str = StringTable.짳쨅()
                Case MMSYSERR_WRITEERROR
                    str = StringTable.짳짩()
                Case MMSYSERR_DELETEERROR
                    str = StringTable.짳짟()
                Case MMSYSERR_VALNOTFOUND
                    str = StringTable.짳짫()
                Case MMSYSERR_NODRIVERCB
                    str = StringTable.짳쨊()
            End Select
            Return str

        End Function

        ''' <summary>
        ''' Builds the device name list for the constructor, mapper first. A failed capability query
        ''' shows an error box, which cannot be suppressed here, and stops the scan, so the list
        ''' holds only the names gathered before the failure.
        ''' </summary>
        Private Function getAvailableMIDIOut() As List(Of String)

            Dim accm As New List(Of String)()
            Dim Caps As New MidiOutCaps
            Dim midioutnum = midiOutGetNumDevs()
            With accm
                ' The same Caps value is reused on each pass; only ProductName is read, and the
                ' string is copied into the list before the next query overwrites it.
                For i As Integer = -1 To midioutnum - 1
                    Dim result As Long = midiOutGetDevCapsA(i, Caps, Marshal.SizeOf(Caps))
                    If result <> MMSYSERR_NOERROR Then
                        App.Custom_MesagBox.Show(StringTable.짳쨽() & getOutErrorMessage(result), App.Globals.AppName & StringTable.짳짽(), MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        App.Globals.Log.Write(StringTable.짳짔() & getOutErrorMessage(result), True)
                        Exit For
                    Else
                        .Add(Caps.ProductName)
                    End If
                Next
            End With
            Return accm

        End Function

        ''' <summary>
        ''' Does nothing unless a device is open. If midiOutClose throws, the exception text is
        ''' logged and result keeps its initial zero, so no error box follows; a non-zero result is
        ''' both shown and logged.
        ''' </summary>
        Public Sub closeMidiOut()

            ' Nothing for a Long is 0, which equals MMSYSERR_NOERROR, so the error check below
            ' stays quiet unless midiOutClose returns a code.
            Dim result As Long = Nothing
            If _isMidiOpened = True Then
                Try
                    result = midiOutClose(midiOutHandle)
                Catch ex As Exception
                    App.Globals.Log.Write(StringTable.짳쨙() & ex.Message, True)
                End Try
                If result <> MMSYSERR_NOERROR Then
                    App.Custom_MesagBox.Show(StringTable.짳짶() & getOutErrorMessage(result), App.Globals.AppName & StringTable.짳쨂(), MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    App.Globals.Log.Write(StringTable.짳쨙() & getOutErrorMessage(result), True)
                End If
                ' Cleared whether or not the close succeeded, so a later close never retries the
                ' same handle.
                _isMidiOpened = False
            End If

        End Sub

    End Class

#End Region

End Module
End Namespace
