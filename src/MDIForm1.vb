Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Threading
Public Class MDIForm1

#Region "Windows Form Designer generated code "
  Public Sub New()
    MyBase.New()
    If m_vb6FormDefInstance Is Nothing Then
      m_vb6FormDefInstance = Me
    End If
    'This call is required by the Windows Form Designer.
    InitializeComponent()
  End Sub
#End Region
#Region "Upgrade Support "
  Private Shared m_vb6FormDefInstance As MDIForm1
  Private Shared m_InitializingDefInstance As Boolean
  ''' <summary>
  ''' Entry point. The named, manually reset EventWaitHandle acts as a single-instance guard. Only
  ''' the process that creates it (blNew True) runs the form; any later process shows a message and
  ''' exits.
  ''' </summary>
  <STAThread()> Public Shared Sub Main()
    Dim sAppName As String
    Dim frm As MDIForm1 = Nothing

    'remoting project. changed from file name to UniSpec to keep all source code the same
    sAppName = "PelreZoUniSpec"
    Try
      Dim blNew As Boolean
      ' blNew is set by the constructor and is False when another running process already owns a
      ' handle of this name.
      myGLOBAL.gEventHandle = New EventWaitHandle(True, EventResetMode.ManualReset, sAppName, blNew)
      If blNew Then
        Try
          frm = New MDIForm1
          Application.Run(frm)
        Catch ex As Exception
          MsgBox("Unhandled exception: " & ex.Message, MsgBoxStyle.OkOnly, "UniSpec")
          If Not IsNothing(frm) Then
            FILEUTIL.DebugLogWriteLineTS("MDIForm1.Main: " & ex.Message, myGLOBAL.ETrace.eNone)
            frm.Close()
            frm.Dispose()
          End If
        Finally
          ' Closing the handle on every exit path, including an unhandled exception in the form,
          ' lets a new instance start afterwards.
          myGLOBAL.gEventHandle.Close()
        End Try
      Else
        MsgBox("UniSpec is already running. Please use TaskBar to activate.", MsgBoxStyle.Information, "UniSpec")
      End If
    Catch ex As Exception
      ' Reached when the guard handle itself cannot be created or opened; the form is never shown
      ' in that case.
      MsgBox("Error detecting prior UniWin. Report err=" + ex.Message, MsgBoxStyle.Critical, "UniSpec")
    End Try
  End Sub

  ''' <summary>
  ''' Returns the shared form instance, creating one on first use. The constructor also stores the
  ''' first instance built any other way, so both routes give the same object.
  ''' </summary>
  Public Shared Property DefInstance() As MDIForm1
    Get
      If m_vb6FormDefInstance Is Nothing Then
        m_InitializingDefInstance = True
        m_vb6FormDefInstance = New MDIForm1
        m_InitializingDefInstance = False
      End If
      DefInstance = m_vb6FormDefInstance
    End Get

    Set(ByVal Value As MDIForm1)
      m_vb6FormDefInstance = Value
    End Set
  End Property
#End Region
#Region "Button Click Events"
  ''' <summary>
  ''' Auto scanning is stopped before a manual scan, so Timer1_Tick cannot start another NextScan
  ''' while this one runs.
  ''' </summary>
  Private Sub BtnScan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnNextScan.Click
    gStampTime = 0
    Call ACQUIRE.AutoScanOff()
    DefInstance.Show()
    Call ACQUIRE.NextScan()
    SetRawReflectanceAbsorbanceUI()
  End Sub
  ''' <summary>
  ''' Allocates all shared buffers, reads settings, opens the log and the kinetics temp files,
  ''' creates the chart surface and sets up the serial port. The order matters: ReadIni must run
  ''' before the values it loads are used for fonts, colour and the COM port.
  ''' </summary>
  Private Sub MDIForm1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    ' New T(n) gives n + 1 elements. Wave buffers hold indices 0..257, and spectra slots run
    ' 0..18.
    Dim nMaxWave As Short = 257
    Dim nNum As Integer
    Dim nMaxSpectra As Short = 18

    ' Slot numbers used below: 0 is the working/derived spectrum, 8 is dark, 9 is reference, and
    ' 10..16 are the ratio, NDI, experimental, derivative, integral, average and diagnostic
    ' kinetics views.
    gSpectra = New myGLOBAL.SpectraStruct(nMaxSpectra) {}
    gValY = New Short(nMaxWave) {}
    gDerivArray = New Single(nMaxWave) {}
    gRefArray = New Single(nMaxSpectra, nMaxWave) {}
    gDataArray = New Single(nMaxSpectra, nMaxWave) {}
    gWaveArray = New Single(nMaxSpectra, nMaxWave) {}
    gInstrumentWavelengths = New Single(256) {}
    gUseAverage = New Short(3) {}
    gAutoScaleOnArray = New Short(8) {}
    gManScaleMinYArray = New Single(8) {}
    gManScaleMaxYArray = New Single(8) {}
    gFormSPCArray = New Short(7) {}
    gTemparray = New Integer(nMaxWave) {}

    'init files
    Try
      ' If the working directory cannot be read, every later file in this method is placed under
      ' the fixed fallback path instead.
      gstrAppPath = IO.Directory.GetCurrentDirectory
    Catch ex As Exception
      gstrAppPath = "\FlashFX Disk"
    End Try
    gIndexReset = -1      'This is used on the first read-in of data. Used in
    'initialization of index marker position.

    'init array values, rest are 0
    gPrinterScale = 100
    gFormSPCArray(gkOnmdiform1) = 0
    gFormSPCArray(gkOnNormDiffForm) = gkNormDiffSPCNum
    gFormSPCArray(gkOnAverageForm) = gkAverageSPCNum
    gReqIntTime = 2000
    gReqNumtoa = 1
    gReqIntens = 0
    FILEUTIL.ReadIni()

    ' Runs after ReadIni, in the same way that DoSysParamDlg calls it right after changing
    ' gCoeffA..C.
    MATHUTIL.UseZeissCoeffs()

    Dim strMsg As String
    'open all temp files, close in closing of UniSpec / UniWin
    Try
      ' Zero means append to the existing debug log across sessions. Any other value copies the
      ' old log to debugOLD.txt and then starts a fresh one.
      If gnDebugLogOverwrite = 0 Then
        gswDebugLog = New System.IO.StreamWriter(gstrAppPath & "\debuglog.txt", True, System.Text.Encoding.GetEncoding(1252))
      Else
        If System.IO.File.Exists(gstrAppPath & "\debuglog.txt") Then
          Try
            ' A failed backup only warns; the log is still truncated on the next line.
            System.IO.File.Copy(gstrAppPath & "\debuglog.txt", gstrAppPath & "\debugOLD.txt", True)
          Catch ex As Exception
            MsgBox("Not enough room for backup copy of error log.", MsgBoxStyle.Information, "UniSpec")
          End Try
        End If
        gswDebugLog = New System.IO.StreamWriter(gstrAppPath & "\debuglog.txt", False, System.Text.Encoding.GetEncoding(1252))
      End If
      DebugLogWriteLineTS("***** starting UniWin version 3.0", ETrace.eNone)

    Catch ex As Exception
      strMsg = "Error openning debug log. May be write protected or in use by another program."
      MsgBox(strMsg, MsgBoxStyle.Exclamation, "UniSpec")
    End Try

    Try
      ' Each temp file opens in its own Try, so one locked file does not stop the others. A failed
      ' writer stays Nothing, and the Close calls in MDIForm1_Closed each sit in their own Try for
      ' that reason.
      gswRatio = New System.IO.StreamWriter(gstrAppPath & "\~Ratio.Tmp", False, System.Text.Encoding.GetEncoding(1252))
    Catch ex As Exception
      strMsg = "Error openning '~Ratio.Tmp'. May be write protected or in use by another program."
      MsgBox(strMsg, MsgBoxStyle.Exclamation, "UniSpec")
      strMsg = String.Format("MDIForm1.Load: error openning ~Ratio.tmp err={0}", ex.Message)
      Call DebugLogWriteLine(strMsg, ETrace.eBreif)
    End Try

    Try
      gswNormDif = New System.IO.StreamWriter(gstrAppPath & "\~NormDif.Tmp", False, System.Text.Encoding.GetEncoding(1252))
    Catch ex As Exception
      strMsg = "Error openning '~NormDif.Tmp'. May be write protected or in use by another program."
      MsgBox(strMsg, MsgBoxStyle.Exclamation, "UniSpec")
      strMsg = String.Format("MDIForm1.Load: error openning ~NormDif.tmp err={0}", ex.Message)
      Call DebugLogWriteLine(strMsg, ETrace.eBreif)
    End Try

    Try
      gswExper = New System.IO.StreamWriter(gstrAppPath & "\~Exper.Tmp", False, System.Text.Encoding.GetEncoding(1252))
    Catch ex As Exception
      strMsg = "Error openning '~Exper.Tmp'. May be write protected or in use by another program."
      MsgBox(strMsg, MsgBoxStyle.Exclamation, "UniSpec")
      strMsg = String.Format("MDIForm1.Load: error openning ~Exper.tmp err={0}", ex.Message)
      Call DebugLogWriteLine(strMsg, ETrace.eBreif)
    End Try

    Try
      gswDeriv = New System.IO.StreamWriter(gstrAppPath & "\~Deriv.Tmp", False, System.Text.Encoding.GetEncoding(1252))
    Catch ex As Exception
      strMsg = "Error openning '~Deriv.Tmp'. May be write protected or in use by another program."
      MsgBox(strMsg, MsgBoxStyle.Exclamation, "UniSpec")
      strMsg = String.Format("MDIForm1.Load: error openning ~Deriv.tmp err={0}", ex.Message)
      Call DebugLogWriteLine(strMsg, ETrace.eBreif)
    End Try

    Try
      gswInteg = New System.IO.StreamWriter(gstrAppPath & "\~Integ.Tmp", False, System.Text.Encoding.GetEncoding(1252))
    Catch ex As Exception
      strMsg = "Error openning '~Integ.Tmp'. May be write protected or in use by another program."
      MsgBox(strMsg, MsgBoxStyle.Exclamation, "UniSpec")
      strMsg = String.Format("MDIForm1.Load: error openning ~Integ.tmp err={0}", ex.Message)
      Call DebugLogWriteLine(strMsg, ETrace.eBreif)
    End Try

    Try
      gswAve = New System.IO.StreamWriter(gstrAppPath & "\~Average.Tmp", False, System.Text.Encoding.GetEncoding(1252))
    Catch ex As Exception
      strMsg = "Error openning '~Average.Tmp'. May be write protected or in use by another program."
      MsgBox(strMsg, MsgBoxStyle.Exclamation, "UniSpec")
      strMsg = String.Format("MDIForm1.Load: error openning ~Average.tmp err={0}", ex.Message)
      Call DebugLogWriteLine(strMsg, ETrace.eBreif)
    End Try

    Try
      gswDiag = New System.IO.StreamWriter(gstrAppPath & "\~Diagnost.Tmp", False, System.Text.Encoding.GetEncoding(1252))
    Catch ex As Exception
      strMsg = "Error openning '~Diagnost.Tmp'. May be write protected or in use by another program."
      MsgBox(strMsg, MsgBoxStyle.Exclamation, "UniSpec")
      strMsg = String.Format("MDIForm1.Load: error openning ~Diagnost.tmp err={0}", ex.Message)
      Call DebugLogWriteLine(strMsg, ETrace.eBreif)
    End Try

    'have to set up paint event here
    'initialize backcolor
    Select Case gBackgroundColor
      ' Only the exact string "Yello" selects yellow; any other value, including an empty one,
      ' gives white.
      Case "Yello"
        pbSpectraChart.BackColor = Color.Yellow
      Case Else
        pbSpectraChart.BackColor = Color.White
    End Select

    ' The chart picture box is not created by the designer, so its handlers are wired here and it
    ' is added to Controls at run time.
    AddHandler pbSpectraChart.Click, AddressOf SpectraChart_Click
    AddHandler pbSpectraChart.MouseDown, AddressOf SpectraChart_MouseDown
    AddHandler pbSpectraChart.Paint, AddressOf SpectraChart_Paint

    ' Added after ButtonPanel, so it gets a higher child index and sits behind the panel; the
    ' button panel stays visible on top of the chart.
    Me.Controls.Add(pbSpectraChart)

    'now init the size of the picture box.
    nNum = ClientSize.Height
    ' Below 392 px of client height, gLargeScreen chooses between a fixed 640x392 chart and a
    ' 240x220 chart with a 7 pt variable font. MDIForm1_Resize later replaces these bounds with
    ' the client rectangle.
    If nNum < 392 Then
      'may not have room to draw with large fonts..
      'use small fonts if this is true!
      If gLargeScreen <> 0 Then
        nNum = 392
        pbSpectraChart.Bounds = New Rectangle(0, 0, 640, nNum)

        gFixedFont = New Font("Arial", 11, FontStyle.Regular)
        gVarFont = New Font("Arial", 11, FontStyle.Regular)
      Else
        pbSpectraChart.Bounds = New Rectangle(0, 0, 240, 220)
        gFixedFont = New Font("Arial", 11, FontStyle.Regular)
        gVarFont = New Font("Arial", 7, FontStyle.Regular)
      End If
    Else
      pbSpectraChart.Bounds = Me.ClientRectangle
      gFixedFont = New Font("Arial", 11, FontStyle.Regular)
      gVarFont = New Font("Arial", 11, FontStyle.Regular)
    End If

    'init flag used in autoscaling of chart.

    gProgramInit = 0

    'setup for serial ops.
    Try
      SetDefCommParams(gnPort)
    Catch ex As Exception
      strMsg = String.Format("MDIForm1.Load: error set def com params. err={0}", ex.Message)
      Call DebugLogWriteLine(strMsg, ETrace.eBreif)
    End Try

    gIndexReset = -1      'This is used on the first read-in of data. Used in
    ' No ini file was found, so the detector coefficients are still unset; the system parameter
    ' dialog is forced open before any scan.
    If gIniFound = False Then
      'show the system parameters dialog
      MsgBox("Before accurate wavelengths can be displayed on the spectrometer,the detector coeffiecients from the included calibration sheet must be entered into the System Parameter Dialog.", MsgBoxStyle.Information, "UniSpec")
      DoSysParamDlg()
    End If

  End Sub

  ''' <summary>
  ''' Draws either the chart or gstrUserMsg when gShowSpectra is False. gGrfx is pointed at this
  ''' paint's Graphics, which is valid only while this handler runs.
  ''' </summary>
  Private Sub SpectraChart_Paint(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.PaintEventArgs)

    Dim g As Graphics = e.Graphics
    Dim myDrawFont As Font
    Dim myBrush As Brush
    Dim strTemp As String
    Dim nTempWidth As Integer
    Dim nTempErrorWidth As Integer

    myDrawFont = New Font("Arial", 10, FontStyle.Bold)
    myBrush = New SolidBrush(Color.Black)

    strTemp = "Auto Scan in Progress"
    nTempWidth = g.MeasureString(strTemp, myDrawFont).Width
    nTempErrorWidth = g.MeasureString(gstrUserMsg, myDrawFont).Width


    'set the global to our graphic in preparation for drawing the lines
    gGrfx = g
    g.Clear(pbSpectraChart.BackColor)
    If gShowSpectra = True Then
      Try
        Call CHART.ShowSpectra(g, gnMainViewSpectraNumber, gstrMainViewXLabel)
        'if autoscanning is on, tell user
        If Timer1.Enabled = True Then
          ' The auto-scan notice is right-aligned to the current slot's grid edge, and is shown
          ' only while Timer1 is running.
          g.DrawString(strTemp, myDrawFont, myBrush, gSpectra(gnSPCNum).RightGridPos - nTempWidth, 0)
        End If
      Catch ex As Exception
        strTemp = String.Format("Paint: {0}", ex.ToString)
        Call DebugLogWriteLine(strTemp, ETrace.eBreif)

        g.Clear(pbSpectraChart.BackColor)
        g.DrawString("Error drawing chart.", myDrawFont, myBrush, 20, 20)
      End Try
    Else
      'check out getting size of displayed message in pixels and then decide if more than 1 line.
      If nTempErrorWidth > pbSpectraChart.Bounds.Width Then
        'then display message in 2 lines.
        Dim nWidth As Integer
        Dim nIndex As Integer
        Dim strOne As String
        Dim strTwo As String

        ' The midpoint is a Double rounded to even on assignment. Example: length 27 gives 13.5,
        ' which rounds to 14; length 25 gives 12.5, which rounds to 12.
        nIndex = gstrUserMsg.Length / 2
        ' Searches forward at most 11 characters for a space. If none is found, the split falls
        ' mid-word at the last index checked.
        For nWidth = 0 To 10
          If gstrUserMsg.Chars(nIndex) = " " Then
            Exit For
          Else
            'search till find space
            nIndex = nIndex + 1
          End If
        Next nWidth
        ' The second line starts with the space itself, because Substring(nIndex) includes the
        ' character at nIndex.
        strOne = gstrUserMsg.Substring(0, nIndex)
        strTwo = gstrUserMsg.Substring(nIndex)
        g.DrawString(strOne, myDrawFont, myBrush, 0, 20)
        g.DrawString(strTwo, myDrawFont, myBrush, 0, 40)
      Else
        g.DrawString(gstrUserMsg, myDrawFont, myBrush, 0, 20)
      End If

    End If
    Cursor.Current = Cursors.Default
    myDrawFont.Dispose()
    myBrush.Dispose()

  End Sub

  ''' <summary>
  ''' Writes the ini first so settings survive even if a later close step fails. Each writer is
  ''' closed in its own Try, so one Nothing or failed stream does not skip the rest.
  ''' </summary>
  Private Sub MDIForm1_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
    'write current data,
    WriteIni()
    'close all files
    Try
      gswRatio.Close()
    Catch ex As Exception
    End Try
    Try
      gswNormDif.Close()
    Catch ex As Exception
    End Try
    Try
      gswExper.Close()
    Catch ex As Exception
    End Try
    Try
      gswDeriv.Close()
    Catch ex As Exception
    End Try
    Try
      gswInteg.Close()
    Catch ex As Exception
    End Try
    Try
      gswAve.Close()
    Catch ex As Exception
    End Try
    Try
      gswDiag.Close()
    Catch ex As Exception
    End Try

    'close reference file?
    Try
      ' The lamp-off command has to go out before the port is disposed two lines below; reversing
      ' the order would leave the light on.
      If gReqIntens > 0 Then
        'then the light was left on, turn it off.
        gReqIntens = 0
        gIntensity = gReqIntens
        SendScanParameters()
      End If


      SerialPort.Dispose()
      SerialPort = Nothing
    Catch ex As Exception
    End Try

    'write out trace if writing to file
    Try
      ' The debug log is closed last so the earlier shutdown steps can still write to it. The
      ' blank line separates sessions when the log is appended.
      DebugLogWriteLineTS("MDIForm1_Closed: UniWin 3.0", ETrace.eNone)
      gswDebugLog.WriteLine()     'blank line separates sessions
      gswDebugLog.Flush()
      gswDebugLog.Close()
    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Toggles the shutter with a one-byte command: 16 closes it, 32 opens it. miSetupShutter_Click
  ''' repeats this logic, so any change has to be made in both handlers.
  ''' </summary>
  Public Sub Shutter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnShutter.Click
    Try
      Dim ByteArray() As Byte        'position 0 gets intens byte,1 gets the time info bytes
      Dim strErr As String
      Try
        ByteArray = New Byte(0) {}      'only needs one byte for intensity

        'make sure instrument is connected
        If gUniInited = False Then
          ' If the instrument has not been initialised yet, it is connected first. Nothing is sent
          ' when gBadConnection is set.
          Call MMSPCAcqire(gkTempSPCNum)
        End If

        If gBadConnection = False Then
          'toggle for shutter.
          gCloseShutter = Not gCloseShutter
          'close or open
          If gCloseShutter <> 0 Then
            miShutter.Text = "Open shutter"
            btnShutter.Text = "Shutter Closed"

            'write the byte to the serial port
            'for now do a one stop bit and no parity check
            DebugLogWriteLineTS("btnShutter_Click: sending close", ETrace.eVerbose)
            ByteArray(0) = EUniSpecCommands.eCloseShutter
            SerialPort.Write(ByteArray, 0, 1)
          Else
            miShutter.Text = "Close shutter"
            btnShutter.Text = "Shutter Open"

            DebugLogWriteLineTS("btnShutter_Click: sending open", ETrace.eVerbose)
            ByteArray(0) = EUniSpecCommands.eOpenShutter
            SerialPort.Write(ByteArray, 0, 1)
          End If
        End If
      Catch ex As Exception
        strErr = String.Format("btnShutter_Click: Serial port err={0}", ex.Message)
        Call DebugLogWriteLine(strErr, ETrace.eBreif)
      End Try
    Finally
    End Try
  End Sub

  Public Sub ClearMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ClearMenu.Click
    ERASEFORM.DefInstance.Width = 300
    ERASEFORM.DefInstance.Height = 150
    ERASEFORM.DefInstance.Show()
  End Sub

  ''' <summary>
  ''' Drives auto scanning. With gAutoScanDelay zero it scans on every tick. Otherwise CycleStart
  ''' holds the start time of the current cycle in seconds since midnight, and zero means "scan now
  ''' and start a new cycle". Ticks in between only retune Timer1.Interval and return without
  ''' scanning.
  ''' </summary>
  Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
    'timer1 is used for auto scanning. It is off by default (set in form load event
    Dim fTime As Single
    ' Static, so it keeps its value across ticks; zero is the "no cycle running" marker that lets
    ' the tick fall through to the scan below.
    Static CycleStart As Single
    'changes: there is a change in behavior.
    '2nd change: always do a scan at the top of the minute, set marker.
    ' gAutoScanDelay contains the number in seconds to elapse.
    ' CycleStart contains the time to start scanning, and must be a minute random, ie 30 seconds after the 1 minute mark

    If gAutoScanDelay <> 0 Then
      'time CycleStart is the number of seconds past noon, therefore must cope with midnight also.
      'check Timer1.Interval and not gautoscandelay. 
      If CycleStart = 0 Then
        Dim lTimeStart As Double
        ' Busy-waits until the whole-second part of Timer changes, so each cycle starts on a
        ' second boundary. This blocks the UI thread for up to one second.
        lTimeStart = Int(DateAndTime.Timer)
        '     waits till next second before setting CycleStart
        Do While lTimeStart = Int(DateAndTime.Timer)
        Loop

        CycleStart = DateAndTime.Timer
      Else
        'fTime is the time in seconds since the 30 second mark
        fTime = DateAndTime.Timer
        'check for wrap, midnight
        fTime = fTime - CycleStart
        ' Timer restarts at zero at midnight, so a negative difference gets one day (86400 s)
        ' added. Example: CycleStart = 86399, Timer = 4 gives -86395 + 86400 = 5 s elapsed.
        If fTime < 0 Then
          fTime = fTime + 86400
        End If
        'if enough time left, reset timer interval to 1000ms
        'only check for the minute when very close to it.
        If fTime < (gAutoScanDelay - 1.5) Then
          ' More than 1.5 s left: keep polling once a second. Within the last 1.5 s the interval
          ' is cut to land about 300 ms before the deadline. Example with a 10 s delay and fTime =
          ' 8.7: (10 - 8.7) * 1000 - 300 = 1000 ms.
          Timer1.Interval = 1000
          Exit Sub
        ElseIf fTime < gAutoScanDelay Then
          'else, divide up time.
          If ((gAutoScanDelay - fTime) < (65.535)) And (gAutoScanDelay - fTime - 0.3) > 0 Then
            'and then start scanning
            Timer1.Interval = (gAutoScanDelay - fTime) * 1000 - 300
          Else
            ' The 65.535 bound keeps the computed interval below 65535 ms. When the remaining time
            ' is outside that window, or under 0.3 s, the next tick is asked for in 1 ms.
            Timer1.Interval = 1      'time is not this, its more
          End If
        Else
          'if fTime is greater than gAutoScanDelay, it means it will occur on the next time
          Timer1.Interval = 1        'time is not this, its more
        End If
        ' Clearing CycleStart makes the next tick take the CycleStart = 0 path: it waits for the
        ' second boundary, restarts the cycle and then scans.
        CycleStart = 0
        Exit Sub
      End If
    End If

    ' Reached only when a cycle is being started (or no delay is set), so every auto scan is
    ' preceded by a repaint.
    pbSpectraChart.Refresh()

    NextScan()
  End Sub
