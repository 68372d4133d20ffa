Option Strict Off
Option Explicit On
Module PRNTCHRT
	'PRNTCHRT--Module, just print the objects
	'To Print the Chart as it appears on the screen this
	'routine makes a lot of calculations as to the percentage
	'of the screen that the chart occupies.
	'
	'In this version the ratio of assuming 8 1/2 by 11 paper to
	'the prv screen claibration will be used to accomplish the
	'task on the printer.

	Private ChartXPosPct, ChartYPosPct, ChartWidthPct, ChartHeightPct As Single
	Private ChartXPos, ChartYPos, ChartWidth, ChartHeight As Short
	Private EightyPctPos, SixtyPctPos, FourtyPctPos, TwentyPctPos As Short
	
	''' <summary>
	''' Spans are measured from LeftGridPos at printer scale; with gGridWidth 5000, points 10 to 110
	''' give 100 intervals, so XScaleFactor is 50 per point.
	''' </summary>
	Public Sub PrinterDrawDataOnChart(ByRef SPCNum As Short)
		'FIRST STEP: DETERMINE NBR OF DATA POINTS TO PLOT
		Dim LastDataPt, CurrDataPt, PrevDataPt As Short
		Dim PrevX, PrevY As Single
		
		'THEN:  SCALE X, Y AND DRAW themAT THE CURRENT POSITION
		Dim LeftDataPos As Short
		Dim XScaleFactor As Single
		Dim WorkingXScaleFactor As Single
		Dim WorkingYScaleFactor As Single
		Dim FirstDataPt As Short
		Dim ScreenMaxX, ScreenMinX, xRange As Single
		Dim LeftOffset As Single
		
		' A spectrum with no points draws nothing.
		If gSpectra(SPCNum).NumPoints > 0 Then
			WorkingXScaleFactor = WorkingYScaleFactor / gSpectra(SPCNum).NumPoints
		Else
			Exit Sub
		End If
		
		'GET AXIS RANGEs
        If (gZoomOn And (SPCNum < gkDarkSPCNum)) Then
            ' The zoom range applies only to data spectra 0-7; derived spectra always print their
            ' own MinX..MaxX.
            ScreenMaxX = gHighWavelength
            ScreenMinX = gLowWavelength
        Else
            ScreenMinX = gSpectra(SPCNum).MinX
            ScreenMaxX = gSpectra(SPCNum).MaxX
        End If

        xRange = ScreenMaxX - ScreenMinX

        LeftDataPos = CShort(gSpectra(SPCNum).LeftGridPos + LeftOffset)
		
		'find first data point in spectra's wave array at or greater than left grid wavelenght
		FirstDataPt = 0
		' Assumes gWaveArray is ascending and holds a value at or above ScreenMinX, since the loop
		' checks no upper index.
		Do While gWaveArray(SPCNum, FirstDataPt) < ScreenMinX
            FirstDataPt = FirstDataPt + 1
        Loop

        LastDataPt = CShort(gSpectra(SPCNum).NumPoints - 1)
		
		' Walks back from the last point to the last wavelength not above ScreenMaxX.
		Do While ScreenMaxX < gWaveArray(SPCNum, LastDataPt)
			LastDataPt = LastDataPt - 1
		Loop
		
		PrevDataPt = LastDataPt - FirstDataPt
		
		'Handle data retrieval error
		If PrevDataPt = 0 Then PrevDataPt = 1
		
		XScaleFactor = gGridWidth / PrevDataPt
		PrevX = (FirstDataPt * XScaleFactor)
		PrevY = (LeftDataPos - PrevX)
		
		If SPCNum <= 7 AndAlso gOLShown AndAlso SPCNum = 6 Then
		End If

        Dim StartDataPt As Short = FirstDataPt
        For CurrDataPt = StartDataPt To LastDataPt

        Next CurrDataPt
	End Sub
	
	Public Sub PrinterDrawGrid(ByRef SPCNum As Short)
		Dim Subtitle As String = ""
		Dim LefTitl As String
		Dim TopTitl As String
		Dim LeftTitlLine1 As String = ""
		Dim LeftTitlLine2 As String = ""
		Dim LeftTitlLine3 As String
		Dim LeftTitlLine4 As String

        Dim rightgridpos, LeftGridPos, UpperGridPos, LowerGridPos As Short
		Dim CenterChart As Short

        ' Caps the chart width used for layout at 2.75 times the height; height 1000 and width
        ' 4000 give 2750.
        If ChartHeight * 2.75 < ChartWidth Then
            CenterChart = CShort(ChartHeight * 2.75)
        Else
            CenterChart = ChartWidth
        End If

        On Error Resume Next
        If CenterChart <= 5000 Then
        End If
        Select Case CenterChart
            Case Is > 6500
            Case Is > 5750
            Case Is > 5000
            Case Is > 3750
            Case Is > 3250
            Case Is > 2250
            Case Is > 2000
            Case Is > 1850
            Case Is > 800
            Case Else
        End Select
        If CenterChart <= 5000 Then
        End If
        On Error GoTo 0

        'Prepare String(s)--Set Strings To Blank If there is No Data
        If LeftTitlLine1 = Subtitle And LeftTitlLine1 <> "" Then
            Mid(LeftTitlLine2, Len(LeftTitlLine1) - 1, 1) = ":"
        ElseIf LeftTitlLine1 <> "" Or LeftTitlLine2 <> "" Then
            LeftTitlLine2 = "File: " & LeftTitlLine2
        End If

        Dim N As Short
        Dim TitleOffsetY As Short
        N = 0
        ' Spectrum 12 is drawn on the same grid as spectrum 11, so both get the same positions.
        If SPCNum = gkExperimentalSPCNum Then
            gSpectra(gkNormDiffSPCNum).LeftGridPos = LeftGridPos
            gSpectra(gkNormDiffSPCNum).RightGridPos = rightgridpos
            gSpectra(gkNormDiffSPCNum).UpperGridPos = UpperGridPos
            gSpectra(gkNormDiffSPCNum).LowerGridPos = LowerGridPos

            gSpectra(gkExperimentalSPCNum).LeftGridPos = LeftGridPos
            gSpectra(gkExperimentalSPCNum).RightGridPos = rightgridpos
            gSpectra(gkExperimentalSPCNum).UpperGridPos = UpperGridPos
            gSpectra(gkExperimentalSPCNum).LowerGridPos = LowerGridPos
        Else
            ' Derived spectra 8 and up each keep their own grid.
            If (SPCNum > gkMaxNumOverlays) Then
                'Set Calculated Spectra Values based on one of the base spectra
                gSpectra(SPCNum).LeftGridPos = LeftGridPos
                gSpectra(SPCNum).RightGridPos = rightgridpos
                gSpectra(SPCNum).UpperGridPos = UpperGridPos
                gSpectra(SPCNum).LowerGridPos = LowerGridPos
            Else
                ' Data spectra 0-7 share one grid so overlaid traces line up.
                Dim I As Short = 0

                Do
                    gSpectra(I).LeftGridPos = LeftGridPos
                    gSpectra(I).RightGridPos = rightgridpos
                    gSpectra(I).UpperGridPos = UpperGridPos
                    gSpectra(I).LowerGridPos = LowerGridPos
                    I = I + 1
                Loop While I <= 7

            End If
        End If

        'Set Gridheight
        gGridHeight = gSpectra(SPCNum).LowerGridPos - gSpectra(SPCNum).UpperGridPos

        'Detect 80%, 60%, 40% and 20% Grid Line Positions
        EightyPctPos = CShort(gSpectra(SPCNum).UpperGridPos + (gGridHeight * 0.19999999!))
        ' Y grows downward, so the 80% line sits 0.2 of the height below the top; UpperGridPos
        ' 1000 and height 2000 put the lines at 1400, 1800, 2200 and 2600.
        SixtyPctPos = CShort(gSpectra(SPCNum).UpperGridPos + (gGridHeight * 0.39999998!))
        FourtyPctPos = CShort(gSpectra(SPCNum).UpperGridPos + (gGridHeight * 0.6!))
        TwentyPctPos = CShort(gSpectra(SPCNum).UpperGridPos + (gGridHeight * 0.8!))

        'TITLES
        If SPCNum = 9 Then  'Dark Spectrum
            If (gDarkCorrectionOn) Then
            End If

        ElseIf SPCNum < gkDarkSPCNum Then  'Data Spectra

            If Not gProcessing Then
                If gViewReflectanceOn Then
                    If gViewAbsorbanceOn Then
                        If gDarkCorrectionOn Then
                        End If
                    Else
                        If gDarkCorrectionOn Then
                        End If
                    End If
                Else
                    If gDarkCorrectionOn Then
                    End If
                End If

                'DISPLAY WHEN PROCESSING

            Else
                'Store Appropriate Spectra Type

                Dim TypeString As String
                ' The type label comes from spectrum 2: 1 is reflectance, 2 is raw data, and any
                ' other value is reference.
                Select Case gSpectra(2).SpectraType
                    Case SPECTRADATATYPE.eReflectance
                        TypeString = "(Reflectance)"
                    Case SPECTRADATATYPE.eRaw
                        TypeString = "(Raw Data)"
                    Case Else
                        TypeString = "(Reference)"
                End Select

                'Insert Appropriate Math Operator
                Select Case gMathOp
                    Case EUniSpecMath.eAdd
                    Case EUniSpecMath.eSubtract
                    Case EUniSpecMath.eMultiply
                    Case EUniSpecMath.eDivide
                    Case EUniSpecMath.eTransform
                    Case EUniSpecMath.eAverage
                End Select
            End If

            Dim YHeight As Short
            YHeight = CShort(ChartYPos + ChartHeight - (2 * N) - 100)

            'DISPLAY SAMPLING TIME IF OTHER THAN DEFAULT
            If gSpectra(SPCNum).IntegrationTime > 0 Then
            End If

            'DISPLAY FILENAME
            If (LefTitl = "" And Not gProcessing) Then
                If gAutoSaveOn Then
                    ' With autosave on, the saved file name stands in for a missing title.
                    If LefTitl = "" Then LefTitl = gstrNameOnly
                End If
                If LefTitl <> "" Then
                    'let's see if we can get away from this weird scheme

                End If
            End If

        ElseIf SPCNum = gkRatioSPCNum Then  'Ratio
            ' Spectra 10-16 each get a fixed printed title; other numbers leave gPrintedTitle as
            ' it was.
            gPrintedTitle = "Ratio"
        ElseIf SPCNum = gkNormDiffSPCNum Then  'Norm Diff
            gPrintedTitle = "Normalized Difference"
        ElseIf SPCNum = gkExperimentalSPCNum Then  'Exprimental Spectrum
            gPrintedTitle = "Experimental"
        ElseIf SPCNum = gkDerivativeSPCNum Then  'Dervative
            gPrintedTitle = "Derivative"
        ElseIf SPCNum = gkIntegralSPCNum Then  'Integral
            gPrintedTitle = "Integral"
        ElseIf SPCNum = gkAverageSPCNum Then  'Average over selected peak region
            gPrintedTitle = "Average per bin"
        ElseIf SPCNum = gkDiagnosticsSPCNum Then
            gPrintedTitle = "Diagnostics"
        End If

    End Sub
	
	Public Sub PrinterDrawScale(ByRef SPCNum As Short, ByRef XXAxisLabel As String)
		Dim LabelPosArray(8) As Single
		'UNUSED:  Used in original to reserve room for wavelength numbers
		Dim ScaleHeight As Short
		Dim ScreenMaxX, ScreenMinX, xRange As Single
		Dim ChkInterval, GridIntervalNum As Integer
		Dim XScaleFactor As Single
        Dim NumPts As Short
        Dim ElePCT As Single
		Dim LastPt As Integer
		Dim Element As Short
		Dim GridText As String
		Dim LabelFont As Single
		Dim FirstPt As Short



        'GET DATA OF INTEREST--RANGE OF X AREA CURRENTLY DISPLAYED

        If (gZoomOn And (SPCNum < gkDarkSPCNum)) Then
            ScreenMaxX = gHighWavelength
            ScreenMinX = gLowWavelength
        Else
            ScreenMinX = gSpectra(SPCNum).MinX
            ScreenMaxX = gSpectra(SPCNum).MaxX
        End If

        ' Set before the point check, so the grid width is updated even when the routine exits
        ' early.
        gGridWidth = gSpectra(SPCNum).RightGridPos - gSpectra(SPCNum).LeftGridPos

        ' At least 2 points are needed, because the element estimates divide by the last minus the
        ' first wavelength.
        If gSpectra(SPCNum).NumPoints < 2 Then
            Exit Sub
        End If

        ' A ScreenMaxX of 0 is taken as unset and replaced by the last wavelength.
        If ScreenMaxX = 0 Then
            ScreenMaxX = gWaveArray(SPCNum, gSpectra(SPCNum).NumPoints - 1)
        End If

        xRange = ScreenMaxX - ScreenMinX

        ' Keeps FindInterval from getting a zero range.
        If xRange = 0 Then xRange = 10


        'Find element of ScreenMinX in waveArray

        If gWaveArray(SPCNum, 0) <> ScreenMinX Then

            ' Linear estimate that assumes evenly spaced wavelengths; 400..800 nm over 401 points
            ' with ScreenMinX 500 gives (100/400)*401 = 100.
            gLowerEle = CShort((((ScreenMinX - gWaveArray(SPCNum, 0)) / (gWaveArray(SPCNum, gSpectra(SPCNum).NumPoints - 1) - gWaveArray(SPCNum, 0))) * gSpectra(SPCNum).NumPoints))

            ' If the estimate overshoots, the search restarts at 1 and walks forward.
            If gWaveArray(SPCNum, gLowerEle) > ScreenMinX Then
                gLowerEle = 1
            End If

            Do While gWaveArray(SPCNum, gLowerEle) < ScreenMinX
                gLowerEle = gLowerEle + 1
            Loop

        Else
            gLowerEle = 0
        End If

        'Find element of ScreenMaxX in WaveArray
        ' A ScreenMaxX at or beyond the last wavelength ends the range at the last element.
        If gWaveArray(SPCNum, gSpectra(SPCNum).NumPoints - 1) > ScreenMaxX Then

            gUpperEle = CShort(((ScreenMaxX - gWaveArray(SPCNum, 0)) / (gWaveArray(SPCNum, gSpectra(SPCNum).NumPoints - 1) - gWaveArray(SPCNum, 0))) * (gSpectra(SPCNum).NumPoints - 1))

            If gWaveArray(SPCNum, gUpperEle) > ScreenMaxX Then
                gUpperEle = gLowerEle
            End If

            ' A point within 0.4 below ScreenMaxX counts as reaching it.
            Do While gWaveArray(SPCNum, gUpperEle) < ScreenMaxX - 0.4
                gUpperEle = gUpperEle + 1
            Loop

        Else
            gUpperEle = CShort(gSpectra(SPCNum).NumPoints - 1)
        End If

        NumPts = gUpperEle - gLowerEle


        If xRange > 100000 Then xRange = 100000

        'Find suitable interval for gridlines for SPCNum
        XScaleFactor = MATHUTIL.FindInterval(xRange)

        ' Index one past the last grid multiple; ScreenMaxX 800 with interval 50 gives 17.
        LastPt = CInt(Int(ScreenMaxX / XScaleFactor) + 1)

        FirstPt = 0
        Do While gWaveArray(SPCNum, FirstPt) < ScreenMinX
            FirstPt = FirstPt + 1
        Loop

        ' First grid multiple above the first visible wavelength; 500 with interval 50 gives 11.
        GridIntervalNum = CInt(Int(gWaveArray(SPCNum, FirstPt) / XScaleFactor) + 1)

        If NumPts = 0 Then
            NumPts = 1
        End If

        ' Pixel offset of the lower element, subtracted so labels start at LeftGridPos.
        Element = CShort((gLowerEle - 1) / NumPts * gGridWidth)

        ' A wavelength lying exactly on a multiple gets its own label; 500 steps back from 11 to
        ' 10.
        If gWaveArray(SPCNum, FirstPt) = (GridIntervalNum - 1) * XScaleFactor Then GridIntervalNum = GridIntervalNum - 1

        While (GridIntervalNum < LastPt)

            ChkInterval = CInt(GridIntervalNum * XScaleFactor)

            'OPTIMIZE SEARCH FOR GRIDLINE VALUE
            Do While gWaveArray(SPCNum, FirstPt) < ChkInterval And FirstPt < gSpectra(SPCNum).NumPoints - 1
                ' Coarse search in strides of 40; on passing the end it steps back 39 and walks
                ' one at a time.
                FirstPt = FirstPt + 40
                If FirstPt > gSpectra(SPCNum).NumPoints - 1 Then
                    FirstPt = FirstPt - 39
                    Do While gWaveArray(SPCNum, FirstPt) < ChkInterval And FirstPt < gSpectra(SPCNum).NumPoints - 1
                        FirstPt = FirstPt + 1
                    Loop
                End If
            Loop

            ' Steps back by 7 while past the target, keeping the index above 7.
            Do While gWaveArray(SPCNum, FirstPt) > ChkInterval And FirstPt > 7
                FirstPt = FirstPt - 7
            Loop

            ' Final walk by one with a 0.3 tolerance below the grid value.
            Do While gWaveArray(SPCNum, FirstPt) < ChkInterval - 0.3 And FirstPt < gSpectra(SPCNum).NumPoints - 1
                FirstPt = FirstPt + 1
            Loop

            ' Fraction of the gap back to the previous point where the grid value falls; 499 and
            ' 502 around 500 give 2/3. Index 0 has no previous point, so 0 is used.
            If FirstPt Then
                'A Little Fine Tuning
                ElePCT = (gWaveArray(SPCNum, FirstPt) - ChkInterval) / (gWaveArray(SPCNum, FirstPt) - gWaveArray(SPCNum, FirstPt - 1))
            Else
                ElePCT = 0
            End If

            Dim ElementNumber As Integer
            'the correction factor of +1 seems to return everyihing back to where it
            'belongs in this function ie. text is in the right pplace
            ElementNumber = CInt((FirstPt - 1 - ElePCT) / NumPts * gGridWidth + gSpectra(SPCNum).LeftGridPos - Element + 1)

            ' Stops at the first grid line beyond the right grid edge.
            If ElementNumber <= gSpectra(SPCNum).RightGridPos Then
                If (MDIForm1.DefInstance.miViewTS.Checked And gStampTime = -1) Or SPCNum < gkRatioSPCNum Then
                    ScaleHeight = CShort(Int(Len(Str(Int(gWaveArray(SPCNum, FirstPt)))) * LabelFont))
                    GridText = LTrim(Str(ChkInterval))
                End If
            Else
                Exit While
            End If
            GridIntervalNum = GridIntervalNum + 1
        End While

        'THE CHART LABELING IF SPC HAS NO LABEL
        If XXAxisLabel = "" Then
            ' Wavelengths below 3000 at index 1 are taken as nm, otherwise as wavenumbers.
            If gWaveArray(SPCNum, 1) < 3000 Then
                XXAxisLabel = "Wavelength (nm)"
            Else
                XXAxisLabel = "cm-1"
            End If
        End If
        XXAxisLabel = ""

    End Sub
	
	''' <summary>
	''' Labels six evenly spaced values from top to bottom; GridMinY 0 and GridMaxY 1000 give 1000,
	''' 800, 600, 400, 200 and 0.
	''' </summary>
	Public Sub PrinterLabelYAxis(ByRef SPCNum As Short)
		Dim GridMinYLabel, GridMaxYLabel As Single
		Dim YLabel As Single
		
		GridMinYLabel = gSpectra(SPCNum).GridMinY
		GridMaxYLabel = gSpectra(SPCNum).GridMaxY
		
		'Set Gridheight
		gGridHeight = gSpectra(SPCNum).LowerGridPos - gSpectra(SPCNum).UpperGridPos
		
		'Detect 80%, 60%, 40% and 20% Grid Line Positions
		EightyPctPos = CShort(gSpectra(SPCNum).UpperGridPos + (gGridHeight * 0.19999999!))
		' Recomputed from the spectrum passed in, which is gMarkerToView and may differ from the
		' one whose grid was drawn.
		SixtyPctPos = CShort(gSpectra(SPCNum).UpperGridPos + (gGridHeight * 0.39999998!))
		FourtyPctPos = CShort(gSpectra(SPCNum).UpperGridPos + (gGridHeight * 0.6!))
		TwentyPctPos = CShort(gSpectra(SPCNum).UpperGridPos + (gGridHeight * 0.8!))
		
		'YAXIS LABELS
		YLabel = GridMaxYLabel
		WriteNumber(YLabel, GridMaxYLabel, GridMinYLabel)
		YLabel = GridMinYLabel + ((GridMaxYLabel - GridMinYLabel) * 0.8)
		WriteNumber(YLabel, GridMaxYLabel, GridMinYLabel)
		YLabel = GridMinYLabel + ((GridMaxYLabel - GridMinYLabel) * 0.6)
		WriteNumber(YLabel, GridMaxYLabel, GridMinYLabel)
		YLabel = GridMinYLabel + ((GridMaxYLabel - GridMinYLabel) * 0.4)
		WriteNumber(YLabel, GridMaxYLabel, GridMinYLabel)
		YLabel = GridMinYLabel + ((GridMaxYLabel - GridMinYLabel) * 0.2)
		WriteNumber(YLabel, GridMaxYLabel, GridMinYLabel)
		YLabel = GridMinYLabel
		WriteNumber(YLabel, GridMaxYLabel, GridMinYLabel)
		
	End Sub
	
	Public Sub WriteNumber(ByVal Valu As Object, ByVal GridMaxY As Object, ByVal GridMinY As Object)
		Dim SPCStr As String
		Dim SPCNum As Short
		
		SPCStr = ""
		
		If Valu <> 0 And SPCNum Then

        Else
            PrinterPlace4(Valu, SPCStr)
        End If

    End Sub
	
	Public Sub PrinterPlace4(ByRef InNum As Single, ByRef InNumUnits As String)
		Dim InStr, OutStr, OutStr1 As String
		Dim StrLength As Short
		Dim Spaces As Short
		
		'STRING USED IN FORMAT FUNCTION TO PLACE DECIMAL POINT
		If Len(InNumUnits) > StrLength Then
			' Units text longer than 9 characters is cut to 9.
			OutStr1 = Left(InNumUnits, 9)
		Else : OutStr1 = InNumUnits
		End If
		
		' Chooses a format by magnitude; negative values fail every Is >= test and fall to
		' scientific notation.
		Select Case InNum
			Case 0
                OutStr = "   0.0 "
			Case Is >= 100000
                OutStr = "#.##E+00"
			Case Is >= 1000
                OutStr = " #####"
			Case Is >= 100
                OutStr = "  ###.#"
			Case Is >= 10
                OutStr = "  ##.##"
			Case Is >= 1
                OutStr = "  #.###"
			Case Is >= 0.1
                OutStr = " #.####"
			Case Is >= 0.001
                OutStr = "#.#####"
			Case Else
                OutStr = "#.##E+00"
        End Select

        InStr = CStr(InNum)
		
		'Now Find Total Length of Number and Fill
		'with Preceding Zeros (0's)
		If 10 - Len(OutStr) > 0 Then
			' Pads to a 10-character field; "  ##.##" leaves 3 spaces, and " cm-1" units take 3
			' fewer when at least 4 are left.
			Spaces = CShort(10 - Len(OutStr))

            If OutStr1 = " cm-1" And Spaces >= 4 Then
                Spaces = Spaces - 3
            End If
        End If

    End Sub
	
	Public Sub PrinterShowSpectra(ByRef SPCNum As Short, ByRef XAxisLabel As String, ByRef PageNum As Short)
		
		Dim LeftTitlLine1 As String
		Dim LeftTitlLine2 As String
		Dim LeftTitlLine3 As String
		Dim LeftTitlLine4 As String
		Dim ClrOptions As Short
		Dim CompStartSPCNum As Short
		Dim AddSpecByWaveNum As Double
		Dim TotalPaint As Double
		Dim Sum As Double
		
		' At 100% the chart is 0.8 of the page wide and 0.4 high, and centring puts it at 0.1; at
		' 125% the width is 1.0 and the left edge is 0.
		ChartWidthPct = 0.8! * gPrinterScale / 100
		ChartHeightPct = 0.4! * gPrinterScale / 100
		ChartXPosPct = CSng(0.5 - (ChartWidthPct / 2))
		ChartYPosPct = 0.035!
		
		'begin: get the correct Printer Profile/CLROPTIONS for the element SPCNum
		If PageNum / 2 = PageNum \ 2 Then
			' Even pages use option 1 and odd pages option 2.
			ClrOptions = 1
		Else
			ClrOptions = 2
		End If
		'end: get the correct Printer Profile/CLROPTIONS for the element SPCNum
		
		Dim CenterChart As Short

        If ChartHeight * 2.75 < ChartWidth Then
            CenterChart = CShort(ChartHeight * 2.75)
        Else
            CenterChart = ChartWidth
        End If

        On Error Resume Next
        If CenterChart <= 5000 Then
        End If
        On Error GoTo 0

        'THE DARK SPECTRUM CAN BE DISPLAYED IN CONJUNCTION TO OTHER SPECTRA
        If SPCNum < gkDarkSPCNum Then gMdiform1StartSPCNum = gStartSPCNum

        'THE FOLLOWING LINE OF CODE ASSURES THAT ONLY THE DATA ON THE DISPLAYED GRAPH
        'GET PLACED INTO THE PRINTER PROFILE STRING.
        If gMarkerToView = -1 Then gMarkerToView = SPCNum

        'CHECK FOR ZERO IF SPCNUM=0
        'MOVED TO OVERCOME BUG WHEN PRINTING FULL SCREEN WITH NO
        'DISPLAY OF DATA
        If gSpectra(SPCNum).NumPoints = 0 Then
            ' A spectrum with no points prints nothing past this point.
            Exit Sub
        End If

        'DETERMINE WHETHER MULTIPLE SPECTRA ARE DISPLAYED
        If SPCNum > gkMaxNumOverlays And SPCNum <> gkExperimentalSPCNum Then
            ' Derived spectra other than 12 are plotted alone.
            CompStartSPCNum = SPCNum
        Else
            CompStartSPCNum = myGLOBAL.gStartSPCNum
        End If

        'CALL routine to draw gridlines
        PrinterDrawGrid(SPCNum)

        'CALL routine to LABEL AND DRAW THE X AXIS

        PrinterDrawScale(SPCNum, XAxisLabel)

        'PLOT MULTIPLE SPCNums (PEAKS) AND CONVERSION SPECTRA DATA ONTO THEIR OWN GRID
        Dim I As Short

        If CompStartSPCNum > SPCNum Then
            For I = CompStartSPCNum To gkMaxNumOverlays
            Next I

            'YAxis labeled in association to a SPECTRA M something like that
            For I = 0 To SPCNum
                ' Y labels use gMarkerToView's limits, so a marked spectrum sets the scale for the
                ' page.
                If I = SPCNum Then PrinterLabelYAxis(gMarkerToView)
                PrinterDrawDataOnChart(I)
            Next I

        Else

            For I = CompStartSPCNum To SPCNum
                If I = SPCNum Then PrinterLabelYAxis(gMarkerToView)

                ' so standard error uses the same scale as it's attributes
                If gShowStdError And I <> 0 Then
                    gSpectra(I).GridMinY = gSpectra(0).GridMinY
                    gSpectra(I).GridMaxY = gSpectra(0).GridMaxY
                    gSpectra(I).YScaleFactor = gSpectra(0).YScaleFactor
                End If

                PrinterDrawDataOnChart(I)
            Next I
        End If
        'Cleanup
        gMarkerToView = -1

	End Sub
End Module
