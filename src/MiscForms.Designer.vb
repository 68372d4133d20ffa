Option Strict Off
Option Explicit On
Partial Class MsgBanner
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		MyBase.Dispose(Disposing)
	End Sub
	Friend WithEvents lblMsgBanner3 As System.Windows.Forms.Label
	Friend WithEvents lblMsgBanner2 As System.Windows.Forms.Label
	Friend WithEvents lblMsgBanner1 As System.Windows.Forms.Label
	Friend WithEvents pbrMsgBanner As System.Windows.Forms.ProgressBar
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblMsgBanner3 = New System.Windows.Forms.Label
		Me.lblMsgBanner2 = New System.Windows.Forms.Label
		Me.lblMsgBanner1 = New System.Windows.Forms.Label
		Me.pbrMsgBanner = New System.Windows.Forms.ProgressBar
		Me.SuspendLayout()
		'
		'lblMsgBanner3
		'
		Me.lblMsgBanner3.Location = New System.Drawing.Point(8, 56)
		Me.lblMsgBanner3.Name = "lblMsgBanner3"
		Me.lblMsgBanner3.Size = New System.Drawing.Size(220, 20)
		Me.lblMsgBanner3.TabIndex = 3
		'
		'lblMsgBanner2
		'
		Me.lblMsgBanner2.Location = New System.Drawing.Point(8, 32)
		Me.lblMsgBanner2.Name = "lblMsgBanner2"
		Me.lblMsgBanner2.Size = New System.Drawing.Size(220, 20)
		Me.lblMsgBanner2.TabIndex = 2
		'
		'lblMsgBanner1
		'
		Me.lblMsgBanner1.Location = New System.Drawing.Point(8, 8)
		Me.lblMsgBanner1.Name = "lblMsgBanner1"
		Me.lblMsgBanner1.Size = New System.Drawing.Size(220, 20)
		Me.lblMsgBanner1.TabIndex = 1
		Me.lblMsgBanner1.Text = "line1"
		'
		'pbrMsgBanner
		'
		Me.pbrMsgBanner.Location = New System.Drawing.Point(7, 88)
		Me.pbrMsgBanner.Name = "pbrMsgBanner"
		Me.pbrMsgBanner.Size = New System.Drawing.Size(220, 20)
		Me.pbrMsgBanner.TabIndex = 0
		'
		'MsgBanner
		'
		Me.ClientSize = New System.Drawing.Size(248, 120)
		Me.ControlBox = False
		Me.Controls.Add(pbrMsgBanner)
		Me.Controls.Add(lblMsgBanner1)
		Me.Controls.Add(lblMsgBanner2)
		Me.Controls.Add(lblMsgBanner3)
		Me.Name = "MsgBanner"
		Me.Text = "UniWin notification"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
Partial Class MultiFileMathDlg
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		
		'to center forms when opened first time
		Dim centerform As Drawing.Size
		centerform = Me.Size
		Me.Location = New Point(MDIForm1.DefInstance.Size.Width / 2 - centerform.Width / 2, MDIForm1.DefInstance.Size.Height / 2 - centerform.Height / 2)
        System.windows.forms.cursor.current = system.windows.forms.cursors.default
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		MyBase.Dispose(Disposing)
	End Sub
	Friend WithEvents btnMFileOk As System.Windows.Forms.Button
	Friend WithEvents btnMFileRemove As System.Windows.Forms.Button
	Friend WithEvents btnMFileBrowse As System.Windows.Forms.Button
	Friend WithEvents chkbxStdError As System.Windows.Forms.CheckBox
	Friend WithEvents lbMFiles As System.Windows.Forms.ListBox
	Friend WithEvents lblMFiles As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MultiFileMathDlg))
		Me.btnMFileOk = New System.Windows.Forms.Button
		Me.btnMFileRemove = New System.Windows.Forms.Button
		Me.btnMFileBrowse = New System.Windows.Forms.Button
        Me.chkbxStdError = New System.Windows.Forms.CheckBox
		Me.lbMFiles = New System.Windows.Forms.ListBox
		Me.lblMFiles = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'btnMFileOk
		'
		Me.btnMFileOk.Location = New System.Drawing.Point(25, 240)
		Me.btnMFileOk.Name = "btnMFileOk"
		Me.btnMFileOk.Size = New System.Drawing.Size(192, 20)
		Me.btnMFileOk.TabIndex = 5
		Me.btnMFileOk.Text = "Compute Average"
		'
		'btnMFileRemove
		'
		Me.btnMFileRemove.Enabled = False
		Me.btnMFileRemove.Location = New System.Drawing.Point(8, 56)
		Me.btnMFileRemove.Name = "btnMFileRemove"
		Me.btnMFileRemove.Size = New System.Drawing.Size(120, 20)
		Me.btnMFileRemove.TabIndex = 4
		Me.btnMFileRemove.Text = "Remove File"
		'
		'btnMFileBrowse
		'
		Me.btnMFileBrowse.Location = New System.Drawing.Point(8, 32)
		Me.btnMFileBrowse.Name = "btnMFileBrowse"
		Me.btnMFileBrowse.Size = New System.Drawing.Size(120, 20)
		Me.btnMFileBrowse.TabIndex = 3
		Me.btnMFileBrowse.Text = "Add File..."
		'
		'chkbxStdError
		'
		Me.chkbxStdError.Location = New System.Drawing.Point(8, 208)
		Me.chkbxStdError.Name = "chkbxStdError"
		Me.chkbxStdError.Size = New System.Drawing.Size(160, 20)
		Me.chkbxStdError.TabIndex = 2
		Me.chkbxStdError.Text = "Calculate Standard Error"
		'
		'lbMFiles
		'
		Me.lbMFiles.Location = New System.Drawing.Point(8, 88)
		Me.lbMFiles.Name = "lbMFiles"
		Me.lbMFiles.Size = New System.Drawing.Size(220, 108)
		Me.lbMFiles.TabIndex = 1
		'
		'lblMFiles
		'
		Me.lblMFiles.ForeColor = System.Drawing.SystemColors.ActiveCaption
		Me.lblMFiles.Location = New System.Drawing.Point(8, 8)
		Me.lblMFiles.Name = "lblMFiles"
		Me.lblMFiles.Size = New System.Drawing.Size(192, 20)
		Me.lblMFiles.TabIndex = 0
		Me.lblMFiles.Text = "Compute Average Reflectance"
		'
		'MultiFileMathDlg
		'
		Me.ClientSize = New System.Drawing.Size(243, 308)
		Me.Controls.Add(lblMFiles)
		Me.Controls.Add(lbMFiles)
		Me.Controls.Add(chkbxStdError)
		Me.Controls.Add(btnMFileBrowse)
		Me.Controls.Add(btnMFileRemove)
		Me.Controls.Add(btnMFileOk)
		Me.icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "MultiFileMathDlg"
		Me.Text = "UniWin"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
