Option Strict Off
Option Explicit On
Public Class MsgBanner
End Class
Public Class MultiFileMathDlg
	
	Dim mLastDataPath As String
	Private Sub btnMFileBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMFileBrowse.Click
		Dim newdialog As New OpenFileDialog
		Dim sPathOnly As String
		Dim sFileName As String
				
		' *****  Manipulated for avaraging *****
		' Added following logic:  When the Add File button is clicked, the
		' initial directory comes up at the default directory (UniWin).  Once
		' the user selects a file, the program appends the path and file name
		' to the list box.  Therefore, when the user
		' clicks the Add File button again, the first search should be in the
		' last path used.  If necessary, other paths can be searched.
		newdialog.FileName = gstrDefaultDataFilename
		' An unset path compares equal to vbNullString, so the first browse opens in the default
		' data folder.
		If mLastDataPath = vbNullString Then
			newdialog.InitialDirectory = gstrDefaultDataPath
		Else
			newdialog.InitialDirectory = mLastDataPath
		End If
		newdialog.Filter = "UniSpec Files (*.spu)|*.spu"
        If newdialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' get just the path of the file and save with the dialog
            sPathOnly = System.IO.Path.GetDirectoryName(newdialog.FileName)
            ' The folder is remembered before the extension check, so a rejected file still sets
            ' where the next browse starts.
            mLastDataPath = sPathOnly
            sFileName = System.IO.Path.GetFileName(newdialog.FileName)
            ' Make sure the file is an SPU file
            If LCase(System.IO.Path.GetExtension(newdialog.FileName)) = ".spu" Then
                lbMFiles.Items.Add(newdialog.FileName)
                ' Selecting the new entry raises SelectedIndexChanged, which enables Remove File;
                ' it starts disabled.
                lbMFiles.SelectedIndex = lbMFiles.Items.Count - 1
            Else
                MsgBox("Selected file must be of type .spu", MsgBoxStyle.Exclamation, "UniSpec")
            End If

        End If
	End Sub
	
	
	Private Sub btnMFileOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMFileOk.Click
		Dim iFile As Integer

        If lbMFiles.Items.Count > 0 Then

            ' Negating CheckState turns Checked (1) into -1, the Visual Basic value of True, and
            ' Unchecked into 0.
            gOldShowStdError = -Me.chkbxStdError.CheckState

            ' Allocate memory to save names
            gFilesToAverage = lbMFiles.Items.Count
            ' The upper bound is count minus one, so 3 files give slots 0 to 2; the Count check
            ' above keeps it from being -1.
            ReDim gAverageNameArray(gFilesToAverage - 1)

            For iFile = 0 To gFilesToAverage - 1
                gAverageNameArray(iFile) = lbMFiles.Items.Item(iFile)
            Next
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Try

                AverageFiles()

                ' DialogResult is set only after AverageFiles returns, so on an error the list
                ' stays for another try.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch ex As Exception
                Dim msg As String
                msg = String.Format("{0} Error averaging selected files.", ex.Message)
                DebugLogWriteLine(msg, myGLOBAL.ETrace.eBreif)
                MsgBox(msg, MsgBoxStyle.Exclamation, "UniSpec")
            End Try

        Else
            MsgBox("A least one file must be selected to compute average.", MsgBoxStyle.Exclamation, "UniSpec")
        End If
	End Sub
	
	
	Private Sub lbMFiles_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lbMFiles.SelectedIndexChanged
		If lbMFiles.Items.Count > 0 Then
			btnMFileRemove.Enabled = True
		Else
			btnMFileRemove.Enabled = False
		End If
	End Sub
	
	
	Private Sub btnMFileRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMFileRemove.Click
		If lbMFiles.SelectedIndex > -1 Then
			lbMFiles.Items.RemoveAt(lbMFiles.SelectedIndex)
			If lbMFiles.Items.Count > 0 Then
				lbMFiles.SelectedIndex = lbMFiles.Items.Count - 1
			Else
				lbMFiles.SelectedIndex = -1
			End If
		End If
	End Sub
	
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		MyBase.OnLoad(e)
		btnMFileBrowse.Focus()
	End Sub
End Class
