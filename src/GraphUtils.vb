Friend Module GraphUtils

    Public Sub CalculateIndexValues()
        'Change gStartSPCNum back to original value in calling main routine
        Dim OldStartSPCNum As Short = gStartSPCNum

        Dim FuncName As String = "Index"
        Try

            Dim BandSum1, BandSum2, BandSum3, BandSum4 As Single
            Dim BandAve1, BandAve2, BandAve3, BandAve4 As Single
            Dim BandSumNumerator, BandSumDenominator, BandAveNumerator, BandAveDenominator As Single
            Dim BandSumNormDiffX, BandSumNormDiffY, BandAveNormDiffX, BandAveNormDiffY As Single
            Dim SumResult, Experimental, EndBand, TempData As Single
            Dim StartBand As Short
            Dim SPCNum As Short
            Dim i As Short

            ' Both flags are cleared before the early exit, so with no bands defined they stay
            ' False.
            gExperimentalValid = False
            gNormDiffValid = False

            ' carefully check each return setting to notify user of problem
            If gIndexVal.NumBands = 0 Then Exit Sub  ' no bands defined yet

            ' When reflectance view is on for this spectrum, slot 17 is filled with sample divided
            ' by reference, and every index below reads slot 17 instead. A zero reference point
            ' gives 1. Example: sample 0.6 and reference 1.2 give 0.5.
            If gViewReflectanceOn And Not gSpectra(gnSPCNum).ReflectanceOff Then
                ' loop thru data and create ref array, calculate from original datapoints
                For i = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    If gRefArray(gnSPCNum, i) <> 0 Then
                        gDataArray(gkTempSPCNum, i) = gDataArray(gnSPCNum, i) / gRefArray(gnSPCNum, i)
                    Else
                        gDataArray(gkTempSPCNum, i) = 1
                    End If
                    gWaveArray(gkTempSPCNum, i) = gWaveArray(gnSPCNum, i)
                Next i
                SPCNum = gkTempSPCNum
            Else
                SPCNum = gnSPCNum
            End If

            ' A negative elapsed time is moved forward by 86400 seconds, one day. Example: -30
            ' becomes 86370.
            If gElapsedTime < 0 Then
                gElapsedTime = gElapsedTime + 86400
            End If

            'If instrument is calculating ratio (2 divided by 1) then calculate result
            If MDIForm1.DefInstance.miCalcRatio.Checked = True And gIndexVal.RatioNumerator <> 0 And gIndexVal.RatioDenominator <> 0 Then
                FuncName = "Ratio Index"

                ' do the numerator
                StartBand = CShort(gIndexVal.RatioNumerator - 1)
                ' Band numbers are 1-based and 0 means unset, hence the -1. Integrate returns the
                ' band sum. The value read afterward as the band average comes back through the
                ' second argument.
                BandSumNumerator = Integrate(StartBand, BandAveNumerator, SPCNum)

                ' do the denominator
                StartBand = CShort(gIndexVal.RatioDenominator - 1)
                BandSumDenominator = Integrate(StartBand, BandAveDenominator, SPCNum)

                ' gUseAverage holds one switch per index: 0 for ratio, 1 for normalized
                ' difference, 2 for experimental. Nonzero picks the band averages over the sums.
                If gUseAverage(gkRatioIndex) Then
                    SumResult = BandAveNumerator
                    Experimental = BandAveDenominator
                Else
                    SumResult = BandSumNumerator
                    Experimental = BandSumDenominator
                End If

                ' A zero denominator leaves gIndexVal.Ratio at its previous value, and that value
                ' is still charted.
                If Experimental <> 0 Then gIndexVal.Ratio = SumResult / Experimental
                ' Setting gStartSPCNum to the slot number makes ShowIndexChart's loop cover slot
                ' 10 only.
                gStartSPCNum = gkRatioSPCNum
                ShowIndexChart(gIndexVal.Ratio, gkRatioSPCNum, gRatioElementNum, gElapsedTime)
                gRatioElementNum = gRatioElementNum + 1
            End If

            'if instrument is calculating Normalized Difference Index then calculate result
            If MDIForm1.DefInstance.miCalcNDI.Checked = True And gIndexVal.NormDiffX <> 0 And gIndexVal.NormDiffY <> 0 Then
                FuncName = "Normalized Defference Index"

                gNormDiffValid = True
                ' do the X term
                StartBand = CShort(gIndexVal.NormDiffX - 1)
                BandSumNormDiffX = Integrate(StartBand, BandAveNormDiffX, SPCNum)
                ' do the Y term
                StartBand = CShort(gIndexVal.NormDiffY - 1)
                BandSumNormDiffY = Integrate(StartBand, BandAveNormDiffY, SPCNum)

                If gUseAverage(gkNormDiffIndex) Then
                    BandSum1 = BandAveNormDiffX
                    BandSum2 = BandAveNormDiffY
                Else
                    BandSum1 = BandSumNormDiffX
                    BandSum2 = BandSumNormDiffY
                End If

                ' Example: X 0.8 and Y 0.2 give 0.6 / 1.0 = 0.6. A zero sum keeps the previous
                ' NormDiff.
                If BandSum1 + BandSum2 <> 0 Then gIndexVal.NormDiff = (BandSum1 - BandSum2) / (BandSum1 + BandSum2)
            End If

            'If instrument has experimental calculations active then calculate result
            If MDIForm1.DefInstance.miCalcExper.Checked = True Then
                FuncName = "Experimental Index"
                ' calc experimental index
                gExperimentalValid = True
                'Calculate Band 1
                StartBand = CShort(gIndexVal.Band1 - 1)
                BandSum1 = Integrate(StartBand, BandAve1, SPCNum)
                'Calculate Band 2
                StartBand = CShort(gIndexVal.Band2 - 1)
                BandSum2 = Integrate(StartBand, BandAve2, SPCNum)
                'Calculate Band 3
                StartBand = CShort(gIndexVal.Band3 - 1)
                BandSum3 = Integrate(StartBand, BandAve3, SPCNum)
                'Calculate Band 4
                StartBand = CShort(gIndexVal.Band4 - 1)
                BandSum4 = Integrate(StartBand, BandAve4, SPCNum)

                ' The four locals are reused here. The BandSum pair carries bands 1 and 2 and the
                ' BandAve pair carries bands 3 and 4, whether sums or averages were chosen.
                If gUseAverage(gkExperimentalIndex) Then
                    BandSumNumerator = BandAve1
                    BandSumDenominator = BandAve2
                    BandAveNumerator = BandAve3
                    BandAveDenominator = BandAve4
                Else
                    BandSumNumerator = BandSum1
                    BandSumDenominator = BandSum2
                    BandAveNumerator = BandSum3
                    BandAveDenominator = BandSum4
                End If

                '(Op1)
                Select Case gIndexVal.Op1
                    ' Op codes are 0 add, 1 subtract, 2 multiply, and any other value divides. Op1
                    ' combines bands 1 and 2, Op3 combines bands 3 and 4, and Op2 joins the two
                    ' results. Example: bands 4, 2, 3, 1 with Op1 divide, Op3 subtract and Op2
                    ' multiply give (4 / 2) * (3 - 1) = 4.
                    Case 0
                        SumResult = BandSumNumerator + BandSumDenominator
                    Case 1
                        SumResult = BandSumNumerator - BandSumDenominator
                    Case 2
                        SumResult = BandSumNumerator * BandSumDenominator
                    Case Else
                        ' When the divisor is zero, SumResult keeps whatever it held before this
                        ' block.
                        If BandSumDenominator <> 0 Then SumResult = BandSumNumerator / BandSumDenominator
                End Select
                '(Op3)
                Select Case gIndexVal.Op3
                    Case 0
                        Experimental = BandAveNumerator + BandAveDenominator
                    Case 1
                        Experimental = BandAveNumerator - BandAveDenominator
                    Case 2
                        Experimental = BandAveNumerator * BandAveDenominator
                    Case Else
                        ' When the divisor is zero, Experimental keeps whatever it held before
                        ' this block.
                        If BandAveDenominator <> 0 Then Experimental = BandAveNumerator / BandAveDenominator
                End Select

                '(op2)
                Select Case gIndexVal.Op2
                    Case 0
                        gIndexVal.Experimental = SumResult + Experimental
                    Case 1
                        gIndexVal.Experimental = SumResult - Experimental
                    Case 2
                        gIndexVal.Experimental = SumResult * Experimental
                    Case Else
                        If Experimental <> 0 Then gIndexVal.Experimental = SumResult / Experimental
                End Select

            End If

            ' The normalized difference is charted here, after the experimental block, and this
            ' depends only on the menu item. With X or Y unset, a point is still added carrying
            ' the previous NormDiff.
            If MDIForm1.DefInstance.miCalcNDI.Checked = True Then
                gStartSPCNum = gkNormDiffSPCNum
                ShowIndexChart(gIndexVal.NormDiff, gkNormDiffSPCNum, gNormDiffElementNum, gElapsedTime)
                gNormDiffElementNum = gNormDiffElementNum + 1
            End If

            If MDIForm1.DefInstance.miCalcExper.Checked = True Then
                gStartSPCNum = gkExperimentalSPCNum
                ShowIndexChart(gIndexVal.Experimental, gkExperimentalSPCNum, gExperimentalElementnum, gElapsedTime)
                gExperimentalElementnum = gExperimentalElementnum + 1
            End If

            If MDIForm1.DefInstance.miCalcDeriv.Checked = True And gIndexVal.Derivative <> 0 Then
                FuncName = "Derivative Index"
                gIndexVal.DerivResult = CalcDerivBand(SPCNum)
                gStartSPCNum = gkDerivativeSPCNum
                ShowIndexChart(gIndexVal.DerivResult, gkDerivativeSPCNum, gDerivativeElementNum, gElapsedTime)
                gDerivativeElementNum = gDerivativeElementNum + 1
            End If

            If MDIForm1.DefInstance.miCalcIntegral.Checked = True And gIndexVal.Integral <> 0 Then
                FuncName = "Integral Index"

                ' EndBand only receives the band average here; the chart gets the sum.
                gIndexVal.IntegralResult = Integrate(CShort(gIndexVal.Integral - 1), EndBand, SPCNum)

                gStartSPCNum = gkIntegralSPCNum
                ShowIndexChart(gIndexVal.IntegralResult, gkIntegralSPCNum, gIntegralElementNum, gElapsedTime)
                gIntegralElementNum = gIntegralElementNum + 1
            End If

            If MDIForm1.DefInstance.miCalcAverage.Checked = True And gIndexVal.Average <> 0 Then
                FuncName = "Average Index"
                ' Here the average is charted, and the sum returned in TempData is not used.
                TempData = Integrate(CShort(gIndexVal.Average - 1), gIndexVal.AverageResult, SPCNum)

                gStartSPCNum = gkAverageSPCNum
                ShowIndexChart(gIndexVal.AverageResult, gkAverageSPCNum, gAverageElementNum, gElapsedTime)
                gAverageElementNum = gAverageElementNum + 1
            End If

            If MDIForm1.DefInstance.miCalcDiag.Checked = True Then
                FuncName = "Diagnostic Index"
                TempData = Integrate(CShort(gIndexVal.Diagnostics - 1), EndBand, SPCNum)

                gStartSPCNum = gkDiagnosticsSPCNum
                ' This chart plots gVoltage, not the integration result.
                ShowIndexChart(gVoltage, gkDiagnosticsSPCNum, gDiagnosticsElementNum, gElapsedTime)
                gDiagnosticsElementNum = gDiagnosticsElementNum + 1
            End If

            ' Cleared on success. While an index runs, FuncName names it in the error message.
            FuncName = ""
        Catch excp As Exception
            ' catch any exceptions
            Dim s As String = String.Format("Error calculating {0} err={1}", FuncName, excp.Message)
            FILEUTIL.DebugLogWriteLine(s, ETrace.eBreif)
            MsgBox(s, MsgBoxStyle.Exclamation, "UniSpec")
        Finally
            gStartSPCNum = OldStartSPCNum
        End Try
    End Sub

    ''' <summary>
    ''' Converts data point j of spectrum SPCNum to a Y pixel. GridMinY maps to LowerGridPos, and
    ''' larger values go up the screen. Example: LowerGridPos 400, GridMinY 0, YScaleFactor 100 and
    ''' value 0.5 give 350.
    ''' </summary>
    Public Function CalcYPixPos(ByRef j As Short, ByRef SPCNum As Short) As Short
        Dim BaseY As Single = gSpectra(SPCNum).LowerGridPos + (gSpectra(SPCNum).GridMinY * gSpectra(SPCNum).YScaleFactor)
        Dim TempPos As Integer
        Dim TempData As Single
        ' Reflectance applies only to slots 0 to 7 and uses gRefArray. A zero reference plots as
        ' 1.
        If (gViewReflectanceOn = True And SPCNum <= gkMaxNumOverlays) And Not gSpectra(SPCNum).ReflectanceOff Then
            If gRefArray(SPCNum, j) <> 0 Then
                TempData = gDataArray(SPCNum, j) / gRefArray(SPCNum, j)
            Else
                TempData = 1
            End If
            TempPos = CInt(BaseY - (TempData * gSpectra(SPCNum).YScaleFactor))
            ' Results are clamped to plus or minus 30000 so they fit in the Short that is
            ' returned.
            If Math.Abs(TempPos) < 30000 Then
                CalcYPixPos = CShort(TempPos)
            ElseIf TempPos > 0 Then
                CalcYPixPos = 30000
            Else
                CalcYPixPos = -30000
            End If
        Else
            TempPos = CInt(BaseY - (gDataArray(SPCNum, j) * gSpectra(SPCNum).YScaleFactor))
            If Math.Abs(TempPos) < 30000 Then
                CalcYPixPos = CShort(TempPos)
            ElseIf TempPos > 0 Then
                CalcYPixPos = 30000
            Else
                CalcYPixPos = -30000
            End If
        End If
    End Function

    Public Sub CrossHair(ByRef FormX As Form, ByRef X As Short, ByRef Y As Short)
        ' method user to put up a horizontal line to find min and max values
        ' this functionality was pulled.

        If (Y - 60) > gSpectra(gnSPCNum).UpperGridPos Then
        End If
    End Sub

    ''' <summary>
    ''' Clears slots 0 through 16 only; slot 17 is the reflectance work array.
    ''' </summary>
    Public Sub DeactivateMarker()
        ' deactivate marker on all spectra
        Dim i As Short
        gMarkerActive = 0

        For i = 0 To gkDiagnosticsSPCNum
            If gSpectra(i).MarkerActive <> 0 Then
                gSpectra(i).DatPoint = 0
                gSpectra(i).OldDatPoint = 0
                gSpectra(i).MarkerActive = 0
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Draws the cursor line and readout for aSPC on aG at its current DatPoint. The pen and brush
    ''' are disposed in Finally, and any failure is rethrown wrapped with the name ShowMarker.
    ''' </summary>
    Public Sub ShowMarker(ByVal aSPC As Short, ByVal aG As System.Drawing.Graphics)
        Dim PR1 As Pen = New Pen(Color.Black)
        Dim brush2 As Brush = New SolidBrush(Color.Black)
        Try

            Dim DataSpacing As Single
            Dim NMPos, VoltagePixPos, CalcWidth As Short
            Dim dFirstNumber, NumPoints As Short
            Dim DisplayText As Short
            Dim findx As Short
            Dim leftx, rightx, zoom, OldX As Single
            Dim VoltageData As Single
            Dim ScreenString As String
            Dim SpectralLineWidth As Integer

            ' if there are no point then do not draw spectra
            If gSpectra(aSPC).NumPoints < 2 Then
                gMarkerToView = True
                Exit Sub
            End If

            ' Zoom limits apply only to slots below 8. Other charts use their own MinX and MaxX,
            ' which for index charts are elapsed times.
            If gZoomOn And (aSPC < gkDarkSPCNum) Then
                rightx = gHighWavelength
                leftx = gLowWavelength
            Else
                leftx = gSpectra(aSPC).MinX
                rightx = gSpectra(aSPC).MaxX
            End If

            ' find first point to graph from wavelength array
            dFirstNumber = 0
            ' Both scans assume gWaveArray is ascending and at least one point lies between leftx
            ' and rightx. dFirstNumber ends on the first point at or above leftx, and NumPoints on
            ' the last point at or below rightx.
            While gWaveArray(aSPC, dFirstNumber) < leftx
                dFirstNumber = dFirstNumber + 1
            End While

            ' find last point to graph from wavelength array
            NumPoints = CShort(gSpectra(aSPC).NumPoints - 1)
            While rightx < gWaveArray(aSPC, NumPoints)
                NumPoints = NumPoints - 1
            End While

            CalcWidth = NumPoints - dFirstNumber
            ' CalcWidth counts intervals, so a single visible point gives 0. Forcing 1 avoids
            ' dividing by zero.
            If CalcWidth = 0 Then
                ' check if param is set incorrectly, then set to 1
                CalcWidth = 1
            End If
            gGridWidth = gSpectra(aSPC).RightGridPos - gSpectra(aSPC).LeftGridPos
            DataSpacing = gGridWidth / CalcWidth
            zoom = dFirstNumber * DataSpacing
            findx = gSpectra(aSPC).LeftGridPos
            leftx = findx - zoom

            ' calculate position for cursor line (based on calculated Wavelength)
            OldX = (gSpectra(aSPC).DatPoint - dFirstNumber) / CalcWidth
            ' Example: visible points 10 to 110 on a 500 px grid starting at 50, with DatPoint 60,
            ' give OldX 0.5 and a line at 300.
            NMPos = CShort((OldX * gGridWidth) + findx)

            aG.DrawLine(PR1, NMPos, gSpectra(aSPC).UpperGridPos, NMPos, gSpectra(aSPC).LowerGridPos)

            Try
                ' Maps the pixel back to an index, which can differ from DatPoint by rounding. A
                ' CShort overflow here resets OldDatPoint to 0 instead of ending the draw.
                gSpectra(aSPC).OldDatPoint = CShort((((NMPos - findx) / gGridWidth) * CalcWidth) + dFirstNumber)
            Catch excp As Exception
                gSpectra(aSPC).OldDatPoint = 0 'Exception erorr trying to set oldpoint to beyond maxsize
                FILEUTIL.DebugLogWriteLine("ShowMarker: excp setting olddatpoint for SPC=" & aSPC, ETrace.eBreif)
            End Try

            If aSPC < 11 Then
                SpectralLineWidth = CInt(aG.MeasureString("000.0 nm, 0.00000 , pixel=100", gVarFont).Width)
            Else
                SpectralLineWidth = CInt(aG.MeasureString("000.0 Seconds, 0.000", gVarFont).Width)
            End If

            ' The readout is right-aligned: the template string sets the width of the whole block.
            ' Each piece below is drawn at DisplayText, which then advances by that piece's
            ' measured width.
            DisplayText = CShort(gSpectra(aSPC).RightGridPos - SpectralLineWidth)
            Dim DisplayHeight As Short = CShort(aG.MeasureString("0", gVarFont).Height)
            ' The readout sits on the last text line of pbSpectraChart.
            VoltagePixPos = CShort(pbSpectraChart.Height - DisplayHeight)

            ScreenString = String.Format("{0:F1} ", gWaveArray(aSPC, gSpectra(aSPC).DatPoint))
            aG.DrawString(ScreenString, gVarFont, brush2, DisplayText, VoltagePixPos)
            DisplayText = CShort(DisplayText + aG.MeasureString(ScreenString, gVarFont).Width)
            If aSPC < gkRatioSPCNum Then
                ScreenString = "nm, "
            Else
                ScreenString = "Seconds, "
            End If
            aG.DrawString(ScreenString, gVarFont, brush2, DisplayText, VoltagePixPos)
            DisplayText = CShort(DisplayText + aG.MeasureString(ScreenString, gVarFont).Width)

            If (gViewReflectanceOn = True And aSPC <= gkMaxNumOverlays) And Not gSpectra(aSPC).ReflectanceOff Then
                ' if solid point compare sample to main spectra (8) to get refractance
                If gDataArray(gkRefSPCNum, gSpectra(aSPC).DatPoint) <> 0 Then
                    VoltageData = gDataArray(aSPC, gSpectra(aSPC).DatPoint) / gDataArray(gkRefSPCNum, gSpectra(aSPC).DatPoint)
                Else
                    VoltageData = 1
                End If
                If gViewAbsorbanceOn Then
                    If VoltageData > 0 Then
                        ' Absorbance is log10(1 / R). Example: R 0.1 shows 1. An R of zero or less
                        ' shows 0.
                        VoltageData = LOG10(1 / VoltageData)
                    Else
                        VoltageData = 0
                    End If
                End If
            Else
                VoltageData = gDataArray(aSPC, gSpectra(aSPC).DatPoint)
            End If

            ScreenString = CHART.FormatNumber(VoltageData, "")
            aG.DrawString(ScreenString, gVarFont, brush2, DisplayText, VoltagePixPos)
            DisplayText = CShort(DisplayText + aG.MeasureString(ScreenString, gVarFont).Width)
            If aSPC < gkRatioSPCNum Then
                ' The pixel number shown is 1-based.
                ScreenString = ", Pixel=" & FILEUTIL.CleanInt(CShort(gSpectra(aSPC).DatPoint + 1))
                aG.DrawString(ScreenString, gVarFont, brush2, DisplayText, VoltagePixPos)
                DisplayText = CShort(DisplayText + aG.MeasureString(ScreenString, gVarFont).Width)
            End If

            gMarkerToView = True
        Catch excp As Exception
            ' catch any exceptions
            Throw New Exception("ShowMarker", excp)
        Finally
            If Not IsNothing(PR1) Then
                PR1.Dispose()
            End If

            If Not IsNothing(brush2) Then
                brush2.Dispose()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Moves the cursor of aSPC by key within the visible points. It only sets DatPoint and
    ''' gMarkerToView; nothing is drawn here.
    ''' </summary>
    Public Sub MoveMarkerKey(ByVal aSPC As Short, ByVal aKeyCode As Keys)
        ' move cursor based on keyboard keys, an should be renamed MoveCursorkey

        Dim NumPoints, dFirstNumber As Short
        Dim CalcWidth As Short
        Dim rightx, leftx As Single

        ' if there are no point then do not draw spectra
        If gSpectra(aSPC).NumPoints < 2 Then Exit Sub

        ' if there is zoom and not a summary chart
        If gZoomOn And (aSPC < gkDarkSPCNum) Then
            rightx = gHighWavelength
            leftx = gLowWavelength
        Else
            leftx = gSpectra(aSPC).MinX
            rightx = gSpectra(aSPC).MaxX
        End If

        ' find first point to graph from wavelength array
        dFirstNumber = 0
        While gWaveArray(aSPC, dFirstNumber) < leftx
            dFirstNumber = dFirstNumber + 1
        End While

        ' find last point to graph from wavelength array
        NumPoints = CShort(gSpectra(aSPC).NumPoints - 1)
        While rightx < gWaveArray(aSPC, NumPoints)
            NumPoints = NumPoints - 1
        End While

        CalcWidth = NumPoints - dFirstNumber
        If CalcWidth = 0 Then
            ' check if param is set incorrectly, then set to 1
            CalcWidth = 1
        End If

        ' reset the first point in the marker position
        If Not gSpectra(aSPC).MarkerActive Then
            ' On first use the cursor starts at the first visible point before the key's move is
            ' applied, so Right lands on the second point.
            gSpectra(aSPC).MarkerActive = True
            ' set the displayed pixel point to the first datapoint which is displayed on the gird
            ' set to leftmost gridpoint
            gSpectra(aSPC).DatPoint = dFirstNumber
        End If

        ' move cursor left or right
        Select Case aKeyCode

            Case Keys.Left
                gSpectra(aSPC).DatPoint = gSpectra(aSPC).DatPoint - 1
            Case Keys.PageUp
                gSpectra(aSPC).DatPoint = gSpectra(aSPC).DatPoint - 20
            ' Up and Down step 20 points, the same as PageUp and PageDown.
            Case Keys.Up
                gSpectra(aSPC).DatPoint = gSpectra(aSPC).DatPoint - 20
            Case Keys.Right
                gSpectra(aSPC).DatPoint = gSpectra(aSPC).DatPoint + 1
            Case Keys.Next
                gSpectra(aSPC).DatPoint = gSpectra(aSPC).DatPoint + 20
            Case Keys.Down
                gSpectra(aSPC).DatPoint = gSpectra(aSPC).DatPoint + 20
            Case Keys.Home
                gSpectra(aSPC).DatPoint = dFirstNumber
            Case Keys.End
                ' End goes to the middle of the visible range, not its end. Example: first 10 and
                ' CalcWidth 101 give 60.5, which CShort rounds to the even 60.
                gSpectra(aSPC).DatPoint = CShort(dFirstNumber + (CalcWidth / 2))
            Case Else
                ' all other keys do nothing
                Exit Sub
        End Select

        ' if new point is greater than max then reset value
        If gSpectra(aSPC).DatPoint > NumPoints Then
            ' Movement wraps instead of clamping. Stepping past the last visible point goes to the
            ' first, and stepping before the first goes to the last. Example: PageDown from 5
            ' points before the end lands on the first point.
            gSpectra(aSPC).DatPoint = dFirstNumber
        End If

        ' if new point is less than first point then subtract number of points displayed
        If gSpectra(aSPC).DatPoint < dFirstNumber Then
            gSpectra(aSPC).DatPoint = NumPoints
        End If

        gMarkerToView = True

    End Sub

    ''' <summary>
    ''' Uses the same range and wrap rules as MoveMarkerKey; aPos is an X pixel.
    ''' </summary>
    Public Sub MoveMarkerMouse(ByVal aSPC As Short, ByVal aPos As Single)
        ' move marker based on mouse down action

        Dim NumPoints, dFirstNumber As Short
        Dim CalcWidth As Short
        Dim rightx, leftx As Single

        ' if there are no points then do not draw spectra
        If gSpectra(aSPC).NumPoints < 2 Then Exit Sub

        ' if there is zoom and not a summary chart
        If gZoomOn And (aSPC < gkDarkSPCNum) Then
            rightx = gHighWavelength
            leftx = gLowWavelength
        Else
            leftx = gSpectra(aSPC).MinX
            rightx = gSpectra(aSPC).MaxX
        End If

        ' find first point to graph from wavelength array
        dFirstNumber = 0
        While gWaveArray(aSPC, dFirstNumber) < leftx
            dFirstNumber = dFirstNumber + 1
        End While

        ' find last point to graph from wavelength array
        NumPoints = CShort(gSpectra(aSPC).NumPoints - 1)
        While rightx < gWaveArray(aSPC, NumPoints)
            NumPoints = NumPoints - 1
        End While

        CalcWidth = NumPoints - dFirstNumber
        If CalcWidth = 0 Then
            ' check if param is set incorrectly, then set to 1
            CalcWidth = 1
        End If

        ' reset the first point in the marker position
        If Not gSpectra(aSPC).MarkerActive Then
            gSpectra(aSPC).MarkerActive = True
            ' set the displayed pixel point to the first datapoint which is displayed on the gird
            ' set to leftmost gridpoint
            gSpectra(aSPC).DatPoint = dFirstNumber
        End If

        ' is the solid line between or equal to leftgrid and rightgrid
        ' this is only true for mouse down or mouse move events
        If (aPos >= gSpectra(aSPC).LeftGridPos) And (aPos <= gSpectra(aSPC).RightGridPos) Then
            ' set pixel position by % of grid length
            gGridWidth = gSpectra(aSPC).RightGridPos - gSpectra(aSPC).LeftGridPos
            ' The fraction of the grid width picks the point, rounded by CShort. Example: grid 50
            ' to 550, aPos 300 and points 10 to 110 give 60. A position outside the grid leaves
            ' DatPoint as it was.
            gSpectra(aSPC).DatPoint = CShort(dFirstNumber + ((aPos - gSpectra(aSPC).LeftGridPos) / gGridWidth * CalcWidth))
        End If

        ' if new point is greater than max then reset value
        If gSpectra(aSPC).DatPoint > NumPoints Then
            gSpectra(aSPC).DatPoint = dFirstNumber
        End If

        ' if new point is less than first point then subtract number of points displayed
        If gSpectra(aSPC).DatPoint < dFirstNumber Then
            gSpectra(aSPC).DatPoint = NumPoints
        End If

        gMarkerToView = True

    End Sub

    ''' <summary>
    ''' Inkey is a Windows key code (33 to 36 for page and Home/End, 37 and 39 for arrows) or -1 for
    ''' a mouse X position. X = -1 only sets up for the current point and returns. X = -2 redraws
    ''' the marker on a chart just made active. X is ByRef, and on the drawing path it is
    ''' overwritten with a text width.
    ''' </summary>
    Public Sub MoveMarker(ByRef FormX As Form, ByRef SPCNum As Short, ByRef Inkey As Short, ByRef X As Single)
        Dim PR1 As Pen = New Pen(Color.Black)
        Dim brush2 As Brush = New SolidBrush(Color.Black)
        ' Called outside the Paint handler, whose Graphics is gone by then, so it draws on its own.
        gGrfx = pbSpectraChart.CreateGraphics()

        ' left or right arrow not used, pick up the next character
        If (Inkey < KEY_PAGEUP Or Inkey > KEY_DOWN) And Inkey <> -1 And X <> -1.0# Then PR1.Dispose() : brush2.Dispose() : Exit Sub

        If gSpectra(SPCNum).NumPoints < 2 Then PR1.Dispose() : brush2.Dispose() : Exit Sub

        Dim DataSpacing As Single
        Dim NMPos, OldDatPos, VoltagePixPos, NewVoltagePixPos, CalcWidth As Short
        Dim dFirstNumber, AdjDatNum, NumPoints As Short
        Dim DisplayText, DisplayHeight, ScreenPos, ScreenHeight As Short
        Dim leftx, rightx, findx, zoom, deltax, OldX As Single
        Dim VoltageData As Single
        Dim ScreenString As String

        If gZoomOn And (SPCNum < gkDarkSPCNum) Then
            rightx = gHighWavelength
            leftx = gLowWavelength
        Else
            leftx = gSpectra(SPCNum).MinX
            rightx = gSpectra(SPCNum).MaxX
        End If

        deltax = rightx - leftx

        ' find first point to graph from wavelength array
        dFirstNumber = 0
        While gWaveArray(SPCNum, dFirstNumber) < leftx
            dFirstNumber = dFirstNumber + 1
        End While

        ' find last point to graph from wavelength array
        NumPoints = CShort(gSpectra(SPCNum).NumPoints - 1)
        While rightx < gWaveArray(SPCNum, NumPoints)
            NumPoints = NumPoints - 1
        End While

        CalcWidth = NumPoints - dFirstNumber
        If CalcWidth = 0 Then
            ' check if param is set incorrectly, then set to 1
            CalcWidth = 1
        End If

        ' recalculate the pixel spacing for new spectra data
        gGridWidth = gSpectra(SPCNum).RightGridPos - gSpectra(SPCNum).LeftGridPos
        DataSpacing = gGridWidth / CalcWidth

        ' calculate the offset into the spectra if first point data is not displayed
        zoom = dFirstNumber * DataSpacing
        Dim BaseX As Short = gSpectra(SPCNum).LeftGridPos
        findx = BaseX
        leftx = findx - zoom

        ' get new voltage data point in small array
        OldX = (gSpectra(SPCNum).OldDatPoint - dFirstNumber) / CalcWidth
        ' An old point outside the visible range, for example after zooming, puts the previous
        ' line at the left edge.
        If OldX < 0 Or OldX > 1.0# Then OldX = 0

        ' calculate position for cursor line (based on calculated Wavelength)
        NMPos = CShort((OldX * gGridWidth) + BaseX)

        VoltagePixPos = CalcYPixPos(gSpectra(SPCNum).OldDatPoint, SPCNum)

        If Not gSpectra(SPCNum).MarkerActive Then
            If X = -2.0# Then X = 0
            gSpectra(SPCNum).MarkerActive = True
            gSpectra(SPCNum).DatPoint = dFirstNumber
            NMPos = BaseX
            gGrfx.DrawLine(PR1, NMPos, gSpectra(SPCNum).UpperGridPos, NMPos, gSpectra(SPCNum).LowerGridPos)
            ' draw cross hair if solid point is on
            CrossHair(FormX, NMPos, VoltagePixPos)
        End If

        ' start all points displayed marker at leftmost gridpoint
        ' save orig calc voltage point on loop
        If gSpectra(SPCNum).OldDatPoint = 0 Then
            NMPos = BaseX
        End If

        ' This early return draws no line and no readout.
        If X = -1 Then
            ' handles only define X position without hitting keyboard
            CrossHair(FormX, NMPos, VoltagePixPos)

            ' display engineering values
            DisplayText = CShort((FormX.Width - AdjDatNum) / 2)
            VoltagePixPos = 10
            PR1.Dispose()
            brush2.Dispose()
            Exit Sub
        End If

        ' left or right arrow
        Select Case Inkey

            Case KEY_LEFT
                gSpectra(SPCNum).DatPoint = gSpectra(SPCNum).DatPoint - 1
            Case KEY_RIGHT
                gSpectra(SPCNum).DatPoint = gSpectra(SPCNum).DatPoint + 1
            Case KEY_PAGEUP
                gSpectra(SPCNum).DatPoint = gSpectra(SPCNum).DatPoint - 20
            Case KEY_PAGEDOWN
                gSpectra(SPCNum).DatPoint = gSpectra(SPCNum).DatPoint + 20
            Case KEY_HOME
                gSpectra(SPCNum).DatPoint = dFirstNumber
            Case KEY_END
                gSpectra(SPCNum).DatPoint = CShort(dFirstNumber + (CalcWidth / 2))

            Case -1
                If (X >= gSpectra(SPCNum).LeftGridPos) And (X <= gSpectra(SPCNum).RightGridPos) Then
                    AdjDatNum = CShort(X)
                    ' X is rounded to a whole pixel before it is mapped to a point.
                    gSpectra(SPCNum).DatPoint = CShort(dFirstNumber + ((AdjDatNum - gSpectra(SPCNum).LeftGridPos) / gGridWidth * CalcWidth))
                End If

            Case Else
                Exit Sub

        End Select

        ' update voltage data in small array
        ' if new point is greater than max then reset value
        If gSpectra(SPCNum).DatPoint > NumPoints Then gSpectra(SPCNum).DatPoint = dFirstNumber

        ' if new point is less than first point then subtract number of points displayed
        If gSpectra(SPCNum).DatPoint < dFirstNumber Then gSpectra(SPCNum).DatPoint = NumPoints

        ' sorted array of display points
        ' divide find x of marker to normalize to range of 0 - 1
        OldX = (gSpectra(SPCNum).DatPoint - dFirstNumber) / CalcWidth

        ' calculate position for cursor line (based on calculated Wavelength)
        OldDatPos = CShort((OldX * gGridWidth) + BaseX)

        ' compute varDigitalValue value, erase last line if needed, and draw new line
        NewVoltagePixPos = CalcYPixPos(gSpectra(SPCNum).DatPoint, SPCNum)

        If X = -2.0# Then

            ' draw cursor line
            gGrfx.DrawLine(PR1, OldDatPos, gSpectra(SPCNum).UpperGridPos, OldDatPos, gSpectra(SPCNum).LowerGridPos)

            ' draw cross hair if solid point is on
            CrossHair(FormX, OldDatPos, NewVoltagePixPos)

            If SPCNum < gkDarkSPCNum Then
                X = gGrfx.MeasureString("000.0 nm, 0.000, pixel=100", gVarFont).Width
            Else
                X = gGrfx.MeasureString("000.0 Seconds, 0.000", gVarFont).Width
            End If

            DisplayHeight = CShort(gGrfx.MeasureString("0", gVarFont).Height)
            DisplayText = CShort(gSpectra(SPCNum).LeftGridPos + (gSpectra(SPCNum).RightGridPos - gSpectra(SPCNum).LeftGridPos - X) / 2)
            VoltagePixPos = 10
        Else

            ' remove cross hair if solid point is on
            CrossHair(FormX, NMPos, VoltagePixPos)

            ' draw cursor position line
            gGrfx.DrawLine(PR1, OldDatPos, gSpectra(SPCNum).UpperGridPos, OldDatPos, gSpectra(SPCNum).LowerGridPos)

            ' draw cross hair if solid point is on
            CrossHair(FormX, OldDatPos, NewVoltagePixPos)

            ' set voltage data number (number depends on marker position) before show
            Try
                ' This is the same pixel-to-index round trip as in ShowMarker. On overflow,
                ' OldDatPoint keeps its old value and only a log line is written.
                gSpectra(SPCNum).OldDatPoint = CShort((((OldDatPos - BaseX) / gGridWidth) * CalcWidth) + dFirstNumber)
            Catch excp As Exception
                FILEUTIL.DebugLogWriteLine("MoveMarker: excp setting olddatpoint " & excp.Message, ETrace.eBreif)
            End Try
        End If

        If SPCNum < 11 Then
            X = gGrfx.MeasureString("000.0 nm, 0.000, pixel=100", gVarFont).Width
        Else
            X = gGrfx.MeasureString("000.0 Seconds, 0.000", gVarFont).Width
        End If

        DisplayHeight = CShort(gGrfx.MeasureString("0", gVarFont).Height)
        ' The readout is centred on the grid. Example: a grid from 50 to 550 and text 200 wide
        ' start the text at 200.
        DisplayText = CShort(gSpectra(SPCNum).LeftGridPos + (gSpectra(SPCNum).RightGridPos - gSpectra(SPCNum).LeftGridPos - X) / 2)
        VoltagePixPos = 0

        ScreenPos = DisplayText
        ScreenHeight = CShort(pbSpectraChart.Height - gGrfx.MeasureString("0", gVarFont).Height)
        ' check for delimiter after number on screen
        ScreenString = CStr(gWaveArray(SPCNum, gSpectra(SPCNum).DatPoint))
        gGrfx.DrawString(ScreenString, gVarFont, brush2, ScreenPos, ScreenHeight)
        ScreenPos = CShort(ScreenPos + gGrfx.MeasureString(ScreenString, gVarFont).Width)
        If SPCNum < gkRatioSPCNum Then
            ScreenString = "nm, "
        Else
            ScreenString = "Seconds, "
        End If
        gGrfx.DrawString(ScreenString, gVarFont, brush2, ScreenPos, ScreenHeight)
        ScreenPos = CShort(ScreenPos + gGrfx.MeasureString(ScreenString, gVarFont).Width)

        If (gViewReflectanceOn = True And SPCNum <= gkMaxNumOverlays) And Not gSpectra(SPCNum).ReflectanceOff Then
            ' if solid point compare sample to main spectra (8) to get refractance
            If gDataArray(gkRefSPCNum, gSpectra(SPCNum).DatPoint) <> 0 Then
                VoltageData = gDataArray(SPCNum, gSpectra(SPCNum).DatPoint) / gDataArray(gkRefSPCNum, gSpectra(SPCNum).DatPoint)
            Else
                VoltageData = 1
            End If
            If gViewAbsorbanceOn Then
                If VoltageData > 0 Then
                    VoltageData = LOG10(1 / VoltageData)
                Else
                    VoltageData = 0
                End If
            End If
        Else
            VoltageData = gDataArray(SPCNum, gSpectra(SPCNum).DatPoint)
        End If

        ' displaying this value (DO NOT MODIFY ABOVE) This displays reflectance
        ScreenString = CHART.FormatNumber(VoltageData, "")
        gGrfx.DrawString(ScreenString, gVarFont, brush2, ScreenPos, ScreenHeight)
        ScreenPos = CShort(ScreenPos + gGrfx.MeasureString(ScreenString, gVarFont).Width)
        If SPCNum < gkRatioSPCNum Then
            ScreenString = ", Pixel=" & FILEUTIL.CleanInt(CShort(gSpectra(SPCNum).DatPoint + 1))
            gGrfx.DrawString(ScreenString, gVarFont, brush2, ScreenPos, ScreenHeight)
            ScreenPos = CShort(ScreenPos + gGrfx.MeasureString(ScreenString, gVarFont).Width)
        End If

        gMarkerToView = True
        PR1.Dispose()
        brush2.Dispose()
    End Sub

    Public Sub PickForm(ByRef KeyCode As Short)

        Select Case KeyCode

            Case System.Windows.Forms.Keys.F1
                MDIForm1.DefInstance.Show()

            Case System.Windows.Forms.Keys.F2

            Case System.Windows.Forms.Keys.F3

            Case System.Windows.Forms.Keys.F4

            Case System.Windows.Forms.Keys.F5

            Case System.Windows.Forms.Keys.F6

            Case System.Windows.Forms.Keys.F7

            Case System.Windows.Forms.Keys.F8

            Case System.Windows.Forms.Keys.F9

        End Select
    End Sub

    ''' <summary>
    ''' gFormSPCArray(gkOnmdiform1) holds the slot shown on the main form. SwapActiveChart runs only when that
    ''' slot changes.
    ''' </summary>
    Public Sub SelectActiveChart(ByRef SPCNum As Short)
        ' sets spectral chart active for display user selects.  Displays on top
        Dim OldSPCNum, NewSPC As Short

        NewSPC = SPCNum

        OldSPCNum = gFormSPCArray(gkOnmdiform1)
        gFormSPCArray(gkOnmdiform1) = NewSPC

        If NewSPC <> OldSPCNum Then SwapActiveChart(MDIForm1.DefInstance, NewSPC, OldSPCNum)

        gMarkerToView = NewSPC
        gnMainViewSpectraNumber = NewSPC
    End Sub

    Public Sub SetNextChartActive(ByRef FormX As Form, ByRef KeyCode As Short, ByRef SPCNum As Short)
        ' sets next spectral chart to current active chart

        Dim NewSPCNum, OldSPCNum As Short

        ' check if key is already active or if key is a summary chart
        If gStartSPCNum = SPCNum Then
            Exit Sub
        End If

        CalcNewSPCNum(NewSPCNum, OldSPCNum)

        If NewSPCNum <> OldSPCNum Then
            SwapActiveChart(FormX, NewSPCNum, OldSPCNum)
        End If

    End Sub

    ''' <summary>
    ''' Both arguments are ByRef, so the caller gets the old and new slot. The rotation is also
    ''' stored in gFormSPCArray(gnOnFormX).
    ''' </summary>
    Public Sub CalcNewSPCNum(ByRef NewSPCNum As Object, ByRef OldSPCNum As Object)
        ' rotates the spectral number in the form it is displayed in (0,1,2,3)
        ' checks min and max for overlay chart on the form.
        Dim FormNum As Short
        Dim MinSPCNum, MaxSPCNum As Short

        ' find the form that is active
        FormNum = FormFromSPCNum(gnSPCNum)

        Select Case gnOnFormX

            Case gkOnmdiform1
                ' main chart open, so rotate using bounds main chart minumum, overlay chart maximum
                If gStartSPCNum < gnSPCNum Then
                    MinSPCNum = gStartSPCNum
                    MaxSPCNum = gnSPCNum
                    RotateSPCNum(OldSPCNum, NewSPCNum, MinSPCNum, MaxSPCNum)
                Else
                    ' Steps one slot down, wrapping below 0 to gNumOverlays. A result strictly
                    ' between gnSPCNum and gStartSPCNum is pulled to gnSPCNum.
                    OldSPCNum = gFormSPCArray(gnOnFormX)
                    NewSPCNum = OldSPCNum - 1
                    If NewSPCNum < 0 Then NewSPCNum = gNumOverlays
                    If NewSPCNum < gStartSPCNum And NewSPCNum > gnSPCNum Then
                        NewSPCNum = gnSPCNum
                    End If
                    gFormSPCArray(gnOnFormX) = CShort(NewSPCNum)
                End If

            Case gkOnNormDiffForm
                ' normalized difference chart open, so rotate using bounds minimum normalized, maximum experimental
                If MDIForm1.DefInstance.miCalcNDI.Checked = True And MDIForm1.DefInstance.miCalcExper.Checked = True Then
                    MinSPCNum = gkNormDiffSPCNum
                    MaxSPCNum = gkExperimentalSPCNum
                    RotateSPCNum(OldSPCNum, NewSPCNum, MinSPCNum, MaxSPCNum)
                End If

            Case gkOnAverageForm
                ' average chart open, so rotate using averages (15,15)
                MinSPCNum = gkAverageSPCNum
                MaxSPCNum = gkAverageSPCNum
                RotateSPCNum(OldSPCNum, NewSPCNum, MinSPCNum, MaxSPCNum)

            Case Else
                ' no others right now

        End Select
    End Sub

    ''' <summary>
    ''' The passed old and new values are replaced from gFormSPCArray and handed back. The slot steps
    ''' one down and wraps to the maximum when it falls below the minimum. With 11 and 12, 12 goes
    ''' to 11 and 11 goes to 12; with 15 and 15 the slot stays 15.
    ''' </summary>
    Public Sub RotateSPCNum(ByRef oldspcnum As Object, ByRef newspcnum As Object, ByVal minimumspcnum As Object, ByVal maximumspcnum As Object)
        ' rotate spectra num on form if zoomed on other spectra
        oldspcnum = gFormSPCArray(gnOnFormX)
        newspcnum = oldspcnum - 1
        If newspcnum < minimumspcnum Then newspcnum = maximumspcnum
        gFormSPCArray(gnOnFormX) = CShort(newspcnum)
    End Sub

    ''' <summary>
    ''' Appends one point (elapsed time, value) to each chart slot from gStartSPCNum through
    ''' aSPCNum. Callers set gStartSPCNum equal to aSPCNum, so only one slot is written. Each slot
    ''' holds at most 200 points.
    ''' </summary>
    Public Sub ShowIndexChart(ByRef Value As Single, ByRef aSPCNum As Short, ByRef ArrayElementNum As Short, ByRef aElapsedTime As Single)
        ' shows the chart selected by user
        If gMarkerToView = True Then
            gMarkerToView = aSPCNum
        End If

        Dim i, j As Short

        ' rotate array elements
        If ArrayElementNum + 1 > 200 Then
            ArrayElementNum = ArrayElementNum - 1
            For i = gStartSPCNum To aSPCNum
                For j = 0 To ArrayElementNum - 1
                    gWaveArray(i, j) = gWaveArray(i, j + 1)
                    gDataArray(i, j) = gDataArray(i, j + 1)
                Next j
            Next i
        End If

        ' transfer value into appropriate data array location
        For i = gStartSPCNum To aSPCNum
            gWaveArray(i, ArrayElementNum) = aElapsedTime

            Select Case i

                ' Slot 12 always takes gIndexVal.Experimental, whatever Value was passed.
                Case gkExperimentalSPCNum
                    gDataArray(i, ArrayElementNum) = gIndexVal.Experimental
                Case Else

                    gDataArray(i, ArrayElementNum) = Value

            End Select

            gSpectra(i).NumPoints = CShort(ArrayElementNum + 1)
            gSpectra(i).MaxX = aElapsedTime
            ' MinX follows the oldest kept point, so after rotation the time axis starts at the
            ' first retained sample.
            gSpectra(i).MinX = gWaveArray(i, 0)
        Next i

    End Sub

    ''' <summary>
    ''' With a marker active, the old chart is drawn with X = -1 and the cursor index moves to the
    ''' new chart. The old chart's marker is then cleared and the new one drawn with X = -2. Without
    ''' an active marker, the new chart's marker is reset.
    ''' </summary>
    Public Sub SwapActiveChart(ByRef FormX As Form, ByRef NewSPCNum As Short, ByRef OldSPCNum As Short)

        If NewSPCNum = 6 Then
            ' don't calculate ADC values as they are crazy
        End If

        ' only display z axis label if overlay chart is displayed
        If gNumOverlays <> 0 Then
        End If
        ' swap cursor position
        If gMarkerActive <> 0 Then
            Dim key As Short = -1
            Dim theX As Single = -1.0#
            MoveMarker(FormX, OldSPCNum, key, theX)
            ' The point index is copied as is, not the wavelength or time it shows.
            gSpectra(NewSPCNum).DatPoint = gSpectra(OldSPCNum).DatPoint
            gSpectra(NewSPCNum).OldDatPoint = gSpectra(OldSPCNum).OldDatPoint
            gSpectra(NewSPCNum).MarkerActive = True
            gSpectra(OldSPCNum).DatPoint = 0
            gSpectra(OldSPCNum).OldDatPoint = 0
            gSpectra(OldSPCNum).MarkerActive = False
            theX = -2.0#
            MoveMarker(FormX, NewSPCNum, key, theX)
        Else
            gSpectra(NewSPCNum).DatPoint = 0
            gSpectra(NewSPCNum).OldDatPoint = 0
            gSpectra(NewSPCNum).MarkerActive = False
        End If

    End Sub

    ''' <summary>
    ''' Only a normal window's bounds are saved, so minimized or maximized positions never overwrite
    ''' the stored size.
    ''' </summary>
    Public Sub UpdateFormSize(ByRef FormX As Form, ByRef FormDimX As FormSizeType)
        ' check if form is minimized (if minimized save only color)
        ' 0 = minimized, 1 = normal, 2 = maximize
        If FormX.WindowState = FormWindowState.Normal Then
            FormDimX.Top = CShort(FormX.Top)
            FormDimX.Left_Pos = CShort(FormX.Left)
            FormDimX.Width = CShort(FormX.Width)
            FormDimX.Height = CShort(FormX.Height)
        End If
    End Sub
End Module
