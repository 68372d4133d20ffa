Partial Class MeasurePrefsDlg
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnMeasurePrefsCancel As System.Windows.Forms.Button
    Friend WithEvents tbMaxY As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxY As System.Windows.Forms.Label
    Friend WithEvents tbMinY As System.Windows.Forms.TextBox
    Friend WithEvents lblMinY As System.Windows.Forms.Label
    Friend WithEvents cbxYScaleType As System.Windows.Forms.ComboBox
    Friend WithEvents lblYScaleType As System.Windows.Forms.Label
    Friend WithEvents cbxView As System.Windows.Forms.ComboBox
    Friend WithEvents lblYScale As System.Windows.Forms.Label
    Friend WithEvents btnExpandRCF As System.Windows.Forms.Button
    Friend WithEvents tbRCF As System.Windows.Forms.TextBox
    Friend WithEvents ckbxRCF As System.Windows.Forms.CheckBox
    Friend WithEvents udScansToAverage As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblScansToAverage As System.Windows.Forms.Label
    Friend WithEvents lblIntensity As System.Windows.Forms.Label
    Friend WithEvents btnAutoIntegration As System.Windows.Forms.Button
    Friend WithEvents udIntegrationTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblIntegration As System.Windows.Forms.Label
    Friend WithEvents udIntensity As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSubCaption As System.Windows.Forms.Label
    Friend WithEvents menuPrefs As System.Windows.Forms.MainMenu

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MeasurePrefsDlg))
        Me.btnMeasurePrefsCancel = New System.Windows.Forms.Button
        Me.tbMaxY = New System.Windows.Forms.TextBox
        Me.lblMaxY = New System.Windows.Forms.Label
        Me.tbMinY = New System.Windows.Forms.TextBox
        Me.lblMinY = New System.Windows.Forms.Label
        Me.cbxYScaleType = New System.Windows.Forms.ComboBox
        Me.lblYScaleType = New System.Windows.Forms.Label
        Me.cbxView = New System.Windows.Forms.ComboBox
        Me.lblYScale = New System.Windows.Forms.Label
        Me.btnExpandRCF = New System.Windows.Forms.Button
        Me.tbRCF = New System.Windows.Forms.TextBox
        Me.ckbxRCF = New System.Windows.Forms.CheckBox
        Me.udScansToAverage = New System.Windows.Forms.NumericUpDown
        Me.lblScansToAverage = New System.Windows.Forms.Label
        Me.udIntensity = New System.Windows.Forms.NumericUpDown
        Me.lblIntensity = New System.Windows.Forms.Label
        Me.btnAutoIntegration = New System.Windows.Forms.Button
        Me.udIntegrationTime = New System.Windows.Forms.NumericUpDown
        Me.lblIntegration = New System.Windows.Forms.Label
        Me.lblSubCaption = New System.Windows.Forms.Label
        Me.menuPrefs = New System.Windows.Forms.MainMenu(Me.components)
        Me.btnOK = New System.Windows.Forms.Button
        CType(Me.udScansToAverage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udIntegrationTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnMeasurePrefsCancel
        '
        Me.btnMeasurePrefsCancel.Location = New System.Drawing.Point(124, 271)
        Me.btnMeasurePrefsCancel.Name = "btnMeasurePrefsCancel"
        Me.btnMeasurePrefsCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnMeasurePrefsCancel.TabIndex = 19
        Me.btnMeasurePrefsCancel.Text = "Cancel"
        '
        'tbMaxY
        '
        Me.tbMaxY.Enabled = False
        Me.tbMaxY.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.tbMaxY.Location = New System.Drawing.Point(120, 192)
        Me.tbMaxY.Name = "tbMaxY"
        Me.tbMaxY.Size = New System.Drawing.Size(104, 20)
        Me.tbMaxY.TabIndex = 18
        '
        'lblMaxY
        '
        Me.lblMaxY.Location = New System.Drawing.Point(48, 192)
        Me.lblMaxY.Name = "lblMaxY"
        Me.lblMaxY.Size = New System.Drawing.Size(72, 16)
        Me.lblMaxY.TabIndex = 17
        Me.lblMaxY.Text = "max Y value"
        Me.lblMaxY.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbMinY
        '
        Me.tbMinY.Enabled = False
        Me.tbMinY.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.tbMinY.Location = New System.Drawing.Point(120, 168)
        Me.tbMinY.Name = "tbMinY"
        Me.tbMinY.Size = New System.Drawing.Size(104, 20)
        Me.tbMinY.TabIndex = 16
        '
        'lblMinY
        '
        Me.lblMinY.Location = New System.Drawing.Point(48, 172)
        Me.lblMinY.Name = "lblMinY"
        Me.lblMinY.Size = New System.Drawing.Size(72, 16)
        Me.lblMinY.TabIndex = 15
        Me.lblMinY.Text = "min Y value"
        Me.lblMinY.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbxYScaleType
        '
        Me.cbxYScaleType.Items.AddRange(New Object() {"Auto", "Manual"})
        Me.cbxYScaleType.Location = New System.Drawing.Point(120, 216)
        Me.cbxYScaleType.Name = "cbxYScaleType"
        Me.cbxYScaleType.Size = New System.Drawing.Size(104, 21)
        Me.cbxYScaleType.TabIndex = 14
        '
        'lblYScaleType
        '
        Me.lblYScaleType.Location = New System.Drawing.Point(40, 220)
        Me.lblYScaleType.Name = "lblYScaleType"
        Me.lblYScaleType.Size = New System.Drawing.Size(76, 16)
        Me.lblYScaleType.TabIndex = 13
        Me.lblYScaleType.Text = "scaling mode"
        Me.lblYScaleType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbxView
        '
        Me.cbxView.Location = New System.Drawing.Point(120, 144)
        Me.cbxView.Name = "cbxView"
        Me.cbxView.Size = New System.Drawing.Size(104, 21)
        Me.cbxView.TabIndex = 12
        '
        'lblYScale
        '
        Me.lblYScale.Location = New System.Drawing.Point(48, 148)
        Me.lblYScale.Name = "lblYScale"
        Me.lblYScale.Size = New System.Drawing.Size(72, 16)
        Me.lblYScale.TabIndex = 11
        Me.lblYScale.Text = "Y scaling for"
        Me.lblYScale.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnExpandRCF
        '
        Me.btnExpandRCF.Location = New System.Drawing.Point(180, 96)
        Me.btnExpandRCF.Name = "btnExpandRCF"
        Me.btnExpandRCF.Size = New System.Drawing.Size(24, 22)
        Me.btnExpandRCF.TabIndex = 10
        Me.btnExpandRCF.Text = "..."
        '
        'tbRCF
        '
        Me.tbRCF.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.tbRCF.Location = New System.Drawing.Point(4, 120)
        Me.tbRCF.Name = "tbRCF"
        Me.tbRCF.Size = New System.Drawing.Size(224, 20)
        Me.tbRCF.TabIndex = 9
        '
        'ckbxRCF
        '
        Me.ckbxRCF.Location = New System.Drawing.Point(4, 96)
        Me.ckbxRCF.Name = "ckbxRCF"
        Me.ckbxRCF.Size = New System.Drawing.Size(152, 22)
        Me.ckbxRCF.TabIndex = 8
        Me.ckbxRCF.Text = "Use Ref Calibration File"
        '
        'udScansToAverage
        '
        Me.udScansToAverage.Location = New System.Drawing.Point(144, 72)
        Me.udScansToAverage.Maximum = New Decimal(New Integer() {65000, 0, 0, 0})
        Me.udScansToAverage.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udScansToAverage.Name = "udScansToAverage"
        Me.udScansToAverage.Size = New System.Drawing.Size(80, 20)
        Me.udScansToAverage.TabIndex = 7
        Me.udScansToAverage.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblScansToAverage
        '
        Me.lblScansToAverage.Location = New System.Drawing.Point(8, 72)
        Me.lblScansToAverage.Name = "lblScansToAverage"
        Me.lblScansToAverage.Size = New System.Drawing.Size(136, 20)
        Me.lblScansToAverage.TabIndex = 6
        Me.lblScansToAverage.Text = "Scans to average"
        '
        'udIntensity
        '
        Me.udIntensity.Location = New System.Drawing.Point(144, 48)
        Me.udIntensity.Maximum = New Decimal(New Integer() {103, 0, 0, 0})
        Me.udIntensity.Name = "udIntensity"
        Me.udIntensity.Size = New System.Drawing.Size(80, 20)
        Me.udIntensity.TabIndex = 4
        '
        'lblIntensity
        '
        Me.lblIntensity.Location = New System.Drawing.Point(8, 48)
        Me.lblIntensity.Name = "lblIntensity"
        Me.lblIntensity.Size = New System.Drawing.Size(136, 20)
        Me.lblIntensity.TabIndex = 3
        Me.lblIntensity.Text = "Halogen source (%)"
        '
        'btnAutoIntegration
        '
        Me.btnAutoIntegration.Location = New System.Drawing.Point(20, 244)
        Me.btnAutoIntegration.Name = "btnAutoIntegration"
        Me.btnAutoIntegration.Size = New System.Drawing.Size(187, 22)
        Me.btnAutoIntegration.TabIndex = 5
        Me.btnAutoIntegration.Text = "Find optimal integration time"
        '
        'udIntegrationTime
        '
        Me.udIntegrationTime.Location = New System.Drawing.Point(144, 24)
        Me.udIntegrationTime.Maximum = New Decimal(New Integer() {3277, 0, 0, 0})
        Me.udIntegrationTime.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.udIntegrationTime.Name = "udIntegrationTime"
        Me.udIntegrationTime.Size = New System.Drawing.Size(80, 20)
        Me.udIntegrationTime.TabIndex = 2
        Me.udIntegrationTime.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'lblIntegration
        '
        Me.lblIntegration.Location = New System.Drawing.Point(8, 24)
        Me.lblIntegration.Name = "lblIntegration"
        Me.lblIntegration.Size = New System.Drawing.Size(136, 20)
        Me.lblIntegration.TabIndex = 1
        Me.lblIntegration.Text = "Integration time (ms)"
        '
        'lblSubCaption
        '
        Me.lblSubCaption.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblSubCaption.Location = New System.Drawing.Point(8, 0)
        Me.lblSubCaption.Name = "lblSubCaption"
        Me.lblSubCaption.Size = New System.Drawing.Size(304, 20)
        Me.lblSubCaption.TabIndex = 0
        Me.lblSubCaption.Text = "Measurement Preferences"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(33, 271)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 20
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'MeasurePrefsDlg
        '
        Me.ClientSize = New System.Drawing.Size(232, 304)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblSubCaption)
        Me.Controls.Add(Me.lblIntegration)
        Me.Controls.Add(Me.udIntegrationTime)
        Me.Controls.Add(Me.lblIntensity)
        Me.Controls.Add(Me.udIntensity)
        Me.Controls.Add(Me.btnAutoIntegration)
        Me.Controls.Add(Me.lblScansToAverage)
        Me.Controls.Add(Me.udScansToAverage)
        Me.Controls.Add(Me.ckbxRCF)
        Me.Controls.Add(Me.tbRCF)
        Me.Controls.Add(Me.btnExpandRCF)
        Me.Controls.Add(Me.lblYScale)
        Me.Controls.Add(Me.cbxView)
        Me.Controls.Add(Me.lblYScaleType)
        Me.Controls.Add(Me.cbxYScaleType)
        Me.Controls.Add(Me.lblMinY)
        Me.Controls.Add(Me.tbMinY)
        Me.Controls.Add(Me.lblMaxY)
        Me.Controls.Add(Me.tbMaxY)
        Me.Controls.Add(Me.btnMeasurePrefsCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.menuPrefs
        Me.MinimizeBox = False
        Me.Name = "MeasurePrefsDlg"
        Me.Text = "UniWin"
        CType(Me.udScansToAverage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udIntegrationTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
