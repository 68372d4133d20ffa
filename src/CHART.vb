' Draws a spectrum chart on a Graphics surface: a framed grid with gray guide lines and text
' blocks, wavelength ticks along X, value labels down the Y axis, and each spectrum as a polyline.
' ShowSpectra runs the sequence for one redraw. DrawGrid lays out the grid edges into the gSpectra
' entries, and DrawScale finds the visible element range and draws ticks. Autoscale then finds Y
' limits and a scale factor, LabelYAxis writes values, CalcDraw turns data into pixel rows in
' gValY, and DrawDataOnChart joins them. The routines share module and global state (grid edges,
' gGridHeight, gGridWidth, gLowerEle/gUpperEle, gValY, ChartXPos/ChartYPos), so DrawGrid must run
' first and CalcDraw must fill gValY for a slot just before DrawDataOnChart reads it. Plotted Y is
' raw data, data/reference ratio, or log of reference/data, depending on the view flags.
Imports System.Math

Module CHART

    ''' <summary>
    ''' The four percentage constants place the chart box as fractions of pbSpectraChart's size;
    ''' with widths of 1 and offsets of 0 the chart fills the whole picture box.
    ''' </summary>
    Private Const ChartWidthPct As Single = 1
    Private Const ChartHeightPct As Single = 1
    Private Const ChartXPosPct As Single = 0
    Private Const ChartYPosPct As Single = 0
    ''' <summary>
    ''' DrawGrid sets these as the chart origin and size. LabelYAxis later reuses
    ''' ChartXPos/ChartYPos as the text position that WriteNumber reads, so their meaning changes
    ''' between calls until the next DrawGrid.
    ''' </summary>
    Private ChartXPos As Short
    Private ChartYPos As Short
    Private ChartWidth As Short
    Private ChartHeight As Short

    ''' <summary>
    ''' Pixel rows of the gray guide lines at 80, 60, 40 and 20 percent of the grid height, measured
    ''' up from the bottom edge. DrawGrid and LabelYAxis compute them the same way, so the labels
    ''' line up with the lines.
    ''' </summary>
    Private EightyPctPos As Short
    Private SixtyPctPos As Short
    Private FourtyPctPos As Short
    Private TwentyPctPos As Short
    '** for scaling

    Public Sub Autoscale(ByRef aSPCNum As Short)
        ' Scans the elements whose wavelengths fall in the displayed window for the lowest and
        ' highest plotted Y. It stores the true extremes in MinY/MaxY and the drawn limits in
        ' GridMinY/GridMaxY, and sets YScaleFactor = gGridHeight / (GridMaxY - GridMinY).
        ' gGridHeight must already be set by DrawGrid. The routine also leaves the window's
        ' element bounds in the globals gLowerEle and gUpperEle.
        Try

            Dim minele, maxele, numele As Short
            Dim curele As Short
            Dim cMinY, Miny As Single
            Dim cMaxY, MaxY As Single
            Dim tempy As Single
            Dim wavdiff, MiX, MXX As Single
            Dim ttest As Boolean
            ' The zoom window applies only to slots below gkDarkSPCNum; every other slot always
            ' uses its own full MinX..MaxX range.
            If gZoomOn And aSPCNum < gkDarkSPCNum Then
                MXX = gHighWavelength
                MiX = gLowWavelength
            Else '--display whole range
                MiX = gSpectra(aSPCNum).MinX
                MXX = gSpectra(aSPCNum).MaxX
            End If
            gGridWidth = gSpectra(aSPCNum).RightGridPos - gSpectra(aSPCNum).LeftGridPos
            ' With fewer than two points there is nothing to scale, and the previous scale values
            ' in gSpectra are left as they were.
            If gSpectra(aSPCNum).NumPoints < 2 Then
                Exit Sub
            End If

            ' A MaxX of zero is treated as unset, and the last wavelength in the array is used
            ' instead.
            If MXX = 0 Then MXX = gWaveArray(aSPCNum, gSpectra(aSPCNum).NumPoints - 1)
            wavdiff = MXX - MiX
            If wavdiff = 0 Then wavdiff = 10
            'min
            If (gWaveArray(aSPCNum, 0) <> MiX) Then
                '---make a guess at the array location, at the low end of the range
                gLowerEle = (MiX - gWaveArray(aSPCNum, 0)) / _
                (gWaveArray(aSPCNum, gSpectra(aSPCNum).NumPoints - 1) - gWaveArray(aSPCNum, 0)) _
                 * gSpectra(aSPCNum).NumPoints

                ' The guess interpolates linearly, assuming evenly spaced, ascending wavelengths.
                ' For example, wavelengths 400 to 1000 over 601 points with MiX = 550 give
                ' 150/600*601 ≈ 150. A negative guess is clamped to 0, and a guess already past
                ' MiX restarts at element 1, so the walk below only ever moves upward.
                If gLowerEle < 0 Then gLowerEle = 0
                If gWaveArray(aSPCNum, gLowerEle) > MiX Then gLowerEle = 1

                ' The walk stops at the first element whose wavelength is at least MiX. It has no
                ' upper bound, so MiX must not exceed the last wavelength, or the index runs off
                ' the array and the failure is wrapped below.
                While gWaveArray(aSPCNum, gLowerEle) < MiX
                    gLowerEle = gLowerEle + 1
                End While

            Else
                gLowerEle = 0
            End If
            'max
            ' A MaxX at or beyond the last wavelength ends the range at the last element.
            If gWaveArray(aSPCNum, gSpectra(aSPCNum).NumPoints - 1) > MXX Then
                '---make a guess at the array location, at the high end of the range

                gUpperEle = (MXX - gWaveArray(aSPCNum, 0)) /
                        (gWaveArray(aSPCNum, gSpectra(aSPCNum).NumPoints - 1) - gWaveArray(aSPCNum, 0)) _
                * (gSpectra(aSPCNum).NumPoints - 1)

                ' The upper guess is scaled by NumPoints - 1. If it already lands above MXX, the
                ' search restarts from gLowerEle and walks upward.
                If gWaveArray(aSPCNum, gUpperEle) > MXX Then gUpperEle = gLowerEle

                ' The 0.4 tolerance stops the walk at the first element within 0.4 below MXX. For
                ' example, MXX = 700 stops at the first wavelength of 699.6 or more.
                While gWaveArray(aSPCNum, gUpperEle) < MXX - 0.4
                    gUpperEle = gUpperEle + 1
                End While

            Else
                gUpperEle = gSpectra(aSPCNum).NumPoints - 1
            End If
            numele = gUpperEle - gLowerEle

            If wavdiff > 100000 Then wavdiff = 100000
            If gSpectra(aSPCNum).NumPoints = 0 Then Exit Sub


            'Min, max location in datapoints array
            maxele = 0
            minele = 0

            ' The ratio conversions apply only to overlay slots (up to gkMaxNumOverlays) whose
            ' spectrum has not turned reflectance off. CalcDraw uses the same test, so the scale
            ' matches the values actually plotted.
            If gViewReflectanceOn And aSPCNum <= gkMaxNumOverlays And Not (gSpectra(aSPCNum).ReflectanceOff) Then
                If (Not gViewAbsorbanceOn) Then
                    'Reflectance is simply y-value.
                    If gRefArray(aSPCNum, gLowerEle) Then '--avoid division by zero at start of array
                        ' Min and max are both seeded from the first element in range. A zero
                        ' reference gives a ratio of 1, the same substitute the loop uses.
                        Miny = gDataArray(aSPCNum, gLowerEle) / gRefArray(aSPCNum, gLowerEle)
                        MaxY = gDataArray(aSPCNum, gLowerEle) / gRefArray(aSPCNum, gLowerEle)
                    Else
                        Miny = 1 : MaxY = 1
                    End If
                    ' A single pass over gLowerEle..gUpperEle. An element that raises the maximum
                    ' is not also tested against the minimum; this is harmless because both start
                    ' from the first element.
                    For curele = gLowerEle To gUpperEle

                        If gRefArray(aSPCNum, curele) Then
                            tempy = gDataArray(aSPCNum, curele) / gRefArray(aSPCNum, curele)
                        Else
                            tempy = 1
                        End If
                        If (tempy > MaxY) Then
                            MaxY = tempy
                            maxele = curele
                        Else
                            If (tempy < Miny) Then
                                Miny = tempy
                                minele = curele
                            End If
                        End If
                    Next
                Else 'Absorbance is log of ref/data

                    ' Absorbance is the natural log of reference/data divided by the fixed 2.306.
                    ' Zero data gives 0, and a seed ratio that is not positive is kept as it is
                    ' rather than logged.
                    If gDataArray(aSPCNum, gLowerEle) Then
                        Miny = gRefArray(aSPCNum, gLowerEle) / gDataArray(aSPCNum, gLowerEle)
                        MaxY = gRefArray(aSPCNum, gLowerEle) / gDataArray(aSPCNum, gLowerEle)

                        If Miny > 0 Then
                            Miny = Log(Miny) / 2.306
                        End If
                        If MaxY > 0 Then
                            MaxY = Log(MaxY) / 2.306
                        End If
                    Else
                        Miny = 0 : MaxY = 0
                    End If

                    For curele = gLowerEle To gUpperEle 'loop to find max, min in range
                        ' Inside the loop, zero data or a non-positive ratio both plot as 0, which
                        ' keeps Log away from zero and negative arguments.
                        If gDataArray(aSPCNum, curele) Then
                            tempy = gRefArray(aSPCNum, curele) / gDataArray(aSPCNum, curele)
                            If tempy > 0 Then '-----  Log(0) undefined
                                tempy = Log(tempy) / 2.306
                            Else 'assume Ref and data are always 0 or pos #, so tempy=0
                                tempy = 0
                            End If

                        Else
                            tempy = 0
                        End If
                        If (tempy > MaxY) Then

                            MaxY = tempy
                            maxele = curele
                        Else
                            If (tempy < Miny) Then
                                Miny = tempy
                                minele = curele
                            End If
                        End If
                    Next
                End If
            Else  'No reflectance conversions - raw data
                ' Raw mode uses the stored data values directly, seeded from the first element of
                ' the window.
                Miny = gDataArray(aSPCNum, gLowerEle)
                MaxY = gDataArray(aSPCNum, gLowerEle)

                For curele = gLowerEle To gUpperEle
                    If (gDataArray(aSPCNum, curele) > MaxY) Then
                        MaxY = gDataArray(aSPCNum, curele)
                        maxele = curele
                    Else
                        If (gDataArray(aSPCNum, curele) < Miny) Then : Miny = gDataArray(aSPCNum, curele) : minele = curele : End If
                    End If
                Next
            End If

            '----- make sure that a minimal range will be covered
            cMinY = Miny

            cMaxY = MaxY
            ' A flat trace (max within 0.00005 of min) would make the scale divide by nearly zero,
            ' so the upper limit is widened by an amount tied to its size. For example, min = max
            ' = 2.5 becomes 2.5..2.505. Between 0.01 and 0.1 the widening applies only if the
            ' values are within 0.000005. Below 0.01, including negative values, only an all-zero
            ' pair is widened, to 0..0.0001.
            If cMaxY <= cMinY + 0.00005 Then

                Select Case cMaxY
                    Case Is >= 10
                        cMaxY = cMaxY + 0.05
                    Case Is >= 1
                        cMaxY = cMaxY + 0.005
                    Case Is >= 0.1
                        cMaxY = cMaxY + 0.0005
                    Case Is >= 0.01
                        If cMaxY <= cMinY + 0.000005 Then cMaxY = cMaxY + 0.00005
                    Case Else
                        If cMaxY = 0 AndAlso cMinY = 0 Then cMaxY = 0.0001
                End Select

            End If

            If cMinY = 0 And cMaxY = 0 Then ttest = True

            '---Fixed scaling
            If Not gAutoScaleOnArray(MATHUTIL.FormFromSPCNum(aSPCNum)) Then
                ' When auto scaling is off for the owning form (looked up through
                ' MATHUTIL.FormFromSPCNum), the manual limits replace both grid limits, overriding
                ' any widening above.
                cMinY = gManScaleMinYArray(MATHUTIL.FormFromSPCNum(aSPCNum))
                cMaxY = gManScaleMaxYArray(MATHUTIL.FormFromSPCNum(aSPCNum))
            End If

            ' Example: gGridHeight = 300 and limits 0..1.5 give 200 pixels per unit. Equal limits
            ' would divide by zero, so a tiny factor of 0.0001 is used instead.
            If cMaxY <> cMinY Then
                gSpectra(aSPCNum).YScaleFactor = gGridHeight / (cMaxY - cMinY)
            Else
                gSpectra(aSPCNum).YScaleFactor = 0.0001
            End If

            ' MinY/MaxY keep the real data extremes, while GridMinY/GridMaxY keep the limits
            ' actually used for drawing and labelling.
            gSpectra(aSPCNum).MinY = Miny
            gSpectra(aSPCNum).MaxY = MaxY

            gSpectra(aSPCNum).GridMinY = cMinY
            gSpectra(aSPCNum).GridMaxY = cMaxY

        Catch ex As Exception
            ' The exception is wrapped with the routine's name as its message; the original error
            ' is kept as InnerException.
            Throw New Exception("AutoScale", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Converts every point of the slot, not only the visible window, into a pixel row in gValY at
    ''' the same index. It uses GridMinY and YScaleFactor as left by Autoscale or by the common
    ''' scale set in ShowSpectra, so it must run after those and before DrawDataOnChart.
    ''' </summary>
    Public Sub CalcDraw(ByRef aSPCNum As Short)

        '  spectra chart calculate coordinates

        Try

            Dim TempValue As Double
            Dim cnumele As Short
            ' zerolevel is the pixel row of value 0, and each point's row is zerolevel - value *
            ' YScaleFactor, since screen Y grows downward. Example: LowerGridPos 400, GridMinY 0.5
            ' and factor 200 give zerolevel 500; value 0.5 maps to row 400 (the bottom edge) and
            ' value 2.0 to row 100.
            Dim tempy, zerolevel As Single

            'Store the XY coordinates of every point. using the chart parameters.


            '*************************************************
            zerolevel = gSpectra(aSPCNum).LowerGridPos + gSpectra(aSPCNum).GridMinY * gSpectra(aSPCNum).YScaleFactor
            ' This is the same test Autoscale uses, so the two routines always agree on which
            ' conversion applies.
            If (gViewReflectanceOn = True And aSPCNum <= gkMaxNumOverlays) And Not (gSpectra(aSPCNum).ReflectanceOff) Then
                'conversion from ratio or log ratio
                For cNumele = 0 To gSpectra(aSPCNum).NumPoints - 1


                    ' The ratio and log conversions mirror Autoscale's loop: a zero reference
                    ' gives 1 in ratio mode, and zero data or a non-positive ratio gives 0 in
                    ' absorbance mode.
                    If (Not gViewAbsorbanceOn) Then
                        'Reflectance is simply y-value.
                        If gRefArray(aSPCNum, cNumele) <> 0 Then
                            tempy = gDataArray(aSPCNum, cNumele) / gRefArray(aSPCNum, cNumele)
                        Else
                            tempy = 1
                        End If
                    Else 'Absorbance is log of ref/data
                        If gDataArray(aSPCNum, cNumele) <> 0 Then
                            tempy = gRefArray(aSPCNum, cNumele) / gDataArray(aSPCNum, cNumele)

                            If tempy > 0 Then '-----  Log(0) undefined
                                tempy = Log(tempy) / 2.306
                            Else 'assume Ref and data are always 0 or pos #, so tempy=0
                                tempy = 0
                            End If
                        Else
                            tempy = 0
                        End If
                    End If

                    TempValue = zerolevel - tempy * gSpectra(aSPCNum).YScaleFactor

                    'had to use an intermediate double, due to cast exceptions
                    If Abs(TempValue) < 30000 Then
                        gValY(cNumele) = TempValue
                    Else
                        ' Rows beyond ±30000 are clamped to ±30000, keeping the value bounded
                        ' while still placing the point far outside the visible grid.
                        If TempValue > 0 Then '---make it big enough to be off the graph
                            gValY(cNumele) = 30000
                        Else
                            gValY(cNumele) = -30000
                        End If
                    End If


                Next

            Else 'No reflectance conversions - raw data

                For cNumele = 0 To gSpectra(aSPCNum).NumPoints - 1
                    ' Raw mode applies the same row formula and clamping to the stored data
                    ' values.
                    TempValue = zerolevel - gDataArray(aSPCNum, cNumele) * gSpectra(aSPCNum).YScaleFactor
                    'had to use an intermediate double, due to cast exceptions
                    If Abs(TempValue) < 30000 Then
                        gValY(cNumele) = TempValue
                    Else
                        If TempValue > 0 Then '---make it big enough to be off the graph
                            gValY(cNumele) = 30000
                        Else
                            gValY(cNumele) = -30000
                        End If
                    End If
                Next
            End If

            '********************************************
        Catch ex As Exception
            Throw New Exception("CalcDraw", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Draws the visible part of one slot as connected line segments from gValY. It finds the first
    ''' element at or above the start wavelength and the last at or below the end wavelength, then
    ''' spreads those elements evenly across gGridWidth. Horizontal spacing is therefore per
    ''' element, not per wavelength unit. The pen is disposed in Finally on every path.
    ''' </summary>
    Public Sub DrawDataOnChart(ByRef aGC As Graphics, ByRef aSPCNum As Short)
        Dim j As Short
        Dim xinterval As Single
        Dim adjust As Single
        Dim plotwidth As Single

        Dim cOvlPen As Pen = New Pen(System.Drawing.Color.Black)

        Try


            Dim xoffset As Single
            Dim xleft As Short
            Dim startwave As Single
            Dim endwave As Single 'variables in to length (number of wavelength units)
            Dim numelements As Short 'number of elements to plot

            If (gSpectra(aSPCNum).NumPoints > 0) Then
                xinterval = plotwidth / gSpectra(aSPCNum).NumPoints '--- avoid divide by zero

            Else
                Exit Sub

            End If

            If gZoomOn And aSPCNum < gkDarkSPCNum Then
                endwave = gHighWavelength
                startwave = gLowWavelength
            Else 'show entire spectra range
                startwave = gSpectra(aSPCNum).MinX
                endwave = gSpectra(aSPCNum).MaxX
            End If

            xleft = gSpectra(aSPCNum).LeftGridPos + xoffset

            gStartElement = 0

            ' Walks up from element 0. The start wavelength must not exceed the last wavelength,
            ' or the index runs past the array.
            While gWaveArray(aSPCNum, gStartElement) < startwave

                gStartElement = gStartElement + 1 'startelement points to first datapoint to plot

            End While

            gEndElement = gSpectra(aSPCNum).NumPoints - 1

            ' Walks down from the last element to the last one whose wavelength does not exceed
            ' endwave.
            While (endwave < gWaveArray(aSPCNum, gEndElement))
                gEndElement = gEndElement - 1 'endelement points to last datapoint to plot
            End While

            ' numelements counts the gaps between the first and last plotted elements. Zero is
            ' raised to 1 so the per-element width below never divides by zero.
            numelements = gEndElement - gStartElement
            If numelements = 0 Then
                numelements = 1 '-----  avoid div by 0
            End If

            ' Example: elements 150 to 450 give 300 gaps; with gGridWidth = 600 that is 2 pixels
            ' per element.
            gPixPerElement = gGridWidth / numelements

            ' adjust is the x offset of gStartElement measured from element 0. Subtracting it
            ' makes gLeftGridPosMinusOffset the x of element 0, which may lie left of the grid, so
            ' element j is drawn at j * gPixPerElement + gLeftGridPosMinusOffset. In the example
            ' above, element 150 lands exactly on xleft.
            adjust = gStartElement * gPixPerElement

            gLeftGridPosMinusOffset = xleft - adjust

            ' Each overlay slot 0 to 7 gets its own color; any other slot number is drawn in
            ' black.
            Select Case aSPCNum
                Case 0
                    cOvlPen.Color = System.Drawing.Color.Black
                Case 1
                    cOvlPen.Color = System.Drawing.Color.Green
                Case 2
                    cOvlPen.Color = System.Drawing.Color.Yellow
                Case 3
                    cOvlPen.Color = System.Drawing.Color.Red
                Case 4
                    cOvlPen.Color = System.Drawing.Color.Blue
                Case 5
                    cOvlPen.Color = System.Drawing.Color.Gray
                Case 6
                    cOvlPen.Color = System.Drawing.Color.Cyan
                Case 7
                    cOvlPen.Color = System.Drawing.Color.Magenta
                Case Else
                    cOvlPen.Color = System.Drawing.Color.Black
            End Select

            ' Draws gEndElement - gStartElement segments, each joining element j to element j + 1.
            ' It relies on gValY holding this slot's rows from the CalcDraw call just before.
            For j = gStartElement To (gEndElement - 1) 'j is the index to array gValY()
                aGC.DrawLine(cOvlPen, j * gPixPerElement + gLeftGridPosMinusOffset, gValY(j), (j + 1) * gPixPerElement + gLeftGridPosMinusOffset, gValY(j + 1))


            Next j


        Catch ex As Exception
            ' The loop index and the gValY size are logged before rethrowing, because an index
            ' past gValY is the likely failure in this loop.
            FILEUTIL.DebugLogWriteLine("DrawDataOnChart: j=" & j & " ValY siz=" & gValY.GetLength(0) & " SPC=" & aSPCNum, myGLOBAL.ETrace.eBreif)

            Throw New Exception("DrawDataOnChart", ex)

        Finally
            If Not IsNothing(cOvlPen) Then cOvlPen.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Lays out the grid rectangle from the picture box size and text metrics, and copies its edges
    ''' into the gSpectra layout fields. It then sets gGridHeight and the guide rows, writes the
    ''' title line and (for overlay slots) the settings block, and draws the frame and guide lines.
    ''' Brush and pen are disposed in Finally.
    ''' </summary>
    Public Sub DrawGrid(ByRef aGC As Graphics, ByRef aSPCNum As Short)


        Dim MyText As String = ""
        Dim FilePart As String = ""
        Dim DrPen As Pen = New Pen(Color.Blue)
        Dim DrBrush As Brush = New SolidBrush(Color.Black)
        Dim PathPart As String = ""
        Try


            ' With the percentage constants as defined, the origin is (0, 0) and the size equals
            ' pbSpectraChart's size.
            ChartXPos = ChartXPosPct * pbSpectraChart.Width

            ChartYPos = ChartYPosPct * pbSpectraChart.Height
            ChartWidth = ChartWidthPct * pbSpectraChart.Width
            ChartHeight = ChartHeightPct * pbSpectraChart.Height

            ' FilePart and PathPart start empty and are tested afterwards, so their values come
            ' from FILEUTIL.MakePath splitting the spectrum's file name.
            FILEUTIL.MakePath(gSpectra(aSPCNum).FileName, FilePart, PathPart)

            If PathPart = MyText And MyText <> "" Then
                Mid(FilePart, Len(PathPart) - 1, 1) = ":" 'cut out the path if directory included
            ElseIf PathPart <> "" Or FilePart <> "" Then
                FilePart = "File: " & FilePart

            End If

            ' One text line height serves as the vertical layout unit for the grid edges and every
            ' text row.
            Dim TextHeight As Short = aGC.MeasureString("0", gVarFont).Height

            ' The left edge leaves room for the widest Y label pattern, and the right edge leaves
            ' a margin three digits wide.
            Dim tLeftGridPos As Short = ChartXPos + aGC.MeasureString(" -0.000E+00", gVarFont).Width
            Dim tRightGridPos As Short = ChartXPos + ChartWidth - aGC.MeasureString("000", gVarFont).Width
            ' The upper grid edge is one text line below the chart top; the lower one leaves seven
            ' text lines below the grid for the X labels and the settings block.
            Dim tUpperGridPos As Short = ChartYPos + TextHeight
            Dim tLowerGridPos As Short
            If gSpectra(aSPCNum).IntegrationTime > 0 Then

                tLowerGridPos = (ChartYPos + ChartHeight) - 7 * TextHeight

            Else
                tLowerGridPos = (ChartYPos + ChartHeight) - 7 * TextHeight

            End If
            ' The experimental slot copies its layout to the normalized-difference slot as well.
            ' Other slots above gkMaxNumOverlays update only themselves. Any other slot writes the
            ' same layout into slots 0 through gkRefSPCNum, so overlays drawn afterwards share one
            ' grid.
            If aSPCNum = gkExperimentalSPCNum Then 'experimental plot
                gSpectra(gkNormDiffSPCNum).LeftGridPos = tLeftGridPos
                gSpectra(gkNormDiffSPCNum).RightGridPos = tRightGridPos
                gSpectra(gkNormDiffSPCNum).UpperGridPos = tUpperGridPos
                gSpectra(gkNormDiffSPCNum).LowerGridPos = tLowerGridPos
                '-----
                gSpectra(gkExperimentalSPCNum).LeftGridPos = tLeftGridPos
                gSpectra(gkExperimentalSPCNum).RightGridPos = tRightGridPos
                gSpectra(gkExperimentalSPCNum).UpperGridPos = tUpperGridPos
                gSpectra(gkExperimentalSPCNum).LowerGridPos = tLowerGridPos
            ElseIf aSPCNum > gkMaxNumOverlays Then 'remember RSltn and DevMean are not indexes.
                gSpectra(aSPCNum).LeftGridPos = tLeftGridPos
                gSpectra(aSPCNum).RightGridPos = tRightGridPos
                gSpectra(aSPCNum).UpperGridPos = tUpperGridPos
                gSpectra(aSPCNum).LowerGridPos = tLowerGridPos
            Else 'update all with the same layout info
                For ix As Short = 0 To gkRefSPCNum
                    gSpectra(ix).LeftGridPos = tLeftGridPos
                    gSpectra(ix).RightGridPos = tRightGridPos
                    gSpectra(ix).UpperGridPos = tUpperGridPos
                    gSpectra(ix).LowerGridPos = tLowerGridPos
                Next
            End If
            ' Example: UpperGridPos 20 and LowerGridPos 420 give gGridHeight 400, placing the 80
            ' percent line at 20 + 400*0.2 = 100 and the 20 percent line at 340.
            gGridHeight = gSpectra(aSPCNum).LowerGridPos - gSpectra(aSPCNum).UpperGridPos
            EightyPctPos = gSpectra(aSPCNum).UpperGridPos + (gGridHeight * (1 - 0.8F))
            SixtyPctPos = gSpectra(aSPCNum).UpperGridPos + (gGridHeight * (1 - 0.6F))
            FourtyPctPos = gSpectra(aSPCNum).UpperGridPos + (gGridHeight * (1 - 0.4F))
            TwentyPctPos = gSpectra(aSPCNum).UpperGridPos + (gGridHeight * (1 - 0.2F))

            Dim x As Integer = tLeftGridPos
            Dim y As Integer = ChartYPos

            ' The title is written at the chart top, in the one text line above the grid, starting
            ' at the grid's left edge.
            Select Case aSPCNum
                Case gkDarkSPCNum
                    gGrfx.DrawString("DarkCurrent", gVarFont, DrBrush, x, y)
                Case gkRefSPCNum
                    If gDarkCorrectionOn Then
                        aGC.DrawString("Reference (DC on)", gVarFont, DrBrush, x, y)
                    Else
                        aGC.DrawString("Reference (DC off)", gVarFont, DrBrush, x, y)
                    End If
                Case gkRatioSPCNum
                    aGC.DrawString("Ratio Index", gVarFont, DrBrush, x, y)
                Case gkNormDiffSPCNum
                    aGC.DrawString("Normalized Difference Index", gVarFont, DrBrush, x, y)
                Case gkExperimentalSPCNum
                    aGC.DrawString("Experimental Index", gVarFont, DrBrush, x, y)
                Case gkDerivativeSPCNum
                    aGC.DrawString("Derivative Index", gVarFont, DrBrush, x, y)
                Case gkIntegralSPCNum
                    aGC.DrawString("Integral Index", gVarFont, DrBrush, x, y)
                Case gkAverageSPCNum
                    aGC.DrawString("Average Index", gVarFont, DrBrush, x, y)
                Case gkDiagnosticsSPCNum
                    aGC.DrawString("Diagnostics Index", gVarFont, DrBrush, x, y)
            End Select


            ' Overlay slots also get a mode title and a settings block in the lines below the X
            ' tick labels.
            If aSPCNum < gkDarkSPCNum Then

                If Not gProcessing Then

                    If gViewReflectanceOn Then
                        If gViewAbsorbanceOn Then
                            If gDarkCorrectionOn Then
                                aGC.DrawString("Absorbance (DC on)", gVarFont, DrBrush, x, y)
                            Else
                                aGC.DrawString("Absorbance (DC off)", gVarFont, DrBrush, x, y)
                            End If
                        Else
                            If gDarkCorrectionOn Then
                                aGC.DrawString("Refl/Transm. (DC on)", gVarFont, DrBrush, x, y)
                            Else
                                aGC.DrawString("Refl/Transm. (DC off)", gVarFont, DrBrush, x, y)
                            End If
                        End If
                    Else
                        If gDarkCorrectionOn Then
                            aGC.DrawString("Raw Data (DC on)", gVarFont, DrBrush, x, y)
                        Else
                            aGC.DrawString("Raw Data (DC off)", gVarFont, DrBrush, x, y)
                        End If
                    End If
                Else
                    Dim DataTypeStr As String
                    ' In processing mode the data type text is taken from slot 2's SpectraType,
                    ' whatever slot is being drawn.
                    Select Case gSpectra(2).SpectraType
                        Case SPECTRADATATYPE.eReflectance
                            DataTypeStr = "(Reflectance)"
                        Case SPECTRADATATYPE.eRaw
                            DataTypeStr = "(Raw Data)"
                        Case Else
                            DataTypeStr = "(Reference)"
                    End Select
                    Select Case gMathOp
                        Case EUniSpecMath.eAdd
                            aGC.DrawString("ADD " & DataTypeStr, gVarFont, DrBrush, x, y)

                        Case EUniSpecMath.eSubtract
                            aGC.DrawString("SUBTRACT " & DataTypeStr, gVarFont, DrBrush, x, y)

                        Case EUniSpecMath.eMultiply
                            aGC.DrawString("MULTIPLY " & DataTypeStr, gVarFont, DrBrush, x, y)

                        Case EUniSpecMath.eDivide
                            aGC.DrawString("DIVIDE " & DataTypeStr, gVarFont, DrBrush, x, y)

                        Case EUniSpecMath.eTransform
                            aGC.DrawString("TRANSFORM " & DataTypeStr, gVarFont, DrBrush, x, y)

                        Case EUniSpecMath.eAverage
                            aGC.DrawString("AVERAGE (" & gFilesToAverage & ")", gVarFont, DrBrush, x, y)

                        Case EUniSpecMath.eDeriv
                            aGC.DrawString("DERIVATIVE (" & gDerivnumber & ")", gVarFont, DrBrush, x, y)

                    End Select
                End If

                ' The settings block starts six text lines above the chart bottom. The line just
                ' below the grid holds the X tick labels written by DrawScale.
                y = (ChartYPos + ChartHeight) - 6 * TextHeight

                ' The overlay number is right-aligned by measuring a fixed template string and
                ' subtracting its width from the chart's right edge.
                x = ChartXPos + ChartWidth - aGC.MeasureString("Overlay   :  000", gVarFont).Width
                aGC.DrawString("Overlay   :  " & aSPCNum, gVarFont, DrBrush, x, y)

                y = y + TextHeight

                x = ChartXPos + 10
                If gSpectra(aSPCNum).IntegrationTime > 0 Then
                    gGrfx.DrawString("Integration time  : " & gSpectra(aSPCNum).IntegrationTime & " ms", gVarFont, DrBrush, x, y)
                Else
                    gGrfx.DrawString("Integration time  : 0 ms", gVarFont, DrBrush, x, y)

                End If

                y = y + TextHeight

                x = ChartXPos + 10
                aGC.DrawString("Scans to Average: " & gNumToAverage, gVarFont, DrBrush, x, y)

                y = y + TextHeight

                x = ChartXPos + 10
                ' gIntensity is shown divided by 10 as a percentage; for example, 755 displays as
                ' 75.5%.
                aGC.DrawString("Vsource  :  " & gIntensity / 10 & "%", gVarFont, DrBrush, x, y)

                y = y + TextHeight

                x = ChartXPos + 10

                ' The last line shows the file name (its rightmost 65 characters), falling back to
                ' gstrNameOnly when autosave is on. With no name at all it shows the battery
                ' voltage instead.
                If gAutoSaveOn And FilePart = "" Then
                    FilePart = gstrNameOnly
                End If

                If FilePart <> "" Then
                    aGC.DrawString(Right(FilePart, 65), gVarFont, DrBrush, x, y)

                Else
                    aGC.DrawString("Vbatt.   :  " & gVoltage.ToString("#.##"), gVarFont, DrBrush, x, y)
                End If


            End If

            ' The frame uses the locally computed edges, and the guide lines use the gSpectra
            ' fields just assigned from those same values.
            aGC.DrawRectangle(DrPen, tLeftGridPos, tUpperGridPos, tRightGridPos - tLeftGridPos, tLowerGridPos - tUpperGridPos)

            '---Draw gray guidelines
            DrPen.Color = Color.Gray

            aGC.DrawLine(DrPen, gSpectra(aSPCNum).LeftGridPos, EightyPctPos, gSpectra(aSPCNum).RightGridPos, EightyPctPos)

            aGC.DrawLine(DrPen, gSpectra(aSPCNum).LeftGridPos, SixtyPctPos, gSpectra(aSPCNum).RightGridPos, SixtyPctPos)

            aGC.DrawLine(DrPen, gSpectra(aSPCNum).LeftGridPos, FourtyPctPos, gSpectra(aSPCNum).RightGridPos, FourtyPctPos)

            aGC.DrawLine(DrPen, gSpectra(aSPCNum).LeftGridPos, TwentyPctPos, gSpectra(aSPCNum).RightGridPos, TwentyPctPos)


        Catch ex As Exception
            Throw New Exception("DrawGrid", ex)
        Finally
            If Not IsNothing(DrPen) Then DrPen.Dispose()
            If Not IsNothing(DrBrush) Then
                DrBrush.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Draws the X axis. It finds the visible element range, picks a tick spacing with
    ''' MATHUTIL.FindInterval, and locates each multiple of that spacing within the wavelength
    ''' array. Each tick's x position is interpolated between neighbouring elements, and a gray
    ''' vertical line is drawn with a centered label under the grid. It finally writes the axis
    ''' caption and clears the caller's caption string through ByRef.
    ''' </summary>
    Public Sub DrawScale(ByRef aGC As Graphics, ByRef aSPCNum As Short, ByRef XXAxisLabel As String)

        Dim DrPen As Pen = New Pen(Color.Gray)
        Dim DrBrush As Brush = New SolidBrush(Color.Black)
        Dim interval As Single
        Dim frac As Single
        Dim TickValue As Integer
        Dim startele As Short
        Dim xpos As Integer
        Dim LastTick As Integer
        Dim pixloc As Integer
        Dim lastwave As Single
        Dim wavdiff As Single
        Dim startwave As Single
        Dim endwave As Single 'variables in to length (number of wavelength units)
        Dim cnumele As Short
        Dim loopcntr As Integer

        Try

            If gZoomOn And aSPCNum < gkDarkSPCNum Then
                endwave = gHighWavelength
                startwave = gLowWavelength
            Else 'show entire spectra range
                startwave = gSpectra(aSPCNum).MinX
                endwave = gSpectra(aSPCNum).MaxX
            End If

            gGridWidth = gSpectra(aSPCNum).RightGridPos - gSpectra(aSPCNum).LeftGridPos

            ' Returns before any drawing when fewer than two points exist, the same guard
            ' Autoscale uses.
            If gSpectra(aSPCNum).NumPoints < 2 Then Exit Sub

            If endwave = 0 Then
                endwave = gWaveArray(aSPCNum, gSpectra(aSPCNum).NumPoints - 1)
            End If

            wavdiff = endwave - startwave


            If wavdiff = 0 Then
                wavdiff = 10 '0 value gives divide by zero errors
            End If


            'find the lower element of the range
            If gWaveArray(aSPCNum, 0) <> startwave Then

                'make a guess at the array location, at the low end of the range

                gLowerEle = (startwave - gWaveArray(aSPCNum, 0)) / (gWaveArray(aSPCNum, gSpectra(aSPCNum).NumPoints - 1) - gWaveArray(aSPCNum, 0)) * gSpectra(aSPCNum).NumPoints

                If gLowerEle < 0 Then : gLowerEle = 0 : End If

                ' As in Autoscale, a guess that overshoots the start wavelength restarts at
                ' element 1, and the loop walks upward to the first element at or above it.
                If gWaveArray(aSPCNum, gLowerEle) > startwave Then gLowerEle = 1

                While gWaveArray(aSPCNum, gLowerEle) < startwave
                    gLowerEle = gLowerEle + 1
                End While

            Else
                gLowerEle = 0
            End If

            'find the upper element of the range
            If gWaveArray(aSPCNum, gSpectra(aSPCNum).NumPoints - 1) <> endwave Then

                'make a guess at the array location, at the high end of the range

                gUpperEle = (gWaveArray(aSPCNum, gSpectra(aSPCNum).NumPoints - 1) - endwave) /
                (gWaveArray(aSPCNum, gSpectra(aSPCNum).NumPoints - 1) - gWaveArray(aSPCNum, 0)) * gSpectra(aSPCNum).NumPoints

                ' If the upper guess lies above endwave, the walk restarts from gLowerEle and
                ' stops within 0.4 below endwave.
                If gWaveArray(aSPCNum, gUpperEle) > endwave Then
                    gUpperEle = gLowerEle
                End If
                While gWaveArray(aSPCNum, gUpperEle) < endwave - 0.4
                    gUpperEle = gUpperEle + 1
                End While

            Else
                gUpperEle = gSpectra(aSPCNum).NumPoints - 1
            End If
            cnumele = gUpperEle - gLowerEle
            'Find the point interval to draw  , actual axis
            If wavdiff > 100000 Then
                wavdiff = 100000
            End If

            ' wavdiff, capped at 100000 above, sets the tick spacing in wavelength units.
            interval = MATHUTIL.FindInterval(wavdiff)

            'set  lines with text centered
            LastTick = Int(endwave / interval) + 1

            'adjust to the first value to display the on grid
            startele = 0
            ' startele becomes the first element at or above the window start and serves as the
            ' moving search point for every tick.
            While gWaveArray(aSPCNum, startele) < startwave
                startele = startele + 1
            End While

            ' loopcntr is the index of the first multiple of the interval above the first visible
            ' wavelength. With interval 50, first wavelength 412.3 gives Int(8.246) + 1 = 9, so
            ' the first tick is 450. First wavelength exactly 400 gives 9 too, and the check below
            ' drops it to 8 so the 400 tick is drawn. Ticks run while loopcntr <
            ' Int(endwave/interval) + 1, so endwave 900 ends at 900.
            loopcntr = Int(gWaveArray(aSPCNum, startele) / interval) + 1
            If cnumele = 0 Then
                cnumele = 1
            End If


            ' pixloc is the x offset of element gLowerEle - 1. Subtracting it in the position
            ' formula puts the window's first element at the grid's left edge, matching the
            ' startele - 1 used there.
            pixloc = ((gLowerEle - 1) / cnumele) * gGridWidth
            If gWaveArray(aSPCNum, startele) = (loopcntr - 1) * interval Then
                loopcntr = loopcntr - 1
            End If
            While LastTick > loopcntr

                'Find and display axis label at this particular file location.
                'from least wavelength to largest

                TickValue = loopcntr * interval
                ' sets starting search point
                While gWaveArray(aSPCNum, startele) < TickValue And startele < gSpectra(aSPCNum).NumPoints - 1
                    ' The coarse search jumps 40 elements at a time. If a jump passes the last
                    ' element, it backs off 39 and steps one at a time so the index stays inside
                    ' the array.
                    startele = startele + 40
                    If startele > gSpectra(aSPCNum).NumPoints - 1 Then
                        startele = startele - 39

                        While gWaveArray(aSPCNum, startele) < TickValue And startele < gSpectra(aSPCNum).NumPoints - 1
                            startele = startele + 1
                        End While

                    End If

                End While
                ' Steps back 7 elements at a time while the search point is beyond the tick value,
                ' staying above element 7.
                While gWaveArray(aSPCNum, startele) > TickValue And startele > 7
                    startele = startele - 7
                End While
                ' A final forward walk settles on the first element within 0.3 below the tick
                ' value.
                While (gWaveArray(aSPCNum, startele) < TickValue - 0.3) And startele < gSpectra(aSPCNum).NumPoints - 1
                    startele = startele + 1
                End While
                If startele <> 0 Then
                    ' lastwave is the wavelength step to the previous element, and frac is how far
                    ' this element lies above the tick, measured in elements. Example: 449.2 at
                    ' index 99 and 450.4 at index 100 with tick 450 give frac = 0.4/1.2 ≈ 0.33,
                    ' placing the tick at index ≈ 99.67.
                    lastwave = gWaveArray(aSPCNum, startele) - gWaveArray(aSPCNum, startele - 1)
                End If


                If startele <> 0 And lastwave <> 0 Then
                    frac = (gWaveArray(aSPCNum, startele) - TickValue) / lastwave
                Else
                    frac = 0
                End If

                ' Continuing that example with cnumele 300, gGridWidth 600 and gLowerEle 50:
                ' pixloc = 49/300*600 = 98, so xpos = (98.67/300)*600 + LeftGridPos - 98 + 1 ≈
                ' LeftGridPos + 100.
                xpos = ((startele - 1 - frac) / cnumele) * gGridWidth + gSpectra(aSPCNum).LeftGridPos - pixloc + 1
                'stop once the tick marks leave the grid
                If xpos > gSpectra(aSPCNum).RightGridPos Then Exit While
                ' Because And binds tighter than Or, slots below gkRatioSPCNum always get ticks.
                ' Other slots get them only when miViewTS is checked and gStampTime is -1; the
                ' loop still advances either way.
                If (MDIForm1.DefInstance.miViewTS.Checked And gStampTime = -1 Or aSPCNum < gkRatioSPCNum) Then
                    aGC.DrawLine(DrPen, xpos, gSpectra(aSPCNum).UpperGridPos, xpos, gSpectra(aSPCNum).LowerGridPos) 'principle

                    'Puts Text under tick mark
                    'lessons learned: always convert to string when you comparing to a string.
                    Dim tstr As String = LTrim(Str(TickValue))
                    ' The label is centered under the tick by subtracting half its measured width,
                    ' and sits on the grid's lower edge.
                    aGC.DrawString(tstr, gVarFont, DrBrush, xpos - gGrfx.MeasureString(tstr, gVarFont).Width / 2, gSpectra(aSPCNum).LowerGridPos)

                End If
                loopcntr += 1
            End While

            If XXAxisLabel = "" Then

                ' Without a caller-supplied caption, a second wavelength below 3000 is labelled in
                ' nanometres, otherwise in wavenumbers.
                If gWaveArray(aSPCNum, 1) < 3000 Then
                    XXAxisLabel = "Wavelength(nm)"
                Else
                    XXAxisLabel = "Wave#(cm-1)"

                End If
            End If


            ' The caption is placed six text lines above the chart bottom and roughly centered,
            ' shifted 26 pixels left. ChartXPos/ChartYPos still hold DrawGrid's values here
            ' because LabelYAxis runs later.
            aGC.DrawString(XXAxisLabel, gVarFont, DrBrush, ChartXPos + ChartWidth / 2 - 26, ChartYPos + ChartHeight - gGrfx.MeasureString("0", gVarFont).Height * 6)
            ' Clearing the ByRef argument means the caller must supply its caption again on each
            ' redraw.
            XXAxisLabel = ""


        Catch ex As Exception
            Throw New Exception("DrawScale", ex)

        Finally
            'cleanup
            If Not IsNothing(DrPen) Then
                DrPen.Dispose()
            End If
            If Not IsNothing(DrBrush) Then
                DrBrush.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Chooses a display format by magnitude bands. Zero prints as 0.0, and values of 100000 or
    ''' more use exponent form. Values from 1000 up print with no decimals; for example, 1234.5
    ''' falls in that band. Negative numbers fall through every band to the exponent format.
    ''' </summary>
    Public Function Format4Places(ByRef InNum As Single) As String
        Dim strFormat As String

        Select Case InNum

            Case 0
                strFormat = "0.0"
            Case Is >= 10 ^ 5
                strFormat = "#.###E+00"
            Case Is >= 10 ^ 3
                strFormat = "######"
            Case Is >= 10 ^ 2
                strFormat = "###.###"
            Case Is >= 10 ^ 1
                strFormat = "##.####"
            Case Is >= 10 ^ 0
                strFormat = "#.#####"
            Case Is >= 10 ^ -1
                strFormat = "#.#####"
            Case Is >= 10 ^ -3
                strFormat = "#.#####"
            Case Else

                strFormat = "#.###E+00"

        End Select
        Return Format(InNum, strFormat)
    End Function

    ''' <summary>
    ''' Writes the Y axis. It clears the label strip left of the grid, writes the unit caption for
    ''' overlay slots, then writes six values: at the top edge, at the 80, 60, 40 and 20 percent
    ''' guide rows, and at the bottom. Each value is placed by setting ChartYPos, which WriteNumber
    ''' reads. It returns early when both grid limits are zero.
    ''' </summary>
    Public Sub LabelYAxis(ByRef aGC As Graphics, ByRef aSPCNum As Short)

        Dim DrBrush As Brush = New SolidBrush(Color.Black)
        Dim EraseBrush As Brush = New SolidBrush(pbSpectraChart.BackColor)
        Dim gridmaxy, gridminy As Single
        Dim ry As Single
        Dim FontH As Short

        Try

            If gSpectra(aSPCNum).GridMinY = 0 And gSpectra(aSPCNum).GridMaxY = 0 Then Exit Sub

            ' FontH is half a text line, used to center each label vertically on its guide row.
            FontH = aGC.MeasureString("8", gVarFont).Height / 2

            aGC.FillRectangle(EraseBrush, 0, gSpectra(aSPCNum).UpperGridPos - FontH + 25, gSpectra(aSPCNum).LeftGridPos - 75, gSpectra(aSPCNum).LowerGridPos - gSpectra(aSPCNum).UpperGridPos - FontH + 25)

            gridminy = gSpectra(aSPCNum).GridMinY
            gridmaxy = gSpectra(aSPCNum).GridMaxY

            gGridHeight = gSpectra(aSPCNum).LowerGridPos - gSpectra(aSPCNum).UpperGridPos
            EightyPctPos = gSpectra(aSPCNum).UpperGridPos + (gGridHeight * (1 - 0.8F))
            SixtyPctPos = gSpectra(aSPCNum).UpperGridPos + (gGridHeight * (1 - 0.6F))
            FourtyPctPos = gSpectra(aSPCNum).UpperGridPos + (gGridHeight * (1 - 0.4F))
            TwentyPctPos = gSpectra(aSPCNum).UpperGridPos + (gGridHeight * (1 - 0.2F))

            If aSPCNum < gkDarkSPCNum Then
                ' These assignments overwrite DrawGrid's origin. Anything drawn later in the same
                ' redraw that reads ChartXPos/ChartYPos gets the label positions instead.
                ChartXPos = 5
                ChartYPos = 0

                If gViewReflectanceOn Then

                    If gViewAbsorbanceOn Then

                        aGC.DrawString("log Io/I", gVarFont, DrBrush, ChartXPos, ChartYPos)

                    Else

                        aGC.DrawString("I/Io", gVarFont, DrBrush, ChartXPos, ChartYPos)

                    End If

                End If

            End If

            ChartYPos = gSpectra(aSPCNum).UpperGridPos
            ry = gridmaxy
            WriteNumber(aGC, ry, gridmaxy, gridminy)

            ChartYPos = EightyPctPos - FontH
            ' Example: limits 0.5 to 2.5 give 2.1 at the 80 percent row, 1.7 at 60, 1.3 at 40 and
            ' 0.9 at 20.
            ry = gridminy + ((gridmaxy - gridminy) * 0.8)
            WriteNumber(aGC, ry, gridmaxy, gridminy)

            ChartYPos = SixtyPctPos - FontH
            ry = gridminy + ((gridmaxy - gridminy) * 0.6)
            WriteNumber(aGC, ry, gridmaxy, gridminy)

            ChartYPos = FourtyPctPos - FontH
            ry = gridminy + ((gridmaxy - gridminy) * 0.4)
            WriteNumber(aGC, ry, gridmaxy, gridminy)

            ChartYPos = TwentyPctPos - FontH
            ry = gridminy + ((gridmaxy - gridminy) * 0.2)
            WriteNumber(aGC, ry, gridmaxy, gridminy)

            ' The bottom label is raised by 1.8 half-lines so its text stays above the grid's
            ' lower edge.
            ChartYPos = gSpectra(aSPCNum).LowerGridPos - (FontH * 1.8)
            ry = gridminy
            WriteNumber(aGC, ry, gridmaxy, gridminy)


        Catch ex As Exception
            Throw New Exception("LabelYAxis", ex)

        Finally
            If Not IsNothing(EraseBrush) Then EraseBrush.Dispose()
            If Not IsNothing(DrBrush) Then
                DrBrush.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Draws one axis value at ChartXPos + 2, ChartYPos. Values very small next to the displayed
    ''' range are snapped to 0; for a range of 2, anything within 0.000002 of zero prints as zero.
    ''' </summary>
    Public Sub WriteNumber(ByRef aGC As Graphics, ByVal valu As Single, ByVal gridmaxy As Single, ByVal gridminy As Single)
        Dim DrBrush As Brush = New SolidBrush(Color.Black)
        Dim strUnits As String = ""

        If Math.Abs(valu) <= ((gridmaxy - gridminy) / 1000000) Then  'value is a ratio of difference to display range
            valu = 0
        End If

        ' The Boolean test converts to -1 or 0 in a Short, and any nonzero value counts as True in
        ' the test below. Magnitudes under 0.1 or above 9999 use exponent form.
        Dim useExp As Short = (Math.Abs(valu) < 0.1 Or Math.Abs(valu) > 9999)

        If valu <> 0 And useExp Then
            aGC.DrawString(valu.ToString("#.##E+00"), gVarFont, DrBrush, ChartXPos + 2, ChartYPos)
        Else
            aGC.DrawString(FormatNumber(valu, strUnits), gVarFont, DrBrush, ChartXPos + 2, ChartYPos)  'max. 10 characters
        End If

        DrBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Formats a number for a fixed-width column. A format is chosen by magnitude, the value is
    ''' formatted with its sign, the units text (cut to 9 characters) is appended, and trailing
    ''' spaces pad to about 10 characters.
    ''' </summary>
    Public Function FormatNumber(ByRef anVal As Single, ByRef astrUnits As String) As String
        'uses astrUnits to determine number of decimal places
        Dim strFormat As String
        Dim outstring, strUnits As String
        Dim digs As Short

        outstring = ""
        If Len(astrUnits) > 9 Then
            strUnits = Left(astrUnits, 9)
        Else
            strUnits = astrUnits
        End If

        Dim tabsVal As Single = Abs(anVal)
        If tabsVal = 0 Then
            strFormat = "   0.0 "
        ElseIf tabsVal >= 10 ^ 5 Then
            strFormat = "#.##E+00"
        ElseIf tabsVal >= 10 ^ 3 Then
            strFormat = " #####"
        ElseIf tabsVal >= 10 ^ 2 Then
            strFormat = "  ###.#"
        ElseIf tabsVal >= 10 ^ 1 Then
            strFormat = "  ##.##"
        ElseIf tabsVal >= 10 ^ 0 Then
            strFormat = "  #.###"
        ElseIf tabsVal >= 10 ^ -1 Then
            strFormat = " #.####"
        ElseIf tabsVal >= 10 ^ -3 Then
            strFormat = "#.#####"
        Else

            strFormat = "#.##E+00"

        End If
        outstring = anVal.ToString(strFormat) '--- apply fixed point format
        '                                    ---- remainder of outstring is filled with blanks

        If 10 - Len(strFormat) > 0 Then 'trailing blanks
            ' Padding is 10 minus the format string's length. For example, 1.5 uses "  #.###" (7
            ' characters), giving "  1.5" plus 3 spaces. A " cm-1" unit removes 3 spaces when at
            ' least 4 would be added.
            digs = 10 - Len(strFormat)
            If strUnits = " cm-1" And digs >= 4 Then digs = digs - 3
        End If

        Return outstring & strUnits & Space(digs)

    End Function

    ''' <summary>
    ''' Redraws one chart: grid and X axis first, then the scaling and drawing of every slot from
    ''' the start slot up to aSPCNum. When the range runs forward, all those slots share one Y
    ''' scale; when it wraps, each slot keeps its own scale. The marker is drawn last, and
    ''' gMarkerToView is reset to -1 afterwards.
    ''' </summary>
    Public Sub ShowSpectra(ByRef aGC As Graphics, ByRef aSPCNum As Short, ByRef XAxisLabel As String)


        If aSPCNum < gkDarkSPCNum Then 'remember RSltn and DevMean are not indexes.
            ' A kinetics view leaves its own slot (10 to 16) as the start; the main chart takes
            ' its own start back.
            If gStartSPCNum > gkMaxNumOverlays Then gStartSPCNum = gMdiform1StartSPCNum
            gMdiform1StartSPCNum = gStartSPCNum
        End If
        ' The marker defaults to the slot being drawn. An empty spectrum clears the marker and
        ' leaves before anything is drawn.
        If gMarkerToView = -1 Then gMarkerToView = aSPCNum
        If gSpectra(aSPCNum).NumPoints = 0 Then gMarkerToView = -1 : Exit Sub
        Dim ix As Short
        Dim GridmaxY, GridminY, newfactor As Single
        Dim tStartSPCNum As Short

        ' Slots above the overlays, other than the experimental slot, are drawn alone, with no
        ' other slots in the range.
        If aSPCNum > gkMaxNumOverlays And aSPCNum <> gkExperimentalSPCNum Then ' RSltn or DevMean
            tStartSPCNum = aSPCNum
        Else
            tStartSPCNum = gStartSPCNum
        End If

        DrawGrid(aGC, aSPCNum)

        '----     draw scale and labels
        DrawScale(aGC, aSPCNum, XAxisLabel)


        '----calc coordinates for each point and display the spectra

        If tStartSPCNum > aSPCNum Then
            ' A start slot above aSPCNum means the range wraps: start..gkMaxNumOverlays, then
            ' 0..aSPCNum. Each slot is scaled independently here, so the Y labels match only the
            ' last slot.
            FILEUTIL.DebugLogWriteLine("ShowSpectra: unexpected execution local=" & tStartSPCNum & " aSPC=" & aSPCNum, myGLOBAL.ETrace.eVerbose)
            'draw all spectra with independent scaling
            For ix = tStartSPCNum To gkMaxNumOverlays
                Autoscale(ix) '--- set scale, collect array values.
                CalcDraw(ix) '--- calc coordinates from scaling, array values
                DrawDataOnChart(aGC, ix)
            Next ix
            For ix = 0 To aSPCNum
                Autoscale(ix) '--- set scale, collect array values.
                If ix = aSPCNum Then LabelYAxis(aGC, gMarkerToView)
                CalcDraw(ix) '--- calc coordinates from scaling, array values
                DrawDataOnChart(aGC, ix)
            Next ix
        Else
            ' Each slot is first autoscaled on its own, then the union of their limits becomes the
            ' common scale. Example: limits 0.2 to 0.9 and 0.5 to 1.4 give a common 0.2 to 1.4,
            ' with factor gGridHeight/1.2.
            For ix = tStartSPCNum To aSPCNum
                Autoscale(ix)
            Next
            GridminY = gSpectra(tStartSPCNum).GridMinY
            GridmaxY = gSpectra(tStartSPCNum).GridMaxY
            For ix = tStartSPCNum To aSPCNum
                If gSpectra(ix).GridMinY < GridminY Then GridminY = gSpectra(ix).GridMinY
                If gSpectra(ix).GridMaxY > GridmaxY Then GridmaxY = gSpectra(ix).GridMaxY

            Next
            If GridmaxY <> GridminY Then newfactor = gGridHeight / (GridmaxY - GridminY) Else newfactor = 0.0001
            For ix = tStartSPCNum To aSPCNum  '--- common scale for all overlays
                gSpectra(ix).GridMinY = GridminY
                gSpectra(ix).GridMaxY = GridmaxY
                gSpectra(ix).YScaleFactor = newfactor
                ' LabelYAxis runs only at the last slot, after every slot's limits have been
                ' replaced by the common ones, so the labels show the shared scale.
                If ix = aSPCNum Then LabelYAxis(aGC, gMarkerToView)
                CalcDraw(ix) '--- calc coords with the common YScale
                DrawDataOnChart(aGC, ix)
            Next
        End If

        If gMarkerActive Then
            Try
                ' Marker failures are reported in a message box instead of aborting the redraw.
                GraphUtils.ShowMarker(gMarkerToView, aGC)
            Catch ex As Exception
                'should not happen
                MsgBox("ShowSpectra: marker exception=" & ex.InnerException.Message)

            End Try

        End If
        gMarkerToView = -1
    End Sub
End Module
