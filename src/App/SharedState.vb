' Shared constants, enums, lists and objects for the program's MIDI work, with two helpers.
' ReadHeaderChunk decodes a header from a byte array, starting at a position the caller passes in
' and advancing it past the bytes it consumes. DrawBadge paints one of four badge styles, chosen
' by the image's Tag, onto that image. HeaderChunk, TrackChunk and MidiEventEntry hold decoded
' values alongside their hex text and offsets. Option Compare Text makes string comparisons in
' this file case-insensitive.
Option Compare Text
Imports System.Drawing.Drawing2D
Imports Sanford.Multimedia.Midi
Imports System.Security.Permissions
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System
Imports System.Collections.Generic
Imports System.IO.Compression
Imports EvvoBex.IO_Classes
Imports Localization

Namespace App
Module SharedState

    Public Const ChannelMask As Integer = 4095
    Public Const NoneValue As Integer = -1
    Public Const ItemCount As Integer = 9
    Public Const Separator As String = "---"

    ''' <summary>
    ''' Members without explicit values take the previous value plus one, so Idle is 0 and Finished
    ''' is 5. Inserting a member shifts the numbers of those after it.
    ''' </summary>
    Public Enum SliceState
        Idle = 0
        Loading
        Ready
        Playing
        Paused
        Finished
    End Enum


    Public ColorNames As New List(Of String) From {StringTable.쨋짎(), StringTable.쨋쨟(), StringTable.쨋쩁(), StringTable.쨋짻(), StringTable.쨋쨵(), StringTable.쨋쨻()}
    Public ModeNames As New List(Of String) From {StringTable.쨋짉(), StringTable.쨋짹()}
    ''' <summary>
    ''' Declares four slots, indices 0 to 3, the same range of Tag values DrawBadge handles.
    ''' </summary>
    Public Badges(3) As Image
    Public MidiOutput As OutputDevice
    Public SliceConfig As New SliceConfig_Class

    Public MidiFilePath As String = String.Empty
    Public ExtraNames As New List(Of String) From {StringTable.쨋짓(), StringTable.쨋쨘(), StringTable.쨋짊(), StringTable.쨋쩀()}
    ''' <summary>
    ''' Stored as a Byte, numbered 0 to 3 in declaration order.
    ''' </summary>
    Public Enum PlayMode As Byte
        Stopped = 0
        Playing
        Paused
        Recording
    End Enum

    Public Enum ToggleState As Byte
        Off = 0
        [On]
    End Enum

    ''' <summary>
    ''' Fills chunk from data starting at position and leaves position just past the bytes read, 14
    ''' on success. Every field is built with &amp;= or +=, so chunk must be freshly constructed, or
    ''' the old values are extended rather than replaced. Reading past the end of data throws, so at
    ''' least 14 bytes must remain.
    ''' </summary>
    Public Function ReadHeaderChunk(ByRef chunk As HeaderChunk, ByRef data As Byte(), ByRef position As Integer) As Boolean
        With chunk
            For i As Integer = 0 To 3
                ' Each byte adds its formatted text plus the StringTable.짟() separator to IdHex,
                ' and its character to IdText.
                .IdHex &= data(position).ToString(StringTable.쨈쨖()) & StringTable.짟()
                .IdText &= Chr(data(position))
                position += 1
            Next
            ' Because of Option Compare Text this test ignores case. On a mismatch position has
            ' already moved 4 bytes and the remaining fields stay at their constructor values.
            If .IdText.ToUpper() <> StringTable.쨋쨌() Then Return False

            ' LengthOffset holds the offset of the length field, formatted and left-padded to six
            ' characters. The other Offset fields below work the same way.
            .LengthOffset = position.ToString(StringTable.쨈쨖()).PadLeft(6)
            For i As Integer = 0 To 3
                .LengthBytes(i) = data(position)
                .LengthHex &= data(position).ToString(StringTable.쨈쨖()) & StringTable.짟()
                ' Big-endian: byte i is weighted by 256^(3-i). Bytes 00 00 00 06 give 0+0+0+6 = 6.
                .Length += CInt(data(position) * Math.Pow(256, 3 - i))
                position += 1
            Next

            .FormatOffset = position.ToString(StringTable.쨈쨖()).PadLeft(6)
            For i As Integer = 0 To 1
                ' Two-byte big-endian value. Bytes 00 01 give 0*256 + 1 = 1.
                .Format += CUShort(data(position) * Math.Pow(256, 1 - i))
                .FormatHex &= data(position).ToString(StringTable.쨈쨖()) & StringTable.짟()
                position += 1
            Next

            .TrackCountOffset = position.ToString(StringTable.쨈쨖()).PadLeft(6)
            For i As Integer = 0 To 1
                .TrackCount += CUShort(data(position) * Math.Pow(256, 1 - i))
                .TrackCountHex &= data(position).ToString(StringTable.쨈쨖()) & StringTable.짟()
                position += 1
            Next

            .DivisionOffset = position.ToString(StringTable.쨈쨖()).PadLeft(6)
            For i As Integer = 0 To 1
                ' Bytes 01 E0 give 1*256 + 224 = 480.
                .Division += CUShort(data(position) * Math.Pow(256, 1 - i))
                .DivisionHex &= data(position).ToString(StringTable.쨈쨖()) & StringTable.짟()
                position += 1
            Next
        End With
        Return True
    End Function

    ''' <summary>
    ''' Clears img to backColor and paints a rounded badge chosen by img.Tag, which must convert to
    ''' an integer from 0 to 3. Any other value makes the captions lookup throw before anything is
    ''' drawn.
    ''' </summary>
    Public Sub DrawBadge(ByVal img As Image, ByVal backColor As Color)
        Dim borderColor, fillColor As Color
        Dim highlighted As Boolean
        ' Tags 0 and 1 share the first caption and tags 2 and 3 the second. They differ only in
        ' colors and highlighting.
        Dim captions As New List(Of String) From {StringTable.쨋짦(), StringTable.쨋짦(), StringTable.쨋쨋(), StringTable.쨋쨋()}
        Dim caption As String = captions(CInt(img.Tag))
        ' Odd tags (1 and 3) are highlighted, with a white-centered gradient and text in the
        ' border color. Even tags get a solid fill with white text.
        Select Case CInt(img.Tag)
            Case 0
                borderColor = Color.SaddleBrown
                fillColor = Color.FromArgb(255, 128, 70, 0)
                highlighted = False
            Case 1
                borderColor = Color.SaddleBrown
                fillColor = Color.Orange
                highlighted = True
            Case 2
                borderColor = Color.FromArgb(255, 0, 46, 0)
                fillColor = Color.DarkGreen
                highlighted = False
            Case 3
                borderColor = Color.FromArgb(255, 0, 46, 0)
                fillColor = Color.Lime
                highlighted = True
        End Select

        Dim g As Graphics = Graphics.FromImage(img)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
        g.CompositingQuality = CompositingQuality.HighQuality
        g.Clear(backColor)
        Dim penWidth As Integer = 1
        ' Inset by one pixel on each side. A 40x16 image gives a rectangle at (1,1) sized 38x14.
        Dim outline As GraphicsPath = Globals.RoundedRectangle(New Rectangle(1, 1, img.Width - penWidth - 1, img.Height - penWidth - 1), 1)
        g.DrawPath(New Pen(borderColor, penWidth), outline)
        If highlighted Then
            ' The gradient runs from white at the path's center out to fillColor at its edge.
            Dim gradient As New PathGradientBrush(outline) With {.CenterColor = Color.White}
            Dim surround As Color() = {fillColor}
            gradient.SurroundColors = surround
            g.FillPath(gradient, outline)
            Dim badgeFont As New Font(StringTable.쨢쩂(), 7.3F, FontStyle.Regular)
            Dim textSize As SizeF = TextRenderer.MeasureText(caption, badgeFont)
            ' The vertical term reduces to (height - textHeight)/2, so text is centered
            ' vertically. Horizontally it sits 2 pixels right of center: width 40 and text width
            ' 30 give x = 7.
            g.DrawString(caption, badgeFont, New SolidBrush(borderColor), (img.Width - textSize.Width) / 2.0F + 2.0F, (img.Height - textSize.Height + 2.0F) / 2.0F - 1.0F)
        Else
            g.FillPath(New SolidBrush(fillColor), outline)
            Dim badgeFont As New Font(StringTable.쨢쩂(), 7.3F, FontStyle.Regular)
            Dim textSize As SizeF = TextRenderer.MeasureText(caption, badgeFont)
            g.DrawString(caption, badgeFont, New SolidBrush(Color.White), (img.Width - textSize.Width) / 2.0F + 2.0F, (img.Height - textSize.Height + 2.0F) / 2.0F - 1.0F)
        End If
        ' Only the Graphics object is disposed here. The image itself stays with the caller.
        g.Flush()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Holds two integers and a label, zero and empty after construction.
    ''' </summary>
    Public Class NavigationMarker
        Public Property Debut As Integer
        Public Property Fin As Integer
        Public Property Label As String

        Public Sub New()
            Debut = 0
            Fin = 0
            Label = String.Empty
        End Sub
    End Class

    ''' <summary>
    ''' Holds a decoded header: for each field, its offset text, its bytes as hex text and its
    ''' numeric value. ReadHeaderChunk fills everything except IdOffset.
    ''' </summary>
    Public Class HeaderChunk
        Public Property IdOffset As String
        Public Property IdHex As String
        Public Property IdText As String
        Public Property LengthOffset As String
        Public Property LengthHex As String
        Public Property LengthBytes As Byte()
        Public Property Length As Integer
        Public Property FormatOffset As String
        Public Property FormatHex As String
        Public Property Format As UInt16
        Public Property TrackCountOffset As String
        Public Property TrackCountHex As String
        Public Property TrackCount As UInt16
        Public Property DivisionOffset As String
        Public Property DivisionHex As String
        Public Property Division As UInt16

        ''' <summary>
        ''' Starting every text field empty and every number at zero is what lets ReadHeaderChunk
        ''' append and add to them. IdOffset alone is preset, from StringTable.
        ''' </summary>
        Public Sub New()
            IdOffset = StringTable.쨈짪()
            IdHex = String.Empty
            IdText = String.Empty
            LengthOffset = String.Empty
            LengthHex = String.Empty
            ' Four bytes, matching the four length bytes ReadHeaderChunk copies in.
            LengthBytes = New Byte(3) {}
            For nF As Integer = 0 To LengthBytes.Length - 1
                LengthBytes(nF) = 0
            Next
            FormatOffset = String.Empty : FormatHex = String.Empty : Format = 0
            TrackCountOffset = String.Empty : TrackCountHex = String.Empty : TrackCount = 0
            DivisionOffset = String.Empty : DivisionHex = String.Empty : Division = 0
        End Sub


        Public Sub ReadId(Optional ByVal ID As String = "")
        End Sub

        Public Sub ReadSize(Optional ByVal Size As String = "")

        End Sub
    End Class

    ''' <summary>
    ''' Carries the same identifier and length members as HeaderChunk, without the format, track
    ''' count and division fields.
    ''' </summary>
    Public Class TrackChunk
        Public Property IdOffset As String
        Public Property IdHex As String
        Public Property IdText As String
        Public Property LengthOffset As String
        Public Property LengthHex As String
        Public Property LengthBytes As Byte()
        Public Property Length As Integer

        Public Sub New()
            ' Unlike HeaderChunk, IdOffset starts empty here.
            IdOffset = String.Empty
            IdHex = String.Empty
            IdText = String.Empty
            LengthOffset = String.Empty
            LengthHex = String.Empty
            LengthBytes = New Byte(3) {}
            For i As Integer = 0 To LengthBytes.Length - 1
                LengthBytes(i) = 0
            Next
            Length = 0
        End Sub

    End Class
    ''' <summary>
    ''' One event: delta time, raw bytes, a length byte, position and two text fields.
    ''' </summary>
    Public Class MidiEventEntry
        Public Property DeltaTime As UInt32
        Public Property Data As Byte()
        Public Property DataLength As Byte
        Public Property Text As String
        Public Property Position As UInt32
        Public Property Comment As String
        Public Sub New()
            DeltaTime = 0
            ' A four-byte buffer whose size is fixed here. DataLength is a separate Byte that
            ' starts at 0.
            Data = New Byte(3) {}
            For i As Integer = 0 To UBound(Data)
                Data(i) = 0
            Next
            DataLength = 0
            ' Text and Comment both start with the same StringTable.짛() entry that WriteReport
            ' writes as its first line.
            Text = StringTable.짛()
            Position = 0
            Comment = StringTable.짛()
        End Sub
    End Class

End Module
End Namespace
