' Provides a dialog for setting the printer scale that the chart printing code reads from
' gPrinterScale. Pressing OK parses the scale box into gPrinterScale. Pressing Enter in the box
' does the same and then closes the form. Pressing Escape closes the form without saving. One
' shared form instance is created on first use through DefInstance, and the constructor registers
' itself as that instance only while DefInstance is building it.
Option Strict Off
Option Explicit On
Friend Class PrinterOptionsForm
	Inherits System.Windows.Forms.Form

    Private Sub BtnPrtOpOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPrtOpOk.Click
		' Val reads the leading number, so "110%" gives 110 and non-numeric text gives 0. A scale
		' beyond the Short range is refused and the scale stays as it was.
		Try
			gPrinterScale = CShort(Val(PrinterScaleBox.Text))
		Catch ex As OverflowException
			MsgBox("Printer scale is out of range.", MsgBoxStyle.Exclamation, "UniSpec")
		End Try
    End Sub
	
    Private Sub PrinterOptionsForm_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
Public Sub New()
    MyBase.New()
    ' Only the instance that DefInstance is building becomes the shared default. A form created
    ' elsewhere with New leaves the default unchanged.
    If m_vb6FormDefInstance Is Nothing Then
        If m_InitializingDefInstance Then
            m_vb6FormDefInstance = Me
        End If
    End If
    'This call is required by the Windows Form Designer.
    InitializeComponent()
    ' With DialogResult set, either button closes the form when it is shown with ShowDialog and
    ' reports which button was pressed.
    btnPrtOpOk.DialogResult = System.Windows.Forms.DialogResult.OK
    btnPrtOpCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    ' The position is half the main window's size minus half this form's size, so it uses the main
    ' window's size but not its position.
    Me.Location = New System.Drawing.Point(CInt(MDIForm1.DefInstance.Size.Width / 2 - Me.Size.Width / 2), CInt(MDIForm1.DefInstance.Size.Height / 2 - Me.Size.Height / 2))
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

End Sub
    Private Sub PrinterScaleBox_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles PrinterScaleBox.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If KeyAscii = System.Windows.Forms.Keys.Escape Then
            PrinterOptionsForm.DefInstance.Close()
        End If
        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            ' Zeroing the code marks the Enter key handled below, so it is not passed on to the
            ' text box.
            KeyAscii = 0

            BtnPrtOpOk_Click(eventSender, eventArgs)
            PrinterOptionsForm.DefInstance.Close()
        End If
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As PrinterOptionsForm
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As PrinterOptionsForm
        Get
            If m_vb6FormDefInstance Is Nothing Then
                ' The flag lets the constructor store itself as the default while this getter is
                ' creating it.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New PrinterOptionsForm()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As PrinterOptionsForm)
            m_vb6FormDefInstance = value
        End Set
    End Property

#End Region
End Class
