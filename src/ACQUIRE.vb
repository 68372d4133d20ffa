Option Explicit On
Imports System.IO.Ports

''' <summary>
''' The spectrometer on the serial port (9600 baud, 8 data bits, no parity, one stop bit).
'''
''' Byte protocol, host to instrument (EUniSpecCommands), numbers high byte first:
'''   eFWAttention (&amp;H80)              answered by one byte &amp;H80: the instrument is there.
'''   eSetScanParams (&amp;H01) + 6 bytes   intensity (0-1023), integration time (ms) and number of
'''                                     scans to average, two bytes each; answered by one byte &amp;H01.
'''   eRequestScan (&amp;H02)               answered by the 1031-byte scan packet below.
'''   eSourceOff/eSourceOn (&amp;H04/&amp;H08), eCloseShutter/eOpenShutter (&amp;H10/&amp;H20): one byte, no answer.
''' Scan packet (gPackedByteArray, 1031 bytes):
'''   0          &amp;H02, the echo of eRequestScan
'''   1..1024    256 pixels of 4 bytes each, the averaged counts
'''   1025..1026 battery voltage in units of 10 mV
'''   1027       1 when a pixel reached the ceiling of the converter (flat topped), else 0
'''   1028..1029 integration time used, ms
'''   1030       checksum: the sum of bytes 0..1029, modulo 256
''' </summary>
Module ACQUIRE

    Public SerialPort As SerialPort

    Private Const kScanPacketSize As Integer = 1031
    Private Const kFullScale As Single = 65535
    Private Const kMinIntegTime As Integer = 40, kMaxIntegTime As Integer = 32770

    ''' <summary>
    ''' Opens "COM" &amp; aPort, closing the port used before.
    ''' </summary>
    Sub SetDefCommParams(ByVal aPort As Short)
        If SerialPort IsNot Nothing Then SerialPort.Dispose()
        gUniInited = False
        SerialPort = New SerialPort("COM" & aPort, 9600, Parity.None, 8, StopBits.One)
        SerialPort.ReadTimeout = 1000
        SerialPort.WriteTimeout = 1000
        SerialPort.Open()
    End Sub

    ''' <summary>
    ''' Writes a command and, when aAnswerLength is not 0, reads its answer into gPackedByteArray.
    ''' gSerialStatus ends as eDone or eError; nothing is thrown.
    ''' </summary>
    Private Function Transact(ByVal aCommand() As Byte, ByVal aAnswerLength As Integer, ByVal aTimeout As Integer) As Boolean
        gSerialOpPending = CType(aCommand(0), EUniSpecCommands)
        gSerialStatus = ESerialRspStatus.ePending
        Try
            If SerialPort Is Nothing OrElse Not SerialPort.IsOpen Then SetDefCommParams(gnPort)
            SerialPort.DiscardInBuffer()
            SerialPort.Write(aCommand, 0, aCommand.Length)
            SerialPort.ReadTimeout = aTimeout
            gNexByte = 0
            Do While gNexByte < aAnswerLength
                gNexByte += SerialPort.Read(gPackedByteArray, gNexByte, aAnswerLength - gNexByte)
            Loop
            If aAnswerLength > 0 AndAlso gPackedByteArray(0) <> aCommand(0) Then Throw New Exception("unexpected answer " & gPackedByteArray(0))
            gSerialStatus = ESerialRspStatus.eDone
        Catch ex As Exception
            DebugLogWriteLine(String.Format("ACQUIRE: command {0} failed after {1} bytes. err={2}", aCommand(0), gNexByte, ex.Message), ETrace.eBreif)
            gSerialStatus = ESerialRspStatus.eError
        End Try
        gSerialOpPending = EUniSpecCommands.eListen
        Return gSerialStatus = ESerialRspStatus.eDone
    End Function

    Sub SendScanParameters()
        Dim Packet() As Byte = {EUniSpecCommands.eSetScanParams, gIntensity \ 256, gIntensity Mod 256, _
                                (gIntegTime \ 256) Mod 256, gIntegTime Mod 256, gNumToAverage \ 256, gNumToAverage Mod 256}
        Transact(Packet, 1, 1000)
    End Sub

    Sub SetRequestedScanParams()
        gIntegTime = gReqIntTime
        gNumToAverage = gReqNumtoa
        gIntensity = gReqIntens
        SendScanParameters()
    End Sub

    ''' <summary>
    ''' Asks for one scan and unpacks it into slot aSPCNum, connecting and sending the scan
    ''' parameters first while gUniInited is False. A scan that gets no good answer is asked for
    ''' again, up to gScanRetryMax times; then gBadConnection is set and the chart says so.
    ''' </summary>
    Sub MMSPCAcqire(ByVal aSPCNum As Short)
        Dim Attempt As Integer
        Dim Sum As Integer
        gBadConnection = False
        If Not gUniInited Then
            gUniInited = Transact(New Byte() {EUniSpecCommands.eFWAttention}, 1, 1000)
            If gUniInited Then SendScanParameters()
        End If
        For Attempt = 1 To gScanRetryMax
            If gUniInited AndAlso Transact(New Byte() {EUniSpecCommands.eRequestScan}, kScanPacketSize, gIntegTime * gNumToAverage + 2000) Then
                Sum = 0
                For gNexByte = 0 To kScanPacketSize - 2
                    Sum += gPackedByteArray(gNexByte)
                Next
                If Sum Mod 256 = gPackedByteArray(kScanPacketSize - 1) Then Exit For
                DebugLogWriteLine("MMSPCAcqire: checksum error, attempt " & Attempt, ETrace.eBreif)
            End If
        Next
        If Attempt > gScanRetryMax Then
            gBadConnection = True
            gShowSpectra = False
            gstrUserMsg = "No answer from the spectrometer on COM" & gnPort & ". Check the cable, the power and Setup - System Parameters."
            pbSpectraChart.Refresh()
            Exit Sub
        End If

        If gTime0 = 0 Then
            gTime0 = DateAndTime.Timer
            gElapsedTime = 0
        Else
            gElapsedTime = DateAndTime.Timer - gTime0
        End If
        gVoltage = (gPackedByteArray(1025) * 256 + gPackedByteArray(1026)) / 100
        gFlattopped = gPackedByteArray(1027)
        gNexByte = 1
        For gNexBin = 0 To 255
            gDataArray(aSPCNum, gNexBin) = ((gPackedByteArray(gNexByte) * 256 + gPackedByteArray(gNexByte + 1)) * 256 + gPackedByteArray(gNexByte + 2)) * 256.0! + gPackedByteArray(gNexByte + 3)
            gNexByte += 4
            ' The dark current in slot 8 is taken off every other scan when dark correction is on.
            If gDarkCorrectionOn <> 0 And aSPCNum <> gkDarkSPCNum Then gDataArray(aSPCNum, gNexBin) -= gDataArray(gkDarkSPCNum, gNexBin)
            gWaveArray(aSPCNum, gNexBin) = gInstrumentWavelengths(gNexBin)
        Next
        With gSpectra(aSPCNum)
            .NumPoints = gkMAXELEMENTS
            .MinX = gInstrumentWavelengths(0)
            .MaxX = gInstrumentWavelengths(255)
            .IntegrationTime = gPackedByteArray(1028) * 256 + gPackedByteArray(1029)
            .FileName = ""
            .ReflectanceOff = 0
            .SpectraType = If(aSPCNum = gkRefSPCNum, gkReferenceSpectra, gkRawSpectra)
        End With
        gUniInited = True
    End Sub

    ''' <summary>
    ''' Scans into aSPCNum and shows it. Data and overlay scans carry the reference (the reference
    ''' scan, or the reference file when gReferenceFileOn), get their index values and are saved
    ''' when gAutoSaveOn.
    ''' </summary>
    Private Sub DoScan(ByVal aSPCNum As Short)
        Dim i As Short
        Dim Reference() As Single = Nothing
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        MMSPCAcqire(aSPCNum)
        If gBadConnection Then Exit Sub
        gnValidSpectra = -1
        gShowSpectra = True
        gProcessing = 0
        gDerivnumber = 0
        gnMainViewSpectraNumber = aSPCNum
        gMarkerToView = aSPCNum
        If gReferenceFileOn <> 0 And aSPCNum < gkDarkSPCNum Then Reference = ReadReferenceFile()
        For i = 0 To 255
            gRefArray(aSPCNum, i) = If(Reference Is Nothing, gDataArray(gkRefSPCNum, i), Reference(i))
        Next
        If aSPCNum < gkDarkSPCNum Then
            gnSPCNum = aSPCNum
            gFormSPCArray(gkOnmdiform1) = aSPCNum
            CalculateIndexValues()
            If gAutoSaveOn <> 0 Then AutoSaveSpectrum()
        End If
        If gBeepOn <> 0 Then System.Media.SystemSounds.Asterisk.Play()
        pbSpectraChart.Refresh()
    End Sub

    ''' <summary>
    ''' The second column of the .spu reference file, point by point; Nothing when it can't be read.
    ''' </summary>
    Private Function ReadReferenceFile() As Single()
        Dim Values(255) As Single
        Dim Lines() As String
        Dim i As Short, Pos As Short
        Try
            Lines = IO.File.ReadAllLines(gstrReferenceFileName, System.Text.Encoding.GetEncoding(1252))
            For i = 0 To 255
                Pos = 1
                GetNextNumber(Lines(10 + i), Pos)
                Values(i) = GetNextNumber(Lines(10 + i), Pos)
            Next
            Return Values
        Catch ex As Exception
            DebugLogWriteLine("ReadReferenceFile: " & gstrReferenceFileName & " err=" & ex.Message, ETrace.eBreif)
            Return Nothing
        End Try
    End Function

    Sub NextScan()
        gNumOverlays = 1
        gStartSPCNum = 0
        DoScan(0)
    End Sub

    Sub OverlayScan()
        Dim SPCNum As Short = Math.Min(gNumOverlays, gkMaxNumOverlays)
        DoScan(SPCNum)
        If Not gBadConnection Then gNumOverlays = SPCNum + 1
    End Sub

    ''' <summary>
    ''' The dark current is taken with the shutter closed; an open shutter is opened again after.
    ''' </summary>
    Sub DarkScan()
        If gCloseShutter = 0 Then Transact(New Byte() {EUniSpecCommands.eCloseShutter}, 0, 1000)
        DoScan(gkDarkSPCNum)
        If gCloseShutter = 0 Then Transact(New Byte() {EUniSpecCommands.eOpenShutter}, 0, 1000)
    End Sub

    Sub ReferenceScan()
        DoScan(gkRefSPCNum)
    End Sub

    ''' <summary>
    ''' The Scans and File menus' dispatcher: N data, O overlay, D dark, R reference scan, and L
    ''' reads a file into the next overlay slot.
    ''' </summary>
    Sub SelectRoutine(ByVal aCode As Short, ByVal aStr As String)
        AutoScanOff()
        Select Case Chr(aCode)
            Case "N"
                gStampTime = 0
                NextScan()
            Case "O"
                gStampTime = 0
                OverlayScan()
            Case "D"
                DarkScan()
            Case "R"
                ReferenceScan()
            Case "L"
                Dim OldSPCNum As Short = gnSPCNum
                gnSPCNum = Math.Min(gNumOverlays, gkMaxNumOverlays)
                If ShowCMDDialog() Then
                    ReadFile(gnSPCNum)
                    If gnValidSpectra <> 0 Then
                        SelectActiveChart(gnSPCNum)
                        CalculateIndexValues()
                        gNumOverlays = gnSPCNum + 1
                    End If
                Else
                    gnSPCNum = OldSPCNum
                End If
                pbSpectraChart.Refresh()
        End Select
    End Sub

    Sub AutoScanOn()
        With MDIForm1.DefInstance
            gStampTime = -1
            .Timer1.Interval = 1000
            .Timer1.Enabled = True
            .miAutoScan.Checked = True
            .btnAutoScan.Text = "AutoScan On"
        End With
    End Sub

    Sub AutoScanOff()
        With MDIForm1.DefInstance
            gStampTime = 0
            .Timer1.Enabled = False
            .miAutoScan.Checked = False
            .btnAutoScan.Text = "AutoScan Off"
        End With
    End Sub

    ''' <summary>
    ''' Scans into the temporary slot and sets gIntegTime so that the highest pixel comes to about
    ''' 80% of full scale, within 40 ms to 32770 ms.
    ''' </summary>
    Sub AutoSetIntegration()
        Dim Tries As Integer
        Dim Peak As Single
        Dim i As Short
        SendScanParameters()
        For Tries = 1 To 8
            MMSPCAcqire(gkTempSPCNum)
            If gBadConnection Then Exit Sub
            Peak = 0
            For i = 0 To 255
                Peak = Math.Max(Peak, gDataArray(gkTempSPCNum, i))
            Next
            If gFlattopped = 0 And Peak > 0.7 * kFullScale And Peak < 0.9 * kFullScale Then Exit For
            If gFlattopped <> 0 Or Peak <= 0 Then
                gIntegTime = gIntegTime \ 2
            Else
                gIntegTime = CInt(gIntegTime * 0.8 * kFullScale / Peak)
            End If
            gIntegTime = Math.Max(kMinIntegTime, Math.Min(kMaxIntegTime, gIntegTime))
            SendScanParameters()
        Next
    End Sub

End Module
