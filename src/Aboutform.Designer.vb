<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Aboutform
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Friend WithEvents lblAppName As System.Windows.Forms.Label
    Friend WithEvents lblAppVersion As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents lblWebSuppurt As System.Windows.Forms.Label
    Friend WithEvents pbAppIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblCo As System.Windows.Forms.Label
    Friend WithEvents lblStreet As System.Windows.Forms.Label
    Friend WithEvents lblTown As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Aboutform))
        Me.lblAppName = New System.Windows.Forms.Label()
        Me.lblAppVersion = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.lblWebSuppurt = New System.Windows.Forms.Label()
        Me.pbAppIcon = New System.Windows.Forms.PictureBox()
        Me.lblCo = New System.Windows.Forms.Label()
        Me.lblStreet = New System.Windows.Forms.Label()
        Me.lblTown = New System.Windows.Forms.Label()
        CType(Me.pbAppIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblAppName
        '
        Me.lblAppName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblAppName.Location = New System.Drawing.Point(16, 8)
        Me.lblAppName.Name = "lblAppName"
        Me.lblAppName.Size = New System.Drawing.Size(200, 20)
        Me.lblAppName.TabIndex = 8
        Me.lblAppName.Text = "appName"
        Me.lblAppName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAppVersion
        '
        Me.lblAppVersion.Location = New System.Drawing.Point(16, 32)
        Me.lblAppVersion.Name = "lblAppVersion"
        Me.lblAppVersion.Size = New System.Drawing.Size(200, 16)
        Me.lblAppVersion.TabIndex = 7
        Me.lblAppVersion.Text = "3.0.x.x"
        Me.lblAppVersion.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblCopyright
        '
        Me.lblCopyright.Location = New System.Drawing.Point(16, 48)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(200, 16)
        Me.lblCopyright.TabIndex = 6
        Me.lblCopyright.Text = "2005,2006"
        Me.lblCopyright.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPhone
        '
        Me.lblPhone.Location = New System.Drawing.Point(16, 240)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(200, 16)
        Me.lblPhone.TabIndex = 5
        Me.lblPhone.Text = "1 555 010 0199"
        Me.lblPhone.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblWebSuppurt
        '
        Me.lblWebSuppurt.Location = New System.Drawing.Point(16, 256)
        Me.lblWebSuppurt.Name = "lblWebSuppurt"
        Me.lblWebSuppurt.Size = New System.Drawing.Size(200, 16)
        Me.lblWebSuppurt.TabIndex = 4
        Me.lblWebSuppurt.Text = "support@vendor.example"
        Me.lblWebSuppurt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pbAppIcon
        '
        Me.pbAppIcon.Image = CType(resources.GetObject("pbAppIcon.Image"), System.Drawing.Image)
        Me.pbAppIcon.Location = New System.Drawing.Point(57, 136)
        Me.pbAppIcon.Name = "pbAppIcon"
        Me.pbAppIcon.Size = New System.Drawing.Size(120, 96)
        Me.pbAppIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbAppIcon.TabIndex = 3
        Me.pbAppIcon.TabStop = False
        '
        'lblCo
        '
        Me.lblCo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblCo.Location = New System.Drawing.Point(16, 72)
        Me.lblCo.Name = "lblCo"
        Me.lblCo.Size = New System.Drawing.Size(200, 20)
        Me.lblCo.TabIndex = 2
        Me.lblCo.Text = "Vendor Company"
        Me.lblCo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblStreet
        '
        Me.lblStreet.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblStreet.Location = New System.Drawing.Point(16, 88)
        Me.lblStreet.Name = "lblStreet"
        Me.lblStreet.Size = New System.Drawing.Size(200, 16)
        Me.lblStreet.TabIndex = 1
        Me.lblStreet.Text = "1 Main St, Ste 100"
        Me.lblStreet.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTown
        '
        Me.lblTown.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblTown.Location = New System.Drawing.Point(16, 104)
        Me.lblTown.Name = "lblTown"
        Me.lblTown.Size = New System.Drawing.Size(200, 20)
        Me.lblTown.TabIndex = 0
        Me.lblTown.Text = "Anytown, ST 00000"
        Me.lblTown.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Aboutform
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(234, 288)
        Me.Controls.Add(Me.lblTown)
        Me.Controls.Add(Me.lblStreet)
        Me.Controls.Add(Me.lblCo)
        Me.Controls.Add(Me.pbAppIcon)
        Me.Controls.Add(Me.lblWebSuppurt)
        Me.Controls.Add(Me.lblPhone)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblAppVersion)
        Me.Controls.Add(Me.lblAppName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Aboutform"
        Me.Text = "UniWin"
        CType(Me.pbAppIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
