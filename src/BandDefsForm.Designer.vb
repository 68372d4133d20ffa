Partial Class BandDefsForm
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Dim frmSize As System.Drawing.Size
		Dim mdiSize As System.Drawing.Size = MDIForm1.DefInstance.Size
		frmSize = Me.Size
		Me.Location = New System.Drawing.Point(CInt(mdiSize.Width / 2 - frmSize.Width / 2), CInt(mdiSize.Height / 2 - frmSize.Height / 2))
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public WithEvents NumOfBandsLbl As System.Windows.Forms.Label
	Public WithEvents BandStartLbl As System.Windows.Forms.Label
	Public WithEvents BandEndLbl As System.Windows.Forms.Label
	Public WithEvents tbNumBands As System.Windows.Forms.TextBox
	Public WithEvents tbBandStart As System.Windows.Forms.TextBox
	Public WithEvents tbBandEnd As System.Windows.Forms.TextBox
	Friend WithEvents lblSubCaption As System.Windows.Forms.Label
	Friend WithEvents lblSelect As System.Windows.Forms.Label
	Friend WithEvents menuBands As System.Windows.Forms.MainMenu
	Friend WithEvents cbxBands As System.Windows.Forms.ComboBox
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BandDefsForm))
        Me.tbNumBands = New System.Windows.Forms.TextBox
        Me.tbBandStart = New System.Windows.Forms.TextBox
        Me.tbBandEnd = New System.Windows.Forms.TextBox
        Me.NumOfBandsLbl = New System.Windows.Forms.Label
        Me.BandStartLbl = New System.Windows.Forms.Label
        Me.BandEndLbl = New System.Windows.Forms.Label
        Me.lblSubCaption = New System.Windows.Forms.Label
        Me.lblSelect = New System.Windows.Forms.Label
        Me.menuBands = New System.Windows.Forms.MainMenu(Me.components)
        Me.cbxBands = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'tbNumBands
        '
        Me.tbNumBands.AcceptsReturn = True
        Me.tbNumBands.BackColor = System.Drawing.SystemColors.Window
        Me.tbNumBands.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbNumBands.Location = New System.Drawing.Point(160, 32)
        Me.tbNumBands.MaxLength = 0
        Me.tbNumBands.Name = "tbNumBands"
        Me.tbNumBands.Size = New System.Drawing.Size(64, 20)
        Me.tbNumBands.TabIndex = 5
        '
        'tbBandStart
        '
        Me.tbBandStart.AcceptsReturn = True
        Me.tbBandStart.BackColor = System.Drawing.SystemColors.Window
        Me.tbBandStart.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbBandStart.Location = New System.Drawing.Point(160, 96)
        Me.tbBandStart.MaxLength = 0
        Me.tbBandStart.Name = "tbBandStart"
        Me.tbBandStart.Size = New System.Drawing.Size(64, 20)
        Me.tbBandStart.TabIndex = 7
        '
        'tbBandEnd
        '
        Me.tbBandEnd.AcceptsReturn = True
        Me.tbBandEnd.BackColor = System.Drawing.SystemColors.Window
        Me.tbBandEnd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbBandEnd.Location = New System.Drawing.Point(160, 128)
        Me.tbBandEnd.MaxLength = 0
        Me.tbBandEnd.Name = "tbBandEnd"
        Me.tbBandEnd.Size = New System.Drawing.Size(64, 20)
        Me.tbBandEnd.TabIndex = 9
        '
        'NumOfBandsLbl
        '
        Me.NumOfBandsLbl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NumOfBandsLbl.Location = New System.Drawing.Point(8, 32)
        Me.NumOfBandsLbl.Name = "NumOfBandsLbl"
        Me.NumOfBandsLbl.Size = New System.Drawing.Size(144, 16)
        Me.NumOfBandsLbl.TabIndex = 4
        Me.NumOfBandsLbl.Text = "Number of bands defined"
        Me.NumOfBandsLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'BandStartLbl
        '
        Me.BandStartLbl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.BandStartLbl.Location = New System.Drawing.Point(8, 96)
        Me.BandStartLbl.Name = "BandStartLbl"
        Me.BandStartLbl.Size = New System.Drawing.Size(144, 16)
        Me.BandStartLbl.TabIndex = 6
        Me.BandStartLbl.Text = "Selected band start(nm)"
        Me.BandStartLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'BandEndLbl
        '
        Me.BandEndLbl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.BandEndLbl.Location = New System.Drawing.Point(16, 128)
        Me.BandEndLbl.Name = "BandEndLbl"
        Me.BandEndLbl.Size = New System.Drawing.Size(136, 16)
        Me.BandEndLbl.TabIndex = 8
        Me.BandEndLbl.Text = "Selected band end(nm)"
        Me.BandEndLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSubCaption
        '
        Me.lblSubCaption.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblSubCaption.Location = New System.Drawing.Point(8, 8)
        Me.lblSubCaption.Name = "lblSubCaption"
        Me.lblSubCaption.Size = New System.Drawing.Size(184, 20)
        Me.lblSubCaption.TabIndex = 3
        Me.lblSubCaption.Text = "Band Definitions"
        '
        'lblSelect
        '
        Me.lblSelect.Location = New System.Drawing.Point(8, 64)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(144, 20)
        Me.lblSelect.TabIndex = 2
        Me.lblSelect.Text = "Selected band"
        Me.lblSelect.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbxBands
        '
        Me.cbxBands.Location = New System.Drawing.Point(160, 64)
        Me.cbxBands.Name = "cbxBands"
        Me.cbxBands.Size = New System.Drawing.Size(64, 21)
        Me.cbxBands.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.Label1.Location = New System.Drawing.Point(8, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(214, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Note: band width should be at least 4 nm."
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(28, 207)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(132, 207)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'BandDefsForm
        '
        Me.ClientSize = New System.Drawing.Size(234, 276)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbxBands)
        Me.Controls.Add(Me.lblSelect)
        Me.Controls.Add(Me.lblSubCaption)
        Me.Controls.Add(Me.NumOfBandsLbl)
        Me.Controls.Add(Me.tbNumBands)
        Me.Controls.Add(Me.BandStartLbl)
        Me.Controls.Add(Me.tbBandStart)
        Me.Controls.Add(Me.BandEndLbl)
        Me.Controls.Add(Me.tbBandEnd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(120, 366)
        Me.MaximizeBox = False
        Me.Menu = Me.menuBands
        Me.MinimizeBox = False
        Me.Name = "BandDefsForm"
        Me.Text = "UniWin"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
