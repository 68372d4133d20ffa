Option Explicit On
Imports System
Imports System.IO

''' <summary>
''' A stand-in for the spectrometer, not the instrument itself: it speaks the byte protocol written
''' at the top of src/ACQUIRE.vb on its standard input and output, which socat joins to a
''' pseudo-terminal that the program opens as its COM port. It keeps the shutter, lamp and scan
''' parameters that it is sent and answers each scan request with counts computed from them.
''' </summary>
Module SpectrometerStandIn
    Const FullScale As Double = 65535
    Dim Intensity As Integer = 0, IntegTime As Integer = 300, NumToAverage As Integer = 1
    Dim ShutterClosed As Boolean = False, SourceOn As Boolean = True
    Dim Rng As New Random()

    Sub Main()
        Dim Input As Stream = Console.OpenStandardInput()
        Dim Output As Stream = Console.OpenStandardOutput()
        Dim Cmd As Integer = Input.ReadByte()
        Do While Cmd >= 0
            Select Case Cmd
                Case &H80
                    Output.WriteByte(&H80)
                Case &H1
                    Dim P(5) As Byte
                    For i As Integer = 0 To 5
                        P(i) = CByte(Input.ReadByte() And &HFF)
                    Next
                    Intensity = P(0) * 256 + P(1)
                    IntegTime = Math.Max(1, P(2) * 256 + P(3))
                    NumToAverage = Math.Max(1, P(4) * 256 + P(5))
                    Output.WriteByte(&H1)
                Case &H2
                    Dim Packet() As Byte = Scan()
                    Output.Write(Packet, 0, Packet.Length)
                Case &H4 : SourceOn = False
                Case &H8 : SourceOn = True
                Case &H10 : ShutterClosed = True
                Case &H20 : ShutterClosed = False
            End Select
            Output.Flush()
            Cmd = Input.ReadByte()
        Loop
    End Sub

    ''' <summary>
    ''' Dark level, plus with the shutter open a broad daylight hump and the lamp's hump toward the
    ''' red, both growing with integration time; a little noise and the converter's ceiling.
    ''' </summary>
    Function Scan() As Byte()
        Dim Packet(1030) As Byte
        Dim Lamp As Double = If(SourceOn, Intensity / 1023.0, 0)
        Dim FlatTopped As Boolean = False
        Packet(0) = &H2
        For Pixel As Integer = 0 To 255
            Dim Counts As Double = 400 + 0.05 * IntegTime
            If Not ShutterClosed Then
                Dim Daylight As Double = 60 * Math.Exp(-((Pixel - 100) / 70.0) ^ 2)
                Dim LampLight As Double = 120 * Lamp * Math.Exp(-((Pixel - 180) / 60.0) ^ 2)
                Counts += (Daylight + LampLight) * IntegTime
            End If
            Counts *= 1 + (Rng.NextDouble() - 0.5) * 0.01 / Math.Sqrt(NumToAverage)
            If Counts >= FullScale Then Counts = FullScale : FlatTopped = True
            Dim Value As UInteger = CUInt(Counts)
            Packet(1 + 4 * Pixel) = CByte(Value >> 24)
            Packet(2 + 4 * Pixel) = CByte((Value >> 16) And &HFF)
            Packet(3 + 4 * Pixel) = CByte((Value >> 8) And &HFF)
            Packet(4 + 4 * Pixel) = CByte(Value And &HFF)
        Next
        Dim Volts As Integer = CInt((12.6 - 0.8 * Lamp) * 100 + Rng.Next(-2, 3))
        Packet(1025) = CByte(Volts \ 256) : Packet(1026) = CByte(Volts Mod 256)
        Packet(1027) = If(FlatTopped, CByte(1), CByte(0))
        Packet(1028) = CByte((IntegTime \ 256) And &HFF) : Packet(1029) = CByte(IntegTime Mod 256)
        Dim Sum As Integer = 0
        For i As Integer = 0 To 1029
            Sum += Packet(i)
        Next
        Packet(1030) = CByte(Sum Mod 256)
        Return Packet
    End Function
End Module
