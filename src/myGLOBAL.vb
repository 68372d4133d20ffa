Option Strict Off

Module myGLOBAL 'Globals to use
    '===========================================================================
    Public Const gstrAppName As String = "UniWin"
    'Version Information
    Public Const gstrVersionNumber As String = "3.0"
    Public Const gstrCopyrightYear As String = "2014"
    Public gFixedFont As Font
    Public gVarFont As Font
    Public gBackgroundColor As String
    Public gLastDisplayMode As EDisplayMode

    Public gLargeScreen As Short = 0 '=0 for 1024x768, =1 for 800x600, =2 for 640x480
    'Color for Chart
    'Different values for autoscope color
    Public Structure ColorOfType
        Dim Curve As Integer
        Dim Text As Integer
        Dim CHART_Lines As Integer
    End Structure
    Public gColorOf As ColorOfType   ' Used variable for color
    Public Const gkBLACK As Integer = 0
    ''' <summary>
    ''' Colours are packed with red in the low byte and blue in the high byte (&amp;H00BBGGRR). For
    ''' example, yellow is &amp;HFF + &amp;HFF00 = &amp;HFFFF.
    ''' </summary>
    Public Const gkRED As Integer = &HFF 'red value
    Public Const gkGREEN As Integer = &HFF00& 'green value
    Public Const gkYELLOW As Integer = &HFFFF& 'red + green
    '-- blue colors
    Public Const gkBLUE As Integer = &HFF0000 'blue value
    Public Const gkMAGENTA As Integer = &HFF00FF 'red + blue
    Public Const gkCYAN As Integer = &HFFFF00 'green + blue
    '-- white
    Public Const gkWHITE As Integer = &HFFFFFF 'white value
    ''' <summary>
    ''' 127 (&amp;H7F) in each of the three channels.
    ''' </summary>
    Public Const gkGREY As Integer = &H7F7F7F
    '-- The additive color system Cyan, Magenta and Yellow (CMY) is the
    '-- sum of two of the [RGB]. So Cyan = green + blue, Magenta =
    '-- red + blue, Yellow = green + red.
    Public gWaveArray As Single(,)
    Public gDataArray As Single(,) 'gDataArray(spectranum,element)
    Public gRefArray As Single(,) 'gRefArray(spectranum,element)
    Public gInstrumentWavelengths As Single()
    Public Const gkMAXELEMENTS As Short = 256 '0 to 255 = 256 elements
    Public gStartElement As Short, gEndElement As Short
    Public gValY As Short() 'used to avoid self intersection (flip-flop)
    Public gTemparray() As Integer
    'Deriv array
    Public gDerivArray As Single()
    Public gIntegralElementNum As Short, gAverageElementNum As Short, gDerivativeElementNum As Short, gNormDiffElementNum As Short, gRatioElementNum As Short
    Public gExperimentalElementnum As Short
    Public gDiagnosticsElementNum As Short
    'user defined name for averaging
    Public gAverageNameArray As String()
    'Index used for UniSpec 3.0 between 10 storage locations
    Public gIndexVal As IndexType
    Public gIndexReset As Short
    Public gFilesToAverage As Short, gUseAverage As Short()
    Public gIntegTime As Integer, gNumToAverage As Short
    Public gLowerEle As Short, gUpperEle As Short
    Public gHighWavelength As Single, gLowWavelength As Single
    Public gBandStartArray As Single(), gBandEndArray As Single()
    'Coeffients for Nonlinear Calibration
    Public gCoeffA As Double, gCoeffB As Double, gCoeffC As Double
    ''' <summary>
    ''' Taken when the module first initialises. TickCount counts milliseconds since system start
    ''' and turns negative after about 24.9 days of uptime.
    ''' </summary>
    Public gStartTickCount As Integer = Environment.TickCount
    'Pixels/Element
    Public gPixPerElement As Single, gLeftGridPosMinusOffset As Single
    Public gPrinterScale As Short, gGridWidth As Short, gGridHeight As Short
    'gMarker for marking on chart
    Public gMarkerActive As Short, gMouseMarkerEnabled As Boolean = False, gMouseMarkerActive As Short
    'Transform Values A,B,C
    Public gTransFormA As Single, gTransFormB As Single, gTransFormC As Single
    'Page number, Beeps, SimulationYes
    Public gPageNum As Short, gBeepOn As Short, gSimulation As Short
    Public gnValidSpectra As Short
    'AutoSaveOn,
    Public gAutoScanDelay As Single, gAutoSaveOn As Short
    Public gUserSuppliedName As Short, gAutoSaveNamePrefix As String, gAutoSaveFilePath As String
    Public gstrNameOnly As String, gAutoSaveIndex As Short
    'gProgramInit for Config.ini
    'gDarkCorrectionOn for prefix 'D'
    Public gProgramInit As Short, gstrDefaultDataPath As String, gstrDefaultDataFilename As String
    Public gstrAppPath As String 'Path to Uniwin.exe
    'gReferenceFileOn for prefix 'R' gstrReferenceFileName path to ref data
    Public gReferenceFileOn As Short, gstrReferenceFileName As String
    Public gDarkCorrectionOn As Short, gstrFileName As String
    Public gShowStdError As Short, gOldShowStdError As Short
    Public gMarkerToView As Short
    Public gNumOverlays As Short, gnSPCNum As Short
    Public gStartSPCNum As Short, gMdiform1StartSPCNum As Short ' usually SPCNum is the same as 0 based array index
    Public gExperimentalValid As Short, gNormDiffValid As Short
    'gUniInited Turns true when Initiation Successful else false
    Public gUniInited As Boolean = False
    Public gScanRetryMax As Integer = 5, gBadConnection As Boolean = False
    'UserSpeccify maximumnum of com port, if more com port is there for serial communication
    Public gMaxComPort As Short = 6
    Public gnPort As Short = 4
    ''' <summary>
    ''' Created at module start, so it can be added to without a Nothing check.
    ''' </summary>
    Public gPathArrayList As New ArrayList
    ''' <summary>
    ''' Slots are addressed by the gk...SPCNum constants below. An array indexed by gkTempSPCNum
    ''' needs an upper bound of at least 17.
    ''' </summary>
    Public gSpectra() As SpectraStruct
    Public Const gkDarkSPCNum As Short = 8 '0 based index
    Public Const gkRefSPCNum As Short = 9 '0 based index
    Public Const gkRatioSPCNum As Short = 10 '0 based index
    Public Const gkNormDiffSPCNum As Short = 11 '0 based index
    Public Const gkExperimentalSPCNum As Short = 12 '0 based index
    Public Const gkDerivativeSPCNum As Short = 13 '0 based index
    Public Const gkIntegralSPCNum As Short = 14 '0 based index
    Public Const gkAverageSPCNum As Short = 15 '0 based index
    Public Const gkDiagnosticsSPCNum As Short = 16 '0 based index
    Public Const gkTempSPCNum As Short = 17 '0 based index

    'Output writers for results and debug log
    Public gswRatio As System.IO.StreamWriter
    Public gswNormDif As System.IO.StreamWriter
    Public gswExper As System.IO.StreamWriter
    Public gswDeriv As System.IO.StreamWriter
    Public gswInteg As System.IO.StreamWriter
    Public gswAve As System.IO.StreamWriter
    Public gswDiag As System.IO.StreamWriter
    Public gswDebugLog As System.IO.StreamWriter

    'locate coeff
    Public gIntensity As Short, gFlattopped As Short, gVoltage As Single, gTime0 As Single

    Public gViewReflectanceOn As Short, gViewAbsorbanceOn As Short
    Public Const gkMaxNumOverlays As Short = 7
    'FormSPCArray, YScaleArray size is set to (kMaxNumOverlay + 1) the +1 used for MainView adjust
    'Use +1 since DarkSpec is number 0
    Public gFormSPCArray() As Short
    ''' <summary>
    ''' The gkOn...Form codes run from 0 to 7, one for each of the gkMaxNumOverlays + 1 = 8 entries.
    ''' </summary>
    Public gnOnFormX As Short
    Public Const gkOnmdiform1 As Short = 0
    Public Const gkOnRatioForm As Short = 1
    Public Const gkOnNormDiffForm As Short = 2
    Public Const gkOnDerivativeForm As Short = 3
    Public Const gkOnIntegralForm As Short = 4
    Public Const gkOnAverageForm As Short = 5
    Public Const gkOnExperimentalForm As Short = 6
    Public Const gkOnDiagnosticsForm As Short = 7
    Public Const gkRatioIndex As Short = 0
    Public Const gkNormDiffIndex As Short = 1
    Public Const gkExperimentalIndex As Short = 2
    'Y-AutoScale Array Bounds
    Public gAutoScaleOnArray() As Short
    'Y-Manual Scale Array Bounds
    Public gManScaleMaxYArray() As Single, gManScaleMinYArray() As Single
    Public gPrintedTitle As String
    Public gSerialStatus As ESerialRspStatus 'SerialRxFlag: used to track pending, done, error
    Public gSerialOpPending As EUniSpecCommands
    Public gReqIntens As Integer, gReqNumtoa As Integer, gReqIntTime As Integer

    Public gProcessing As Short, gDerivnumber As Short, gMathOp As EUniSpecMath
    Public gOLShown As Boolean

    'Keyboard Definitions Virtual Key  ... Decimal
    Public Const KEY_ENTER As Short = 13 'Keyboard Definition ENTER
    Public Const KEY_ESCAPE As Short = 27 'Keyboard Definition ESC
    Public Const KEY_PAGEUP As Short = 33 'Keyboard Definition PAGE UP
    Public Const KEY_PAGEDOWN As Short = 34 'Keyboard Definition PAGE DN
    Public Const KEY_END As Short = 35 'Keyboard Definition END
    Public Const KEY_HOME As Short = 36 'Keyboard Definition HOME
    Public Const KEY_LEFT As Short = 37 'Keyboard Definition LEFT ARROW
    Public Const KEY_UP As Short = 38 'Keyboard Definition UP ARROW
    Public Const KEY_RIGHT As Short = 39 'Keyboard Definition RIGHT ARROW
    Public Const KEY_DOWN As Short = 40 'Keyboard Definition DOWN ARROW
    Public Const gkKEY_DEL As Short = 46 'Keyboard Definition DELETE
    Public Const KEY_F1 As Short = 112 'Keyboard Definition F1 FUNCTION KEY
    Public Const KEY_F2 As Short = 113 'Keyboard Definition F2 FUNCTION KEY
    Public Const KEY_F3 As Short = 114 'Keyboard Definition F3 FUNCTION KEY
    Public Const KEY_F4 As Short = 115 'Keyboard Definition F4 FUNCTION KEY
    Public Const KEY_F5 As Short = 116 'Keyboard Definition F5 FUNCTION KEY
    Public Const KEY_F6 As Short = 117 'Keyboard Definition F6 FUNCTION KEY
    Public Const KEY_F7 As Short = 118 'Keyboard Definition F7 FUNCTION KEY
    Public Const KEY_F8 As Short = 119 'Keyboard Definition F8 FUNCTION KEY
    Public Const KEY_F9 As Short = 120 'Keyboard Definition F9 FUNCTION KEY
    Public Const KEY_F10 As Short = 121 'Keyboard Definition F10 FUNCTION KEY
    Public Const gkMouseCalled As Short = -1
    ''' <summary>
    ''' Negative values, so they never equal a 0-based element index.
    ''' </summary>
    Public Const gkEraseMarker As Short = -1, gkRedrawMarker As Short = -2
    'SpectraType Field
    Public Const gkReflectanceSpectra As Short = 1, gkRawSpectra As Short = 2, gkReferenceSpectra As Short = 3
    ''' <summary>
    ''' The same values as the SpectraType constants above; 0 means no type chosen yet.
    ''' </summary>
    Public Enum SPECTRADATATYPE
        eReflectance = gkReflectanceSpectra
        eRaw = gkRawSpectra
        eReference = gkReferenceSpectra
    End Enum
    Public gCloseShutter As Short, gZoomOn As Short, gDonotzoom As Short
    'Scan globals
    Public gStampTime As Short, gElapsedTime As Single

    ''' <summary>
    ''' Values start at 1, so a gMathOp of 0 matches no operation.
    ''' </summary>
    Public Enum EUniSpecMath
        eAdd = 1
        eSubtract = 2
        eMultiply = 3
        eDivide = 4
        eTransform = 5
        eDeriv = 6
        eAverage = 7
    End Enum
    ''' <summary>
    ''' The scan, source and shutter codes are single bits (1, 2, 4, 8, &amp;H10, &amp;H20). All the
    ''' firmware codes have &amp;H80 set.
    ''' </summary>
    Public Enum EUniSpecCommands
        eListen = &H0 'No wait for command
        eSetScanParams = &H1 'Set Scan parameters
        eRequestScan = &H2 'Request Scan control packet
        eSourceOff = &H4
        eSourceOn = &H8
        eCloseShutter = &H10
        eOpenShutter = &H20
        eFWAttention = &H80
        eFWLoad = &H81
        eFWJump = &H82
        eFWStart = &H83
        eFWBaud9600 = &H84
        eFWBaud19200 = &H85
    End Enum
    ''' <summary>
    ''' ePending is 0, so gSerialStatus starts out as pending before any response arrives.
    ''' </summary>
    Public Enum ESerialRspStatus
        ePending = 0
        eDone = 1
        eError = 2
    End Enum
    ''' <summary>
    ''' Members are 0, 1 and 2. An unset EDisplayMode field such as gLastDisplayMode reads as
    ''' eDisplayRaw.
    ''' </summary>
    Public Enum EDisplayMode
        eDisplayRaw
        eDisplayReflectance
        eDisplayAbsorbance
    End Enum
    Public Structure FormSizeType
        Dim Top As Short, Left_Pos As Short, Width As Short, Height As Short, WindowState As Integer, ViewTrue As Integer
    End Structure
    ''' <summary>
    ''' All fields start at 0 until they are set, because this is a Structure held by value in
    ''' gIndexVal.
    ''' </summary>
    Public Structure IndexType
        Dim NumBands As Short, RatioNumerator As Short, RatioDenominator As Short, NormDiffX As Short, NormDiffY As Short, Band1 As Short, Band2 As Short
        Dim Band3 As Short, Band4 As Short, Op1 As Short, Op2 As Short, Op3 As Short, Derivative As Short, Integral As Short, Average As Short
        Dim Ratio As Single, NormDiff As Single, Experimental As Single, DerivResult As Single, IntegralResult As Single, AverageResult As Single, Diagnostics As Single
    End Structure

    Public gIniFound As Boolean = False
    Public gDebugLogLevel As ETrace = ETrace.eBreif
    Public gnDebugLogOverwrite As Integer = 1 'True - Overwrite DebugLog file, False Append
    'Simple Globals to replace file .frx files, for main view, etc.
    Public gnMainViewSpectraNumber As Integer = 0
    Public gnMainViewModifier As EDisplayMode = EDisplayMode.eDisplayRaw
    Public gUseSavedDisplayMode As Boolean = False
    Public gstrMainViewXLabel As String = ""

    ''' <summary>
    ''' Created once when the module initialises. It appears on screen only after it is added to a
    ''' form's Controls.
    ''' </summary>
    Public pbSpectraChart As New System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A VB upper bound of 1030 gives 1031 bytes, indices 0 to 1030.
    ''' </summary>
    Public gPackedByteArray(1030) As Byte 'Used to received serial data from Uni
    Public gNexBin As Integer = 0 'Spectral Index of Unpacked Serial Data
    Public gNexByte As Integer = 0 'byte number of packed array data
    ''' <summary>
    ''' Held as a boxed Object, so any arithmetic on it is late bound and compiles only because
    ''' Option Strict is Off at the top of this file.
    ''' </summary>
    Public gSerialBytesReceived As Object = CObj(0)
    Public gScanBytesReceived As Object = CObj(0)
    Public gShowSpectra As Boolean = False 'Used in Modes
    ''' <summary>
    ''' Nothing until a handle is created and assigned. Code that waits on it before then fails.
    ''' </summary>
    Public gEventHandle As System.Threading.EventWaitHandle 'Used to communicate between threads
    Public gDefaultUserMsg As String = "Welcome to UniSpec... ready for DataScan"
    ''' <summary>
    ''' Field initialisers run in declaration order, so gDefaultUserMsg already holds its text here.
    ''' Later changes to gstrUserMsg leave the default untouched.
    ''' </summary>
    Public gstrUserMsg As String = gDefaultUserMsg
    Public gLastRxIndex As Integer = 0
    ''' <summary>
    ''' Same size as gPackedByteArray, 1031 bytes.
    ''' </summary>
    Public gCompBuf(1030) As Byte

    Public gGrfx As Graphics 'Global to Handle Pictureboxes Grahics equiv to Result.Cls
    'Global Debug Level
    Public Enum ETrace
        eNone
        eBreif
        eVerbose
    End Enum

    ''' <summary>
    ''' This is a Structure, so reading gSpectra(i) into a local gives a copy. Changes to that copy
    ''' must be assigned back to gSpectra(i) before they take effect.
    ''' </summary>
    Public Structure SpectraStruct
        Dim FileName As String 'Path & name of file
        Dim NumPoints As Short 'Number of points in spectra
        Dim IntegrationTime As Single 'Integration time of scan (ms)
        Dim gain As Short
        Dim MinX As Single
        Dim MaxX As Single
        Dim MinY As Single
        Dim MaxY As Single
        Dim XScaleFactor As Single
        Dim YScaleFactor As Single
        Dim GridMinY As Single
        Dim GridMaxY As Single
        Dim UpperGridPos As Short
        Dim LowerGridPos As Short
        Dim LeftGridPos As Short
        Dim RightGridPos As Short
        Dim DatPoint As Short
        Dim OldDatPoint As Short
        Dim MarkerActive As Short
        Dim ReflectanceOff As Short
        Dim SpectraType As Short 'with value such as kReflectanceSpectra
    End Structure
    Public Class YScaleStructure
        Public strName As String
        Public nAutoOn As Short
        Public nMin As Single
        Public nMax As Single
        Public nFormIndex As Integer 'SpectraNumber?

        ''' <summary>
        ''' List and combo boxes display items through ToString, so the scale shows up by its name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return strName
        End Function
        Public Sub New(ByVal astrName As String, ByVal anFormIndex As Integer, ByVal aAuto As Short, ByVal aMin As Single, ByVal aMax As Single)
            strName = astrName
            nAutoOn = aAuto
            nMin = aMin
            nMax = aMax
            nFormIndex = anFormIndex 'SpectraNumber?
        End Sub
    End Class
    ''' <summary>
    ''' Ten entries, 0 to 9. Each is Nothing until a YScaleStructure is assigned, because this is a
    ''' class and not a structure.
    ''' </summary>
    Public gYScalingArray(9) As YScaleStructure
End Module
