' Dialog that lets the user pick two .spu files, tag each as raw, reference or reflectance, and
' run add, subtract, multiply, divide or a three-coefficient transform on them. Every operation
' handler first checks that both files exist. It then sets gMathOp and copies both paths and types
' into gSpectra(1) and gSpectra(2) through SetupSpectra. Finally it calls ProcessMathFiles and
' closes with OK. The Shared fields outlive each instance, so the next dialog opens with the last
' paths and types used. Escape cancels from any control, and Enter on a focused button runs that
' button's handler.
Partial Public Class BiFileMathDlg

    ''' <summary>
    ''' Shared so the last used path survives closing the dialog; written only by SetupSpectra, so
    ''' browsing or cancelling does not change it.
    ''' </summary>
    Private Shared ourFile1Path As String = ""
    Private Shared ourFile2Path As String = ""
    ''' <summary>
    ''' Zero, the Short default, marks "never set"; the constructor replaces it with eRaw.
    ''' </summary>
    Private Shared ourFile1DataType As Short
    Private Shared ourFile2DataType As Short

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Centres the dialog on the main MDI window, e.g. a parent 800 wide and a form 300 wide
        ' give x = 400 - 150 = 250.
        Dim lForm As Size
        lForm = Me.Size
        With Me
            .Location = New Point((MDIForm1.DefInstance.Size.Width / 2) - (lForm.Width / 2), (MDIForm1.DefInstance.Size.Height / 2) - (lForm.Height / 2))
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        'stop and display setting previously selected
        If ourFile1DataType = 0 Then ourFile1DataType = SPECTRADATATYPE.eRaw
        If ourFile2DataType = 0 Then ourFile2DataType = SPECTRADATATYPE.eRaw

        ' There is no Case Else, so a stored value outside the three types leaves all of file 1's
        ' buttons unchecked; SetupSpectra then keeps the previous value.
        Select Case ourFile1DataType
            Case SPECTRADATATYPE.eRaw
                Me.rbFile1Raw.Checked = True
            Case SPECTRADATATYPE.eReference
                Me.rbFile1Reference.Checked = True
            Case SPECTRADATATYPE.eReflectance
                Me.rbFile1Reflectance.Checked = True
        End Select
        Select Case ourFile2DataType
            Case SPECTRADATATYPE.eRaw
                Me.rbFile2Raw.Checked = True
            Case SPECTRADATATYPE.eReference
                Me.rbFile2Reference.Checked = True
            Case SPECTRADATATYPE.eReflectance
                Me.rbFile2Reflectance.Checked = True
        End Select

        ' An empty remembered path falls back to the default data folder and file name joined with
        ' a backslash.
        If ourFile1Path = "" Then ourFile1Path = gstrDefaultDataPath & "\" & gstrDefaultDataFilename
        Me.tbFile1.Text = ourFile1Path
        If ourFile2Path = "" Then ourFile2Path = gstrDefaultDataPath & "\" & gstrDefaultDataFilename
        Me.tbFile2.Text = ourFile2Path

    End Sub

#Region "Math Operations"

    Private Sub btnMath2Browse1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles btnMath2Browse1.Click
        Dim lDlg As New OpenFileDialog
        Dim lPath As String
        Dim lFile As String

        ' Seeds the open dialog from whatever is typed in the box, so a folder that no longer
        ' exists is just handed to the dialog as its start folder.
        lPath = System.IO.Path.GetDirectoryName(Me.tbFile1.Text)
        lFile = System.IO.Path.GetFileName(Me.tbFile1.Text)

        lDlg.InitialDirectory = lPath
        lDlg.FileName = lFile
        lDlg.Filter = "UniSpec Files (*.spu)|*.spu"
        ' The filter limits what is listed, but a typed name can still carry another extension,
        ' hence the check below.
        If lDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            lPath = System.IO.Path.GetDirectoryName(lDlg.FileName)
            lFile = System.IO.Path.GetFileName(lDlg.FileName)
            Dim lExt As String
            lExt = System.IO.Path.GetExtension(lDlg.FileName)
            ' The comparison ignores case, so a name ending in ".SPU" is taken too.
            If LCase(lExt) = ".spu" Then
                Me.tbFile1.Text = lDlg.FileName
            Else
                ' On a wrong extension the text box keeps its previous path.
                MsgBox("Selected file must be of type .spu", MsgBoxStyle.Exclamation, "UniSpec")
            End If
            ' Focus returns to the browse button whether or not the name was accepted, so Enter
            ' can reopen the dialog.
            Me.btnMath2Browse1.Focus()
        End If

    End Sub

    Private Sub btnMath2Browse2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
               Handles btnMath2Browse2.Click
        Dim lDlg As New OpenFileDialog
        Dim lPath As String
        Dim lFile As String

        lPath = System.IO.Path.GetDirectoryName(Me.tbFile2.Text)
        lFile = System.IO.Path.GetFileName(Me.tbFile2.Text)

        lDlg.InitialDirectory = lPath
        lDlg.FileName = lFile
        lDlg.Filter = "UniSpec Files (*.spu)|*.spu"
        If lDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            lPath = System.IO.Path.GetDirectoryName(lDlg.FileName)
            lFile = System.IO.Path.GetFileName(lDlg.FileName)
            Dim lExt As String
            lExt = System.IO.Path.GetExtension(lDlg.FileName)
            ' Same case-insensitive extension check as for file 1.
            If LCase(lExt) = ".spu" Then
                Me.tbFile2.Text = lDlg.FileName
            Else
                MsgBox("Selected file must be of type .spu", MsgBoxStyle.Exclamation, "UniSpec")
            End If
            Me.btnMath2Browse2.Focus()
        End If

    End Sub

    Private Sub btnMath2Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles btnMath2Add.Click

        ' Nothing is stored or processed unless both files exist; a failed check leaves the dialog
        ' open.
        If ValidateFiles() Then
            gMathOp = EUniSpecMath.eAdd
            ' gMathOp and the gSpectra entries are set before ProcessMathFiles is called.
            SetupSpectra()
            ProcessMathFiles()
            ' Setting DialogResult on a modal form closes it and returns OK to the caller.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub btnMath2Subtract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles btnMath2Subtract.Click

        If ValidateFiles() Then
            gMathOp = EUniSpecMath.eSubtract
            SetupSpectra()
            ProcessMathFiles()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub btnMath2Multiply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles btnMath2Multiply.Click

        If ValidateFiles() Then
            gMathOp = EUniSpecMath.eMultiply
            SetupSpectra()
            ProcessMathFiles()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub btnMath2Devide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles btnMath2Devide.Click

        If ValidateFiles() Then
            gMathOp = EUniSpecMath.eDivide
            SetupSpectra()
            ProcessMathFiles()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub btnMath2Trans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles btnMath2Trans.Click
        ' Created before validation, but only shown when both files exist.
        Dim lDlg As New TransDlgForm
        If ValidateFiles() Then
            ' Prefills the three boxes with the coefficients from the last transform.
            lDlg.ABox.Text = gTransFormA
            lDlg.BBox.Text = gTransFormB
            lDlg.CBox.Text = gTransFormC

            If lDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Val reads the leading number and ignores the rest, so "2.5x" gives 2.5 and "abc"
                ' gives 0.
                gTransFormA = Val(lDlg.ABox.Text)
                gTransFormB = Val(lDlg.BBox.Text)
                gTransFormC = Val(lDlg.CBox.Text)
                gMathOp = EUniSpecMath.eTransform
                SetupSpectra()
                ' Runs over indices 0 to 256 inclusive, 257 entries per row; a zero A clears row 1
                ' of gDataArray and a zero B clears row 2, before ProcessMathFiles runs.
                For i As Integer = 0 To 256
                    If gTransFormA = 0 Then
                        gDataArray(1, i) = 0
                    End If
                    If gTransFormB = 0 Then
                        gDataArray(2, i) = 0
                    End If
                Next i
                ProcessMathFiles()
                'process the values on the DataArray
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                ' On cancel no coefficients or operation are stored and the bi-file dialog stays
                ' open.
                Me.btnMath2Trans.Focus()
            End If
        End If

    End Sub

    Private Sub SetupSpectra()
        Dim lFile1Path As String
        Dim lFile2Path As String

        ' Resets the valid-spectra count before the two file names and types are written.
        gnValidSpectra = 0

        lFile1Path = tbFile1.Text
        gSpectra(1).FileName = lFile1Path

        lFile2Path = tbFile2.Text
        gSpectra(2).FileName = lFile2Path

        ' Only here are the Shared fields updated, so the remembered state is the one from the
        ' last validated operation.
        ourFile1Path = tbFile1.Text
        ourFile2Path = tbFile2.Text

        ' If none of the three is checked, the previous type is kept and written again.
        If rbFile1Raw.Checked Then
            ourFile1DataType = SPECTRADATATYPE.eRaw
        ElseIf rbFile1Reference.Checked Then
            ourFile1DataType = SPECTRADATATYPE.eReference
        ElseIf rbFile1Reflectance.Checked Then
            ourFile1DataType = SPECTRADATATYPE.eReflectance
        End If
        gSpectra(1).SpectraType = ourFile1DataType

        If rbFile2Raw.Checked Then
            ourFile2DataType = SPECTRADATATYPE.eRaw
        ElseIf rbFile2Reference.Checked Then
            ourFile2DataType = SPECTRADATATYPE.eReference
        ElseIf rbFile2Reflectance.Checked Then
            ourFile2DataType = SPECTRADATATYPE.eReflectance
        End If
        gSpectra(2).SpectraType = ourFile2DataType

    End Sub
#End Region

    Private Sub rbFile1Raw_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles rbFile1Raw.CheckedChanged
        ' Acting only when this button becomes checked keeps at most one of file 1's three buttons
        ' on, however they are grouped on the form. The unchecks below raise CheckedChanged on the
        ' others, which then do nothing because they are now unchecked.
        If rbFile1Raw.Checked = True Then
            rbFile1Reference.Checked = False
            rbFile1Reflectance.Checked = False
        End If
    End Sub

    Private Sub rbFile1Reference_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles rbFile1Reference.CheckedChanged
        If rbFile1Reference.Checked = True Then
            rbFile1Raw.Checked = False
            rbFile1Reflectance.Checked = False
        End If
    End Sub

    Private Sub rbFile1Reflectance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles rbFile1Reflectance.CheckedChanged
        If rbFile1Reflectance.Checked = True Then
            rbFile1Raw.Checked = False
            rbFile1Reference.Checked = False
        End If
    End Sub

    Private Sub rbFile2Raw_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles rbFile2Raw.CheckedChanged
        ' Same mutual exclusion for file 2's three buttons.
        If rbFile2Raw.Checked = True Then
            rbFile2Reference.Checked = False
            rbFile2Reflectance.Checked = False
        End If
    End Sub

    Private Sub rbFile2Reference_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles rbFile2Reference.CheckedChanged
        If rbFile2Reference.Checked = True Then
            rbFile2Raw.Checked = False
            rbFile2Reflectance.Checked = False
        End If
    End Sub

    Private Sub rbFile2Reflectance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles rbFile2Reflectance.CheckedChanged
        If rbFile2Reflectance.Checked = True Then
            rbFile2Raw.Checked = False
            rbFile2Reference.Checked = False
        End If
    End Sub

    Private Function ValidateFiles() As Boolean
        Dim lFile1 As String
        Dim lFile2 As String
        Dim lErr As Boolean
        Dim lMsg As String

        lFile1 = Me.tbFile1.Text
        lFile2 = Me.tbFile2.Text

        lErr = False
        lMsg = ""
        ' Both existence tests run; the checks are ordered so that both missing gives one combined
        ' message. With file 1 missing and file 2 present, the first two tests fail and the third
        ' reports File1.
        If Not System.IO.File.Exists(lFile1) And Not System.IO.File.Exists(lFile2) Then
            lMsg = "Neither File1 nor File2 exists. Please reselect files."
            lErr = True
        ElseIf Not System.IO.File.Exists(lFile2) Then
            lMsg = "File2 does not exist. Please reselect."
            lErr = True
        ElseIf Not System.IO.File.Exists(lFile1) Then
            lMsg = "File1 does not exist. Please reselect."
            lErr = True
        End If
        If lErr Then
            MsgBox(lMsg, MsgBoxStyle.Exclamation, "UniSpec")
            Return False
        Else
            Return True
        End If

    End Function

#Region "Key and Mouse Processing"
    ''' <summary>
    ''' Keys.Escape is 27, the same as the Escape character code, so comparing it with Asc of the
    ''' key character detects Escape.
    ''' </summary>
    Protected Overloads Overrides Sub OnKeyPress _
        (ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'handles keys 
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Select Case KeyAscii
            ' Cancel closes the modal dialog without touching any stored paths, types or globals.
            Case System.Windows.Forms.Keys.Escape : Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Select

    End Sub

    Private Sub Buttons_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                Handles btnMath2Trans.KeyPress, _
                        btnMath2Devide.KeyPress, _
                            btnMath2Multiply.KeyPress, _
                                btnMath2Subtract.KeyPress, _
                                    btnMath2Browse2.KeyPress, _
                                        btnMath2Browse1.KeyPress, _
                                            btnMath2Add.KeyPress
        'handles keys 
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Keys.Enter is 13, the carriage-return code that Enter produces as a character.
        If KeyAscii = System.Windows.Forms.Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ElseIf KeyAscii = System.Windows.Forms.Keys.Enter Then
            ' Enter calls the focused button's Click handler directly, passing the key event as
            ' its arguments; the checks stop at the first focused button.
            If btnMath2Add.Focused Then
                Me.btnMath2Add_Click(sender, e)
            ElseIf btnMath2Browse1.Focused Then
                Me.btnMath2Browse1_Click(sender, e)
            ElseIf btnMath2Browse2.Focused Then
                Me.btnMath2Browse2_Click(sender, e)
            ElseIf btnMath2Devide.Focused Then
                Me.btnMath2Devide_Click(sender, e)
            ElseIf btnMath2Multiply.Focused Then
                Me.btnMath2Multiply_Click(sender, e)
            ElseIf btnMath2Subtract.Focused Then
                Me.btnMath2Subtract_Click(sender, e)
            ElseIf btnMath2Trans.Focused Then
                Me.btnMath2Trans_Click(sender, e)
            End If

        End If

    End Sub
    Protected Overloads Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Starts with focus on the first browse button, so Enter immediately opens the file picker
        ' for file 1.
        Me.btnMath2Browse1.Focus()
    End Sub
    Private Sub NonButton_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                Handles rbFile2Raw.KeyPress, _
                        rbFile2Reference.KeyPress, _
                        rbFile2Reflectance.KeyPress, _
                        rbFile1Raw.KeyPress, _
                        rbFile1Reference.KeyPress, _
                        rbFile1Reflectance.KeyPress, _
                        tbFile2.KeyPress, _
                        tbFile1.KeyPress
        'handles keys 
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Only Escape is handled for text boxes and radio buttons; Enter there does not start an
        ' operation.
        Select Case KeyAscii
            Case System.Windows.Forms.Keys.Escape : Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Select

    End Sub
#End Region

End Class
