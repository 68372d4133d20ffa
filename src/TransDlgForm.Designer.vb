Partial Class TransDlgForm
#Region "Windows Form Designer generated code "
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
	Public WithEvents CBox As System.Windows.Forms.TextBox
	Public WithEvents BBox As System.Windows.Forms.TextBox
	Public WithEvents ABox As System.Windows.Forms.TextBox
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents btnTransDlgCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents menuTransform As System.Windows.Forms.MainMenu
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TransDlgForm))
		Me.btnTransDlgCancel = New System.Windows.Forms.Button
		Me.CBox = New System.Windows.Forms.TextBox
		Me.BBox = New System.Windows.Forms.TextBox
		Me.ABox = New System.Windows.Forms.TextBox
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.menuTransform = New System.Windows.Forms.MainMenu(Me.components)
		Me.btnOK = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'btnTransDlgCancel
		'
		Me.btnTransDlgCancel.Location = New System.Drawing.Point(126, 189)
		Me.btnTransDlgCancel.Name = "btnTransDlgCancel"
		Me.btnTransDlgCancel.Size = New System.Drawing.Size(81, 25)
		Me.btnTransDlgCancel.TabIndex = 3
		Me.btnTransDlgCancel.Text = "Cancel"
		'
		'CBox
		'
		Me.CBox.AcceptsReturn = True
		Me.CBox.BackColor = System.Drawing.SystemColors.Window
		Me.CBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CBox.Location = New System.Drawing.Point(109, 64)
		Me.CBox.MaxLength = 0
		Me.CBox.Name = "CBox"
		Me.CBox.Size = New System.Drawing.Size(41, 20)
		Me.CBox.TabIndex = 2
		'
		'BBox
		'
		Me.BBox.AcceptsReturn = True
		Me.BBox.BackColor = System.Drawing.SystemColors.Window
		Me.BBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BBox.Location = New System.Drawing.Point(109, 32)
		Me.BBox.MaxLength = 0
		Me.BBox.Name = "BBox"
		Me.BBox.Size = New System.Drawing.Size(41, 20)
		Me.BBox.TabIndex = 1
		'
		'ABox
		'
		Me.ABox.AcceptsReturn = True
		Me.ABox.BackColor = System.Drawing.SystemColors.Window
		Me.ABox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ABox.Location = New System.Drawing.Point(109, 0)
		Me.ABox.MaxLength = 0
		Me.ABox.Name = "ABox"
		Me.ABox.Size = New System.Drawing.Size(41, 20)
		Me.ABox.TabIndex = 0
		'
		'Label9
		'
		Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label9.Location = New System.Drawing.Point(9, 112)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(216, 17)
		Me.Label9.TabIndex = 4
		Me.Label9.Text = "Output File = A * File1 + B * File2 + C"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label8
		'
		Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label8.Location = New System.Drawing.Point(9, 136)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(216, 17)
		Me.Label8.TabIndex = 5
		Me.Label8.Text = "Enter the values for A, B, and C."
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label6
		'
		Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
		Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label6.Location = New System.Drawing.Point(85, 35)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(17, 17)
		Me.Label6.TabIndex = 6
		Me.Label6.Text = "B"
		'
		'Label7
		'
		Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
		Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label7.Location = New System.Drawing.Point(85, 67)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(9, 17)
		Me.Label7.TabIndex = 7
		Me.Label7.Text = "C"
		'
		'Label5
		'
		Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
		Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label5.Location = New System.Drawing.Point(85, 3)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(18, 17)
		Me.Label5.TabIndex = 8
		Me.Label5.Text = "A"
		'
		'Label1
		'
		Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label1.Location = New System.Drawing.Point(9, 88)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(216, 17)
		Me.Label1.TabIndex = 9
		Me.Label1.Text = "Modifies files using the formula:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'btnOK
		'
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.btnOK.Location = New System.Drawing.Point(27, 190)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(75, 23)
		Me.btnOK.TabIndex = 10
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'TransDlgForm
		'
		Me.ClientSize = New System.Drawing.Size(234, 241)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.ABox)
		Me.Controls.Add(Me.BBox)
		Me.Controls.Add(Me.CBox)
		Me.Controls.Add(Me.btnTransDlgCancel)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(40, 129)
		Me.MaximizeBox = False
		Me.Menu = Me.menuTransform
		Me.MinimizeBox = False
		Me.Name = "TransDlgForm"
		Me.Text = "UniWin"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
