Option Strict Off
Option Explicit On
Partial Friend Class ERASEFORM
	Inherits System.Windows.Forms.Form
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
	Friend WithEvents lblErase As System.Windows.Forms.Label
	Public WithEvents btnEraseOk As System.Windows.Forms.Button
	Public WithEvents btnEraseCancel As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblErase = New System.Windows.Forms.Label
		Me.btnEraseOk = New System.Windows.Forms.Button
		Me.btnEraseCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblErase
		'
		Me.lblErase.Location = New System.Drawing.Point(12, 12)
		Me.lblErase.Name = "lblErase"
		Me.lblErase.Size = New System.Drawing.Size(270, 36)
		Me.lblErase.Text = "Erase the spectra and overlays from the chart?"
		'
		'btnEraseOk
		'
		Me.btnEraseOk.Location = New System.Drawing.Point(60, 60)
		Me.btnEraseOk.Name = "btnEraseOk"
		Me.btnEraseOk.Size = New System.Drawing.Size(75, 25)
		Me.btnEraseOk.Text = "Erase"
		'
		'btnEraseCancel
		'
		Me.btnEraseCancel.Location = New System.Drawing.Point(150, 60)
		Me.btnEraseCancel.Name = "btnEraseCancel"
		Me.btnEraseCancel.Size = New System.Drawing.Size(75, 25)
		Me.btnEraseCancel.Text = "Cancel"
		'
		'ERASEFORM
		'
		Me.AcceptButton = Me.btnEraseOk
		Me.CancelButton = Me.btnEraseCancel
		Me.ClientSize = New System.Drawing.Size(294, 100)
		Me.Controls.Add(Me.lblErase)
		Me.Controls.Add(Me.btnEraseOk)
		Me.Controls.Add(Me.btnEraseCancel)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "ERASEFORM"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Erase"
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
