Partial Class MDIForm1
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
    If Disposing Then
      If Not components Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(Disposing)
  End Sub
  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer
  Public WithEvents ClearMenu As System.Windows.Forms.MenuItem
  Public MainMenu1 As System.Windows.Forms.MainMenu
  Public WithEvents ButtonPanel As System.Windows.Forms.Panel
  Friend WithEvents MenuFile As System.Windows.Forms.MenuItem
  Friend WithEvents MenuSetup As System.Windows.Forms.MenuItem
  Friend WithEvents MenuScans As System.Windows.Forms.MenuItem
  Friend WithEvents miNextScan As System.Windows.Forms.MenuItem
  Friend WithEvents miDarkScan As System.Windows.Forms.MenuItem
  Friend WithEvents miAutoScan As System.Windows.Forms.MenuItem
  Friend WithEvents MenuView As System.Windows.Forms.MenuItem
  Friend WithEvents MenuHelp As System.Windows.Forms.MenuItem
  Friend WithEvents miTopics As System.Windows.Forms.MenuItem
  Friend WithEvents miAbout As System.Windows.Forms.MenuItem
  Friend WithEvents Timer1 As System.Windows.Forms.Timer
  Friend WithEvents MenuIndicies As System.Windows.Forms.MenuItem
  Friend WithEvents miSaveKinetics As System.Windows.Forms.MenuItem
  Friend WithEvents miReadData As System.Windows.Forms.MenuItem
  Friend WithEvents miSaveData As System.Windows.Forms.MenuItem
  Friend WithEvents miPrint As System.Windows.Forms.MenuItem
  Friend WithEvents miExit As System.Windows.Forms.MenuItem
  Friend WithEvents miInstrumentParams As System.Windows.Forms.MenuItem
  Friend WithEvents miReferenceScan As System.Windows.Forms.MenuItem
  Friend WithEvents miOverlayScan As System.Windows.Forms.MenuItem
  Friend WithEvents miMeasurePrefs As System.Windows.Forms.MenuItem
  Friend WithEvents miReadOverlay As System.Windows.Forms.MenuItem
  Friend WithEvents miViewRaw As System.Windows.Forms.MenuItem
  Friend WithEvents miViewReflectance As System.Windows.Forms.MenuItem
  Friend WithEvents miViewAbsorbance As System.Windows.Forms.MenuItem
  Friend WithEvents miViewDark As System.Windows.Forms.MenuItem
  Friend WithEvents miViewReference As System.Windows.Forms.MenuItem
  Friend WithEvents miViewKinetics As System.Windows.Forms.MenuItem
  Friend WithEvents miViewRatio As System.Windows.Forms.MenuItem
  Friend WithEvents miViewNDI As System.Windows.Forms.MenuItem
  Friend WithEvents miViewExper As System.Windows.Forms.MenuItem
  Friend WithEvents miViewDeriv As System.Windows.Forms.MenuItem
  Friend WithEvents miViewIntegral As System.Windows.Forms.MenuItem
  Friend WithEvents miViewAverage As System.Windows.Forms.MenuItem
  Friend WithEvents miViewDiag As System.Windows.Forms.MenuItem
  Friend WithEvents miViewControls As System.Windows.Forms.MenuItem
  Friend WithEvents miViewCursor As System.Windows.Forms.MenuItem
  Public WithEvents btnToggleRawView As System.Windows.Forms.Button
  Public WithEvents btnOverlayScan As System.Windows.Forms.Button
  Public WithEvents btnCursor As System.Windows.Forms.Button
  Public WithEvents btnReferenceScan As System.Windows.Forms.Button
  Public WithEvents btnDarkScan As System.Windows.Forms.Button
  Public WithEvents btnShutter As System.Windows.Forms.Button
  Public WithEvents btnNextScan As System.Windows.Forms.Button
  Friend WithEvents miShutter As System.Windows.Forms.MenuItem
  Friend WithEvents btnAutoScan As System.Windows.Forms.Button
  Friend WithEvents miPDataDerivative As System.Windows.Forms.MenuItem
  Friend WithEvents miPDataAdd As System.Windows.Forms.MenuItem
  Friend WithEvents miPDataSubtract As System.Windows.Forms.MenuItem
  Friend WithEvents miPDataMultiply As System.Windows.Forms.MenuItem
  Friend WithEvents miPDataDevide As System.Windows.Forms.MenuItem
  Friend WithEvents miPDataAverage As System.Windows.Forms.MenuItem
  Friend WithEvents miPDataTForm As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
  Friend WithEvents miCalcKinetics As System.Windows.Forms.MenuItem
  Friend WithEvents miSaveRatio As System.Windows.Forms.MenuItem
  Friend WithEvents miSaveNDI As System.Windows.Forms.MenuItem
  Friend WithEvents miSaveExper As System.Windows.Forms.MenuItem
  Friend WithEvents miSaveDeriv As System.Windows.Forms.MenuItem
  Friend WithEvents miSaveIntegral As System.Windows.Forms.MenuItem
  Friend WithEvents miSaveAverage As System.Windows.Forms.MenuItem
  Friend WithEvents miSaveDiag As System.Windows.Forms.MenuItem
  Friend WithEvents miCalcRatio As System.Windows.Forms.MenuItem
  Friend WithEvents miCalcNDI As System.Windows.Forms.MenuItem
  Friend WithEvents miCalcExper As System.Windows.Forms.MenuItem
  Friend WithEvents miCalcDeriv As System.Windows.Forms.MenuItem
  Friend WithEvents miCalcIntegral As System.Windows.Forms.MenuItem
  Friend WithEvents miCalcAverage As System.Windows.Forms.MenuItem
  Friend WithEvents miCalcDiag As System.Windows.Forms.MenuItem
  Friend WithEvents miBandDefs As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
  Friend WithEvents miViewTS As System.Windows.Forms.MenuItem
  Friend WithEvents btnPrefs As System.Windows.Forms.Button
  Friend WithEvents miPData As System.Windows.Forms.MenuItem
  Friend WithEvents miScansSep1 As System.Windows.Forms.MenuItem
  Friend WithEvents miScansSep2 As System.Windows.Forms.MenuItem
  Friend WithEvents miViewSep1 As System.Windows.Forms.MenuItem
  Friend WithEvents miAuto As System.Windows.Forms.MenuItem
  Friend WithEvents miTabKinetics As System.Windows.Forms.MenuItem
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIForm1))
    Me.ButtonPanel = New System.Windows.Forms.Panel
    Me.btnNextScan = New System.Windows.Forms.Button
    Me.btnOverlayScan = New System.Windows.Forms.Button
    Me.btnDarkScan = New System.Windows.Forms.Button
    Me.btnReferenceScan = New System.Windows.Forms.Button
    Me.btnCursor = New System.Windows.Forms.Button
    Me.btnToggleRawView = New System.Windows.Forms.Button
    Me.btnShutter = New System.Windows.Forms.Button
    Me.btnAutoScan = New System.Windows.Forms.Button
    Me.btnPrefs = New System.Windows.Forms.Button
    Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
    Me.MenuFile = New System.Windows.Forms.MenuItem
    Me.miReadData = New System.Windows.Forms.MenuItem
    Me.miReadOverlay = New System.Windows.Forms.MenuItem
    Me.miSaveData = New System.Windows.Forms.MenuItem
    Me.miPData = New System.Windows.Forms.MenuItem
    Me.miPDataAdd = New System.Windows.Forms.MenuItem
    Me.miPDataSubtract = New System.Windows.Forms.MenuItem
    Me.miPDataMultiply = New System.Windows.Forms.MenuItem
    Me.miPDataDevide = New System.Windows.Forms.MenuItem
    Me.miPDataTForm = New System.Windows.Forms.MenuItem
    Me.MenuItem5 = New System.Windows.Forms.MenuItem
    Me.miPDataAverage = New System.Windows.Forms.MenuItem
    Me.MenuItem6 = New System.Windows.Forms.MenuItem
    Me.miPDataDerivative = New System.Windows.Forms.MenuItem
    Me.miPrint = New System.Windows.Forms.MenuItem
    Me.miExit = New System.Windows.Forms.MenuItem
    Me.MenuScans = New System.Windows.Forms.MenuItem
    Me.miNextScan = New System.Windows.Forms.MenuItem
    Me.miOverlayScan = New System.Windows.Forms.MenuItem
    Me.miDarkScan = New System.Windows.Forms.MenuItem
    Me.miReferenceScan = New System.Windows.Forms.MenuItem
    Me.miScansSep1 = New System.Windows.Forms.MenuItem
    Me.miShutter = New System.Windows.Forms.MenuItem
    Me.miScansSep2 = New System.Windows.Forms.MenuItem
    Me.miAutoScan = New System.Windows.Forms.MenuItem
    Me.MenuView = New System.Windows.Forms.MenuItem
    Me.miViewRaw = New System.Windows.Forms.MenuItem
    Me.miViewReflectance = New System.Windows.Forms.MenuItem
    Me.miViewAbsorbance = New System.Windows.Forms.MenuItem
    Me.miViewDark = New System.Windows.Forms.MenuItem
    Me.miViewReference = New System.Windows.Forms.MenuItem
    Me.miViewKinetics = New System.Windows.Forms.MenuItem
    Me.miViewRatio = New System.Windows.Forms.MenuItem
    Me.miViewNDI = New System.Windows.Forms.MenuItem
    Me.miViewExper = New System.Windows.Forms.MenuItem
    Me.miViewDeriv = New System.Windows.Forms.MenuItem
    Me.miViewIntegral = New System.Windows.Forms.MenuItem
    Me.miViewAverage = New System.Windows.Forms.MenuItem
    Me.miViewDiag = New System.Windows.Forms.MenuItem
    Me.MenuItem7 = New System.Windows.Forms.MenuItem
    Me.miViewTS = New System.Windows.Forms.MenuItem
    Me.miViewSep1 = New System.Windows.Forms.MenuItem
    Me.miViewControls = New System.Windows.Forms.MenuItem
    Me.miViewCursor = New System.Windows.Forms.MenuItem
    Me.MenuIndicies = New System.Windows.Forms.MenuItem
    Me.miBandDefs = New System.Windows.Forms.MenuItem
    Me.miTabKinetics = New System.Windows.Forms.MenuItem
    Me.miCalcKinetics = New System.Windows.Forms.MenuItem
    Me.miCalcRatio = New System.Windows.Forms.MenuItem
    Me.miCalcNDI = New System.Windows.Forms.MenuItem
    Me.miCalcExper = New System.Windows.Forms.MenuItem
    Me.miCalcDeriv = New System.Windows.Forms.MenuItem
    Me.miCalcIntegral = New System.Windows.Forms.MenuItem
    Me.miCalcAverage = New System.Windows.Forms.MenuItem
    Me.miCalcDiag = New System.Windows.Forms.MenuItem
    Me.miSaveKinetics = New System.Windows.Forms.MenuItem
    Me.miSaveRatio = New System.Windows.Forms.MenuItem
    Me.miSaveNDI = New System.Windows.Forms.MenuItem
    Me.miSaveExper = New System.Windows.Forms.MenuItem
    Me.miSaveDeriv = New System.Windows.Forms.MenuItem
    Me.miSaveIntegral = New System.Windows.Forms.MenuItem
    Me.miSaveAverage = New System.Windows.Forms.MenuItem
    Me.miSaveDiag = New System.Windows.Forms.MenuItem
    Me.MenuSetup = New System.Windows.Forms.MenuItem
    Me.miInstrumentParams = New System.Windows.Forms.MenuItem
    Me.miAuto = New System.Windows.Forms.MenuItem
    Me.miMeasurePrefs = New System.Windows.Forms.MenuItem
    Me.MenuHelp = New System.Windows.Forms.MenuItem
    Me.miTopics = New System.Windows.Forms.MenuItem
    Me.miAbout = New System.Windows.Forms.MenuItem
    Me.ClearMenu = New System.Windows.Forms.MenuItem
    Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
    Me.ButtonPanel.SuspendLayout()
    Me.SuspendLayout()
    '
    'ButtonPanel
    '
    Me.ButtonPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ButtonPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.ButtonPanel.BackColor = System.Drawing.SystemColors.Control
    Me.ButtonPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ButtonPanel.Controls.Add(Me.btnNextScan)
    Me.ButtonPanel.Controls.Add(Me.btnOverlayScan)
    Me.ButtonPanel.Controls.Add(Me.btnDarkScan)
    Me.ButtonPanel.Controls.Add(Me.btnReferenceScan)
    Me.ButtonPanel.Controls.Add(Me.btnCursor)
    Me.ButtonPanel.Controls.Add(Me.btnToggleRawView)
    Me.ButtonPanel.Controls.Add(Me.btnShutter)
    Me.ButtonPanel.Controls.Add(Me.btnAutoScan)
    Me.ButtonPanel.Controls.Add(Me.btnPrefs)
    Me.ButtonPanel.Location = New System.Drawing.Point(533, 51)
    Me.ButtonPanel.Name = "ButtonPanel"
    Me.ButtonPanel.Size = New System.Drawing.Size(113, 313)
    Me.ButtonPanel.TabIndex = 0
    Me.ButtonPanel.Visible = False
    '
    'btnNextScan
    '
    Me.btnNextScan.Location = New System.Drawing.Point(3, 3)
    Me.btnNextScan.Name = "btnNextScan"
    Me.btnNextScan.Size = New System.Drawing.Size(104, 32)
    Me.btnNextScan.TabIndex = 0
    Me.btnNextScan.Text = "DataScan"
    '
    'btnOverlayScan
    '
    Me.btnOverlayScan.Location = New System.Drawing.Point(3, 112)
    Me.btnOverlayScan.Name = "btnOverlayScan"
    Me.btnOverlayScan.Size = New System.Drawing.Size(104, 32)
    Me.btnOverlayScan.TabIndex = 1
    Me.btnOverlayScan.Text = "OverlayScan"
    '
    'btnDarkScan
    '
    Me.btnDarkScan.Location = New System.Drawing.Point(3, 36)
    Me.btnDarkScan.Name = "btnDarkScan"
    Me.btnDarkScan.Size = New System.Drawing.Size(104, 32)
    Me.btnDarkScan.TabIndex = 2
    Me.btnDarkScan.Text = "DarkScan"
    '
    'btnReferenceScan
    '
    Me.btnReferenceScan.Location = New System.Drawing.Point(3, 74)
    Me.btnReferenceScan.Name = "btnReferenceScan"
    Me.btnReferenceScan.Size = New System.Drawing.Size(104, 32)
    Me.btnReferenceScan.TabIndex = 3
    Me.btnReferenceScan.Text = "RefScan"
    '
    'btnCursor
    '
    Me.btnCursor.Location = New System.Drawing.Point(3, 204)
    Me.btnCursor.Name = "btnCursor"
    Me.btnCursor.Size = New System.Drawing.Size(104, 22)
    Me.btnCursor.TabIndex = 4
    Me.btnCursor.Text = "Cursor"
    '
    'btnToggleRawView
    '
    Me.btnToggleRawView.Location = New System.Drawing.Point(3, 232)
    Me.btnToggleRawView.Name = "btnToggleRawView"
    Me.btnToggleRawView.Size = New System.Drawing.Size(104, 22)
    Me.btnToggleRawView.TabIndex = 5
    Me.btnToggleRawView.Text = "Raw Data On"
    '
    'btnShutter
    '
    Me.btnShutter.Location = New System.Drawing.Point(3, 260)
    Me.btnShutter.Name = "btnShutter"
    Me.btnShutter.Size = New System.Drawing.Size(104, 22)
    Me.btnShutter.TabIndex = 6
    Me.btnShutter.Text = "Shutter Open"
    '
    'btnAutoScan
    '
    Me.btnAutoScan.Location = New System.Drawing.Point(3, 288)
    Me.btnAutoScan.Name = "btnAutoScan"
    Me.btnAutoScan.Size = New System.Drawing.Size(104, 22)
    Me.btnAutoScan.TabIndex = 7
    Me.btnAutoScan.Text = "AutoScan Off"
    '
    'btnPrefs
    '
    Me.btnPrefs.Location = New System.Drawing.Point(3, 150)
    Me.btnPrefs.Name = "btnPrefs"
    Me.btnPrefs.Size = New System.Drawing.Size(104, 48)
    Me.btnPrefs.TabIndex = 8
    Me.btnPrefs.Text = "Preferences"
    '
    'MainMenu1
    '
    Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFile, Me.MenuScans, Me.MenuView, Me.MenuIndicies, Me.MenuSetup, Me.MenuHelp, Me.ClearMenu})
    '
    'MenuFile
    '
    Me.MenuFile.Index = 0
    Me.MenuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miReadData, Me.miReadOverlay, Me.miSaveData, Me.miPData, Me.miPrint, Me.miExit})
    Me.MenuFile.Text = "File"
    '
    'miReadData
    '
    Me.miReadData.Index = 0
    Me.miReadData.Text = "Read Data..."
    '
    'miReadOverlay
    '
    Me.miReadOverlay.Index = 1
    Me.miReadOverlay.Text = "Read and Overlay..."
    '
    'miSaveData
    '
    Me.miSaveData.Index = 2
    Me.miSaveData.Text = "Save Data..."
    '
    'miPData
    '
    Me.miPData.Index = 3
    Me.miPData.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miPDataAdd, Me.miPDataSubtract, Me.miPDataMultiply, Me.miPDataDevide, Me.miPDataTForm, Me.MenuItem5, Me.miPDataAverage, Me.MenuItem6, Me.miPDataDerivative})
    Me.miPData.Text = "Process Data"
    '
    'miPDataAdd
    '
    Me.miPDataAdd.Index = 0
    Me.miPDataAdd.Text = "Add Two Files.."
    '
    'miPDataSubtract
    '
    Me.miPDataSubtract.Index = 1
    Me.miPDataSubtract.Text = "Subtract Two Files.."
    '
    'miPDataMultiply
    '
    Me.miPDataMultiply.Index = 2
    Me.miPDataMultiply.Text = "Multiply Two Files.."
    '
    'miPDataDevide
    '
    Me.miPDataDevide.Index = 3
    Me.miPDataDevide.Text = "Divide Two Files.."
    '
    'miPDataTForm
    '
    Me.miPDataTForm.Index = 4
    Me.miPDataTForm.Text = "Transform Two Files.."
    '
    'MenuItem5
    '
    Me.MenuItem5.Index = 5
    Me.MenuItem5.Text = "-"
    '
    'miPDataAverage
    '
    Me.miPDataAverage.Index = 6
    Me.miPDataAverage.Text = "Average Files.."
    '
    'MenuItem6
    '
    Me.MenuItem6.Index = 7
    Me.MenuItem6.Text = "-"
    '
    'miPDataDerivative
    '
    Me.miPDataDerivative.Index = 8
    Me.miPDataDerivative.Text = "Derivative of Scan"
    '
    'miPrint
    '
    Me.miPrint.Enabled = False
    Me.miPrint.Index = 4
    Me.miPrint.Text = "Print..."
    '
    'miExit
    '
    Me.miExit.Index = 5
    Me.miExit.Text = "E&xit"
    '
    'MenuScans
    '
    Me.MenuScans.Index = 1
    Me.MenuScans.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miNextScan, Me.miOverlayScan, Me.miDarkScan, Me.miReferenceScan, Me.miScansSep1, Me.miShutter, Me.miScansSep2, Me.miAutoScan})
    Me.MenuScans.Text = "Scans"
    '
    'miNextScan
    '
    Me.miNextScan.Index = 0
    Me.miNextScan.Text = "Data Scan"
    '
    'miOverlayScan
    '
    Me.miOverlayScan.Index = 1
    Me.miOverlayScan.Text = "Overlay Scan"
    '
    'miDarkScan
    '
    Me.miDarkScan.Index = 2
    Me.miDarkScan.Text = "Dark Scan"
    '
    'miReferenceScan
    '
    Me.miReferenceScan.Index = 3
    Me.miReferenceScan.Text = "Reference Scan"
    '
    'miScansSep1
    '
    Me.miScansSep1.Index = 4
    Me.miScansSep1.Text = "-"
    '
    'miShutter
    '
    Me.miShutter.Index = 5
    Me.miShutter.Text = "Close shutter"
    '
    'miScansSep2
    '
    Me.miScansSep2.Index = 6
    Me.miScansSep2.Text = "-"
    '
    'miAutoScan
    '
    Me.miAutoScan.Index = 7
    Me.miAutoScan.Text = "Auto Scan"
    '
    'MenuView
    '
    Me.MenuView.Index = 2
    Me.MenuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miViewRaw, Me.miViewReflectance, Me.miViewAbsorbance, Me.miViewDark, Me.miViewReference, Me.miViewKinetics, Me.miViewSep1, Me.miViewControls, Me.miViewCursor})
    Me.MenuView.Text = "View"
    '
    'miViewRaw
    '
    Me.miViewRaw.Checked = True
    Me.miViewRaw.Index = 0
    Me.miViewRaw.Text = "Raw"
    '
    'miViewReflectance
    '
    Me.miViewReflectance.Index = 1
    Me.miViewReflectance.Text = "Reflectance"
    '
    'miViewAbsorbance
    '
    Me.miViewAbsorbance.Index = 2
    Me.miViewAbsorbance.Text = "Absorbance"
    '
    'miViewDark
    '
    Me.miViewDark.Index = 3
    Me.miViewDark.Text = "Dark Current"
    '
    'miViewReference
    '
    Me.miViewReference.Index = 4
    Me.miViewReference.Text = "Reference"
    '
    'miViewKinetics
    '
    Me.miViewKinetics.Index = 5
    Me.miViewKinetics.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miViewRatio, Me.miViewNDI, Me.miViewExper, Me.miViewDeriv, Me.miViewIntegral, Me.miViewAverage, Me.miViewDiag, Me.MenuItem7, Me.miViewTS})
    Me.miViewKinetics.Text = "Kinetics"
    '
    'miViewRatio
    '
    Me.miViewRatio.Index = 0
    Me.miViewRatio.Text = "Ratio Index"
    '
    'miViewNDI
    '
    Me.miViewNDI.Index = 1
    Me.miViewNDI.Text = "Normalized Difference Index"
    '
    'miViewExper
    '
    Me.miViewExper.Index = 2
    Me.miViewExper.Text = "Experimental Index"
    '
    'miViewDeriv
    '
    Me.miViewDeriv.Index = 3
    Me.miViewDeriv.Text = "Derivative Index"
    '
    'miViewIntegral
    '
    Me.miViewIntegral.Index = 4
    Me.miViewIntegral.Text = "Integral Index"
    '
    'miViewAverage
    '
    Me.miViewAverage.Index = 5
    Me.miViewAverage.Text = "Average Index"
    '
    'miViewDiag
    '
    Me.miViewDiag.Index = 6
    Me.miViewDiag.Text = "Diagnostic Index"
    '
    'MenuItem7
    '
    Me.MenuItem7.Index = 7
    Me.MenuItem7.Text = "-"
    '
    'miViewTS
    '
    Me.miViewTS.Index = 8
    Me.miViewTS.Text = "Time Labels"
    '
    'miViewSep1
    '
    Me.miViewSep1.Index = 6
    Me.miViewSep1.Text = "-"
    '
    'miViewControls
    '
    Me.miViewControls.Index = 7
    Me.miViewControls.Text = "Controls"
    '
    'miViewCursor
    '
    Me.miViewCursor.Index = 8
    Me.miViewCursor.Text = "Enable graph cursor"
    '
    'MenuIndicies
    '
    Me.MenuIndicies.Index = 3
    Me.MenuIndicies.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miBandDefs, Me.miTabKinetics, Me.miCalcKinetics, Me.miSaveKinetics})
    Me.MenuIndicies.Text = "Index"
    '
    'miBandDefs
    '
    Me.miBandDefs.Index = 0
    Me.miBandDefs.Text = "Band Definitions..."
    '
    'miTabKinetics
    '
    Me.miTabKinetics.Index = 1
    Me.miTabKinetics.Text = "Kinetic Definitions..."
    '
    'miCalcKinetics
    '
    Me.miCalcKinetics.Index = 2
    Me.miCalcKinetics.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miCalcRatio, Me.miCalcNDI, Me.miCalcExper, Me.miCalcDeriv, Me.miCalcIntegral, Me.miCalcAverage, Me.miCalcDiag})
    Me.miCalcKinetics.Text = "Calculate"
    '
    'miCalcRatio
    '
    Me.miCalcRatio.Index = 0
    Me.miCalcRatio.Text = "Ratio Index"
    '
    'miCalcNDI
    '
    Me.miCalcNDI.Index = 1
    Me.miCalcNDI.Text = "Normalized Difference Index"
    '
    'miCalcExper
    '
    Me.miCalcExper.Index = 2
    Me.miCalcExper.Text = "Experimental Index"
    '
    'miCalcDeriv
    '
    Me.miCalcDeriv.Index = 3
    Me.miCalcDeriv.Text = "Derivative Index"
    '
    'miCalcIntegral
    '
    Me.miCalcIntegral.Index = 4
    Me.miCalcIntegral.Text = "Integral Index"
    '
    'miCalcAverage
    '
    Me.miCalcAverage.Index = 5
    Me.miCalcAverage.Text = "Average Index"
    '
    'miCalcDiag
    '
    Me.miCalcDiag.Index = 6
    Me.miCalcDiag.Text = "Diagnostic Index"
    '
    'miSaveKinetics
    '
    Me.miSaveKinetics.Index = 3
    Me.miSaveKinetics.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miSaveRatio, Me.miSaveNDI, Me.miSaveExper, Me.miSaveDeriv, Me.miSaveIntegral, Me.miSaveAverage, Me.miSaveDiag})
    Me.miSaveKinetics.Text = "Save"
    '
    'miSaveRatio
    '
    Me.miSaveRatio.Index = 0
    Me.miSaveRatio.Text = "Ratio Index"
    '
    'miSaveNDI
    '
    Me.miSaveNDI.Index = 1
    Me.miSaveNDI.Text = "Normalized Difference Index"
    '
    'miSaveExper
    '
    Me.miSaveExper.Index = 2
    Me.miSaveExper.Text = "Experimental Index"
    '
    'miSaveDeriv
    '
    Me.miSaveDeriv.Index = 3
    Me.miSaveDeriv.Text = "Derivative Index"
    '
    'miSaveIntegral
    '
    Me.miSaveIntegral.Index = 4
    Me.miSaveIntegral.Text = "Integral Index"
    '
    'miSaveAverage
    '
    Me.miSaveAverage.Index = 5
    Me.miSaveAverage.Text = "Average Index"
    '
    'miSaveDiag
    '
    Me.miSaveDiag.Index = 6
    Me.miSaveDiag.Text = "Diagnostic Index"
    '
    'MenuSetup
    '
    Me.MenuSetup.Index = 4
    Me.MenuSetup.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miInstrumentParams, Me.miAuto, Me.miMeasurePrefs})
    Me.MenuSetup.Text = "Setup"
    '
    'miInstrumentParams
    '
    Me.miInstrumentParams.Index = 0
    Me.miInstrumentParams.Text = "System Parameters..."
    '
    'miAuto
    '
    Me.miAuto.Index = 1
    Me.miAuto.Text = "Auto Preferences..."
    '
    'miMeasurePrefs
    '
    Me.miMeasurePrefs.Index = 2
    Me.miMeasurePrefs.Text = "Measurement Preferences..."
    '
    'MenuHelp
    '
    Me.MenuHelp.Index = 5
    Me.MenuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miTopics, Me.miAbout})
    Me.MenuHelp.Text = "Help"
    '
    'miTopics
    '
    Me.miTopics.Index = 0
    Me.miTopics.Text = "Topics"
    '
    'miAbout
    '
    Me.miAbout.Index = 1
    Me.miAbout.Text = "About"
    '
    'ClearMenu
    '
    Me.ClearMenu.Index = 6
    Me.ClearMenu.Text = "&Erase"
    '
    'Timer1
    '
    '
    'MDIForm1
    '
    Me.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.ClientSize = New System.Drawing.Size(643, 376)
    Me.Controls.Add(Me.ButtonPanel)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Location = New System.Drawing.Point(80, 136)
    Me.Menu = Me.MainMenu1
    Me.Name = "MDIForm1"
    Me.Text = "UniWin"
    Me.ButtonPanel.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
End Class
