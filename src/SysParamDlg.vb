Public Class SysParamDlg
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Dim MDISize As System.Drawing.Size        ' Keeps track of the main MDI forms size
        Dim FormSize As System.Drawing.Size       ' Keeps track of the dialog box size
        MDISize = MDIForm1.DefInstance.Size       ' Gets the size of the MDI form instance
        ' Read after InitializeComponent so the size includes the designer's client area, border
        ' and menu.
        FormSize = Me.Size                        ' Gets the current dialog size
        ' Centres using half of each size, e.g. an 800x600 main form and a 250x320 dialog give
        ' (275, 140).
        Location = New Point(CInt((MDISize.Width / 2) - (FormSize.Width / 2)), CInt((MDISize.Height / 2) - (FormSize.Height / 2)))    ' Sets the location of the dialog box
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default() 'sets the cursor to the default
    End Sub

#Region " Methods "

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' With this set, a click on Cancel closes the modal dialog with Cancel, as btnOK does with
        ' OK.
        btnSysParamCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' Cancel closes the dialog even while a coefficient is not a number.
        btnSysParamCancel.CausesValidation = False
        tbCoefA.Focus()

    End Sub

#End Region


#Region " Event Handlers "

    ''' <summary>
    ''' KeyPreview is not set, so this only sees keys the form itself receives; the controls have
    ''' their own handlers below.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' The character code is compared with Keys values: Escape is 27 and Enter is 13 in both.
        Select Case Asc(e.KeyChar)
            Case Keys.Escape
                DialogResult = System.Windows.Forms.DialogResult.Cancel
            Case Keys.Enter
                DialogResult = System.Windows.Forms.DialogResult.OK
        End Select
    End Sub

    Private Sub NonButton_KeyPress(ByVal sender As Object, _
                       ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles ckbxBeep.KeyPress, ckbxDarkCorrection.KeyPress, cbxComPort.KeyPress, tbCoefA.KeyPress, tbCoefB.KeyPress, tbCoefC.KeyPress
        ' Enter in any of these controls, even a text box, accepts the dialog as OK; other keys
        ' pass through.
        Select Case Asc(e.KeyChar)
            Case Keys.Escape
                DialogResult = System.Windows.Forms.DialogResult.Cancel
            Case Keys.Enter
                DialogResult = System.Windows.Forms.DialogResult.OK
        End Select
    End Sub
    Private Sub Button_KeyPress(ByVal sender As Object, _
                       ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles btnSysParamCancel.KeyPress
        ' Enter on Cancel cancels rather than accepting.
        Select Case Asc(e.KeyChar)
            Case Keys.Escape
                DialogResult = System.Windows.Forms.DialogResult.Cancel
            Case Keys.Enter
                If btnSysParamCancel.Focused Then
                    DialogResult = System.Windows.Forms.DialogResult.Cancel
                End If
        End Select
    End Sub

    ''' <summary>
    ''' CDbl follows the current culture, and an empty box fails too; the parsed value is discarded.
    ''' Text that is not a number keeps the focus in its box until it is corrected.
    ''' </summary>
    Private Sub tbCoefA_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tbCoefA.Validating
        Try
            Dim coefA As Double
            coefA = CDbl(tbCoefA.Text)
        Catch ex As Exception
            MsgBox("Coefficient A must be a number.", MsgBoxStyle.Exclamation, "UniSpec")
            e.Cancel = True
        End Try
    End Sub

    Private Sub tbCoefB_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tbCoefB.Validating
        Try
            Dim coefB As Double
            coefB = CDbl(tbCoefB.Text)
        Catch ex As Exception
            MsgBox("Coefficient B must be a number.", MsgBoxStyle.Exclamation, "UniSpec")
            e.Cancel = True
        End Try
    End Sub

    Private Sub tbCoefC_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tbCoefC.Validating
        Try
            Dim coefC As Double
            coefC = CDbl(tbCoefC.Text)
        Catch ex As Exception
            MsgBox("Coefficient C must be a number.", MsgBoxStyle.Exclamation, "UniSpec")
            e.Cancel = True
        End Try
    End Sub

    Private Sub btnResetDetector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim Response As Byte = 0
            System.Threading.Thread.Sleep(5000) 'Wait for detector to finish system startup
            Response = 1
        Catch ex As Exception
            MsgBox("Error reseting UniSpec detector: " & ex.ToString)
        End Try


    End Sub

    Private Sub btnSysParamCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSysParamCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
#End Region

End Class
