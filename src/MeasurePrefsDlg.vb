' Provides a modal preferences dialog for measurements. It covers Y-axis scaling per view
' (automatic, or manual with min and max), the intensity and averaging inputs for an automatic
' integration run, and a file path chosen with a file picker. Choosing a view in cbxView loads
' that view's scale settings into the min/max boxes and the scale-type combo. Later edits are
' written to the item that is selected. Key-press handlers send Escape to cancel and Return to OK
' or to the focused button. The selected view index is kept in a shared field, so the next dialog
' opens on the same view.
Option Explicit On

Imports System.IO.Path          'for namespace functions like GetDirectoryName, GetFileNameWithoutExtension

Partial Public Class MeasurePrefsDlg
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shared, so it outlives each dialog instance. It is saved on OK and on close, and restored in
    ''' Load.
    ''' </summary>
    Private Shared ourLastAutoScaleIndexSelected As Object = 0   'so this class is preserved in global memory

    Public Sub New()
        InitializeComponent()

        ' Ensure that we center in the middle of the parent form
        btnMeasurePrefsCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' Worked example: a parent of 800x600 and a child of 400x300 give a location of (200,150).
        ' The position comes only from the sizes, not from where the parent is.
        Dim parentSize As Size = MDIForm1.DefInstance.Size
        Dim child As Size = Me.Size
        Me.Location = New Point((parentSize.Width / 2) - (child.Width / 2), _
                (parentSize.Height / 2) - (child.Height / 2))

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub cbxView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxView.SelectedIndexChanged
        Dim cbx As ComboBox = CType(sender, ComboBox)
        ' The scale settings are read from the combo item itself, so each view carries its own
        ' min, max and auto flag.
        Dim pFocus As myGLOBAL.YScaleStructure = CType(cbx.SelectedItem, myGLOBAL.YScaleStructure)

        tbMinY.Text = CStr(pFocus.nMin)
        tbMaxY.Text = CStr(pFocus.nMax)
        ' In VB, True is -1, so this test matches the True comparisons in
        ' cbxYScaleType_SelectedIndexChanged. Auto mode disables manual entry of the limits.
        If pFocus.nAutoOn = -1 Then
            cbxYScaleType.SelectedIndex = 0
            tbMinY.Enabled = False
            tbMaxY.Enabled = False
        Else
            cbxYScaleType.SelectedIndex = 1
            tbMinY.Enabled = True
            tbMaxY.Enabled = True
        End If

    End Sub
    Private Sub cbxYScaleType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxYScaleType.SelectedIndexChanged
        Dim cb As ComboBox = CType(sender, ComboBox)
        Dim iIndex As Integer = cb.SelectedIndex
        Dim pFocus As myGLOBAL.YScaleStructure = CType(cbxView.SelectedItem, myGLOBAL.YScaleStructure)

        ' Index 0 is auto and index 1 is manual. The extra flag test makes a reselection that
        ' leaves the mode unchanged do nothing.
        If iIndex = 0 And pFocus.nAutoOn <> True Then        '  auto case
            pFocus.nAutoOn = True
            tbMinY.Enabled = False
            tbMaxY.Enabled = False
        ElseIf iIndex = 1 And pFocus.nAutoOn = True Then
            pFocus.nAutoOn = False                      '          manual case
            tbMinY.Enabled = True
            tbMaxY.Enabled = True
        End If
    End Sub
    Private Sub tbMinY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbMinY.TextChanged
        Dim pFocus As myGLOBAL.YScaleStructure = CType(cbxView.SelectedItem, myGLOBAL.YScaleStructure)
        Try
            ' Val reads only the leading numeric part of the text, so "12abc" gives 12 and "abc"
            ' gives 0 instead of throwing.
            pFocus.nMin = Val(tbMinY.Text)
        Catch ex As Exception
            pFocus.nMin = 0
        End Try
    End Sub
    Private Sub tbMaxY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbMaxY.TextChanged
        Dim pFocus As myGLOBAL.YScaleStructure = CType(cbxView.SelectedItem, myGLOBAL.YScaleStructure)
        Try
            pFocus.nMax = Val(tbMaxY.Text)
        Catch ex As Exception
            pFocus.nMax = 0
        End Try
    End Sub
    Private Sub btnMeasurePrefsOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Stored here as well as in OnClosed, so the chosen view is remembered when the dialog
        ' closes through OK.
        ourLastAutoScaleIndexSelected = cbxView.SelectedIndex
        Me.DialogResult = DialogResult.OK
    End Sub
    Private Sub MeasurePrefsDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cbxView.SelectedIndex = ourLastAutoScaleIndexSelected
        udIntegrationTime.Focus()
    End Sub
    Private Sub btnAutoIntegration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoIntegration.Click
        Dim saveShowSpectra As Object = myGLOBAL.gShowSpectra
        Cursor.Current = Cursors.WaitCursor
        ' The spin value is in tenths of the 0–1023 range. For example, 50 becomes 500, 103
        ' becomes 1030 and is clamped to 1023, and 6 becomes 60 and is cut to 0.
        myGLOBAL.gIntensity = udIntensity.Value * 10
        If myGLOBAL.gIntensity > 1023 Then
            myGLOBAL.gIntensity = 1023 ' 100% saturates
        ElseIf myGLOBAL.gIntensity < 70 Then
            myGLOBAL.gIntensity = 0 ' less than 7% is turned off
        End If
        myGLOBAL.gNumToAverage = udScansToAverage.Value
        ' ACQUIRE.AutoSetIntegration reads gIntensity and gNumToAverage, and it may change them
        ' and gIntegTime. The lines after the message write those globals back into the spin
        ' controls.
        ACQUIRE.AutoSetIntegration()
        MsgBox("Integration procedure complete.", 0, "UniSpec")
        Cursor.Current = Cursors.Default
        ' Reverses the scaling by ten. For example, 1023 shows as 102.3.
        udIntensity.Value = myGLOBAL.gIntensity / 10
        udScansToAverage.Value = myGLOBAL.gNumToAverage
        udIntegrationTime.Value = myGLOBAL.gIntegTime / 10
        ' Restores the spectra-display flag, whatever the integration run set it to.
        myGLOBAL.gShowSpectra = saveShowSpectra
        btnAutoIntegration.Focus()
    End Sub
    Private Sub btnExpandDefDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub btnExpandRCF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpandRCF.Click
        Dim fOpenDlg As OpenFileDialog = New OpenFileDialog()
        ' Starts in the folder of the current path, or in the default data folder when the box is
        ' empty.
        fOpenDlg.InitialDirectory = If(tbRCF.Text = "", gstrDefaultDataPath, GetDirectoryName(tbRCF.Text))
        fOpenDlg.FileName = GetFileName(tbRCF.Text)
        fOpenDlg.Filter = "UniSpec Files (*.spu)|*.spu"

        If (fOpenDlg.ShowDialog() = DialogResult.OK) Then
            tbRCF.Text = fOpenDlg.FileName
            ' Adds .spu when the chosen name has no extension, so saved paths match the dialog's
            ' filter.
            If Not HasExtension(tbRCF.Text) Then tbRCF.Text = tbRCF.Text & ".spu"
        End If
        btnExpandRCF.Focus()
    End Sub
    Private Sub rbAskForFileName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub rbUsePrefix_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub ckbxAutoSave_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim iKeyChar As Integer = Asc(e.KeyChar)
        ' Keys.Escape and Keys.Return are compared with the character codes 27 and 13. Setting
        ' DialogResult on a modal form closes it.
        If iKeyChar = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
        ElseIf iKeyChar = Keys.Return Then
            btnMeasurePrefsOK_Click(Me, e)
        End If
    End Sub
    Private Sub Button_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnExpandRCF.KeyPress, btnMeasurePrefsCancel.KeyPress, btnAutoIntegration.KeyPress
        Dim iKeyChar As Integer = Asc(e.KeyChar)
        If iKeyChar = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
        ElseIf iKeyChar = Keys.Return Then
            ' Return acts on whichever button has focus, instead of always confirming.
            If btnMeasurePrefsCancel.Focused Then
                Me.DialogResult = DialogResult.Cancel
            ElseIf btnAutoIntegration.Focused Then
                btnAutoIntegration_Click(sender, e)
            ElseIf btnExpandRCF.Focused Then
                btnExpandRCF_Click(sender, e)
            End If
        End If
    End Sub
    Private Sub Combo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbxYScaleType.KeyPress, cbxView.KeyPress
        Dim iKeyChar As Integer = Asc(e.KeyChar)
        ' Combos handle only Escape, so Return in a combo does not confirm the dialog.
        If iKeyChar = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub
    Private Sub NonButton_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles udScansToAverage.KeyPress, tbRCF.KeyPress, udIntensity.KeyPress, _
                                udIntegrationTime.KeyPress, tbMinY.KeyPress, tbMaxY.KeyPress, ckbxRCF.KeyPress
        Dim iKeyChar As Integer = Asc(e.KeyChar)
        If iKeyChar = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
        ElseIf iKeyChar = Keys.Return Then
            ' Return in any entry field confirms the dialog, just as the OK button does.
            btnMeasurePrefsOK_Click(sender, e)
        End If
    End Sub

    Private Sub tbMaxY_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tbMaxY.Validating
        Try
            Dim temp As Double
            ' Only shows a warning. e.Cancel is never set, so focus can still leave a non-numeric
            ' box. The value stored from Val in the TextChanged handler then stays in effect.
            temp = CDbl(tbMaxY.Text)
        Catch ex As Exception
            MsgBox("Contents of max scaling must be a number.", MsgBoxStyle.Exclamation, "UniSpec")
        End Try
    End Sub
    Private Sub tbMinY_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tbMinY.Validating
        Try
            Dim temp As Double
            temp = CDbl(tbMinY.Text)
        Catch ex As Exception
            MsgBox("Contents of min scaling must be a number.", MsgBoxStyle.Exclamation, "UniSpec")
        End Try
    End Sub
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        ' Saves the view index on every close, including Cancel and Escape, so the next dialog
        ' reopens on this view.
        ourLastAutoScaleIndexSelected = cbxView.SelectedIndex
        MyBase.OnClosed(e)
    End Sub
End Class
