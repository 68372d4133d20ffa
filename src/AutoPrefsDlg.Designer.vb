<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoPrefsDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblDefDir As System.Windows.Forms.Label
    Friend WithEvents udDefaultDirectory As System.Windows.Forms.DomainUpDown
    Friend WithEvents btnExpandDefDir As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ckbxAutoSave As System.Windows.Forms.CheckBox
    Friend WithEvents lblAutoScanOptions As System.Windows.Forms.Label
    Friend WithEvents rbAskForFileName As System.Windows.Forms.RadioButton
    Friend WithEvents rbUsePrefix As System.Windows.Forms.RadioButton
    Friend WithEvents lblFilePrefix As System.Windows.Forms.Label
    Friend WithEvents tbFilePrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblScanDelay As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents udScanDelay As System.Windows.Forms.NumericUpDown

    Friend WithEvents lblSubCaption As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AutoPrefsDlg))
        Me.lblDefDir = New System.Windows.Forms.Label
        Me.udDefaultDirectory = New System.Windows.Forms.DomainUpDown
        Me.btnExpandDefDir = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ckbxAutoSave = New System.Windows.Forms.CheckBox
        Me.rbAskForFileName = New System.Windows.Forms.RadioButton
        Me.rbUsePrefix = New System.Windows.Forms.RadioButton
        Me.lblFilePrefix = New System.Windows.Forms.Label
        Me.tbFilePrefix = New System.Windows.Forms.TextBox
        Me.lblAutoScanOptions = New System.Windows.Forms.Label
        Me.lblScanDelay = New System.Windows.Forms.Label
        Me.udScanDelay = New System.Windows.Forms.NumericUpDown
        Me.lblSubCaption = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        CType(Me.udScanDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDefDir
        '
        Me.lblDefDir.Location = New System.Drawing.Point(8, 88)
        Me.lblDefDir.Name = "lblDefDir"
        Me.lblDefDir.Size = New System.Drawing.Size(168, 29)
        Me.lblDefDir.TabIndex = 6
        Me.lblDefDir.Text = "Default directory and data file"
        '
        'udDefaultDirectory
        '
        Me.udDefaultDirectory.Items.Add("\FlashFX Disk\UsScCf_v1.0\Data\Default.spu")
        Me.udDefaultDirectory.Location = New System.Drawing.Point(8, 120)
        Me.udDefaultDirectory.Name = "udDefaultDirectory"
        Me.udDefaultDirectory.Size = New System.Drawing.Size(224, 20)
        Me.udDefaultDirectory.TabIndex = 5
        '
        'btnExpandDefDir
        '
        Me.btnExpandDefDir.Location = New System.Drawing.Point(192, 88)
        Me.btnExpandDefDir.Name = "btnExpandDefDir"
        Me.btnExpandDefDir.Size = New System.Drawing.Size(24, 22)
        Me.btnExpandDefDir.TabIndex = 7
        Me.btnExpandDefDir.Text = "..."
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gold
        Me.Panel1.Controls.Add(Me.ckbxAutoSave)
        Me.Panel1.Controls.Add(Me.rbAskForFileName)
        Me.Panel1.Controls.Add(Me.rbUsePrefix)
        Me.Panel1.Controls.Add(Me.lblFilePrefix)
        Me.Panel1.Controls.Add(Me.tbFilePrefix)
        Me.Panel1.Controls.Add(Me.udDefaultDirectory)
        Me.Panel1.Controls.Add(Me.lblDefDir)
        Me.Panel1.Controls.Add(Me.btnExpandDefDir)
        Me.Panel1.Controls.Add(Me.lblAutoScanOptions)
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 187)
        Me.Panel1.TabIndex = 1
        '
        'ckbxAutoSave
        '
        Me.ckbxAutoSave.Location = New System.Drawing.Point(8, 16)
        Me.ckbxAutoSave.Name = "ckbxAutoSave"
        Me.ckbxAutoSave.Size = New System.Drawing.Size(220, 20)
        Me.ckbxAutoSave.TabIndex = 0
        Me.ckbxAutoSave.Text = "Enable auto saving for scans"
        '
        'rbAskForFileName
        '
        Me.rbAskForFileName.Location = New System.Drawing.Point(8, 40)
        Me.rbAskForFileName.Name = "rbAskForFileName"
        Me.rbAskForFileName.Size = New System.Drawing.Size(216, 20)
        Me.rbAskForFileName.TabIndex = 1
        Me.rbAskForFileName.Text = "Ask user for filename and directory"
        '
        'rbUsePrefix
        '
        Me.rbUsePrefix.Location = New System.Drawing.Point(8, 64)
        Me.rbUsePrefix.Name = "rbUsePrefix"
        Me.rbUsePrefix.Size = New System.Drawing.Size(220, 20)
        Me.rbUsePrefix.TabIndex = 2
        Me.rbUsePrefix.Text = "Use file prefix and default directory"
        '
        'lblFilePrefix
        '
        Me.lblFilePrefix.Location = New System.Drawing.Point(8, 144)
        Me.lblFilePrefix.Name = "lblFilePrefix"
        Me.lblFilePrefix.Size = New System.Drawing.Size(64, 20)
        Me.lblFilePrefix.TabIndex = 3
        Me.lblFilePrefix.Text = "File prefix"
        Me.lblFilePrefix.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbFilePrefix
        '
        Me.tbFilePrefix.Location = New System.Drawing.Point(80, 144)
        Me.tbFilePrefix.MaxLength = 20
        Me.tbFilePrefix.Name = "tbFilePrefix"
        Me.tbFilePrefix.Size = New System.Drawing.Size(112, 20)
        Me.tbFilePrefix.TabIndex = 4
        '
        'lblAutoScanOptions
        '
        Me.lblAutoScanOptions.Location = New System.Drawing.Point(0, 0)
        Me.lblAutoScanOptions.Name = "lblAutoScanOptions"
        Me.lblAutoScanOptions.Size = New System.Drawing.Size(176, 20)
        Me.lblAutoScanOptions.TabIndex = 8
        Me.lblAutoScanOptions.Text = "AutoSave Options:"
        '
        'lblScanDelay
        '
        Me.lblScanDelay.Location = New System.Drawing.Point(0, 217)
        Me.lblScanDelay.Name = "lblScanDelay"
        Me.lblScanDelay.Size = New System.Drawing.Size(152, 34)
        Me.lblScanDelay.TabIndex = 2
        Me.lblScanDelay.Text = "AutoScan delay (seconds)"
        '
        'udScanDelay
        '
        Me.udScanDelay.Location = New System.Drawing.Point(160, 217)
        Me.udScanDelay.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.udScanDelay.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.udScanDelay.Name = "udScanDelay"
        Me.udScanDelay.Size = New System.Drawing.Size(72, 20)
        Me.udScanDelay.TabIndex = 3
        Me.udScanDelay.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'lblSubCaption
        '
        Me.lblSubCaption.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblSubCaption.Location = New System.Drawing.Point(0, 0)
        Me.lblSubCaption.Name = "lblSubCaption"
        Me.lblSubCaption.Size = New System.Drawing.Size(224, 20)
        Me.lblSubCaption.TabIndex = 0
        Me.lblSubCaption.Text = "Auto Preferences"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(27, 254)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(132, 254)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'AutoPrefsDlg
        '
        Me.ClientSize = New System.Drawing.Size(234, 317)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblSubCaption)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblScanDelay)
        Me.Controls.Add(Me.udScanDelay)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "AutoPrefsDlg"
        Me.Text = "UniWin"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.udScanDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
