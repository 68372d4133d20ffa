' Acts as a print dialog for the spectra and index results held in global state. The constructor
' centres the form using the main MDI form's size, and DefInstance creates one shared instance the
' first time it is read. The OK button or the Enter key runs PrintForms. PrintForms checks that
' there is something to print, then sends the spectrum for each ticked box that has data to
' PRNTCHRT.PrinterShowSpectra, counting pages in the global gPageNum. It resets gPageNum to zero
' at the end, and any runtime error raised while printing shows a message box instead.
Partial Friend Class PrinterForm
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		' Only the instance built inside the DefInstance getter, where the flag is True, registers
		' itself, so a form created directly with New does not replace the shared instance.
		If m_vb6FormDefInstance Is Nothing AndAlso m_InitializingDefInstance Then
			m_vb6FormDefInstance = Me
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Center the form and set cursor
		Dim frmsize As System.Drawing.Size
		Dim parentsize As System.Drawing.Size
		parentsize = MDIForm1.DefInstance.Size
		frmsize = Size
		' Only the two sizes are used, not the MDI form's position. For example, a parent of
		' 800x600 and a form of 300x200 give a location of (250, 200).
		Location = New System.Drawing.Point((CInt(parentsize.Width / 2 - frmsize.Width / 2)), (CInt(parentsize.Height / 2 - frmsize.Height / 2)))
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		' When the form is shown modally, clicking this button closes it with a Cancel result.
		btnPrintCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel

	End Sub

    Private Shared m_vb6FormDefInstance As PrinterForm
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As PrinterForm
        Get
            If m_vb6FormDefInstance Is Nothing Then
                ' The flag stays True only while the constructor runs, so the constructor stores
                ' the new form as the shared instance.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New PrinterForm()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As PrinterForm)
            ' Setting this to Nothing makes the next read of DefInstance build a fresh form.
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub BtnPrintOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPrintOk.Click
        PrintForms()
    End Sub

    Private Sub PrinterForm_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))

        ' Escape closes the shared default instance.
        If KeyAscii = KEY_ESCAPE Then
            ' This closes the shared instance, which is this form only when it was opened through
            ' DefInstance.
            DefInstance.Close()
        End If

        If KeyAscii = KEY_ENTER Then
            PrintForms()
        End If

        ' A KeyAscii of zero marks the key as handled so the form does no further processing of
        ' it.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub PrintForms()

        Dim XLabel As String
        Dim PSpectraNum As Short

        'Determine if anything to print
        If gSpectra(gnSPCNum).NumPoints = 0 And gIndexVal.Ratio = 0 And gIndexVal.NormDiff = 0 And gIndexVal.Experimental = 0 And gIndexVal.DerivResult = 0 And gIndexVal.IntegralResult = 0 And gIndexVal.AverageResult = 0 And gIndexVal.Diagnostics = 0 Then
            MsgBox("There is nothing to print.", MsgBoxStyle.Exclamation, "UniSpec")
            Exit Sub
        End If

        ' Any runtime error from here on jumps to SpectraPRINTERROR, which skips the OK result so
        ' the dialog stays open.
        On Error GoTo SpectraPRINTERROR

        ' Checked has the value 1 and Boolean True is -1, so the bitwise And gives 1, which counts
        ' as true. An unchecked box is 0, so the result is false.
        If (DefInstance.SpectraChk.CheckState And gSpectra(gnSPCNum).NumPoints > 0) Then
            XLabel = "Wavelength (nm)"
            gPageNum = gPageNum + 1
            ' The first overlay is counted back from the current spectrum. For example, gnSPCNum 5
            ' with 3 overlays gives 3, so spectra 3 to 5 are shown, and a negative start is
            ' clamped to 0.
            gStartSPCNum = gnSPCNum - gNumOverlays + 1
            'lower limit for first overlay spectrum 
            If gStartSPCNum < 0 Then gStartSPCNum = 0
            gnOnFormX = gkOnmdiform1
            'Initialize form location counter
            Call PRNTCHRT.PrinterShowSpectra(gnSPCNum, XLabel, gPageNum)

            ' The page number is odd when real division and integer division differ, for example 3
            ' / 2 = 1.5 against 3 \ 2 = 1.
            If gPageNum / 2 <> gPageNum \ 2 Then
            End If
        End If
        If DefInstance.IndexChk.CheckState Then
            ' The index section advances the page counter even when none of the menu conditions
            ' below hold.
            gPageNum = gPageNum + 1
            If gPageNum / 2 <> gPageNum \ 2 Then
            End If
            If MDIForm1.DefInstance.miViewTS.Checked = True Then
            End If
            'ratio
            If MDIForm1.DefInstance.miCalcRatio.Checked = True And gIndexVal.Ratio <> 0 Then
            End If
            'normdiff
            If MDIForm1.DefInstance.miCalcNDI.Checked = True And gIndexVal.NormDiff <> 0 Then
            End If
            'experimental
            If MDIForm1.DefInstance.miCalcExper.Checked = True And gIndexVal.Experimental <> 0 Then
            End If
            'derivative
            If MDIForm1.DefInstance.miCalcDeriv.Checked = True And gIndexVal.DerivResult <> 0 Then
            End If
            'integral
            If MDIForm1.DefInstance.miCalcIntegral.Checked = True And gIndexVal.IntegralResult <> 0 Then
            End If
            'average
            If MDIForm1.DefInstance.miCalcAverage.Checked = True And gIndexVal.AverageResult <> 0 Then
            End If
            'diagnostics
            If MDIForm1.DefInstance.miCalcDiag.Checked = True And gIndexVal.Diagnostics <> 0 Then
            End If
            If gPageNum / 2 <> gPageNum \ 2 Then
            End If
        End If
        ' Each derived time series (ratio, normalised difference, experimental, derivative,
        ' integral, average, diagnostics) is printed with a "Time" axis only when its box is
        ' ticked and its spectrum has points, and each takes the next page number.
        If (DefInstance.RatioChk.CheckState And gSpectra(gkRatioSPCNum).NumPoints > 0) Then
            gPageNum = gPageNum + 1
            XLabel = "Time"
            PSpectraNum = gkRatioSPCNum
            Call PRNTCHRT.PrinterShowSpectra(PSpectraNum, XLabel, gPageNum)
            If gPageNum / 2 <> gPageNum \ 2 Then
            End If
        End If
        If (DefInstance.NormDiffChk.CheckState And gSpectra(gkNormDiffSPCNum).NumPoints > 0) Then
            gPageNum = gPageNum + 1
            XLabel = "Time"
            PSpectraNum = gkNormDiffSPCNum
            Call PRNTCHRT.PrinterShowSpectra(PSpectraNum, XLabel, gPageNum)
            If gPageNum / 2 <> gPageNum \ 2 Then
            End If
        End If
        If (DefInstance.ExperimentalChk.CheckState And gSpectra(gkExperimentalSPCNum).NumPoints > 0) Then
            gPageNum = gPageNum + 1
            XLabel = "Time"
            PSpectraNum = gkExperimentalSPCNum
            Call PRNTCHRT.PrinterShowSpectra(PSpectraNum, XLabel, gPageNum)
            If gPageNum / 2 <> gPageNum \ 2 Then
            End If
        End If
        If (DefInstance.DerivChk.CheckState And gSpectra(gkDerivativeSPCNum).NumPoints > 0) Then
            gPageNum = gPageNum + 1
            XLabel = "Time"
            PSpectraNum = gkDerivativeSPCNum
            Call PRNTCHRT.PrinterShowSpectra(PSpectraNum, XLabel, gPageNum)
            If gPageNum / 2 <> gPageNum \ 2 Then
            End If
        End If
        If (DefInstance.IntegralChk.CheckState And gSpectra(gkIntegralSPCNum).NumPoints > 0) Then
            gPageNum = gPageNum + 1
            XLabel = "Time"
            PSpectraNum = gkIntegralSPCNum
            Call PRNTCHRT.PrinterShowSpectra(PSpectraNum, XLabel, gPageNum)
            If gPageNum / 2 <> gPageNum \ 2 Then
            End If
        End If
        If (DefInstance.AverageChk.CheckState And gSpectra(gkAverageSPCNum).NumPoints > 0) Then
            gPageNum = gPageNum + 1
            XLabel = "Time"
            PSpectraNum = gkAverageSPCNum
            Call PRNTCHRT.PrinterShowSpectra(PSpectraNum, XLabel, gPageNum)
            If gPageNum / 2 <> gPageNum \ 2 Then
            End If
        End If
        If (DefInstance.DiagnosticsChk.CheckState And gSpectra(gkDiagnosticsSPCNum).NumPoints > 0) Then
            gPageNum = gPageNum + 1
            XLabel = "Time"
            PSpectraNum = gkDiagnosticsSPCNum
            Call PRNTCHRT.PrinterShowSpectra(PSpectraNum, XLabel, gPageNum)
            If gPageNum / 2 <> gPageNum \ 2 Then
            End If
        End If
        ' gPageNum ends at zero whichever parity it reaches, so the next print job numbers its
        ' pages from 1.
        If gPageNum / 2 <> gPageNum \ 2 Then
            gPageNum = 0
        Else
            gPageNum = 0
        End If
        On Error GoTo 0
        ' Setting this result closes a modally shown form and reports success to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Exit Sub
SpectraPRINTERROR:
        ' After a failure gPageNum keeps the pages already counted, because the reset above is
        ' skipped.
        MsgBox("Printer Error", MsgBoxStyle.Exclamation, "UniSpec")
        On Error GoTo 0
    End Sub

    Private Sub PrinterForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
