' Dialog for entering three factors, A, B and C, as text, with one shared default instance that is
' built lazily on first use. Enter in A moves focus to B, and Enter in B moves it to C. Leaving a
' box with text that Double.Parse rejects shows a warning. When the form closes, any box whose Val
' call throws is reset to "0".
Option Strict Off
Option Explicit On
Friend Class TransDlgForm
	Inherits System.Windows.Forms.Form
	Private Shared m_vb6FormDefInstance As TransDlgForm
	''' <summary>
	''' Set only while DefInstance is building the shared form, so the constructor can tell that
	''' build apart from other New calls.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		' Only the build started by DefInstance registers itself, and only when no default exists
		' yet, so other instances never replace the shared one.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' With this set, clicking Cancel ends a modal ShowDialog with a Cancel result even without
		' the click handler.
		btnTransDlgCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
	End Sub

	Public Shared Property DefInstance() As TransDlgForm
		Get
			If m_vb6FormDefInstance Is Nothing Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New TransDlgForm
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As TransDlgForm)
			m_vb6FormDefInstance = Value
		End Set
	End Property

	Private Sub BtnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnTransDlgCancel.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
	End Sub

	Private Sub TransDlgForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		ABox.Focus()
	End Sub

	Private Sub Controls_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ABox.KeyPress, CBox.KeyPress, BBox.KeyPress
		Dim KeyAscii As Integer = Asc(e.KeyChar)
		' Enter moves A to B and B to C, and leaves focus in C.
		If KeyAscii = KEY_ENTER Then
			If ABox.Focused Then
				BBox.Focus()
			ElseIf BBox.Focused Then
				CBox.Focus()
			End If
		End If
	End Sub

	Private Sub ValidateABC()
		Try
			' The value is thrown away; only whether Val throws decides the reset.
			Val(ABox.Text)
		Catch excep As Exception
			ABox.Text = "0"
		End Try
		Try
			Val(BBox.Text)
		Catch excep As Exception
			BBox.Text = "0"
		End Try
		Try
			Val(CBox.Text)
		Catch excep As Exception
			CBox.Text = "0"
		End Try
	End Sub

	Private Sub TransDlgForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		' This runs after closing, so code that reads the boxes afterwards sees "0" in place of
		' any text that failed.
		ValidateABC()
	End Sub

	''' <summary>
	''' Text that is not a number is warned of. The warning leaves e.Cancel unset, so focus still
	''' moves on and the text stays as typed.
	''' </summary>
	Private Sub ABox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ABox.Validating
		Try
			Double.Parse(ABox.Text)
		Catch excep As Exception
			MsgBox("Factor A must be a number.", MsgBoxStyle.Exclamation, "UniSpec")
		End Try
	End Sub

	Private Sub BBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles BBox.Validating
		Try
			Double.Parse(BBox.Text)
		Catch excep As Exception
			MsgBox("Factor B must be a number.", MsgBoxStyle.Exclamation, "UniSpec")
		End Try
	End Sub

	Private Sub CBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CBox.Validating
		Try
			Double.Parse(CBox.Text)
		Catch excep As Exception
			MsgBox("Factor C must be a number.", MsgBoxStyle.Exclamation, "UniSpec")
		End Try
	End Sub
End Class
