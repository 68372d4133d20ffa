''' <summary>
''' The Scans jobs against the spectrometer stand-in, through the menus and buttons of the main window.
''' </summary>
<Collection("Program")>
Public Class AcquireTests
    Inherits ProgramTest

    Public Sub New(ByVal aFixture As ProgramFixture)
        MyBase.New(aFixture)
    End Sub

    ''' <summary>
    ''' Gives the highest count among the slot's first NumPoints points. Starting from
    ''' Single.MinValue lets negative counts left by dark correction still count, and an empty slot
    ''' gives Single.MinValue.
    ''' </summary>
    Private Function Peak(ByVal aSPCNum As Short) As Single
        Dim Result As Single = Single.MinValue
        For i As Integer = 0 To gSpectra(aSPCNum).NumPoints - 1
            Result = Math.Max(Result, gDataArray(aSPCNum, i))
        Next
        Return Result
    End Function

    <Fact>
    Public Sub DataScanFillsSlotZeroWithTheInstrumentsCountsAndWavelengths()
        ' As at the program's start: the first scan starts the clock.
        gTime0 = 0
        ' MMSPCAcqire starts the clock only when gTime0 is 0, so this first scan must leave
        ' gElapsedTime at exactly 0.
        P.UI(Sub() Main.miNextScan.PerformClick())
        Assert.Equal(0.0F, gElapsedTime)
        Assert.False(gBadConnection)
        Assert.Equal(256S, gSpectra(0).NumPoints)
        Assert.Equal(gInstrumentWavelengths(255), gWaveArray(0, 255))
        ' At 300 ms pixel 100 gets the dark level 400 + 0.05 × 300 = 415 plus the daylight peak of
        ' 60 counts per ms, 18000, so about 18415 counts.
        Assert.InRange(gDataArray(0, 100), 15000.0F, 20000.0F)
        Assert.True(gShowSpectra)
        ' The voltage arrives in tens of millivolts as (12.6 − 0.8 × Intensity / 1023) × 100 ± 2,
        ' so it is about 12.6 V with the lamp at 0.
        Assert.InRange(gVoltage, 12.0F, 13.0F)
    End Sub

    <Fact>
    Public Sub DarkScanIsTakenBehindTheShutterAndDarkCorrectionTakesItOff()
        ' DarkScan closes the shutter around its scan, so slot gkDarkSPCNum holds only the dark
        ' level, about 415 counts at 300 ms.
        P.UI(Sub() Main.btnDarkScan.PerformClick())
        Assert.InRange(Peak(gkDarkSPCNum), 300.0F, 500.0F)
        ' -1 is True for these flags. The Finally turns correction off again so that later tests
        ' see raw counts.
        gDarkCorrectionOn = -1
        Try
            P.UI(Sub() Main.btnNextScan.PerformClick())
            ' With the dark level taken off, pixel 255 keeps only the tail of the daylight hump:
            ' 60 × e^−(155/70)² ≈ 0.45 counts per ms, about 134 at 300 ms. Pixel 100 keeps about
            ' 18000.
            Assert.InRange(gDataArray(0, 255), 50.0F, 250.0F)
            Assert.InRange(gDataArray(0, 100), 17000.0F, 19000.0F)
        Finally
            gDarkCorrectionOn = 0
        End Try
    End Sub

    <Fact>
    Public Sub DataScanCarriesTheReferenceScanForReflectance()
        ' The reference scan becomes the shown spectrum, and its slot is what DoScan copies into
        ' each later data scan's gRefArray row.
        P.UI(Sub() Main.miReferenceScan.PerformClick())
        Assert.Equal(gkRefSPCNum, CShort(gnMainViewSpectraNumber))
        P.UI(Sub() Main.miNextScan.PerformClick())
        For i As Integer = 0 To 255
            Assert.Equal(gDataArray(gkRefSPCNum, i), gRefArray(0, i))
        Next
        ' Both scans see the same light, so their ratio strays from 1 only by each scan's ±0.5%
        ' noise.
        Assert.InRange(gDataArray(0, 100) / gRefArray(0, 100), 0.97F, 1.03F)
    End Sub

    <Fact>
    Public Sub OverlayScansFillTheNextSlotsUpToTheLast()
        P.UI(Sub() Main.btnNextScan.PerformClick())
        ' This is one click more than there are overlay slots. OverlayScan caps the slot at
        ' gkMaxNumOverlays, so the last click rescans that slot and gNumOverlays stays at
        ' gkMaxNumOverlays + 1.
        For n As Integer = 1 To gkMaxNumOverlays + 1
            P.UI(Sub() Main.btnOverlayScan.PerformClick())
        Next
        Assert.Equal(256S, gSpectra(gkMaxNumOverlays).NumPoints)
        Assert.Equal(gkMaxNumOverlays + 1, CInt(gNumOverlays))
        Assert.Equal(CInt(gkMaxNumOverlays), gnMainViewSpectraNumber)
        Assert.Equal(0S, gStartSPCNum)
    End Sub

    <Fact>
    Public Sub ClosedShutterGivesTheDarkLevel()
        ' The shutter button toggles. The Finally clicks it again so the shutter is open for the
        ' check after it and for later tests.
        P.UI(Sub() Main.btnShutter.PerformClick())
        Try
            Assert.Equal("Shutter Closed", Main.btnShutter.Text)
            P.UI(Sub() Main.btnNextScan.PerformClick())
            Assert.InRange(Peak(0), 300.0F, 500.0F)
        Finally
            P.UI(Sub() Main.btnShutter.PerformClick())
        End Try
        P.UI(Sub() Main.btnNextScan.PerformClick())
        Assert.True(Peak(0) > 15000)
    End Sub

    <Fact>
    Public Sub MeasurementPreferencesSendTheIntegrationTimeToTheInstrument()
        ' The dialog's 60 must come out as 600 ms, be written to the ini and reach the instrument
        ' before the next scan.
        P.Answer(Of MeasurePrefsDlg)(Sub(d)
                                         d.udIntegrationTime.Value = 60
                                         d.DialogResult = DialogResult.OK
                                     End Sub)
        P.UI(Sub() Main.miMeasurePrefs.PerformClick())
        Try
            Assert.Equal(600, gIntegTime)
            Assert.Contains("Integration Time=600", File.ReadAllText(Path.Combine(P.Dir, "UnispecIni.ini")))
            P.UI(Sub() Main.miNextScan.PerformClick())
            Assert.Equal(600.0F, gSpectra(0).IntegrationTime)
            ' At 600 ms pixel 100 gets 430 + 60 × 600 ≈ 36430 counts.
            Assert.InRange(gDataArray(0, 100), 30000.0F, 40000.0F)
        Finally
            ' This puts back the 300 ms that the other tests' count ranges assume, and sends it to
            ' the instrument.
            gReqIntTime = 300
            P.UI(Sub() SetRequestedScanParams())
        End Try
    End Sub

    <Fact>
    Public Sub AutoScanScansAndSavesUnderTheNextAutoSaveName()
        ' This is the first name of the series set up for this test. A .spu file has 10 header
        ' lines before its one line per pixel, hence the 266 lines checked below.
        Dim Saved As String = Path.Combine(gstrDefaultDataPath, "auto00001.spu")
        WithAutoSaveSeries("auto", Sub()
                                       Try
                                           P.UI(Sub() Main.btnAutoScan.PerformClick())
                                           Assert.True(Main.miAutoScan.Checked)
                                           ' AutoScanOn sets gStampTime to -1 and starts Timer1 at
                                           ' 1000 ms. The wait holds until a timed scan has saved
                                           ' its file.
                                           Assert.Equal(-1S, gStampTime)
                                           P.WaitUntil(Function() File.Exists(Saved))
                                       Finally
                                           ' The second click turns AutoScan off and stops Timer1
                                           ' even when the wait fails.
                                           P.UI(Sub() Main.btnAutoScan.PerformClick())
                                       End Try
                                   End Sub)
        Assert.False(Main.miAutoScan.Checked)
        Assert.Equal("AutoScan Off", Main.btnAutoScan.Text)
        Assert.Equal(256 + 10, File.ReadAllLines(Saved).Length)
    End Sub

    <Fact>
    Public Sub FindOptimalIntegrationTimeBringsThePeakBelowSaturation()
        Try
            ' From 5000 ms pixel 100 tops out, so AutoSetIntegration halves the time to 2500, 1250
            ' and then 625 ms. At 625 ms the peak of about 37931 is below 70% of 65535, so the
            ' time becomes 625 × 0.8 × 65535 / 37931 ≈ 864 ms. That peak of about 52283 ends the
            ' loop.
            gIntegTime = 5000
            P.UI(Sub() AutoSetIntegration())
            Assert.Equal(0S, gFlattopped)
            Assert.InRange(Peak(gkTempSPCNum), 0.7F * 65535, 0.9F * 65535)
            Assert.InRange(gIntegTime, 700, 1000)
        Finally
            gReqIntTime = 300
            P.UI(Sub() SetRequestedScanParams())
        End Try
    End Sub

    <Fact>
    Public Sub ScanWithNothingOnThePortSaysSoOnTheChart()
        ' Nothing answers on COM3. Any message box that comes up is closed so the clicks return.
        P.Answer(Of SysParamDlg)(Sub(d)
                                     d.cbxComPort.SelectedIndex = d.cbxComPort.FindString("COM3")
                                     d.DialogResult = DialogResult.OK
                                 End Sub)
        P.Answer(Function(f) f.GetType().Name.Contains("MessageBox"), Sub(f) f.Close())
        P.UI(Sub() Main.miInstrumentParams.PerformClick())
        Try
            Assert.Equal(3S, gnPort)
            ' With no answer to the attention byte, gUniInited stays False and every attempt is
            ' skipped, so MMSPCAcqire reports the bad connection on the chart.
            P.UI(Sub() Main.miNextScan.PerformClick())
            Assert.True(gBadConnection)
            Assert.False(gShowSpectra)
            Assert.Contains("No answer from the spectrometer on COM3", gstrUserMsg)
        Finally
            ' This goes back to COM2, where the instrument answers; the last scan checks that the
            ' connection recovers.
            P.Answer(Of SysParamDlg)(Sub(d)
                                         d.cbxComPort.SelectedIndex = d.cbxComPort.FindString("COM2")
                                         d.DialogResult = DialogResult.OK
                                     End Sub)
            P.UI(Sub() Main.miInstrumentParams.PerformClick())
        End Try
        P.UI(Sub() Main.miNextScan.PerformClick())
        Assert.False(gBadConnection)
    End Sub
End Class
