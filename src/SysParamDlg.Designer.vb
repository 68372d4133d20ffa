<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SysParamDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblCoefA As System.Windows.Forms.Label
    Friend WithEvents tbCoefA As System.Windows.Forms.TextBox
    Friend WithEvents lblCoefB As System.Windows.Forms.Label
    Friend WithEvents tbCoefB As System.Windows.Forms.TextBox
    Friend WithEvents lblCoefC As System.Windows.Forms.Label
    Friend WithEvents tbCoefC As System.Windows.Forms.TextBox
    Friend WithEvents ckbxBeep As System.Windows.Forms.CheckBox
    Friend WithEvents ckbxDarkCorrection As System.Windows.Forms.CheckBox
    Friend WithEvents lblComPort As System.Windows.Forms.Label
    Friend WithEvents cbxComPort As System.Windows.Forms.ComboBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnSysParamCancel As System.Windows.Forms.Button
    Friend WithEvents lblSubCaption As System.Windows.Forms.Label
    Friend WithEvents menuSysParams As System.Windows.Forms.MainMenu
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SysParamDlg))
        Me.lblCoefA = New System.Windows.Forms.Label
        Me.tbCoefA = New System.Windows.Forms.TextBox
        Me.lblCoefB = New System.Windows.Forms.Label
        Me.tbCoefB = New System.Windows.Forms.TextBox
        Me.lblCoefC = New System.Windows.Forms.Label
        Me.tbCoefC = New System.Windows.Forms.TextBox
        Me.ckbxBeep = New System.Windows.Forms.CheckBox
        Me.ckbxDarkCorrection = New System.Windows.Forms.CheckBox
        Me.lblComPort = New System.Windows.Forms.Label
        Me.cbxComPort = New System.Windows.Forms.ComboBox
        Me.btnSysParamCancel = New System.Windows.Forms.Button
        Me.lblSubCaption = New System.Windows.Forms.Label
        Me.menuSysParams = New System.Windows.Forms.MainMenu(Me.components)
        Me.btnOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblCoefA
        '
        Me.lblCoefA.Location = New System.Drawing.Point(8, 32)
        Me.lblCoefA.Name = "lblCoefA"
        Me.lblCoefA.Size = New System.Drawing.Size(80, 20)
        Me.lblCoefA.TabIndex = 2
        Me.lblCoefA.Text = "Coefficient A"
        '
        'tbCoefA
        '
        Me.tbCoefA.Location = New System.Drawing.Point(88, 32)
        Me.tbCoefA.Name = "tbCoefA"
        Me.tbCoefA.Size = New System.Drawing.Size(144, 20)
        Me.tbCoefA.TabIndex = 3
        Me.tbCoefA.Text = "coefA"
        '
        'lblCoefB
        '
        Me.lblCoefB.Location = New System.Drawing.Point(8, 56)
        Me.lblCoefB.Name = "lblCoefB"
        Me.lblCoefB.Size = New System.Drawing.Size(80, 20)
        Me.lblCoefB.TabIndex = 4
        Me.lblCoefB.Text = "Coefficient B"
        '
        'tbCoefB
        '
        Me.tbCoefB.Location = New System.Drawing.Point(88, 56)
        Me.tbCoefB.Name = "tbCoefB"
        Me.tbCoefB.Size = New System.Drawing.Size(144, 20)
        Me.tbCoefB.TabIndex = 5
        Me.tbCoefB.Text = "coefB"
        '
        'lblCoefC
        '
        Me.lblCoefC.Location = New System.Drawing.Point(8, 80)
        Me.lblCoefC.Name = "lblCoefC"
        Me.lblCoefC.Size = New System.Drawing.Size(80, 20)
        Me.lblCoefC.TabIndex = 6
        Me.lblCoefC.Text = "Coefficient C"
        '
        'tbCoefC
        '
        Me.tbCoefC.Location = New System.Drawing.Point(88, 80)
        Me.tbCoefC.Name = "tbCoefC"
        Me.tbCoefC.Size = New System.Drawing.Size(144, 20)
        Me.tbCoefC.TabIndex = 7
        Me.tbCoefC.Text = "coefC"
        '
        'ckbxBeep
        '
        Me.ckbxBeep.Location = New System.Drawing.Point(8, 104)
        Me.ckbxBeep.Name = "ckbxBeep"
        Me.ckbxBeep.Size = New System.Drawing.Size(104, 24)
        Me.ckbxBeep.TabIndex = 8
        Me.ckbxBeep.Text = "Beep on"
        '
        'ckbxDarkCorrection
        '
        Me.ckbxDarkCorrection.Location = New System.Drawing.Point(8, 132)
        Me.ckbxDarkCorrection.Name = "ckbxDarkCorrection"
        Me.ckbxDarkCorrection.Size = New System.Drawing.Size(208, 20)
        Me.ckbxDarkCorrection.TabIndex = 9
        Me.ckbxDarkCorrection.Text = "Dark current correction on"
        '
        'lblComPort
        '
        Me.lblComPort.Location = New System.Drawing.Point(16, 164)
        Me.lblComPort.Name = "lblComPort"
        Me.lblComPort.Size = New System.Drawing.Size(93, 23)
        Me.lblComPort.TabIndex = 10
        Me.lblComPort.Text = "Use serial port"
        '
        'cbxComPort
        '
        Me.cbxComPort.Location = New System.Drawing.Point(109, 164)
        Me.cbxComPort.Name = "cbxComPort"
        Me.cbxComPort.Size = New System.Drawing.Size(123, 21)
        Me.cbxComPort.TabIndex = 11
        '
        'btnSysParamCancel
        '
        Me.btnSysParamCancel.Location = New System.Drawing.Point(125, 219)
        Me.btnSysParamCancel.Name = "btnSysParamCancel"
        Me.btnSysParamCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnSysParamCancel.TabIndex = 12
        Me.btnSysParamCancel.Text = "Cancel"
        '
        'lblSubCaption
        '
        Me.lblSubCaption.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblSubCaption.Location = New System.Drawing.Point(8, 8)
        Me.lblSubCaption.Name = "lblSubCaption"
        Me.lblSubCaption.Size = New System.Drawing.Size(224, 20)
        Me.lblSubCaption.TabIndex = 1
        Me.lblSubCaption.Text = "System Parameters"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(34, 219)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'SysParamDlg
        '
        Me.ClientSize = New System.Drawing.Size(234, 288)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblSubCaption)
        Me.Controls.Add(Me.lblCoefA)
        Me.Controls.Add(Me.tbCoefA)
        Me.Controls.Add(Me.lblCoefB)
        Me.Controls.Add(Me.tbCoefB)
        Me.Controls.Add(Me.lblCoefC)
        Me.Controls.Add(Me.tbCoefC)
        Me.Controls.Add(Me.ckbxBeep)
        Me.Controls.Add(Me.ckbxDarkCorrection)
        Me.Controls.Add(Me.lblComPort)
        Me.Controls.Add(Me.cbxComPort)
        Me.Controls.Add(Me.btnSysParamCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.menuSysParams
        Me.MinimizeBox = False
        Me.Name = "SysParamDlg"
        Me.Text = "UniWin"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