#End Region

  Private Sub MDIForm1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
  End Sub

#Region "Menu Click Events"
  Private Sub miParams_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miInstrumentParams.Click
    DoSysParamDlg()
  End Sub
  Private Sub miNextScan_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miNextScan.Popup
    miNextScan_Click(sender, e)
  End Sub

  Private Sub miNextScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miNextScan.Click
    DefInstance.Show()
    SelectRoutine(Asc("N"), "")
    SetRawReflectanceAbsorbanceUI()
  End Sub
  Private Sub miControls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewControls.Click
    If ButtonPanel.Visible = True Then
      ButtonPanel.Visible = False
      miViewControls.Checked = False
    Else
      ButtonPanel.Visible = True
      miViewControls.Checked = True
    End If
  End Sub
  Private Sub miReferenceScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miReferenceScan.Click
    DefInstance.Show()
    SelectRoutine(Asc("R"), "")

    miViewRaw.Checked = False
    miViewReflectance.Checked = False
    miViewAbsorbance.Checked = False
    miViewDark.Checked = False
    miViewReference.Checked = True

    gViewReflectanceOn = 0    'set the reflectance flag off
    btnToggleRawView.Text = "Raw Data On"
  End Sub

  Private Sub BtnReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReferenceScan.Click
    Call ACQUIRE.AutoScanOff()
    DefInstance.Show()
    Call ACQUIRE.ReferenceScan()

    miViewRaw.Checked = False
    miViewReflectance.Checked = False
    miViewAbsorbance.Checked = False
    miViewDark.Checked = False
    miViewReference.Checked = True


    gViewReflectanceOn = 0    'set the reflectance flag off
    btnToggleRawView.Text = "Raw Data On"
  End Sub
  Private Sub miDarkScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDarkScan.Click
    DefInstance.Show()
    SelectRoutine(Asc("D"), "")

    miViewRaw.Checked = False
    miViewReflectance.Checked = False
    miViewAbsorbance.Checked = False
    miViewDark.Checked = True
    miViewReference.Checked = False

    gViewReflectanceOn = 0    'set the reflectance flag off
    btnToggleRawView.Text = "Raw Data On"
  End Sub
  Private Sub BtnDarkscan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDarkScan.Click
    Call ACQUIRE.AutoScanOff()
    DefInstance.Show()
    Call ACQUIRE.DarkScan()

    miViewRaw.Checked = False
    miViewReflectance.Checked = False
    miViewAbsorbance.Checked = False
    miViewDark.Checked = True
    miViewReference.Checked = False


    gViewReflectanceOn = 0    'set the reflectance flag off
    btnToggleRawView.Text = "Raw Data On"
  End Sub
  Private Sub miOverlayScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOverlayScan.Click
    SelectRoutine(Asc("O"), "")
    SetRawReflectanceAbsorbanceUI()
  End Sub

  Private Sub BtnOverlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOverlayScan.Click
    gStampTime = 0
    Call ACQUIRE.AutoScanOff()
    Call ACQUIRE.OverlayScan()
    DefInstance.Show()
    SetRawReflectanceAbsorbanceUI()
  End Sub
  Private Sub miRawData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewRaw.Click
    ' Slots 8 and above are dark, reference and kinetics data, so raw, reflectance and absorbance
    ' views fall back to slot 0 for them.
    If gnSPCNum >= gkDarkSPCNum Then
      gnMainViewSpectraNumber = 0
    Else
      gnMainViewSpectraNumber = gnSPCNum
    End If

    gMarkerToView = gnMainViewSpectraNumber
    gstrMainViewXLabel = ""
    gFormSPCArray(gkOnmdiform1) = gnSPCNum

    'now cal the reflectance and absorbance of the data, using ref corr,dark,and ref...
    'for now I do it everytime the button is pressed.

    'set the reflectance flag off
    gViewReflectanceOn = 0
    gViewAbsorbanceOn = 0
    SetRawReflectanceAbsorbanceUI()
    pbSpectraChart.Refresh()
  End Sub

  Private Sub miReflectance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewReflectance.Click
    'set the form array to the main chart.
    If gnSPCNum >= gkDarkSPCNum Then
      gnMainViewSpectraNumber = 0
    Else
      gnMainViewSpectraNumber = gnSPCNum
    End If
    gMarkerToView = gnMainViewSpectraNumber
    gstrMainViewXLabel = ""
    gFormSPCArray(gkOnmdiform1) = gnSPCNum

    'now cal the reflectance and absorbance of the data, using ref corr,dark,and ref...
    'for now I do it everytime the button is pressed.

    'set the reflectance flag if not alrerady set
    gViewReflectanceOn = -1
    gViewAbsorbanceOn = 0
    SetRawReflectanceAbsorbanceUI()
    pbSpectraChart.Refresh()
  End Sub

  Private Sub miAbsorbance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewAbsorbance.Click
    'set the form array to the main chart.
    If gnSPCNum >= gkDarkSPCNum Then
      gnMainViewSpectraNumber = 0
    Else
      gnMainViewSpectraNumber = gnSPCNum
    End If
    gMarkerToView = gnMainViewSpectraNumber
    gstrMainViewXLabel = ""
    gFormSPCArray(gkOnmdiform1) = gnSPCNum
    'now cal the reflectance and absorbance of the data, using ref corr,dark,and ref...
    'for now I do it everytime the button is pressed.

    'set the refelctance flag if not alrerady set
    gViewReflectanceOn = -1
    gViewAbsorbanceOn = -1

    SetRawReflectanceAbsorbanceUI()

    pbSpectraChart.Refresh()
  End Sub
  ''' <summary>
  ''' Forces slot 8's autoscale flag to -1 for this view only. Refresh paints synchronously, so the
  ''' forced value applies to this one paint and the saved flag is restored afterwards.
  ''' </summary>
  Private Sub miDarkView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewDark.Click
    'save the status of the autoscale flag for that view
    Dim nTemp As Short
    nTemp = gAutoScaleOnArray(MATHUTIL.FormFromSPCNum(gkDarkSPCNum))
    'force autoscale off for display. restore when leave this view
    gAutoScaleOnArray(MATHUTIL.FormFromSPCNum(gkDarkSPCNum)) = -1
    gnMainViewSpectraNumber = gkDarkSPCNum
    gMarkerToView = gkDarkSPCNum
    gstrMainViewXLabel = ""

    'set the reflectance flag if not alrerady set
    gViewReflectanceOn = 0
    gViewAbsorbanceOn = 0
    SetRawReflectanceAbsorbanceUI()
    CheckViewItem(miViewDark)
    pbSpectraChart.Refresh()
    gAutoScaleOnArray(MATHUTIL.FormFromSPCNum(gkDarkSPCNum)) = nTemp
  End Sub
  ''' <summary>
  ''' Same forced-autoscale pattern as the dark view, applied to the reference in slot 9.
  ''' </summary>
  Private Sub miReferenceView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewReference.Click
    Dim nTemp As Short
    nTemp = gAutoScaleOnArray(MATHUTIL.FormFromSPCNum(gkRefSPCNum))
    gAutoScaleOnArray(MATHUTIL.FormFromSPCNum(gkRefSPCNum)) = -1
    gnMainViewSpectraNumber = gkRefSPCNum
    gMarkerToView = gkRefSPCNum
    gstrMainViewXLabel = ""

    'set the refelctance flag if not alrerady set
    gViewReflectanceOn = 0
    gViewAbsorbanceOn = 0
    SetRawReflectanceAbsorbanceUI()
    CheckViewItem(miViewReference)
    pbSpectraChart.Refresh()
    gAutoScaleOnArray(MATHUTIL.FormFromSPCNum(gkRefSPCNum)) = nTemp
  End Sub

  Private Sub btnPrefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrefs.Click
    miMeasurePrefs_Click(sender, e)
  End Sub

  ''' <summary>
  ''' Edits auto-scan and auto-save settings. The combo text holds the full path; it is split into
  ''' gstrDefaultDataPath and gstrDefaultDataFilename when OK is pressed.
  ''' </summary>
  Private Sub miAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAuto.Click
    Dim ADlg As New AutoPrefsDlg
    Dim nIndex As Integer
    Dim nCount As Integer
    ADlg.rbAskForFileName.Checked = True
    ADlg.udDefaultDirectory.Text = gstrDefaultDataPath & "\" & gstrDefaultDataFilename
    ADlg.udDefaultDirectory.Items.Clear()
    'fill dropdown list with directories,all ending in default filename
    nCount = gPathArrayList.Count
    If nCount > 0 Then
      For nIndex = 0 To (nCount - 1)
        ADlg.udDefaultDirectory.Items.Add(gPathArrayList.Item(nIndex) & "\" & gstrDefaultDataFilename)
      Next
    End If


    ADlg.udScanDelay.Value = gAutoScanDelay
    ADlg.ckbxAutoSave.Checked = (gAutoSaveOn <> 0)
    ADlg.rbAskForFileName.Checked = (gUserSuppliedName <> 0)
    ADlg.rbUsePrefix.Checked = Not gUserSuppliedName
    ADlg.tbFilePrefix.Text = gAutoSaveNamePrefix

    ' With auto-save off, the naming options are disabled but keep their loaded values.
    If gAutoSaveOn = 0 Then
      ADlg.rbAskForFileName.Enabled = False
      ADlg.rbUsePrefix.Enabled = False
      ADlg.tbFilePrefix.Enabled = False
    End If

    If ADlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
      'change default directory to dir of new file.
      gstrDefaultDataPath = System.IO.Path.GetDirectoryName(ADlg.udDefaultDirectory.Text)
      gstrDefaultDataFilename = System.IO.Path.GetFileName(ADlg.udDefaultDirectory.Text)

      ' The newest directory goes to the front of the history list that fills the dropdown next
      ' time.
      gPathArrayList.Insert(0, gstrDefaultDataPath)
      gAutoScanDelay = ADlg.udScanDelay.Value
      gUserSuppliedName = ADlg.rbAskForFileName.Checked
      ' Changing the prefix restarts auto-save numbering at 0; keeping the same prefix continues
      ' the existing sequence.
      If ADlg.tbFilePrefix.Text <> gAutoSaveNamePrefix Then
        gAutoSaveNamePrefix = ADlg.tbFilePrefix.Text
        gAutoSaveIndex = 0
      End If
      gAutoSaveOn = ADlg.ckbxAutoSave.Checked
      WriteIni()
    End If

    'restore marker to view
    gMarkerToView = -1
    pbSpectraChart.Refresh()

  End Sub

  ''' <summary>
  ''' Loads all eight view scale settings into the combo box and reads them back by each item's own
  ''' nFormIndex. The combo must therefore hold exactly eight items.
  ''' </summary>
  Private Sub miMeasurePrefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMeasurePrefs.Click
    Dim MDlg As New MeasurePrefsDlg
    Dim nFormIndex As Integer
    Dim ys As YScaleStructure
    'setup form
    'puts the form name in the combo box, along with the form index to form data.
    MDlg.cbxView.Items.Add(New YScaleStructure("Main", 0, gAutoScaleOnArray(0), gManScaleMinYArray(0), gManScaleMaxYArray(0)))
    MDlg.cbxView.Items.Add(New YScaleStructure("Ratio", 1, gAutoScaleOnArray(1), gManScaleMinYArray(1), gManScaleMaxYArray(1)))
    MDlg.cbxView.Items.Add(New YScaleStructure("NDI", 2, gAutoScaleOnArray(2), gManScaleMinYArray(2), gManScaleMaxYArray(2)))
    MDlg.cbxView.Items.Add(New YScaleStructure("Experimental", 3, gAutoScaleOnArray(3), gManScaleMinYArray(3), gManScaleMaxYArray(3)))
    MDlg.cbxView.Items.Add(New YScaleStructure("Derivative", 4, gAutoScaleOnArray(4), gManScaleMinYArray(4), gManScaleMaxYArray(4)))
    MDlg.cbxView.Items.Add(New YScaleStructure("Integral", 5, gAutoScaleOnArray(5), gManScaleMinYArray(5), gManScaleMaxYArray(5)))
    MDlg.cbxView.Items.Add(New YScaleStructure("Average", 6, gAutoScaleOnArray(6), gManScaleMinYArray(6), gManScaleMaxYArray(6)))
    MDlg.cbxView.Items.Add(New YScaleStructure("Diagnostic", 7, gAutoScaleOnArray(7), gManScaleMinYArray(7), gManScaleMaxYArray(7)))

    MDlg.udIntegrationTime.Value = gIntegTime / 10    'NOTE: stored as 10ms units internally.
    MDlg.udScansToAverage.Value = gNumToAverage
    MDlg.udIntensity.Value = gIntensity / 10        'stored internally as 10 units (vs. 1 in UI)
    MDlg.tbRCF.Text = gstrReferenceFileName
    MDlg.ckbxRCF.Checked = (gReferenceFileOn <> 0)

    If MDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

      ' Each item carries its own form index, so values are written back to the right slot even if
      ' the list order changes.
      For nFormIndex = 0 To 7        'for all 8 forms
        ys = MDlg.cbxView.Items.Item(nFormIndex)
        gAutoScaleOnArray(ys.nFormIndex) = ys.nAutoOn
        gManScaleMinYArray(ys.nFormIndex) = ys.nMin
        gManScaleMaxYArray(ys.nFormIndex) = ys.nMax
      Next

      'do checks to see if the prefs have changed from previous values
      gReqIntTime = MDlg.udIntegrationTime.Value * 10
      gReqNumtoa = MDlg.udScansToAverage.Value
      gReqIntens = MDlg.udIntensity.Value * 10        'stored internally as 10 units (vs. 1 in UI)

      ' Scan parameters are sent to the instrument only when integration time, averaging or
      ' intensity has actually changed.
      If (gIntegTime <> gReqIntTime) Or (gNumToAverage <> gReqNumtoa) Or (gIntensity <> gReqIntens) Then
        Call SetRequestedScanParams()        'must call after setting the requested values, etc
      End If

      gReferenceFileOn = MDlg.ckbxRCF.Checked
      gstrReferenceFileName = MDlg.tbRCF.Text

      'write to ini
      WriteIni()
    End If
    'clear marker/gridline flag
    gMarkerToView = -1
    pbSpectraChart.Refresh()
  End Sub

  Private Sub miSaveData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSaveData.Click
    Dim nTemp As Short
    nTemp = gnMainViewSpectraNumber
    Call FILEUTIL.SaveFile(nTemp)
    gnMainViewSpectraNumber = nTemp
  End Sub

  ''' <summary>
  ''' Once a file is chosen, resets the overlay count and working slot to 0 before reading.
  ''' gnValidSpectra nonzero is the sign that the file was read; after that the view is forced to
  ''' raw, since reflectance is recomputed from raw data when painting.
  ''' </summary>
  Private Sub miReadData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miReadData.Click
    Dim DLG As New OpenFileDialog()
    DLG.InitialDirectory = gstrDefaultDataPath
    DLG.FileName = gstrDefaultDataFilename
    DLG.Filter = "UniSpec Files (*.spu)|*.spu|All files (*.*)|*.*"
    If DLG.ShowDialog() = Windows.Forms.DialogResult.OK Then
      gNumOverlays = 0
      gnSPCNum = 0
      gStartSPCNum = 0

      'handle file name and path.
      gSpectra(gnSPCNum).FileName = DLG.FileName

      ReadFile(gnSPCNum)
      If gnValidSpectra <> 0 Then
        'when reading data, make sure data is drawn as date is drawn, not reflectance, hence reset the flag
        'reflectance gets drawn during paint based off of raw data.
        gViewReflectanceOn = 0        'set the Reflectance flag off
        gViewAbsorbanceOn = 0
        SetRawReflectanceAbsorbanceUI()

        SelectActiveChart(gnSPCNum)
        CalculateIndexValues()
        gNumOverlays = 1
      End If
      pbSpectraChart.Refresh()
    Else
      'set marker back to old value, no file was read in
      gMarkerToView = -1
      pbSpectraChart.Refresh()
    End If

  End Sub

  Private Sub btnToggleRawView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToggleRawView.Click
    'first toggle flag and change label
    gViewReflectanceOn = Not gViewReflectanceOn
    SetRawReflectanceAbsorbanceUI()
    gFormSPCArray(gkOnmdiform1) = gnSPCNum
    gMarkerToView = gnSPCNum
    pbSpectraChart.Refresh()
  End Sub
  Private Sub miSetupShutter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miShutter.Click
    Try
      Dim ByteArray() As Byte        'position 0 gets intens byte,1 gets the time info bytes
      Dim strErr As String
      Try
        ByteArray = New Byte(0) {}      'only needs one byte for intensity

        'make sure instrument is connected
        If gUniInited = False Then
          Call MMSPCAcqire(gkTempSPCNum)
        End If

        If gBadConnection = False Then
          'toggle for shutter.
          gCloseShutter = Not gCloseShutter
          'close or open
          If gCloseShutter <> 0 Then

            miShutter.Text = "Open shutter"
            btnShutter.Text = "Shutter Closed"

            'write the byte to the serial port
            'for now do a one stop bit and no parity check
            DebugLogWriteLineTS("miShutter_Click: sending close", ETrace.eVerbose)
            ByteArray(0) = EUniSpecCommands.eCloseShutter
            SerialPort.Write(ByteArray, 0, 1)
          Else
            miShutter.Text = "Close shutter"
            btnShutter.Text = "Shutter Open"

            DebugLogWriteLineTS("miShutter_Click: sending open", ETrace.eVerbose)
            ByteArray(0) = EUniSpecCommands.eOpenShutter
            SerialPort.Write(ByteArray, 0, 1)
          End If
        End If
      Catch ex As Exception
        strErr = String.Format("miShutter_Click: Serial port err={0}", ex.Message)
        Call DebugLogWriteLine(strErr, ETrace.eBreif)
      End Try
    Finally
    End Try

  End Sub
  ''' <summary>
  ''' The auto-scan timer is stopped before closing so no tick can start a scan during shutdown.
  ''' </summary>
  Private Sub miExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExit.Click
    'currently UniSpec exits when close button is pushed.
    'UniSpec cannot be reopenned.
    'check auto scan flag, if on shut off before calling...
    Timer1.Enabled = False
    DefInstance.Close()
  End Sub

  Private Sub miPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPrint.Click
    'initialize the scale to what we currently have saved
    PrinterForm.DefInstance.udPrintScaling.Value = gPrinterScale
    PrinterForm.DefInstance.ShowDialog()
  End Sub

  Private Sub miReadOverlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miReadOverlay.Click
    SelectRoutine(Asc("L"), "")
  End Sub

  Private Sub miAutoScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAutoScan.Click
    If miAutoScan.Checked = True Then
      AutoScanOff()
      gMarkerToView = -1
      pbSpectraChart.Refresh()
    Else
      AutoScanOn()
    End If
  End Sub

  Private Sub btnAutoScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoScan.Click
    If miAutoScan.Checked = True Then
      AutoScanOff()
      gMarkerToView = -1
      pbSpectraChart.Refresh()
    Else
      AutoScanOn()
    End If
  End Sub
  Private Sub miAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAbout.Click
    Aboutform.DefInstance.ShowDialog()
    Cursor.Current = Cursors.Default   'set the cursor back to default.
  End Sub
#End Region
#Region "Data Processing Routines "
  'file math functions
  'derivative function

  Private Sub miPDataDerivative_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPDataDerivative.Click
    'do derivative of current data
    '1) ask if dark corrected yes/no
    '2) if dark, ask if corrected for ref, also use current info yes/no
    '3) compute derivative, put in palce of current, move overlays down if present
    '4) compute deriv and save into spu 1 
    Dim nTemp, nStart, nEnd As Short

    Try
      ' Works on the current slot gnSPCNum and writes the derivative into slot 0, then switches
      ' the view to slot 0 in raw mode.
      If gnValidSpectra <> 0 Then
        'prepare range args, go from 1 to end
        nStart = 1
        ' The central range 1..NumPoints-2 leaves the first and last points to be copied from
        ' their neighbours after the calculation.
        nEnd = gSpectra(gnSPCNum).NumPoints - 2
        ' Only the first derivative (gDerivnumber = 0) in reflectance view converts the data
        ' first. Later derivatives differentiate the previous result as it stands.
        If (gViewReflectanceOn And (gDerivnumber = 0)) Then  'only do on the 1st derivative
          'convert to reffectance
          If Not gViewAbsorbanceOn Then
            For nTemp = 0 To gSpectra(gnSPCNum).NumPoints - 1
              ' The conversion overwrites the source slot in place, dividing by the reference in
              ' slot 9. A zero reference gives 1. Example: data 100, reference 200 gives 0.5.
              If gDataArray(gkRefSPCNum, nTemp) <> 0 Then
                gDataArray(gnSPCNum, nTemp) = gDataArray(gnSPCNum, nTemp) / gDataArray(gkRefSPCNum, nTemp)
              Else
                gDataArray(gnSPCNum, nTemp) = 1
              End If
            Next
          Else
            'convert reflectance and then to absorbance
            For nTemp = 0 To gSpectra(gnSPCNum).NumPoints - 1
              ' Absorbance is Log(reference / data) / 2.306. Example: reference 200, data 100
              ' gives ln 2 / 2.306, about 0.301. A zero data point or a non-positive ratio gives
              ' 0.
              If gDataArray(gnSPCNum, nTemp) <> 0 Then
                gDataArray(gnSPCNum, nTemp) = gDataArray(gkRefSPCNum, nTemp) / gDataArray(gnSPCNum, nTemp)
                If gDataArray(gnSPCNum, nTemp) > 0.0 Then
                  gDataArray(gnSPCNum, nTemp) = Math.Log(gDataArray(gnSPCNum, nTemp)) / 2.306
                Else
                  gDataArray(gnSPCNum, nTemp) = 0.0
                End If
              Else
                gDataArray(gnSPCNum, nTemp) = 0.0
              End If
            Next
          End If
        End If

        'now compute derivative of working spectra.
        CalcDerivative(gnSPCNum, nStart, nEnd)

        gDerivArray(0) = gDerivArray(1)
        'and last point, which could cause problems if not computed
        gDerivArray(gSpectra(gnSPCNum).NumPoints - 1) = gDerivArray(gSpectra(gnSPCNum).NumPoints - 2)

        'now load this into buffer[0]
        For nTemp = 0 To gSpectra(gnSPCNum).NumPoints - 1
          ' Wavelengths are copied along with the values, so slot 0 plots on the source spectrum's
          ' X axis.
          gDataArray(0, nTemp) = gDerivArray(nTemp)
          gWaveArray(0, nTemp) = gWaveArray(gnSPCNum, nTemp)
        Next

        'set the parameters of the form
        gSpectra(0).NumPoints = gSpectra(gnSPCNum).NumPoints
        gSpectra(0).MinX = gSpectra(gnSPCNum).MinX
        gSpectra(0).MaxX = gSpectra(gnSPCNum).MaxX
        gNumOverlays = 0        'how many entries in Overlay file
        gnSPCNum = 0         'Current SPC file number beling worked with
        gStartSPCNum = 0
        gnMainViewSpectraNumber = 0
        gMarkerToView = 0        'This is the index of the array to mark or plot
        gstrMainViewXLabel = "Wavelength(nm)"
        gProcessing = -1        'Flag used for start of processing spectra
        gViewReflectanceOn = 0  'set the reflectance flag off
        gViewAbsorbanceOn = 0
        SetRawReflectanceAbsorbanceUI()
        gMathOp = EUniSpecMath.eDeriv
        'inc the derivnumber, for file naming
        gDerivnumber = gDerivnumber + 1
        If gBeepOn <> 0 Then
          System.Media.SystemSounds.Asterisk.Play()
        End If

        ' One overlay is set before the auto-save, which then treats slot 0 as a single saved
        ' spectrum.
        gNumOverlays = 1       'set up the auto save for following scan
        'draw the start spectra and dont change marker so that we can come back to it
        If gAutoSaveOn <> 0 Then
          Call FILEUTIL.SaveAutoScan()
        End If
      End If
      pbSpectraChart.Refresh()
    Catch ex As Exception
      Dim ErrMsg As String
      ErrMsg = String.Format("{0} Error doing derivative of Scan. Please retry.", ex.Message)
      Call DebugLogWriteLine(ErrMsg, ETrace.eBreif)
      MsgBox(ErrMsg, MsgBoxStyle.Exclamation, "UniSpec")
    End Try
  End Sub

  Private Sub miPDataAverage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPDataAverage.Click
    Dim mDlg As New MultiFileMathDlg
    'initialize list with last average process
    If IsNothing(gAverageNameArray) = False Then
      If gAverageNameArray.Length > 0 Then
        Dim i As Integer
        For i = 0 To gAverageNameArray.Length - 1
          mDlg.lbMFiles.Items.Add(gAverageNameArray(i))
        Next
      End If
    End If

    mDlg.chkbxStdError.Checked = (gShowStdError <> 0)
    If mDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
      gMarkerToView = 0        'changed here
    End If
    'raise flag when not showsepctra, set flag from within drawing chart
    pbSpectraChart.Refresh()
    Cursor.Current = Cursors.Default   'set the cursor back to default.

  End Sub

  Private Sub miPDataAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPDataAdd.Click, miPDataSubtract.Click, miPDataMultiply.Click, miPDataDevide.Click, miPDataTForm.Click
    Dim bDlg As New BiFileMathDlg
    If bDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
      'if ok clicked, handle math function here
      gMarkerToView = 0        'changed here
    End If
    pbSpectraChart.Refresh()
  End Sub
#End Region
#Region "View Menu Settings "
  ''' <summary>
  ''' The menu item toggles only whether mouse clicks place the cursor; it does not activate the
  ''' marker. btnCursor_Click, by contrast, activates the marker directly.
  ''' </summary>
  Private Sub miViewCursor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewCursor.Click
    'set up control to toggle marker between index marker and mouse
    'if mouse marker is active, flip the flag
    'else flip the activation boolean
    If gMarkerActive Then
      'if marker is on, deativate it.
      DeactivateMarker()
      gMouseMarkerActive = 0        'disable mouse mover if active
      miViewCursor.Text = "Enable graph cursor"
      gMouseMarkerEnabled = False
      btnCursor.Text = "Cursor Off"
    Else
      If gMouseMarkerEnabled Then
        gMouseMarkerEnabled = False
        miViewCursor.Text = "Enable graph cursor"
      Else
        gMouseMarkerEnabled = True
        miViewCursor.Text = "Disable graph cursor"
      End If
    End If
    gMarkerToView = -1        'clear the marker
    pbSpectraChart.Refresh()
    Cursor.Current = Cursors.Default   'set the cursor back to default.
    DefInstance.Focus()
  End Sub

  ''' <summary>
  ''' Turns the marker and mouse placement on or off together and keeps the menu text in step with
  ''' the button.
  ''' </summary>
  Private Sub btnCursor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCursor.Click
    'set up control to toggle marker between index marker and mouse
    'if mouse marker is active, flip the flag
    'else flip the activation boolean
    If gMarkerActive Then
      'if marker is on, deativate it.
      DeactivateMarker()
      gMouseMarkerActive = 0        'disable mouse mover if active
      btnCursor.Text = "Cursor Off"
      gMouseMarkerEnabled = False
      miViewCursor.Text = "Enable graph cursor"
    Else
      gMarkerActive = Not (0)
      btnCursor.Text = "Cursor On"
      gMouseMarkerEnabled = True
      miViewCursor.Text = "Disable graph cursor"
    End If
    gMarkerToView = -1        'clear the marker
    pbSpectraChart.Refresh()
    Cursor.Current = Cursors.Default   'set the cursor back to default.
    DefInstance.Focus()
  End Sub

  'moving the marker with arrow keys
  Protected Overrides Sub OnKeyDown(ByVal kea As System.Windows.Forms.KeyEventArgs)
    Dim key As System.Windows.Forms.Keys
    key = kea.KeyCode
    'convert keypress to change direction/delta in mover routine
    Select Case key
      Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
        If gMarkerActive Then
          MoveMarkerKey(gnMainViewSpectraNumber, key)
          pbSpectraChart.Refresh()
        End If
        Exit Select
    End Select
  End Sub

  ''' <summary>
  ''' Digit keys 1 to 9 act as shortcuts for the panel buttons. ButtonPanel_KeyPress holds the same
  ''' mapping for keys typed while a button has focus, so the two tables must be kept in step.
  ''' </summary>
  Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
    'if setting the marker by keystrokes, trap here 
    'for number values
    Select Case Asc(e.KeyChar)
      Case Asc("1")
        btnPrefs_Click(Me, e)
      Case Asc("2")
        BtnScan_Click(Me, e)
      Case Asc("3")
        BtnOverlay_Click(Me, e)
      Case Asc("4")
        BtnDarkscan_Click(Me, e)
      Case Asc("5")
        BtnReference_Click(Me, e)
      Case Asc("6")
        btnCursor_Click(Me, e)
      Case Asc("7")
        btnToggleRawView_Click(Me, e)
      Case Asc("8")
        Shutter_Click(Me, e)
      Case Asc("9")
        btnAutoScan_Click(Me, e)
      Case Else
        'NOP
    End Select
  End Sub
  ''' <summary>
  ''' Same digit map as OnKeyPress, but forwards the real sender instead of Me.
  ''' </summary>
  Private Sub ButtonPanel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ButtonPanel.KeyPress, btnCursor.KeyPress, btnNextScan.KeyPress, btnOverlayScan.KeyPress, btnDarkScan.KeyPress, btnReferenceScan.KeyPress, btnToggleRawView.KeyPress, btnShutter.KeyPress, btnAutoScan.KeyPress, btnPrefs.KeyPress
    'handles all onkeypress events on buttons
    Select Case Asc(e.KeyChar)
      Case Asc("1")
        btnPrefs_Click(sender, e)
      Case Asc("2")
        BtnScan_Click(sender, e)
      Case Asc("3")
        BtnOverlay_Click(sender, e)
      Case Asc("4")
        BtnDarkscan_Click(sender, e)
      Case Asc("5")
        BtnReference_Click(sender, e)
      Case Asc("6")
        btnCursor_Click(sender, e)
      Case Asc("7")
        btnToggleRawView_Click(sender, e)
      Case Asc("8")
        Shutter_Click(sender, e)
      Case Asc("9")
        btnAutoScan_Click(sender, e)
      Case Else
        'NOP
    End Select

  End Sub

  Private Sub SpectraChart_Click(ByVal sender As Object, ByVal e As System.EventArgs)

  End Sub

  ''' <summary>
  ''' A click places the marker only when mouse placement is enabled, and turns the marker on at the
  ''' same time.
  ''' </summary>
  Private Sub SpectraChart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Dim xCoor As Integer
    Dim yCoor As Integer

    xCoor = e.X
    yCoor = e.Y
    If gMouseMarkerEnabled Then        'only if it is enabled do I do this.
      'if the mouse handler is active, toggle it and also set flag as such.
      'set marker flag on
      gMouseMarkerActive = -1
      gMarkerActive = -1

      btnCursor.Text = "Cursor On"
      MoveMarkerMouse(gnMainViewSpectraNumber, xCoor)
    End If

    pbSpectraChart.Refresh()
    Cursor.Current = Cursors.Default   'set the cursor back to default.
    DefInstance.Focus()
  End Sub
