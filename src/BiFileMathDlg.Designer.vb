<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BiFileMathDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnMath2Trans As System.Windows.Forms.Button
    Friend WithEvents btnMath2Devide As System.Windows.Forms.Button
    Friend WithEvents btnMath2Multiply As System.Windows.Forms.Button
    Friend WithEvents btnMath2Subtract As System.Windows.Forms.Button
    Friend WithEvents btnMath2Add As System.Windows.Forms.Button
    Friend WithEvents rbFile2Reference As System.Windows.Forms.RadioButton
    Friend WithEvents rbFile2Raw As System.Windows.Forms.RadioButton
    Friend WithEvents btnMath2Browse2 As System.Windows.Forms.Button
    Friend WithEvents tbFile2 As System.Windows.Forms.TextBox
    Friend WithEvents lblMath2File2 As System.Windows.Forms.Label
    Friend WithEvents rbFile1Reference As System.Windows.Forms.RadioButton
    Friend WithEvents rbFile1Raw As System.Windows.Forms.RadioButton
    Friend WithEvents btnMath2Browse1 As System.Windows.Forms.Button
    Friend WithEvents tbFile1 As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblMath2File1 As System.Windows.Forms.Label
    Friend WithEvents rbFile2Reflectance As System.Windows.Forms.RadioButton
    Friend WithEvents rbFile1Reflectance As System.Windows.Forms.RadioButton
    Friend WithEvents pnlFile2 As System.Windows.Forms.Panel
    Friend WithEvents pnlFile1 As System.Windows.Forms.Panel
    Friend WithEvents lblSubCaption As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BiFileMathDlg))
        Me.btnMath2Trans = New System.Windows.Forms.Button
        Me.btnMath2Devide = New System.Windows.Forms.Button
        Me.btnMath2Multiply = New System.Windows.Forms.Button
        Me.btnMath2Subtract = New System.Windows.Forms.Button
        Me.btnMath2Add = New System.Windows.Forms.Button
        Me.rbFile2Reflectance = New System.Windows.Forms.RadioButton
        Me.rbFile2Reference = New System.Windows.Forms.RadioButton
        Me.rbFile2Raw = New System.Windows.Forms.RadioButton
        Me.btnMath2Browse2 = New System.Windows.Forms.Button
        Me.tbFile2 = New System.Windows.Forms.TextBox
        Me.lblMath2File2 = New System.Windows.Forms.Label
        Me.rbFile1Reflectance = New System.Windows.Forms.RadioButton
        Me.rbFile1Reference = New System.Windows.Forms.RadioButton
        Me.rbFile1Raw = New System.Windows.Forms.RadioButton
        Me.btnMath2Browse1 = New System.Windows.Forms.Button
        Me.tbFile1 = New System.Windows.Forms.TextBox
        Me.lblMath2File1 = New System.Windows.Forms.Label
        Me.pnlFile2 = New System.Windows.Forms.Panel
        Me.pnlFile1 = New System.Windows.Forms.Panel
        Me.lblSubCaption = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlFile2.SuspendLayout()
        Me.pnlFile1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnMath2Trans
        '
        Me.btnMath2Trans.Location = New System.Drawing.Point(50, 240)
        Me.btnMath2Trans.Name = "btnMath2Trans"
        Me.btnMath2Trans.Size = New System.Drawing.Size(77, 20)
        Me.btnMath2Trans.TabIndex = 13
        Me.btnMath2Trans.Text = "Transform..."
        '
        'btnMath2Devide
        '
        Me.btnMath2Devide.Location = New System.Drawing.Point(130, 240)
        Me.btnMath2Devide.Name = "btnMath2Devide"
        Me.btnMath2Devide.Size = New System.Drawing.Size(77, 20)
        Me.btnMath2Devide.TabIndex = 12
        Me.btnMath2Devide.Text = "File1 / File2"
        '
        'btnMath2Multiply
        '
        Me.btnMath2Multiply.Location = New System.Drawing.Point(173, 216)
        Me.btnMath2Multiply.Name = "btnMath2Multiply"
        Me.btnMath2Multiply.Size = New System.Drawing.Size(77, 20)
        Me.btnMath2Multiply.TabIndex = 11
        Me.btnMath2Multiply.Text = "File1 * File2"
        '
        'btnMath2Subtract
        '
        Me.btnMath2Subtract.Location = New System.Drawing.Point(93, 216)
        Me.btnMath2Subtract.Name = "btnMath2Subtract"
        Me.btnMath2Subtract.Size = New System.Drawing.Size(77, 20)
        Me.btnMath2Subtract.TabIndex = 10
        Me.btnMath2Subtract.Text = "File1 - File2"
        '
        'btnMath2Add
        '
        Me.btnMath2Add.Location = New System.Drawing.Point(13, 216)
        Me.btnMath2Add.Name = "btnMath2Add"
        Me.btnMath2Add.Size = New System.Drawing.Size(77, 20)
        Me.btnMath2Add.TabIndex = 9
        Me.btnMath2Add.Text = "File1 + File2"
        '
        'rbFile2Reflectance
        '
        Me.rbFile2Reflectance.Location = New System.Drawing.Point(136, 8)
        Me.rbFile2Reflectance.Name = "rbFile2Reflectance"
        Me.rbFile2Reflectance.Size = New System.Drawing.Size(85, 20)
        Me.rbFile2Reflectance.TabIndex = 2
        Me.rbFile2Reflectance.Text = "Reflectance"
        '
        'rbFile2Reference
        '
        Me.rbFile2Reference.Location = New System.Drawing.Point(56, 8)
        Me.rbFile2Reference.Name = "rbFile2Reference"
        Me.rbFile2Reference.Size = New System.Drawing.Size(80, 20)
        Me.rbFile2Reference.TabIndex = 1
        Me.rbFile2Reference.Text = "Reference"
        '
        'rbFile2Raw
        '
        Me.rbFile2Raw.Location = New System.Drawing.Point(8, 8)
        Me.rbFile2Raw.Name = "rbFile2Raw"
        Me.rbFile2Raw.Size = New System.Drawing.Size(48, 20)
        Me.rbFile2Raw.TabIndex = 0
        Me.rbFile2Raw.Text = "Raw"
        '
        'btnMath2Browse2
        '
        Me.btnMath2Browse2.Location = New System.Drawing.Point(213, 128)
        Me.btnMath2Browse2.Name = "btnMath2Browse2"
        Me.btnMath2Browse2.Size = New System.Drawing.Size(21, 20)
        Me.btnMath2Browse2.TabIndex = 7
        Me.btnMath2Browse2.Text = "..."
        '
        'tbFile2
        '
        Me.tbFile2.Location = New System.Drawing.Point(13, 144)
        Me.tbFile2.Name = "tbFile2"
        Me.tbFile2.ReadOnly = True
        Me.tbFile2.Size = New System.Drawing.Size(221, 20)
        Me.tbFile2.TabIndex = 6
        Me.tbFile2.Text = "spu file2"
        '
        'lblMath2File2
        '
        Me.lblMath2File2.Location = New System.Drawing.Point(13, 124)
        Me.lblMath2File2.Name = "lblMath2File2"
        Me.lblMath2File2.Size = New System.Drawing.Size(37, 16)
        Me.lblMath2File2.TabIndex = 5
        Me.lblMath2File2.Text = "File 2"
        '
        'rbFile1Reflectance
        '
        Me.rbFile1Reflectance.Location = New System.Drawing.Point(136, 8)
        Me.rbFile1Reflectance.Name = "rbFile1Reflectance"
        Me.rbFile1Reflectance.Size = New System.Drawing.Size(85, 20)
        Me.rbFile1Reflectance.TabIndex = 2
        Me.rbFile1Reflectance.Text = "Reflectance"
        '
        'rbFile1Reference
        '
        Me.rbFile1Reference.Location = New System.Drawing.Point(56, 8)
        Me.rbFile1Reference.Name = "rbFile1Reference"
        Me.rbFile1Reference.Size = New System.Drawing.Size(80, 20)
        Me.rbFile1Reference.TabIndex = 1
        Me.rbFile1Reference.Text = "Reference"
        '
        'rbFile1Raw
        '
        Me.rbFile1Raw.Location = New System.Drawing.Point(8, 8)
        Me.rbFile1Raw.Name = "rbFile1Raw"
        Me.rbFile1Raw.Size = New System.Drawing.Size(48, 20)
        Me.rbFile1Raw.TabIndex = 0
        Me.rbFile1Raw.Text = "Raw"
        '
        'btnMath2Browse1
        '
        Me.btnMath2Browse1.Location = New System.Drawing.Point(213, 32)
        Me.btnMath2Browse1.Name = "btnMath2Browse1"
        Me.btnMath2Browse1.Size = New System.Drawing.Size(21, 20)
        Me.btnMath2Browse1.TabIndex = 3
        Me.btnMath2Browse1.Text = "..."
        '
        'tbFile1
        '
        Me.tbFile1.Location = New System.Drawing.Point(13, 48)
        Me.tbFile1.Name = "tbFile1"
        Me.tbFile1.ReadOnly = True
        Me.tbFile1.Size = New System.Drawing.Size(221, 20)
        Me.tbFile1.TabIndex = 2
        Me.tbFile1.Text = "spu file 1"
        '
        'lblMath2File1
        '
        Me.lblMath2File1.Location = New System.Drawing.Point(13, 28)
        Me.lblMath2File1.Name = "lblMath2File1"
        Me.lblMath2File1.Size = New System.Drawing.Size(37, 16)
        Me.lblMath2File1.TabIndex = 1
        Me.lblMath2File1.Text = "File 1"
        '
        'pnlFile2
        '
        Me.pnlFile2.Controls.Add(Me.rbFile2Raw)
        Me.pnlFile2.Controls.Add(Me.rbFile2Reference)
        Me.pnlFile2.Controls.Add(Me.rbFile2Reflectance)
        Me.pnlFile2.Location = New System.Drawing.Point(13, 168)
        Me.pnlFile2.Name = "pnlFile2"
        Me.pnlFile2.Size = New System.Drawing.Size(221, 40)
        Me.pnlFile2.TabIndex = 8
        '
        'pnlFile1
        '
        Me.pnlFile1.Controls.Add(Me.rbFile1Raw)
        Me.pnlFile1.Controls.Add(Me.rbFile1Reference)
        Me.pnlFile1.Controls.Add(Me.rbFile1Reflectance)
        Me.pnlFile1.Location = New System.Drawing.Point(13, 80)
        Me.pnlFile1.Name = "pnlFile1"
        Me.pnlFile1.Size = New System.Drawing.Size(221, 40)
        Me.pnlFile1.TabIndex = 4
        '
        'lblSubCaption
        '
        Me.lblSubCaption.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblSubCaption.Location = New System.Drawing.Point(8, 0)
        Me.lblSubCaption.Name = "lblSubCaption"
        Me.lblSubCaption.Size = New System.Drawing.Size(192, 20)
        Me.lblSubCaption.TabIndex = 0
        Me.lblSubCaption.Text = "Math Operations on Two Files"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(47, 276)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 23)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(144, 276)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'BiFileMathDlg
        '
        Me.ClientSize = New System.Drawing.Size(262, 324)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblSubCaption)
        Me.Controls.Add(Me.lblMath2File1)
        Me.Controls.Add(Me.tbFile1)
        Me.Controls.Add(Me.btnMath2Browse1)
        Me.Controls.Add(Me.pnlFile1)
        Me.Controls.Add(Me.lblMath2File2)
        Me.Controls.Add(Me.tbFile2)
        Me.Controls.Add(Me.btnMath2Browse2)
        Me.Controls.Add(Me.pnlFile2)
        Me.Controls.Add(Me.btnMath2Add)
        Me.Controls.Add(Me.btnMath2Subtract)
        Me.Controls.Add(Me.btnMath2Multiply)
        Me.Controls.Add(Me.btnMath2Devide)
        Me.Controls.Add(Me.btnMath2Trans)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BiFileMathDlg"
        Me.Text = "UniWin"
        Me.pnlFile2.ResumeLayout(False)
        Me.pnlFile1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
