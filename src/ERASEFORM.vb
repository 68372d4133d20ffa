Partial Friend Class ERASEFORM
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing AndAlso m_InitializingDefInstance Then
			m_vb6FormDefInstance = Me
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Private Shared m_vb6FormDefInstance As ERASEFORM
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Get builds the form on first use, and again after the shown one has been closed.
	''' </summary>
	Public Shared Property DefInstance() As ERASEFORM
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New ERASEFORM()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As ERASEFORM)
			m_vb6FormDefInstance = Value
		End Set
	End Property

	''' <summary>
	''' Empties the spectra and overlay slots and puts the welcome message back on the chart.
	''' </summary>
	Private Sub btnEraseOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEraseOk.Click
		Dim i As Short
		For i = 0 To gkMaxNumOverlays
			gSpectra(i).NumPoints = 0
		Next i
		gNumOverlays = 0
		gnSPCNum = 0
		gStartSPCNum = 0
		gnMainViewSpectraNumber = 0
		gnValidSpectra = 0
		gShowSpectra = False
		gstrUserMsg = gDefaultUserMsg
		pbSpectraChart.Refresh()
		Close()
	End Sub

	Private Sub btnEraseCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEraseCancel.Click
		Close()
	End Sub
End Class