#End Region
#Region "Kinetics Functions "
  Private Sub miSaveAverage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSaveAverage.Click
    'file must be open
    FILEUTIL.SaveKineticData("~Average.Tmp", gswAve)
  End Sub

  Private Sub miSaveDeriv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSaveDeriv.Click
    'file must be open
    FILEUTIL.SaveKineticData("~Deriv.Tmp", gswDeriv)
  End Sub

  Private Sub miSaveDiag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSaveDiag.Click
    'file must be open
    FILEUTIL.SaveKineticData("~Diagnost.Tmp", gswDiag)
  End Sub

  Private Sub miSaveExper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSaveExper.Click
    'file must be open
    FILEUTIL.SaveKineticData("~Exper.Tmp", gswExper)
  End Sub
  Private Sub miSaveIntegral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSaveIntegral.Click
    'file must be open
    FILEUTIL.SaveKineticData("~Integ.Tmp", gswInteg)
  End Sub
  Private Sub miSaveNDI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSaveNDI.Click
    'file must be open
    FILEUTIL.SaveKineticData("~NormDif.Tmp", gswNormDif)
  End Sub
  Private Sub miSaveRatio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSaveRatio.Click
    'file must be open
    FILEUTIL.SaveKineticData("~Ratio.Tmp", gswRatio)
  End Sub
  Private Sub miBandDefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miBandDefs.Click
    BandDefsForm.DefInstance.ShowDialog()

  End Sub
  Private Sub miTabKinetics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTabKinetics.Click
    Dim ktdlg As New KinTabDlg
    If ktdlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
      'if ok clicked, handle here (nop needed, list keeps itself up to date)
      ktdlg.OK_Click()
    End If

    gMarkerToView = -1        'clear the marker
    pbSpectraChart.Refresh()
  End Sub
  Private Sub miKineticDefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
  End Sub

  Private Sub miCalcAverage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCalcAverage.Click
    'flip state and set flag
    If miCalcAverage.Checked = True Then
      miCalcAverage.Checked = False
    Else
      'is checked, must have values set to start
      If gIndexVal.Average = 0 Then
        'error msg
        MsgBox("You must specify the band to average before using this option!", MsgBoxStyle.Exclamation, "UniSpec")
      Else
        miCalcAverage.Checked = True
      End If
    End If

  End Sub
  Private Sub miCalcDeriv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCalcDeriv.Click
    'flip state and set flag
    If miCalcDeriv.Checked = True Then
      miCalcDeriv.Checked = False
    Else
      'is checked, must have values set to start
      If gIndexVal.Derivative = 0 Then
        'error msg
        MsgBox("You must specify the band before using this option!", MsgBoxStyle.Exclamation, "UniSpec")
      Else
        miCalcDeriv.Checked = True
      End If
    End If

  End Sub
  Private Sub miCalcDiag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCalcDiag.Click
    If miCalcDiag.Checked = True Then
      miCalcDiag.Checked = False
    Else
      'is checked, must have values set to start
      miCalcDiag.Checked = True
    End If
  End Sub

  Private Sub miCalcExper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCalcExper.Click
    'flip state and set flag
    If miCalcExper.Checked = True Then
      miCalcExper.Checked = False
    Else
      'is checked, must have values set to start
      If (gIndexVal.Band1 = 0) And (gIndexVal.Band2 = 0) And (gIndexVal.Band3 = 0) And (gIndexVal.Band4 = 0) Then
        'error msg
        MsgBox("You must specify the bands before using this option!", MsgBoxStyle.Exclamation, "UniSpec")
      Else
        miCalcExper.Checked = True
      End If
    End If

  End Sub
  Private Sub miCalcIntegral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCalcIntegral.Click
    'flip state and set flag
    If miCalcIntegral.Checked = True Then
      miCalcIntegral.Checked = False
    Else
      'is checked, must have values set to start
      If gIndexVal.Integral = 0 Then
        'error msg
        MsgBox("You must specify the band to integrate before using this option!", MsgBoxStyle.Exclamation, "UniSpec")
      Else
        miCalcIntegral.Checked = True
      End If
    End If

  End Sub
  ''' <summary>
  ''' Enabled when at least one of the two bands is nonzero (And of two zero tests).
  ''' </summary>
  Private Sub miCalcNDI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCalcNDI.Click
    'flip state and set flag
    If miCalcNDI.Checked = True Then
      miCalcNDI.Checked = False
    Else
      'is checked, must have values set to start
      If (gIndexVal.NormDiffX = 0) And (gIndexVal.NormDiffY = 0) Then
        'error msg
        MsgBox("You must specify the bands before using this option!", MsgBoxStyle.Exclamation, "UniSpec")
      Else
        miCalcNDI.Checked = True
      End If
    End If
  End Sub
  ''' <summary>
  ''' Ratio needs both bands set, while NDI and experimental accept any one nonzero band. Turning an
  ''' item off always succeeds.
  ''' </summary>
  Private Sub miCalcRatio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCalcRatio.Click
    'flip state and set flag
    If miCalcRatio.Checked = True Then
      miCalcRatio.Checked = False
    Else
      'is checked, must have values set to start
      If (gIndexVal.RatioNumerator = 0) Or (gIndexVal.RatioDenominator = 0) Then
        'error msg
        MsgBox("You must specify the bands to ratio before using this option!", MsgBoxStyle.Exclamation, "UniSpec")
      Else
        miCalcRatio.Checked = True
      End If
    End If

  End Sub

  ''' <summary>
  ''' Keeps the view menu radio-style: exactly one view item is checked afterwards.
  ''' </summary>
  Private Sub CheckViewItem(ByRef aMI As System.Windows.Forms.MenuItem)
    'unchecks all menu items, then checks just one
    miViewRaw.Checked = False
    miViewReflectance.Checked = False
    miViewAbsorbance.Checked = False
    miViewDark.Checked = False
    miViewReference.Checked = False
    miViewRatio.Checked = False
    miViewNDI.Checked = False
    miViewExper.Checked = False
    miViewDeriv.Checked = False
    miViewIntegral.Checked = False
    miViewAverage.Checked = False
    miViewDiag.Checked = False
    aMI.Checked = True
  End Sub

  ''' <summary>
  ''' Absorbance is shown only while the reflectance flag is also on; with reflectance off, raw is
  ''' shown whatever the absorbance flag holds.
  ''' </summary>
  Public Sub SetRawReflectanceAbsorbanceUI()
    'changes the raw,reflectance,and absorbance UI
    If gViewReflectanceOn = 0 Then
      btnToggleRawView.Text = "Raw Data On"
      CheckViewItem(miViewRaw)
      gnMainViewModifier = EDisplayMode.eDisplayRaw
    Else
      btnToggleRawView.Text = "Raw Data Off"

      If gViewAbsorbanceOn <> 0 Then
        CheckViewItem(miViewAbsorbance)
        gnMainViewModifier = EDisplayMode.eDisplayAbsorbance
      Else
        CheckViewItem(miViewReflectance)
        gnMainViewModifier = EDisplayMode.eDisplayReflectance
      End If
    End If
  End Sub
