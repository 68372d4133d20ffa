''' <summary>
''' Dialog for choosing the bands and the average or integral mode behind the kinetic indices. The
''' values live in shared globals, not in the form.
''' </summary>
Public Class KinTabDlg

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Copies every selection into gIndexVal and gUseAverage and saves them. It has no Handles
    ''' clause, so it runs only when called explicitly.
    ''' </summary>
    Public Sub OK_Click()

        'private data variables
        Try
            ' SelectedIndex returns -1 when nothing is selected, and that -1 is stored. The catch
            ' sets 0 only if reading the box throws.
            gIndexVal.RatioNumerator = cbRatioNum.SelectedIndex()
        Catch
            gIndexVal.RatioNumerator = 0
        End Try
        Try
            gIndexVal.RatioDenominator = cbRationDenum.SelectedIndex()
        Catch
            gIndexVal.RatioDenominator = 0
        End Try
        Try
            gIndexVal.NormDiffX = cbNdX.SelectedIndex()
        Catch
            gIndexVal.NormDiffX = 0
        End Try
        Try
            gIndexVal.NormDiffY = cbNdY.SelectedIndex()
        Catch
            gIndexVal.NormDiffY = 0
        End Try
        Try
            gIndexVal.Band1 = cbB1.SelectedIndex()
        Catch
            gIndexVal.Band1 = 0
        End Try
        Try
            gIndexVal.Band2 = cbB2.SelectedIndex()
        Catch
            gIndexVal.Band2 = 0
        End Try
        Try
            gIndexVal.Band3 = cbB3.SelectedIndex()
        Catch
            gIndexVal.Band3 = 0
        End Try
        Try
            gIndexVal.Band4 = cbB4.SelectedIndex()
        Catch
            gIndexVal.Band4 = 0
        End Try
        ' Operators are stored without a catch. Their index follows the list "+", "-", "*", "/",
        ' so 0 is plus and 3 is divide.
        gIndexVal.Op1 = cbOp1.SelectedIndex()
        gIndexVal.Op2 = cbOp2.SelectedIndex()
        gIndexVal.Op3 = cbOp3.SelectedIndex()
        Try
            gIndexVal.Derivative = cbDerivative.SelectedIndex()
        Catch
            gIndexVal.Derivative = 0
        End Try
        Try
            gIndexVal.Integral = cbIntegral.SelectedIndex()
        Catch
            gIndexVal.Integral = 0
        End Try
        Try
            gIndexVal.Average = cbAverage.SelectedIndex()
        Catch
            gIndexVal.Average = 0
        End Try
        ' Slot 0 is the ratio index, 1 the normalized difference and 2 the user-defined index.
        ' Item 0 of each type box is "average", so 1 means average, and any other choice,
        ' including no selection, stores 0 for integral.
        If (cbRatioType.SelectedIndex() = 0) Then gUseAverage(gkRatioIndex) = 1 Else gUseAverage(gkRatioIndex) = 0
        If (cbNdType.SelectedIndex() = 0) Then gUseAverage(gkNormDiffIndex) = 1 Else gUseAverage(gkNormDiffIndex) = 0
        If (cbExperType.SelectedIndex() = 0) Then gUseAverage(gkExperimentalIndex) = 1 Else gUseAverage(gkExperimentalIndex) = 0

        ' Runs after every value is copied, so the file holds the complete new selection.
        WriteIni()  'store what the current user index selected

    End Sub

    ''' <summary>
    ''' Rebuilds every band list from the loaded bands on each load, then points each box at the
    ''' stored choice. Lists are cleared first so reopening the dialog does not append the bands a
    ''' second time.
    ''' </summary>
    Private Sub KinTabDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'report the key variables in the kinetic definition window
        Dim bandRange As String = ""
        Dim i As Integer

            '************************************************************************************************
            '*** Clear every combo box
            '*** Put in the dummy (no bands defined) string in the first position of every box
            '************************************************************************************************
            cbRatioNum.Items.Clear()
            cbRationDenum.Items.Clear()
            cbNdX.Items.Clear()
            cbNdY.Items.Clear()
            cbB1.Items.Clear()
            cbB2.Items.Clear()
            cbB3.Items.Clear()
            cbB4.Items.Clear()
            cbDerivative.Items.Clear()
            cbIntegral.Items.Clear()
            cbAverage.Items.Clear()

            ' Dummy band string - it stays at the first position of each combo box
            cbRatioNum.Items.Add("no band defined")
            ' The dummy must be added before any band so that index 0 always means no band and
            ' band n lands at index n.
            cbRationDenum.Items.Add("no band defined")
            cbNdX.Items.Add("no band defined")
            cbNdY.Items.Add("no band defined")
            cbB1.Items.Add("no band defined")
            cbB2.Items.Add("no band defined")
            cbB3.Items.Add("no band defined")
            cbB4.Items.Add("no band defined")
            cbDerivative.Items.Add("no band defined")
            cbIntegral.Items.Add("no band defined")
            cbAverage.Items.Add("no band defined")

            '**********************************************************************************************
            '***Populate comboBoxes: Read in each band name and range from imported data fill into box.****
            '**********************************************************************************************
            If (gIndexVal.NumBands > 0) Then
                ' With NumBands zero or less only the dummy is present, so every stored band index
                ' above 0 is reset to 0 below.
                For i = 1 To gIndexVal.NumBands 'for each loaded band
                    ' Combo index i shows band i, whose range sits at array slot i - 1, because
                    ' slot 0 of every list is the dummy entry. With a first band from 400 to 450
                    ' this adds "Band1:400-450" at index 1.
                    bandRange = String.Format("Band{0}:{1}-{2}", i, gBandStartArray(i - 1), gBandEndArray(i - 1))
                    'Add appropriate band to each combo box
                    cbRatioNum.Items.Add(bandRange)
                Next i
                For i = 1 To gIndexVal.NumBands 'for each loaded band
                    bandRange = String.Format("Band{0}:{1}-{2}", i, gBandStartArray(i - 1), gBandEndArray(i - 1))
                    'Add appropriate band to each combo box
                    cbRationDenum.Items.Add(bandRange)
                Next i
                For i = 1 To gIndexVal.NumBands 'for each loaded band
                    bandRange = String.Format("Band{0}:{1}-{2}", i, gBandStartArray(i - 1), gBandEndArray(i - 1))
                    'Add appropriate band to each combo box
                    cbNdX.Items.Add(bandRange)
                Next i
                For i = 1 To gIndexVal.NumBands 'for each loaded band
                    bandRange = String.Format("Band{0}:{1}-{2}", i, gBandStartArray(i - 1), gBandEndArray(i - 1))
                    'Add appropriate band to each combo box
                    cbNdY.Items.Add(bandRange)
                Next i
                For i = 1 To gIndexVal.NumBands 'for each loaded band
                    bandRange = String.Format("Band{0}:{1}-{2}", i, gBandStartArray(i - 1), gBandEndArray(i - 1))
                    'Add appropriate band to each combo box
                    cbB1.Items.Add(bandRange)
                Next i
                For i = 1 To gIndexVal.NumBands 'for each loaded band
                    bandRange = String.Format("Band{0}:{1}-{2}", i, gBandStartArray(i - 1), gBandEndArray(i - 1))
                    'Add appropriate band to each combo box
                    cbB2.Items.Add(bandRange)
                Next i
                For i = 1 To gIndexVal.NumBands 'for each loaded band
                    bandRange = String.Format("Band{0}:{1}-{2}", i, gBandStartArray(i - 1), gBandEndArray(i - 1))
                    'Add appropriate band to each combo box
                    cbB3.Items.Add(bandRange)
                Next i
                For i = 1 To gIndexVal.NumBands 'for each loaded band
                    bandRange = String.Format("Band{0}:{1}-{2}", i, gBandStartArray(i - 1), gBandEndArray(i - 1))
                    'Add appropriate band to each combo box
                    cbB4.Items.Add(bandRange)
                Next i
                For i = 1 To gIndexVal.NumBands 'for each loaded band
                    bandRange = String.Format("Band{0}:{1}-{2}", i, gBandStartArray(i - 1), gBandEndArray(i - 1))
                    'Add appropriate band to each combo box
                    cbDerivative.Items.Add(bandRange)
                Next i
                For i = 1 To gIndexVal.NumBands 'for each loaded band
                    bandRange = String.Format("Band{0}:{1}-{2}", i, gBandStartArray(i - 1), gBandEndArray(i - 1))
                    'Add appropriate band to each combo box
                    cbIntegral.Items.Add(bandRange)
                Next i
                For i = 1 To gIndexVal.NumBands 'for each loaded band
                    bandRange = String.Format("Band{0}:{1}-{2}", i, gBandStartArray(i - 1), gBandEndArray(i - 1))
                    'Add appropriate band to each combo box
                    cbAverage.Items.Add(bandRange)
                Next i
            End If

            '********************************************************************************************************
            '*** Combo box pointers are set from the key variables,
            '*** listed in order from general/ratio/normDiff
            '********************************************************************************************************

            '**** Check if any bands loaded before setting pointer
            If (gIndexVal.NumBands < gIndexVal.RatioNumerator) Then
                ' A stored index is the band number. With NumBands = 3 the list holds 4 items and
                ' only 0 to 3 are valid, so a stored 4 or more falls back to the dummy entry here
                ' instead of failing on SelectedIndex.
                cbRatioNum.SelectedIndex = 0
            Else
                cbRatioNum.SelectedIndex = gIndexVal.RatioNumerator 'asks which combo box for pointer
            End If
            If (gIndexVal.NumBands < gIndexVal.RatioDenominator) Then
                cbRationDenum.SelectedIndex = 0
            Else
                cbRationDenum.SelectedIndex = gIndexVal.RatioDenominator
            End If

            ' Any nonzero flag selects "average" and zero selects "integral", mirroring the 1 or 0
            ' that OK_Click writes.
            If (gUseAverage(gkRatioIndex) <> 0) Then 'if true, then average mode is set
                cbRatioType.SelectedIndex = 0
            Else
                cbRatioType.SelectedIndex = 1
            End If

            If (gIndexVal.NumBands < gIndexVal.NormDiffX) Then
                cbNdX.SelectedIndex = 0
            Else
                cbNdX.SelectedIndex = gIndexVal.NormDiffX
            End If
            If (gIndexVal.NumBands < gIndexVal.NormDiffY) Then
                cbNdY.SelectedIndex = 0
            Else
                cbNdY.SelectedIndex = gIndexVal.NormDiffY
            End If

            If (gUseAverage(gkNormDiffIndex) <> 0) Then 'if true, then average mode is set
                cbNdType.SelectedIndex = 0
            Else
                cbNdType.SelectedIndex = 1
            End If

            If (gIndexVal.NumBands < gIndexVal.Band1) Then
                cbB1.SelectedIndex = 0
            Else
                cbB1.SelectedIndex = gIndexVal.Band1
            End If
            cbOp1.SelectedIndex = gIndexVal.Op1 'no checks on operators because they are set
            If (gIndexVal.NumBands < gIndexVal.Band2) Then  'outside the window. There is always an op
                cbB2.SelectedIndex = 0                      'in memory. If no band, then band pointer
            Else                                            'on default (0).
                cbB2.SelectedIndex = gIndexVal.Band2
            End If
            cbOp2.SelectedIndex = gIndexVal.Op2
            If (gIndexVal.NumBands < gIndexVal.Band3) Then
                cbB3.SelectedIndex = 0
            Else
                cbB3.SelectedIndex = gIndexVal.Band3
            End If
            cbOp3.SelectedIndex = gIndexVal.Op3
            If (gIndexVal.NumBands < gIndexVal.Band4) Then
                cbB4.SelectedIndex = 0
            Else
                cbB4.SelectedIndex = gIndexVal.Band4
            End If

            If (gUseAverage(gkExperimentalIndex) <> 0) Then 'if true, then average mode is set
                cbExperType.SelectedIndex = 0
            Else
                cbExperType.SelectedIndex = 1
            End If
            If (gIndexVal.NumBands < gIndexVal.Derivative) Then
                cbDerivative.SelectedIndex = 0
            Else
                cbDerivative.SelectedIndex = gIndexVal.Derivative
            End If
            If (gIndexVal.NumBands < gIndexVal.Integral) Then
                cbIntegral.SelectedIndex = 0
            Else
                cbIntegral.SelectedIndex = gIndexVal.Integral
            End If
            If (gIndexVal.NumBands < gIndexVal.Average) Then
                cbAverage.SelectedIndex = 0
            Else
                cbAverage.SelectedIndex = gIndexVal.Average
            End If

        ' Cursor
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

End Class
