' Handlers for an auto-save preferences dialog. A save dialog picks a default .spu file path. Two
' radio buttons choose between asking for a file name and using a prefix. The naming controls are
' enabled only while auto-save is checked. Escape cancels the dialog.
Imports System.IO
Public Class AutoPrefsDlg

    Private Sub btnExpandDefDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpandDefDir.Click
        Dim fdlg As New SaveFileDialog

        fdlg.InitialDirectory = Path.GetDirectoryName(udDefaultDirectory.Text)

        fdlg.Filter = "UniSpec Files (*.spu)|*.spu"
        fdlg.FileName = Path.GetFileName(udDefaultDirectory.Text)
        fdlg.FilterIndex = 0
        If fdlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            udDefaultDirectory.Text = fdlg.FileName
            ' A bare name such as "run" becomes "run.spu"; a name with any other extension is kept
            ' unchanged.
            If Not Path.HasExtension(udDefaultDirectory.Text) Then
                udDefaultDirectory.Text = udDefaultDirectory.Text + ".spu"
            End If
        End If
        btnExpandDefDir.Focus()
    End Sub

    Private Sub rbAskForFileName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAskForFileName.CheckedChanged
        ' Clearing either radio button checks the other, so the two handlers together keep exactly
        ' one of them selected.
        If rbAskForFileName.Checked Then
            rbUsePrefix.Checked = False
        Else
            Me.rbUsePrefix.Checked = True
        End If
    End Sub

    Private Sub rbUsePrefix_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbUsePrefix.CheckedChanged
        If rbUsePrefix.Checked Then
            rbAskForFileName.Checked = False
        Else : Me.rbAskForFileName.Checked = True
        End If
    End Sub

    Private Sub ckbxAutoSave_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbxAutoSave.CheckStateChanged
        If ckbxAutoSave.Checked Then
            rbAskForFileName.Enabled = True
            rbUsePrefix.Enabled = True
            tbFilePrefix.Enabled = True
        Else
            rbAskForFileName.Enabled = False
            rbUsePrefix.Enabled = False
            tbFilePrefix.Enabled = False
        End If
    End Sub


    Private Sub Button_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Enter reruns the browse action only while its button has focus.
        Select Case Asc(e.KeyChar)
            Case KEY_ESCAPE
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case KEY_ENTER
                If btnExpandDefDir.Focused Then
                    btnExpandDefDir_Click(sender, e)
                End If
        End Select
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