#End Region
#Region "View Averages "
  Private Sub miViewAverage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewAverage.Click
    CheckViewItem(miViewAverage)
    gMarkerToView = gkAverageSPCNum        'average form
    gStartSPCNum = gkAverageSPCNum
    gnMainViewSpectraNumber = gkAverageSPCNum
    gstrMainViewXLabel = "Time (s)"
    gShowSpectra = True
    pbSpectraChart.Refresh()
    ' The marker index is used only during the synchronous Refresh above, then cleared so later
    ' repaints show no marker.
    gMarkerToView = -1         'clear the marker
  End Sub
  Private Sub miViewRatio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewRatio.Click
    CheckViewItem(miViewRatio)
    gMarkerToView = gkRatioSPCNum        'ratio form
    gStartSPCNum = gkRatioSPCNum
    gnMainViewSpectraNumber = gkRatioSPCNum
    gstrMainViewXLabel = "Time (s)"
    gShowSpectra = True
    pbSpectraChart.Refresh()
    gMarkerToView = -1         'clear the marker

  End Sub
  Private Sub miViewNDI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewNDI.Click
    CheckViewItem(miViewNDI)
    gMarkerToView = gkNormDiffSPCNum        'NDI form
    gStartSPCNum = gkNormDiffSPCNum
    gnMainViewSpectraNumber = gkNormDiffSPCNum
    gstrMainViewXLabel = "Time (s)"
    gShowSpectra = True
    pbSpectraChart.Refresh()
    gMarkerToView = -1         'clear the marker
  End Sub
  Private Sub miViewExper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewExper.Click
    CheckViewItem(miViewExper)
    gMarkerToView = gkExperimentalSPCNum        'experimental form
    gStartSPCNum = gkExperimentalSPCNum
    gnMainViewSpectraNumber = gkExperimentalSPCNum
    gstrMainViewXLabel = "Time (s)"
    gShowSpectra = True
    pbSpectraChart.Refresh()
    gMarkerToView = -1         'clear the marker
  End Sub
  Private Sub miViewDeriv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewDeriv.Click
    CheckViewItem(miViewDeriv)
    gMarkerToView = gkDerivativeSPCNum        'derivative form
    gStartSPCNum = gkDerivativeSPCNum
    gnMainViewSpectraNumber = gkDerivativeSPCNum
    gstrMainViewXLabel = "Time (s)"
    gShowSpectra = True
    pbSpectraChart.Refresh()
    gMarkerToView = -1         'clear the marker
  End Sub
  Private Sub miViewIntegral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewIntegral.Click
    CheckViewItem(miViewIntegral)
    gMarkerToView = gkIntegralSPCNum        'integral form
    gStartSPCNum = gkIntegralSPCNum
    gnMainViewSpectraNumber = gkIntegralSPCNum
    gstrMainViewXLabel = "Time (s)"
    gShowSpectra = True
    pbSpectraChart.Refresh()
    gMarkerToView = -1         'clear the marker
  End Sub
  Private Sub miViewDiag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewDiag.Click
    CheckViewItem(miViewDiag)
    gMarkerToView = gkDiagnosticsSPCNum        'diagnostic form
    gStartSPCNum = gkDiagnosticsSPCNum
    gnMainViewSpectraNumber = gkDiagnosticsSPCNum
    gstrMainViewXLabel = "Time (s)"
    gShowSpectra = True
    pbSpectraChart.Refresh()
    gMarkerToView = -1         'clear the marker
  End Sub
