' Stand-in for the printer's library bxl.dll and for the portable printer with its magnetic card
' reader (MSR) and IC card reader, which these machines lack. The paper is standard output.
' BXL_POWER holds the battery value; BXL_MSR names a text file whose lines 1 to 3 are the tracks
' of the next card swiped while the reader is in MSR ready mode.
Public Class BxlPrint

    Private Const ErrNotOpened As Integer = -1
    Private Const ErrArgument As Integer = -2
    Private Const ErrFile As Integer = -3
    Private Const ErrNoCard As Integer = 603
    Private Const ErrIcNotPowered As Integer = -4
    Private Const MsrReadyStatus As Integer = 8

    Private Shared opened As Boolean
    Private Shared msrReady As Boolean
    Private Shared card As String()
    Private Shared icPowered As Boolean
    Private Shared characterSet As Integer
    Private Shared interChrSet As Integer
    Private Shared ReadOnly generator As New Random()

    Public Shared Function IsValidLib(ByVal libName As String) As Boolean
        Return String.Equals(libName, "bxl.dll", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Only checks that the port has the form name:baud with a positive whole-number baud; the
    ''' timeout is ignored and nothing is connected, so the call succeeds even where a printer would
    ''' fail to answer.
    ''' </summary>
    Public Shared Function PrinterOpen(ByVal port As String, ByVal timeout As Integer) As Integer
        Dim parts() As String = port.Split(":"c)
        Dim baud As Integer

        If parts.Length <> 2 OrElse parts(0) = "" OrElse
           Not Integer.TryParse(parts(1), Globalization.NumberStyles.None, Nothing, baud) OrElse baud <= 0 Then
            Return ErrArgument
        End If
        opened = True
        Return 0
    End Function

    Public Shared Function PrinterClose() As Integer
        opened = False
        msrReady = False
        card = Nothing
        icPowered = False
        Return 0
    End Function

    Public Shared Function LineFeed(ByVal lines As Integer) As Integer
        Return Paper(New String(ChrW(10), lines))
    End Function

    ''' <summary>
    ''' Alignment, attribute and textSize are ignored, so the text goes to standard output
    ''' unformatted, whereas the printer applies them.
    ''' </summary>
    Public Shared Function PrintText(ByVal data As String, ByVal alignment As Integer, ByVal attribute As Integer, ByVal textSize As Integer) As Integer
        Return Paper(data)
    End Function

    ''' <summary>
    ''' Height, width, alignment and textPosition are ignored, and the data is written as a
    ''' bracketed line of text instead of a printed barcode.
    ''' </summary>
    Public Shared Function PrintBarcode(ByVal data() As Byte, ByVal symbology As Integer, ByVal height As Integer, ByVal width As Integer, ByVal alignment As Integer, ByVal textPosition As Integer) As Integer
        Return Paper("[barcode " & symbology & ": " & Text.Encoding.ASCII.GetString(data) & "]" & vbLf)
    End Function

    Public Shared Function NextPrintPos() As Integer
        Return Paper("[next label]" & vbLf)
    End Function

    ''' <summary>
    ''' Only the bitmap's height, scaled to the given width, is reported; alignment and level are
    ''' ignored.
    ''' </summary>
    Public Shared Function PrintBitmap(ByVal fileName As String, ByVal width As Integer, ByVal alignment As Integer, ByVal level As Integer) As Integer
        If Not opened Then Return ErrNotOpened
        Try
            Using stream As New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read), picture As Drawing.Image = Drawing.Image.FromStream(stream)
                Return Paper("[bitmap " & fileName & " " & width & "x" & Math.Round(width * picture.Height / picture.Width) & "]" & vbLf)
            End Using
        Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is ArgumentException
            Return ErrFile
        End Try
    End Function

    Public Shared Function CheckPrinter() As Integer
        Return Status(0)
    End Function

    Public Shared Function GetStat() As Integer
        Return Status(If(msrReady, MsrReadyStatus, 0))
    End Function

    Public Shared Function GetPowerValue() As Integer
        Return Status(CInt(Val(Environment.GetEnvironmentVariable("BXL_POWER"))))
    End Function

    Public Shared Function SetCharacterSet(ByVal value As Integer) As Integer
        If Not opened Then Return ErrNotOpened
        characterSet = value
        Return 0
    End Function

    Public Shared Function GetCharacterSet() As Integer
        Return characterSet
    End Function

    Public Shared Function SetInterChrSet(ByVal value As Integer) As Integer
        If Not opened Then Return ErrNotOpened
        interChrSet = value
        Return 0
    End Function

    Public Shared Function GetInterChrSet() As Integer
        Return interChrSet
    End Function

    ' Only the real-time status request DLE EOT n (10 04 n) is answered: one byte, 12h, no error flag.
    Public Shared Function DirectIO(ByVal command() As Byte, ByVal length As UInteger, ByVal answer() As Byte, ByVal answerLength As UInteger) As Integer
        If Not opened Then Return ErrNotOpened
        If length >= 3 AndAlso command(0) = &H10 AndAlso command(1) = &H4 AndAlso answerLength >= 1 Then
            answer(0) = &H12
        End If
        Return 0
    End Function

    Public Shared Function MsrReadReady() As Integer
        If Not opened Then Return ErrNotOpened
        msrReady = True
        card = Nothing
        Return 0
    End Function

    Public Shared Function MsrReadCancel() As Integer
        If Not opened Then Return ErrNotOpened
        msrReady = False
        card = Nothing
        Return 0
    End Function

    Public Shared Function MsrReadTrack(ByVal track1() As Byte, ByVal track2() As Byte, ByVal track3() As Byte) As Integer
        Dim ret As Integer = Swipe()
        If ret <> 0 Then Return ret
        Fill(track1, card(0), track1.Length)
        Fill(track2, card(1), track2.Length)
        Fill(track3, card(2), track3.Length)
        Return 0
    End Function

    Public Shared Function MsrRead1Track(ByVal buffer() As Byte, ByVal length As UInteger) As Integer
        Return ReadTrack(0, buffer, length)
    End Function

    Public Shared Function MsrRead2Track(ByVal buffer() As Byte, ByVal length As UInteger) As Integer
        Return ReadTrack(1, buffer, length)
    End Function

    Public Shared Function MsrRead3Track(ByVal buffer() As Byte, ByVal length As UInteger) As Integer
        Return ReadTrack(2, buffer, length)
    End Function

    Public Shared Function MsrReadFullTrack(ByVal buffer() As Byte, ByVal length As Integer) As Integer
        Dim ret As Integer = Swipe()
        If ret <> 0 Then Return ret
        Fill(buffer, String.Join(" ", card), length)
        Return 0
    End Function

    Public Shared Function IcOn() As Integer
        If Not opened Then Return ErrNotOpened
        icPowered = True
        Return 0
    End Function

    Public Shared Function IcGetStatus() As Integer
        Return Status(If(icPowered, 0, 1))
    End Function

    ' GET CHALLENGE (instruction 84h) is answered with as many random bytes as its last byte asks for.
    Public Shared Function IcApdu(ByVal command() As Byte, ByVal length As Integer, ByVal response() As Byte, ByRef responseLength As Integer) As Integer
        If Not opened Then Return ErrNotOpened
        If Not icPowered Then Return ErrIcNotPowered
        Dim answer As New List(Of Byte)
        If command(1) = &H84 Then
            Dim challenge(command(length - 1) - 1) As Byte
            generator.NextBytes(challenge)
            answer.AddRange(challenge)
            answer.AddRange(New Byte() {&H90, &H0})
        Else
            answer.AddRange(New Byte() {&H6D, &H0})
        End If
        answer.CopyTo(response)
        responseLength = answer.Count
        Return 0
    End Function

    Public Shared Function IcOff() As Integer
        If Not opened Then Return ErrNotOpened
        icPowered = False
        Return 0
    End Function

    Private Shared Function Paper(ByVal text As String) As Integer
        If Not opened Then Return ErrNotOpened
        Console.Write(text)
        Console.Out.Flush()
        Return 0
    End Function

    Private Shared Function Status(ByVal value As Integer) As Integer
        Return If(opened, value, ErrNotOpened)
    End Function

    ' A card passes the reader once: the BXL_MSR file is read and deleted, and the card then serves
    ' every read until MsrReadCancel, the next MsrReadReady or PrinterClose.
    Private Shared Function Swipe() As Integer
        If Not opened Then Return ErrNotOpened
        Dim path As String = Environment.GetEnvironmentVariable("BXL_MSR")
        If card Is Nothing AndAlso msrReady AndAlso path <> "" AndAlso IO.File.Exists(path) Then
            Dim lines() As String = IO.File.ReadAllLines(path)
            IO.File.Delete(path)
            ReDim Preserve lines(2)
            card = Array.ConvertAll(lines, Function(line) If(line, ""))
        End If
        Return If(card Is Nothing, ErrNoCard, 0)
    End Function

    Private Shared Function ReadTrack(ByVal index As Integer, ByVal buffer() As Byte, ByVal length As UInteger) As Integer
        Dim ret As Integer = Swipe()
        If ret <> 0 Then Return ret
        Fill(buffer, card(index), length)
        Return 0
    End Function

    Private Shared Sub Fill(ByVal buffer() As Byte, ByVal track As String, ByVal length As Integer)
        Dim data() As Byte = Text.Encoding.ASCII.GetBytes(track)
        Array.Copy(data, buffer, Math.Min(data.Length, Math.Min(length, buffer.Length)))
    End Sub

End Class
