''' <summary>
''' The Setup, Help and Erase menus. Settings are checked in UnispecIni.ini and read back by ReadIni
''' as at the next start.
''' </summary>
<Collection("Program")>
Public Class SetupTests
    Inherits ProgramTest

    Public Sub New(ByVal aFixture As ProgramFixture)
        MyBase.New(aFixture)
    End Sub

    ''' <summary>
    ''' Reads the ini that the program keeps in the fixture's working directory.
    ''' </summary>
    Private Function Ini() As String
        Return File.ReadAllText(Path.Combine(P.Dir, "UnispecIni.ini"))
    End Function

    Private Sub ReadIniAsAtTheNextStart()
        ' Clearing gProgramInit makes ReadIni run as it does at start; the call itself runs on the
        ' UI thread.
        gProgramInit = 0
        P.UI(Sub() FILEUTIL.ReadIni())
    End Sub

    ''' <summary>
    ''' Queues the filling of the dialog and then opens it from the menu. The dialog is captured
    ''' inside the answer, which has run by the time the blocking UI call returns, so callers can
    ''' check that the instance was disposed.
    ''' </summary>
    Private Function SystemParameters(ByVal aA As String, ByVal aB As String, ByVal aC As String, ByVal aDarkCorrection As Boolean) As SysParamDlg
        Dim Dialog As SysParamDlg = Nothing
        P.Answer(Of SysParamDlg)(Sub(d)
                                     Dialog = d
                                     d.tbCoefA.Text = aA
                                     d.tbCoefB.Text = aB
                                     d.tbCoefC.Text = aC
                                     d.ckbxBeep.Checked = False
                                     d.ckbxDarkCorrection.Checked = aDarkCorrection
                                     d.DialogResult = DialogResult.OK
                                 End Sub)
        P.UI(Sub() Main.miInstrumentParams.PerformClick())
        Return Dialog
    End Function

    <Fact>
    Public Sub SystemParametersSetTheWavelengthsBeepAndDarkCorrection()
        ' With A=400, B=2 and C=0, pixel i gets 400 + 2(i + 1): pixel 0 gives 402 and pixel 255
        ' gives 400 + 512 = 912.
        Dim Dialog As SysParamDlg = SystemParameters("400", "2", "0", True)
        Try
            Assert.True(Dialog.IsDisposed)
            Assert.Equal(402.0F, gInstrumentWavelengths(0))
            Assert.Equal(912.0F, gInstrumentWavelengths(255))
            Assert.Equal(0S, gBeepOn)
            Assert.NotEqual(0S, gDarkCorrectionOn)
            Assert.Equal("Scan needed before change in dark correction applied", gstrUserMsg)
            Assert.Contains("Cal Coeff A=400", Ini())
            ' Zeroing the coefficient shows that the 400 read back comes from the ini and not from
            ' memory.
            gCoeffA = 0
            ReadIniAsAtTheNextStart()
            Assert.Equal(400.0, gCoeffA)
            Assert.Equal(2S, gnPort)
        Finally
            ' Puts back the first-start coefficients with dark correction off, because later tests
            ' share the same running program.
            SystemParameters("303.6519101", "3.323046923", "-0.000260279355", False)
        End Try
    End Sub

    <Fact>
    Public Sub SystemParametersKeepACoefficientThatIsNotANumberInItsBox()
        Dim Refused As New Collections.Generic.List(Of Boolean)
        ' One message box answer is queued for each of the three coefficients that is refused.
        For i As Integer = 1 To 3
            P.Answer(Function(f) f.GetType().Name.Contains("MessageBox"), Sub(f) f.Close())
        Next
        P.Answer(Of SysParamDlg)(Sub(d)
                                     For Each Box As TextBox In {d.tbCoefA, d.tbCoefB, d.tbCoefC}
                                         Dim Kept As String = Box.Text
                                         Box.Text = "x"
                                         ' ValidateChildren returns False when a box cancels
                                         ' validation, so True marks a refusal; the box then gets
                                         ' its old text back, so each box is tested on its own.
                                         Refused.Add(Not d.ValidateChildren())
                                         Box.Text = Kept
                                     Next
                                     ' Cancel closes the dialog without storing anything.
                                     d.DialogResult = DialogResult.Cancel
                                 End Sub)
        P.UI(Sub() Main.miInstrumentParams.PerformClick())
        Assert.Equal({True, True, True}, Refused)
    End Sub

    <Fact>
    Public Sub SystemParametersWithNoPortChosenKeepThePort()
        P.Answer(Of SysParamDlg)(Sub(d)
                                     ' An index of -1 means that no port is selected in the list.
                                     d.cbxComPort.SelectedIndex = -1
                                     d.DialogResult = DialogResult.OK
                                 End Sub)
        P.UI(Sub() Main.miInstrumentParams.PerformClick())
        Assert.Equal(2S, gnPort)
    End Sub

    <Fact>
    Public Sub ATextColorAboveTheShortRangeIsReadFromTheIni()
        Dim IniFile As String = Path.Combine(P.Dir, "UnispecIni.ini")
        ' The ini holds the settings in force, so only the color changes.
        P.UI(Sub() FILEUTIL.WriteIni())
        Assert.Contains("Text Color=0", Ini())
        ' 16777215 exceeds the 16-bit Short maximum of 32767, which is the case the test name
        ' describes.
        File.WriteAllText(IniFile, Ini().Replace("Text Color=0", "Text Color=16777215"))
        Try
            ReadIniAsAtTheNextStart()
            Assert.Equal(16777215, gColorOf.Text)
        Finally
            ' Restores the text color for the other tests.
            gColorOf.Text = 0
        End Try
    End Sub

    <Fact>
    Public Sub AutoPreferencesSetTheDelayDirectoryAndAutoSaveName()
        ' The data path is kept so the test can check that the dialog leaves it unchanged.
        Dim DataPath As String = gstrDefaultDataPath
        P.Answer(Of AutoPrefsDlg)(Sub(d)
                                      d.udScanDelay.Value = 10
                                      d.ckbxAutoSave.Checked = True
                                      d.rbUsePrefix.Checked = True
                                      d.tbFilePrefix.Text = "field"
                                      d.DialogResult = DialogResult.OK
                                  End Sub)
        P.UI(Sub() Main.miAuto.PerformClick())
        Try
            Assert.Equal(10.0F, gAutoScanDelay)
            Assert.NotEqual(0S, gAutoSaveOn)
            Assert.Equal(0S, gUserSuppliedName)
            Assert.Equal("field", gAutoSaveNamePrefix)
            Assert.Equal(DataPath, gstrDefaultDataPath)
            Assert.Contains("Auto Scan Delay=10", Ini())
            Assert.Contains("Auto Save Name=field", Ini())
            gAutoScanDelay = 0
            ReadIniAsAtTheNextStart()
            Assert.Equal(10.0F, gAutoScanDelay)
            ' Auto save was on in memory, but after reading the ini as at start it is off.
            Assert.Equal(0S, gAutoSaveOn)
        Finally
            gAutoSaveOn = 0
            ' Restores the delay and auto save that the other tests run with.
            gAutoScanDelay = 4
        End Try
    End Sub

    <Fact>
    Public Sub MeasurementPreferencesKeepEachViewsScaleAndTheReferenceFile()
        ' Each of the 256 pixels gets 1000 + i, so pixel 100 holds 1100.
        Dim Calibration(255) As Single
        For i As Integer = 0 To 255
            Calibration(i) = 1000 + i
        Next
        Dim ReferenceFile As String = P.WriteSpu("panel.spu", Calibration, Calibration)
        P.Answer(Of MeasurePrefsDlg)(Sub(d)
                                         ' View index 1 with scale type 1 turns that view to
                                         ' manual scale, which shows up as gAutoScaleOnArray(1) =
                                         ' 0.
                                         d.cbxView.SelectedIndex = 1
                                         d.cbxYScaleType.SelectedIndex = 1
                                         d.tbMinY.Text = "0.5"
                                         d.tbMaxY.Text = "2"
                                         d.tbRCF.Text = ReferenceFile
                                         d.ckbxRCF.Checked = True
                                         d.DialogResult = DialogResult.OK
                                     End Sub)
        P.UI(Sub() Main.miMeasurePrefs.PerformClick())
        Try
            Assert.Equal(0S, gAutoScaleOnArray(1))
            Assert.Equal(2.0F, gManScaleMaxYArray(1))
            Assert.Contains("Reference File Name=" & ReferenceFile, Ini())
            P.UI(Sub() Main.miNextScan.PerformClick())
            ' With the reference file on, the next scan takes its reference from the file, so
            ' pixel 100 is 1100.
            Assert.Equal(1100.0F, gRefArray(0, 100))
        Finally
            gReferenceFileOn = 0
            gAutoScaleOnArray(1) = -1
        End Try
    End Sub

    <Fact>
    Public Sub ReferenceFileBrowseWithNoNameStartsInTheDataDirectory()
        Dim Err As Exception = Nothing
        Dim Chosen As String = Nothing
        ' The file is copied into the data directory so that a bare file name resolves there.
        File.Copy(P.WriteSpu("white.spu", New Single() {1}, New Single() {1}), Path.Combine(gstrDefaultDataPath, "white.spu"), True)
        P.Answer(Of MeasurePrefsDlg)(Sub(d)
                                         d.tbRCF.Text = ""
                                         Try
                                             ' The click runs inside the answer on the UI thread,
                                             ' so any exception is caught here and checked after
                                             ' the dialog closes.
                                             d.btnExpandRCF.PerformClick()
                                         Catch ex As Exception
                                             Err = ex
                                         End Try
                                         Chosen = d.tbRCF.Text
                                         d.DialogResult = DialogResult.Cancel
                                     End Sub)
        ' Queued after the preferences answer because the browse dialog opens from inside that
        ' dialog.
        P.AnswerFile("white.spu")
        P.UI(Sub() Main.miMeasurePrefs.PerformClick())
        Assert.Null(Err)
        ' The bare name typed into the file dialog comes back joined to the data directory.
        Assert.Equal(Path.Combine(gstrDefaultDataPath, "white.spu"), Chosen)
    End Sub

    <Fact>
    Public Sub HelpTopicsOpensTheHelpPageOfTheWorkingDirectory()
        Dim Viewer As String = Path.Combine(P.Dir, "viewer.sh")
        ' The script copies the file it is given to shown.htm in its working directory.
        File.WriteAllText(Viewer, "#!/bin/sh" & vbLf & "cp ""$1"" shown.htm" & vbLf)
        Process.Start("chmod", "+x " & Viewer).WaitForExit()
        ' MONO_HELP_VIEWER is pointed at the script so that the page opened by Help - Topics ends
        ' up in shown.htm.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Viewer)
        P.UI(Sub() Main.miTopics.PerformClick())
        P.WaitUntil(Function() File.Exists(Path.Combine(P.Dir, "shown.htm")))
        ' The copy may still be in progress, so the test waits for the closing html tag.
        P.WaitUntil(Function() File.ReadAllText(Path.Combine(P.Dir, "shown.htm")).Contains("</html>"))
        Assert.Contains("Measurement Preferences", File.ReadAllText(Path.Combine(P.Dir, "shown.htm")))
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Dim Version As String = Nothing
        P.Answer(Of Aboutform)(Sub(d)
                                   Version = d.lblAppVersion.Text
                                   d.Close()
                               End Sub)
        P.UI(Sub() Main.miAbout.PerformClick())
        Assert.Equal("version 3.0", Version)
    End Sub

    <Fact>
    Public Sub EraseClearsTheChartBackToTheWelcomeMessage()
        P.UI(Sub() Main.miNextScan.PerformClick())
        ' A scan and an overlay give the erase something to clear.
        P.UI(Sub() Main.miOverlayScan.PerformClick())
        P.Answer(Of ERASEFORM)(Sub(d) d.btnEraseOk.PerformClick())
        P.UI(Sub() Main.ClearMenu.PerformClick())
        ' The clearing may finish after the click returns, so the test waits for the flag to drop.
        P.WaitUntil(Function() Not gShowSpectra)
        Assert.Equal(gDefaultUserMsg, gstrUserMsg)
        Assert.Equal(0S, gSpectra(0).NumPoints)
        Assert.Equal(0S, gSpectra(1).NumPoints)
        Assert.Equal(0S, gNumOverlays)
    End Sub
End Class