#End Region
  ''' <summary>
  ''' Fills and shows the system parameter dialog. On OK it applies the coefficients, COM port, beep
  ''' and dark-correction settings, recomputes with UseZeissCoeffs and saves the ini.
  ''' </summary>
  Private Sub DoSysParamDlg()
    Dim SPDlg As New SysParamDlg
    Dim n As Integer
    'store in a local var the last value of darkcurrent correction flag. if changed
    'then it will be checked and display will be updated to show no spectra until new scan.
    Dim nLast As Short
    nLast = gDarkCorrectionOn

    Cursor.Current = Cursors.WaitCursor
    'has to do more than just put the com ports in. must add control buttons
    'and init the object array with the ports available, then
    'set the current port as the one selected..

    'init the cbx copmPort with the Com Ports

    SPDlg.tbCoefA.Text = gCoeffA
    SPDlg.tbCoefB.Text = gCoeffB
    SPDlg.tbCoefC.Text = gCoeffC

    Dim strTemp, strLog, strErr As String
    Dim ports() As String
    Dim port As String
    Try
      ports = Array.FindAll(IO.Ports.SerialPort.GetPortNames(), Function(aName As String) aName.StartsWith("COM"))
      'Sort the ports here, else the user must scroll to the top of list then down.
      Array.Sort(ports)
      If ports.Length > 0 Then
        For Each port In ports
          SPDlg.cbxComPort.Items.Add(port)
        Next port
      Else
        'init list manually
        strTemp = "COM1:"
        SPDlg.cbxComPort.Items.Add(strTemp)
        strTemp = "COM2:"
        SPDlg.cbxComPort.Items.Add(strTemp)
        strTemp = "COM3:"
        SPDlg.cbxComPort.Items.Add(strTemp)
        strTemp = "COM4:"
        SPDlg.cbxComPort.Items.Add(strTemp)
        ' When no ports are reported, COM1 to COM4 are listed, plus COM5 up to gMaxComPort when
        ' that is above 4.
        If (gMaxComPort > 0) And (gMaxComPort - 4 > 0) Then
          For n = 5 To gMaxComPort
            strTemp = "COM" & CStr(n) & ":"
            SPDlg.cbxComPort.Items.Add(strTemp)
          Next
        End If
      End If

      ' Example: gnPort 3 gives "COM3", which finds "COM3" or "COM3:". If no entry starts with it,
      ' FindString returns -1 and nothing is selected.
      strTemp = Format(gnPort, "COM#")
      n = SPDlg.cbxComPort.FindString(strTemp)
      SPDlg.cbxComPort.SelectedIndex = n
    Catch ex As Exception
      strLog = String.Format("DoSysParamDlg: error showing ports. Err={0}", ex.Message)
      Call DebugLogWriteLine(strLog, ETrace.eBreif)
    End Try

    SPDlg.ckbxBeep.Checked = (gBeepOn <> 0)
    SPDlg.ckbxDarkCorrection.Checked = (gDarkCorrectionOn <> 0)

    Cursor.Current = Cursors.Default
    If SPDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
      'if ok clicked, handle value from combo to set Com port
      Try
        gCoeffA = Val(SPDlg.tbCoefA.Text)
      Catch ex As Exception
        gCoeffA = 0
        strLog = "User set Coef A to nonnumber, using 0"
        Call DebugLogWriteLine(strLog, ETrace.eBreif)
      End Try

      Try
        gCoeffB = Val(SPDlg.tbCoefB.Text)
      Catch ex As Exception
        gCoeffB = 0
        strLog = "User set Coef B to nonnumber, using 0"
        Call DebugLogWriteLine(strLog, ETrace.eBreif)
      End Try

      Try
        gCoeffC = Val(SPDlg.tbCoefC.Text)
      Catch ex As Exception
        gCoeffC = 0
        strLog = "User set Coef C to nonnumber, using 0"
        Call DebugLogWriteLine(strLog, ETrace.eBreif)
      End Try

      'get text, strip off last char which is : and file rest of integer
      ' With no port chosen, the current port is kept.
      port = If(SPDlg.cbxComPort.SelectedItem(), Format(gnPort, "COM#"))
      Dim szCom As String
      Dim snCom As Short
      ' Example: "COM12:" becomes "12". Names with and without the trailing colon both parse.
      szCom = port.Substring(3).TrimEnd(":"c)   'all digits after COM
      Try
        snCom = CType(szCom, Short)
        ' The port is reconfigured only when the number changes, so pressing OK with the same port
        ' leaves the open connection alone.
        If gnPort <> snCom Then
          gnPort = snCom
          'set up the port for the ops using the prop number
          Call SetDefCommParams(gnPort)
          gstrUserMsg = "Setting serial port " + port
        End If
      Catch ex As Exception
        strErr = String.Format("DoSysParamDlg: error setting com port {0}. Err={1}", gnPort, ex.Message)
        Call DebugLogWriteLine(strErr, ETrace.eBreif)

        MsgBox("Error setting COM" + szCom + ". Please power cycle UniSpec.", MsgBoxStyle.Critical, "UniSpec")
      End Try


      gBeepOn = (SPDlg.ckbxBeep.Checked)
      If gBeepOn <> 0 Then
        System.Media.SystemSounds.Asterisk.Play()
      End If
      gDarkCorrectionOn = (SPDlg.ckbxDarkCorrection.Checked)
      ' Changing dark correction hides the current spectra until the next scan, because the data
      ' shown was taken under the old setting.
      If nLast <> gDarkCorrectionOn Then
        'if changed, flag that no data is being shown
        gShowSpectra = False
        gstrUserMsg = "Scan needed before change in dark correction applied"
        pbSpectraChart.Refresh()
      End If

      UseZeissCoeffs()

      'write ini to store info
      WriteIni()
    End If
    Cursor.Current = Cursors.Default
    SPDlg.Dispose()

  End Sub
  Private Sub miViewTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewTS.Click
    If miViewTS.Checked = True Then
      miViewTS.Checked = False
    Else
      miViewTS.Checked = True
    End If
    'replot with gridlines?
    gMarkerToView = gnMainViewSpectraNumber
    gstrMainViewXLabel = "Time (s)"
    pbSpectraChart.Refresh()

  End Sub

  Private Sub miTopics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTopics.Click
    'show help to initialize it 
    'HH_DISPLAY_TOPIC
    Try
      System.Windows.Forms.Help.ShowHelp(Me, "UsScHelp.htm")
    Catch ex As Exception
      MsgBox("Error displaying help file. Err=" + ex.ToString)
    End Try

  End Sub

  ''' <summary>
  ''' Keeps the chart filling the client area. This overrides the fixed sizes chosen in
  ''' MDIForm1_Load.
  ''' </summary>
  Private Sub MDIForm1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    'need to handle resize event, set chart bounds to form client rect.
    '(when born, the client rect is not ready, so do here.
    pbSpectraChart.Bounds = Me.ClientRectangle
    pbSpectraChart.Refresh()
  End Sub

End Class
