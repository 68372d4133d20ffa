' Spectral arithmetic and band measurements on shared global arrays. gDataArray, gWaveArray and
' gRefArray hold each slot's samples, wavelengths and references, indexed by slot and then by
' sample, and gSpectra holds each slot's settings. CalcDerivBand and Integrate snap a wavelength
' band from gBandStartArray and gBandEndArray to the nearest sample indices, then average the
' derivative or sum the samples across it. For two-operand math, DoMath records the operation in
' gMathOp; ProcessMathFiles then reads slots 2 and 1, copies slot 1's settings into slot 0, and
' has one DoOperation variant write the result into slot 0 before the display and auto-save steps.
' AverageFiles reads each listed file into slot 1 in turn and builds a mean, optionally with mean
' minus and plus deviation, in slots 0 to 2.
Option Strict Off
Option Explicit On
Module MATHUTIL
	'This function calculate the derivative at a given point
    Public Function CalcDerivative(ByRef SPCNum As Short, ByRef WavSt As Short, ByRef WavEnd As Short) As Single
		Dim i As Short
		Dim LeftDeriv As Single
		Dim RightDeriv As Single
		Dim Slope As Single
        Dim TotalSlope As Single = 0
		
        ' Each sample's derivative is the average of its left and right slopes. So the loop reads
        ' index i - 1 and index i + 1, and callers must pass WavSt >= 1 with WavEnd + 1 still
        ' inside the wavelength row.
        For i = WavSt To WavEnd
            ' Neighbouring wavelengths are assumed to differ. A zero gap makes the Single division
            ' give infinity or NaN instead of raising an error.
            LeftDeriv = (gDataArray(SPCNum, i) - gDataArray(SPCNum, i - 1)) / (gWaveArray(SPCNum, i) - gWaveArray(SPCNum, i - 1))
            RightDeriv = (gDataArray(SPCNum, i + 1) - gDataArray(SPCNum, i)) / (gWaveArray(SPCNum, i + 1) - gWaveArray(SPCNum, i))
            ' The per-sample derivative is kept in the global gDerivArray as a side effect, so
            ' other code can read the values for the band just computed.
            gDerivArray(i) = (LeftDeriv + RightDeriv) / 2
            ' Each derivative is weighted by the span from the previous to the next sample, which
            ' is twice that sample's cell width. With wavelengths 400, 402 and 404 the weight is
            ' 4, and halving it afterwards gives the cell width of 2.
            TotalSlope = TotalSlope + gDerivArray(i) * (gWaveArray(SPCNum, i + 1) - gWaveArray(SPCNum, i - 1))
        Next i

        ' Halving once after the loop turns each weight from a two-sided span into the sample's
        ' own cell width.
        TotalSlope = TotalSlope / 2
		
		' Slope is the total width of the band's cells, from the midpoint below WavSt to the
		' midpoint above WavEnd. With samples every 2 nm from 400 to 410, that is 10 + 1 + 1 = 12,
		' the same as six cells of width 2.
		Slope = gWaveArray(SPCNum, WavEnd) - gWaveArray(SPCNum, WavSt) + (gWaveArray(SPCNum, WavEnd + 1) - gWaveArray(SPCNum, WavEnd)) / 2 + (gWaveArray(SPCNum, WavSt) - gWaveArray(SPCNum, WavSt - 1)) / 2
        ' Dividing the width-weighted sum by the total width gives the mean derivative over the
        ' band. Six samples of derivative d at spacing 2 give 6 * d * 2 / 12 = d.
        CalcDerivative = TotalSlope / Slope
		
	End Function
	''' <summary>
	''' Takes the derivative band at entry gIndexVal.Derivative - 1 of the band arrays, snaps it to
	''' sample indices and returns CalcDerivative's mean slope over those indices.
	''' </summary>
	Public Function CalcDerivBand(ByRef SPCNum As Short) As Single
		'this calculates a band of the derivative
		Dim WavSt As Short
		Dim WavEnd As Short
		
		' A reversed band is put in order by swapping the stored limits in place, so the global
		' band arrays keep the new order after this call returns.
		If gBandStartArray(gIndexVal.Derivative - 1) > gBandEndArray(gIndexVal.Derivative - 1) Then
			SwapSng(gBandStartArray(gIndexVal.Derivative - 1), gBandEndArray(gIndexVal.Derivative - 1))
		End If
		
		' The search starts at index 2, so even after the one-step back-off below, WavSt stays at
		' 1 or more and CalcDerivative can still read index WavSt - 1.
		WavSt = 2
        ' Index NumPoints, one past the last sample, gets a wavelength larger than any band limit.
        ' Both scans then stop there when a limit lies beyond the data, provided the wavelengths
        ' rise with the index.
        gWaveArray(SPCNum, gSpectra(SPCNum).NumPoints) = 900000.0#
		' Stops at the first sample whose wavelength is at or above the band start.
		Do While gBandStartArray(gIndexVal.Derivative - 1) > gWaveArray(SPCNum, WavSt)
			WavSt = WavSt + 1
		Loop 
		
		'Determine the best start given the precision of the scan data
		If gWaveArray(SPCNum, WavSt) - gBandStartArray(gIndexVal.Derivative - 1) > gBandStartArray(gIndexVal.Derivative - 1) - gWaveArray(SPCNum, WavSt - 1) Then
			' Steps back one sample when the sample below the start is nearer, and ties keep the
			' upper one. With a start of 401.5 and samples at 400 and 402, the gaps are 0.5 above
			' and 1.5 below, so 402 stays.
			WavSt = WavSt - 1
		End If
		
		' The end search begins at the start index, which keeps WavEnd >= WavSt before the
		' nearest-sample correction below.
		WavEnd = WavSt
		Do While gBandEndArray(gIndexVal.Derivative - 1) > gWaveArray(SPCNum, WavEnd)
			WavEnd = WavEnd + 1
		Loop 
		
		'determine the best end given the precision of the scan data
		If gWaveArray(SPCNum, WavEnd) - gBandEndArray(gIndexVal.Derivative - 1) > gBandEndArray(gIndexVal.Derivative - 1) - gWaveArray(SPCNum, WavEnd - 1) Then
			' Same nearest-sample rule as for the start. It can move WavEnd one below WavSt when
			' the whole band lies between two samples.
			WavEnd = WavEnd - 1
		End If
		
		' When the end snapped one below the start, the pair is rebuilt as two adjacent samples.
		' For example, WavSt 10 with WavEnd 9 becomes WavSt 9 and WavEnd 10.
		If WavEnd = WavSt - 1 Then
			WavSt = WavEnd
			WavEnd = WavSt + 1
		End If
		
		If WavEnd < WavSt Then
			WavEnd = WavSt
		End If
		
		CalcDerivBand = CalcDerivative(SPCNum, WavSt, WavEnd)
	End Function
    Public Function DecToHex(ByRef DecimalValue As Object) As Short
        '
        ' *** Function to convert a Positive Integer of less than 256 to
        ' *** a Hexadecimal represented by a BYTE
        ' *** Example: 87 dec => 57 hex (01010111 binary)
        '
        Dim BLock As Short
        Dim BDtail As Short

        ' Int floors the quotient to get the high hex digit, and the remainder gives the low
        ' digit. Option Strict Off lets the Object argument be divided late-bound.
        BLock = Int(DecimalValue / 16)
        BDtail = DecimalValue - BLock * 16
        ' The two hex digits are packed as decimal digits, so the result reads as hex only when
        ' both are 0 to 9. For 175 (AF hex), BLock is 10 and BDtail is 15, which gives 115.
        DecToHex = BLock * 10 + BDtail

    End Function
    Public Function Deviation(ByRef ElementNumber As Short, ByRef aSampleArray(,) As Single, ByRef NumSamples As Short) As Single
        '*************************************************************************
        ' **	Function:	Deviation
        '*************************************************************************

        ' **	DESCRIPTION:	Calculates deviation based on Cochran
        '		reference
        '
        ' **	PARAMETERS:
        '
        '		NumSamples:	Number of samples measured
        '		aSampleArray:	Array that holds data
        '
        ' *************************************************************************

        Dim i As Short
        ' Sums are kept in Double even though the samples are Single, which limits rounding loss
        ' in SumSq - Dt2.
        Dim Sum1 As Double
        Dim SumSq As Double
        Dim Mean As Double
        Dim Dt2 As Double

        For i = 0 To CShort(NumSamples - 1)
            ' Rows of aSampleArray are samples and columns are elements. This matches
            ' AverageFiles, which stores file Ctr's value for sample ctr1 at (Ctr, ctr1).
            Sum1 += aSampleArray(i, ElementNumber)
            SumSq += aSampleArray(i, ElementNumber) ^ 2
        Next i

        Mean = Sum1 / NumSamples
        ' Sample standard deviation in sum-of-squares form: sqrt((sum of x^2 - n * mean^2) / (n -
        ' 1)). For the values 1, 2 and 3: Sum1 = 6, SumSq = 14, Mean = 2, Dt2 = 12, and (14 - 12)
        ' / 2 = 1, so the result is 1.
        Dt2 = NumSamples * Mean ^ 2
        ' Identical samples can leave SumSq equal to or, by rounding, just under Dt2. Those cases
        ' return 0 rather than taking a root of a value that is not positive.
        If SumSq > Dt2 Then
            Deviation = ((SumSq - Dt2) / (NumSamples - 1)) ^ 0.5
        Else
            Deviation = 0.0
        End If

    End Function
    Public Sub DoMath(ByRef aOp As Short)
        ' gMathOp is read later by the DoOperation variants that ProcessMathFiles calls, so it
        ' must be set before that call.
        gMathOp = aOp
        gnValidSpectra = 0
        ' Clears the names of slots 1 and 2, the two operand slots that ProcessMathFiles reads.
        gSpectra(1).FileName = ""
        gSpectra(2).FileName = ""
    End Sub
    Public Function FindInterval(ByRef WaveNos As Single) As Single
        'determines the best interval for a grid line
        Dim Interval As Single

        ' Cases are tested top to bottom and the first match wins, so the large thresholds must
        ' stay in descending order. For example, 1500 fails every test above 1000 and gets 200,
        ' and exactly 3 fails "< 3" and gets 2.
        Select Case WaveNos
            Case Is < 3
                Interval = 0.25
            Case Is <= 10
                Interval = 2.0#
            Case Is <= 50
                Interval = 5.0#
            Case Is <= 100
                Interval = 10.0#
            Case Is > 60000
                Interval = 36000.0#
            Case Is > 40000
                Interval = 18000.0#
            Case Is > 20000
                Interval = 9000.0#
            Case Is > 10000
                Interval = 4000.0#
            Case Is > 6000
                Interval = 2500.0#
            Case Is > 2000
                Interval = 400.0#
            Case Is > 1000
                Interval = 200.0#
            Case Is > 600
                Interval = 100.0#
            Case Is > 250
                Interval = 50.0#
            Case Is > 100
                Interval = 25.0#
            Case Else
                Interval = 200.0#
        End Select

        FindInterval = Interval

    End Function
    Public Function FormFromSPCNum(ByRef SPCNum As Short) As Short
        'returns the form number corresponding to a spectra number
        Select Case SPCNum
            ' Every slot up to 9, negatives included, maps to form 0, and slots 10 to 16 map to
            ' forms 1 to 7. Above 16 no case matches and the Short result keeps its default of 0.
            Case Is <= 9
                FormFromSPCNum = 0 'FormDisplay1
            Case Is <= 10
                FormFromSPCNum = 1 'FormDisplay2
            Case Is <= 11
                FormFromSPCNum = 2 'FormDisplay3
            Case Is <= 12
                FormFromSPCNum = 3 'FormDisplay4
            Case Is <= 13
                FormFromSPCNum = 4 'FormDisplay5
            Case Is <= 14
                FormFromSPCNum = 5 'FormDisplay6
            Case Is <= 15
                FormFromSPCNum = 6 'FormDisplay7
            Case Is <= 16
                FormFromSPCNum = 7 'FormDisplay8
        End Select

    End Function
    Public Sub UseZeissCoeffs()
        Dim StartNum As Short
        For StartNum = 0 To 255 'x starts from 0
            ' Wavelength = A + B * n + C * n^2, with the pixel number n counted from 1, so element
            ' 0 uses n = 1 and element 255 uses n = 256.
            gInstrumentWavelengths(StartNum) = CSng(gCoeffA + gCoeffB * (StartNum + 1) + gCoeffC * (StartNum + 1) * (StartNum + 1))
        Next StartNum

        ' The low and high limits are the first and last table entries. They are the minimum and
        ' maximum only if the polynomial rises over pixels 1 to 256.
        gLowWavelength = gInstrumentWavelengths(0)
        gHighWavelength = gInstrumentWavelengths(255)

    End Sub
    Public Function Integrate(ByRef BandNumber As Short, ByRef AverageVal As Single, ByRef SPCNum As Short) As Single
        Dim Ctr As Short
        Dim IntegrationSum As Single
        Dim Intg As Single
        Dim NumPts As Short
        Dim WavSt As Short
        Dim WavEnd As Short

        ' Band number -1 returns 0 and leaves AverageVal as the caller passed it.
        If BandNumber = -1 Then
            Integrate = 0
            Exit Function
        End If

        IntegrationSum = 0

        'dont try to integrate a single point
        If gBandStartArray(BandNumber) > gBandEndArray(BandNumber) Then SwapSng(gBandStartArray(BandNumber), gBandEndArray(BandNumber))

        ' A band narrower than 0.01 is widened by 0.01. The end is moved up, unless that would
        ' pass the top instrument wavelength, in which case the start is moved down. A band of 500
        ' to 500 becomes 500 to 500.01. The change is written back into the global band arrays.
        If gBandEndArray(BandNumber) - gBandStartArray(BandNumber) < 0.01 Then
            If gBandEndArray(BandNumber) > gInstrumentWavelengths(255) - 0.01 Then
                gBandStartArray(BandNumber) -= 0.01
            Else
                gBandEndArray(BandNumber) = gBandEndArray(BandNumber) + 0.01
            End If
        End If

        ' Starting at 2 keeps WavSt - 1 valid for the edge corrections below, which read index
        ' WavSt - 1 as well as WavSt + 1 and WavEnd + 1.
        WavSt = 2
        ' A sentinel past the last sample stops both scans, as in CalcDerivBand, and the snapping
        ' that follows uses the same nearest-sample and adjacent-pair rules.
        gWaveArray(SPCNum, gSpectra(SPCNum).NumPoints) = 900000.0#
        Do While gBandStartArray(BandNumber) > gWaveArray(SPCNum, WavSt)
            WavSt = WavSt + 1
        Loop

        'Determine the best start given the precision of the scan data
        If gWaveArray(SPCNum, WavSt) - gBandStartArray(BandNumber) > gBandStartArray(BandNumber) - gWaveArray(SPCNum, WavSt - 1) Then WavSt -= 1

        WavEnd = WavSt
        Do While gBandEndArray(BandNumber) > gWaveArray(SPCNum, WavEnd)
            WavEnd += 1
        Loop

        'determine the best end given the precision of the scan data
        If gWaveArray(SPCNum, WavEnd) - gBandEndArray(BandNumber) > gBandEndArray(BandNumber) - gWaveArray(SPCNum, WavEnd - 1) Then WavEnd -= 1

        If WavEnd = WavSt - 1 Then
            WavSt = WavEnd
            WavEnd = WavSt + 1
        End If

        If WavEnd < WavSt Then
            WavEnd = WavSt
        End If

        ' Whole samples are summed with no wavelength weighting, so the result counts in samples.
        ' Five samples of value 2 sum to 10 before the edge corrections.
        For Ctr = WavSt To WavEnd
            IntegrationSum = IntegrationSum + gDataArray(SPCNum, Ctr)
        Next Ctr

        Intg = IntegrationSum

        ' Each edge correction uses the spacing around its own end sample, and takes off the
        ' part of that sample's cell that lies outside the band. With spacing 2 and the band
        ' start 1 unit above the midpoint below WavSt, 1 / 4 * 2 = 0.5 of that sample is removed.
        Intg = Intg - ((gBandStartArray(BandNumber) - (gWaveArray(SPCNum, WavSt) + gWaveArray(SPCNum, WavSt - 1)) / 2) / (gWaveArray(SPCNum, WavSt + 1) - gWaveArray(SPCNum, WavSt - 1))) * 2 * gDataArray(SPCNum, WavSt)
        ' Mirrors the start correction at the top edge. It removes the part of the WavEnd sample's
        ' cell that lies above the band end, scaled by the spacing around WavEnd.
        Intg = Intg - (((gWaveArray(SPCNum, WavEnd) + gWaveArray(SPCNum, WavEnd + 1)) / 2 - gBandEndArray(BandNumber)) / (gWaveArray(SPCNum, WavEnd + 1) - gWaveArray(SPCNum, WavEnd - 1))) * 2 * gDataArray(SPCNum, WavEnd)

        ' AverageVal is a second output through ByRef: the plain mean of the whole samples,
        ' without the edge corrections. Samples 1, 2 and 3 give 2.
        NumPts = CShort(WavEnd - WavSt + 1)
        If NumPts > 0 Then
            AverageVal = IntegrationSum / NumPts
        Else
            AverageVal = 0
        End If

        Integrate = Intg

    End Function
    Public Function LOG10(ByRef X As Single) As Single
        If X > 0 Then
            ' Base-10 log as the ratio of natural logs, so 1000 gives about 3. Zero and negative
            ' inputs return 0 instead of raising an error.
            LOG10 = CSng(Math.Log(X) / Math.Log(10))
        Else
            LOG10 = 0
        End If
    End Function
    Public Function Round(ByRef X As Single) As Single
        Dim NumChar As Short
        Dim ValStr As String
        Dim DecPt As Short
        Dim CharPos As Short
        Dim Start As Short
        Dim LogPt As Short
        Dim NumNonZero As Short
        Dim CharCode As Short
        Dim Y As Single

        ' Str puts a leading space before positive numbers and a minus sign before negative ones.
        ' Those characters are never digits, so the scan below skips them.
        ValStr = Str(X)

        LogPt = InStr(ValStr, "E") 'check for base-10 log
        If LogPt <> 0 Then
            ' In exponent form, Start holds the power of ten after "E". In the other branch the
            ' same variable counts significant digits.
            Start = CShort(Val(Mid(ValStr, LogPt + 1)))
            ' The scale is 10 ^ (2 - exponent), so 1.234E-05 gives Y = 10 ^ 7 and 1.23E-05.
            Y = CSng(10 ^ (2 - Start))
            'value is normalized to three significant digits
        Else
            'else find the decimal point and move three more places
            NumChar = CShort(Len(ValStr))
            DecPt = CShort(InStr(ValStr, "."))
            If DecPt = 0 Then
                DecPt = NumChar + 1
            End If

            'moving three significant digits
            For CharPos = 1 To NumChar
                CharCode = CShort(Asc(Mid(ValStr, CharPos, 1)))
                ' Until the first nonzero digit is found, NumNonZero is 0 and only the codes for 1
                ' to 9 pass, so leading zeros are skipped. After that the bound drops to 47 and 0
                ' counts too. For " 0.001234" the counted digits are 1, 2 and 3, and the loop
                ' stops at position 8.
                If CharCode > 48 - NumNonZero And CharCode < 58 Then
                    NumNonZero = 1
                    Start += 1
                    If Start > 2 Then Exit For
                End If
            Next CharPos

            ' For 12345, Str gives " 12345" with no point, so DecPt = 7, just past the end. The
            ' third digit is at position 4, one place further from the point than a digit after
            ' it would be, so Y = 0.01 and the result is 12300; " 123.4" gives Y = 1 and 123. If
            ' fewer than three digits are found, CharPos ends at NumChar + 1.
            If CharPos < DecPt Then CharPos += 1
            ' For " 0.001234", CharPos 8 is past DecPt 3, so Y = 10 ^ 5. The value scales to 123.4
            ' and comes back as 0.00123.
            Y = CSng(10 ^ (CharPos - DecPt))
        End If

        ' Adds just over one half and floors, so 123.5 becomes 124. Int floors toward negative
        ' infinity, so -123.5 becomes -123.
        Round = CSng(Int(X * Y + 0.5001) / Y)

    End Function
    Public Sub SeparatePath(ByRef Path As String, ByRef Drive As String, ByRef Directory As String, ByRef FileName As String)

        Dim i As Short
        Dim TempPath As String

        TempPath = Path

        ' A colon in the second character marks a drive prefix, which is split off. For
        ' "C:\data\scan.spc", Drive becomes "C:" and the search continues on "\data\scan.spc".
        If Mid(TempPath, 2, 1) = ":" Then
            Drive = Left(TempPath, 2)
            TempPath = Mid(TempPath, 3)
        Else
            Drive = ""
        End If

        i = Len(TempPath)
        If i > 0 Then
            ' Walks back from the end to the last backslash. The example above gives Directory
            ' "\data\" and FileName "scan.spc".
            Do While i > 1 And Mid(TempPath, i, 1) <> "\"
                i = i - 1
            Loop
            ' With no backslash, as in "C:scan.spc", or with an empty remainder, Directory and
            ' FileName are not assigned and keep the caller's values.
            If Mid(TempPath, i, 1) = "\" Then
                Directory = Left(TempPath, i)
                FileName = Mid(TempPath, i + 1)
            End If
        End If

    End Sub
    Public Sub SwapInt(ByRef X As Short, ByRef Y As Short)
        Dim Z As Short
        Z = X
        X = Y
        Y = Z
    End Sub
    Public Sub SwapSng(ByRef X As Single, ByRef Y As Single)
        Dim Z As Single
        Z = X
        ' Arguments are ByRef, so passing array elements swaps the stored values. CalcDerivBand
        ' and Integrate rely on this to reorder band limits in place.
        X = Y
        Y = Z
    End Sub
    Public Sub XDoMath(ByRef MathOp As EUniSpecMath)
        'performs a math operation on a scan
        Dim WaveCtr As Short
        Dim AxisTitle As String


        gnValidSpectra = 0

        gnSPCNum = 1

        ' Shows the message and returns unless MathOp is eTransform and gTransFormA is 0.
        If MathOp <> EUniSpecMath.eTransform Or gTransFormA <> 0 Then
            'an invalid filename was given
            MsgBox("Invalid File Name!", MsgBoxStyle.Exclamation, "UniSpec")
            Exit Sub
        End If


        ' Zeroes samples 0 through 256 of the current slot, 1 here and 2 after the second check.
        For WaveCtr = 0 To 256
            gDataArray(gnSPCNum, WaveCtr) = 0
        Next WaveCtr

        gnSPCNum = 2

        If MathOp <> EUniSpecMath.eTransform Or gTransFormA <> 0 Then
            'an invalid filename was given
            MsgBox("Invalid File Name!", MsgBoxStyle.Exclamation, "UniSpec")
            Exit Sub
        End If

        For WaveCtr = 0 To 256
            gDataArray(gnSPCNum, WaveCtr) = 0
        Next WaveCtr

        gnValidSpectra = 0

        If gnValidSpectra <> -1 Then
            'end of file
            MsgBox("File Error!", MsgBoxStyle.Exclamation, "UniSpec")
            Exit Sub
        End If

        gnValidSpectra = 0

        If gnValidSpectra <> -1 Then
            'end of file
            MsgBox("File Error!", MsgBoxStyle.Exclamation, "UniSpec")
            Exit Sub
        End If

        gnSPCNum = 0

        'SEt the number of data points
        gSpectra(gnSPCNum).NumPoints = gSpectra(1).NumPoints
        gSpectra(gnSPCNum).MaxX = gSpectra(1).MaxX
        gSpectra(gnSPCNum).MinX = gSpectra(1).MinX
        gSpectra(gnSPCNum).IntegrationTime = gSpectra(1).IntegrationTime

        For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
            If gRefArray(1, WaveCtr) = 0 Then gRefArray(1, WaveCtr) = 1
            If gRefArray(2, WaveCtr) = 0 Then gRefArray(2, WaveCtr) = 1
        Next WaveCtr

        Select Case MathOp
            Case EUniSpecMath.eAdd
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = gDataArray(1, WaveCtr) + gDataArray(2, WaveCtr) * gRefArray(1, WaveCtr) / gRefArray(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = gRefArray(1, WaveCtr)
                Next WaveCtr

            Case EUniSpecMath.eSubtract
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = gDataArray(1, WaveCtr) - gDataArray(2, WaveCtr) * gRefArray(1, WaveCtr) / gRefArray(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = gRefArray(1, WaveCtr)
                Next WaveCtr

            Case EUniSpecMath.eMultiply
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = gDataArray(1, WaveCtr) * (gDataArray(2, WaveCtr) / gRefArray(2, WaveCtr))
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = gRefArray(1, WaveCtr)
                Next WaveCtr

            Case EUniSpecMath.eDivide
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    If gDataArray(2, WaveCtr) Then
                        gDataArray(gnSPCNum, WaveCtr) = gDataArray(1, WaveCtr) / (gDataArray(2, WaveCtr) / gRefArray(2, WaveCtr))
                    Else
                        gDataArray(gnSPCNum, WaveCtr) = 1
                    End If
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = gRefArray(1, WaveCtr)
                Next WaveCtr

            Case EUniSpecMath.eTransform
                'flatten a reflectance or absorbance curve
                If gTransFormA = 0 And gTransFormB = 0 Then
                    'create data for individual scans
                    gSpectra(gnSPCNum).NumPoints = gkMAXELEMENTS
                    gnValidSpectra = -1
                    gSpectra(gnSPCNum).MinX = gInstrumentWavelengths(0)
                    'fill in x axis
                    gSpectra(gnSPCNum).MaxX = gInstrumentWavelengths(255)
                    For WaveCtr = 0 To 255 'x starts from 0
                        gWaveArray(1, WaveCtr) = gInstrumentWavelengths(WaveCtr)
                    Next WaveCtr
                End If
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = gTransFormA * gDataArray(1, WaveCtr) + gTransFormB * gDataArray(2, WaveCtr) * gRefArray(1, WaveCtr) / gRefArray(2, WaveCtr) + gTransFormC * gRefArray(1, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = gRefArray(1, WaveCtr)
                Next WaveCtr

        End Select


        If gnValidSpectra = -1 Then

            gNumOverlays = 0
            gStartSPCNum = gnSPCNum
            AxisTitle = "Wavelength(nm)"
            pbSpectraChart.Refresh()

            'beep when operations are done
            If gBeepOn Then System.Media.SystemSounds.Asterisk.Play()

            gNumOverlays = 1

            If gAutoSaveOn Then
                SaveAutoScan()

            End If
        End If
    End Sub
    Public Function ARCSIN(ByRef X As Double) As Double
        'Returns the arc sine of X
        ARCSIN = If(X = 1, 1.5707963267949, If(X = -1, -1.5707963267949, Math.Atan(X / (1 - X ^ 2) ^ 0.5)))
    End Function
    Public Sub AverageFiles()
        'to average files supercedes (SPC1)(SPC2)
        Dim FileNum As Short
        Dim DeviationFile As Single
        Dim Ctr As Short
        Dim ctr1 As Short
        Dim NumPts As Short
        Dim SampleArray(,) As Single
        Dim SPCNum1 As Short
        Dim SPCNum2 As Short
        Dim SPCNum3 As Short
        Dim SPCNum4 As Short
        Dim RefSPCNum As Short

        ' Marked valid at once, since each file is read by ReadFile without a result check here.
        gnValidSpectra = -1

        'Sum all the selected scans.
        SPCNum4 = 0 'start sum at zero
        FileNum = 1 'temporary spectra file
        RefSPCNum = 3

        ' With the deviation display on, the mean goes to slot 2, and slots 1 and 0 later get mean
        ' minus and plus deviation. With it off, the mean goes to slot 0, the same slot that holds
        ' the running sum.
        gShowStdError = gOldShowStdError
        If gShowStdError Then
            SPCNum2 = 0
            SPCNum1 = 1
            SPCNum3 = 2

        Else
            SPCNum3 = 0
        End If

        gnSPCNum = SPCNum3
        ' NumPts starts at 257 and is lowered to the smallest point count among the files read.
        NumPts = 257 'for dt min
        'init the array
        For Ctr = 0 To 256
            gDataArray(SPCNum4, Ctr) = 0
        Next Ctr
        ' One row per file and columns 0 to 257 per sample, matching what Deviation reads as
        ' (sample, element).
        ReDim SampleArray(gFilesToAverage - 1, 257)

        'Open each file and add them together
        For Ctr = 0 To gFilesToAverage - 1
            ' Every file is read into slot 1, so each new read replaces the previous file's data
            ' there.
            gSpectra(FileNum).FileName = gAverageNameArray(Ctr)
            'ReadFile trys to read all 6 spectras
            ReadFile(FileNum) 'so that Filenumber is not changed

            For ctr1 = 0 To gSpectra(FileNum).NumPoints - 1
                ' Zero references become 1 so the division by the reference below cannot fail. The
                ' same is done for the operands in ProcessMathFiles.
                If gRefArray(FileNum, ctr1) = 0 Then gRefArray(FileNum, ctr1) = 1
            Next ctr1

            'SET FILE REFERENCE TO FIRST FILE REFERENCE
            If Ctr = 0 Then
                For ctr1 = 0 To gSpectra(FileNum).NumPoints - 1
                    gRefArray(RefSPCNum, ctr1) = gRefArray(FileNum, ctr1)
                Next ctr1
            End If


            ' gShowStdError is restored from gOldShowStdError after every ReadFile, so the
            ' per-file branch and the later branches all see that saved value.
            gShowStdError = gOldShowStdError
            For ctr1 = 0 To gSpectra(FileNum).NumPoints - 1
                ' The sum adds each file's data divided by its own reference. Two files with
                ' 500/1000 and 300/1000 add up to 0.8, and the mean is 0.4.
                gDataArray(SPCNum4, ctr1) = gDataArray(SPCNum4, ctr1) + gDataArray(FileNum, ctr1) / gRefArray(FileNum, ctr1)
                If gShowStdError Then
                    SampleArray(Ctr, ctr1) = gDataArray(FileNum, ctr1) / gRefArray(FileNum, ctr1)
                End If
            Next ctr1
            'find the smallest number of points in all the scans
            If NumPts > gSpectra(FileNum).NumPoints Then NumPts = gSpectra(FileNum).NumPoints
        Next Ctr
        'Divide by the number of files to get the average.
        gSpectra(SPCNum3).NumPoints = NumPts

        For Ctr = 0 To gSpectra(SPCNum3).NumPoints
            ' Dividing the sum by the file count gives the mean. With the deviation display off,
            ' slots 3 and 4 are both slot 0, so the division happens in place.
            gDataArray(SPCNum3, Ctr) = gDataArray(SPCNum4, Ctr) / gFilesToAverage
            gWaveArray(SPCNum3, Ctr) = gWaveArray(FileNum, Ctr)
            gRefArray(SPCNum3, Ctr) = gRefArray(RefSPCNum, Ctr)
            ' gnSPCNum equals SPCNum3, so this overwrites the reference just copied and leaves 1
            ' in the result slot. That fits the mean already being divided by each file's
            ' reference.
            gRefArray(gnSPCNum, Ctr) = 1
        Next Ctr

        If gShowStdError Then
            For Ctr = 0 To gSpectra(SPCNum3).NumPoints
                'DEV1(SPC?),AV-DEV1(SPC2),AV+DEV1(SPC2)
                'DEVIATION has been debugged via TQUATTRO and Excel
                DeviationFile = Deviation(Ctr, SampleArray, gFilesToAverage)
                gDataArray(SPCNum1, Ctr) = gDataArray(SPCNum3, Ctr) - DeviationFile
                gDataArray(SPCNum2, Ctr) = gDataArray(SPCNum3, Ctr) + DeviationFile
                gWaveArray(SPCNum1, Ctr) = gWaveArray(FileNum, Ctr)
                gWaveArray(SPCNum2, Ctr) = gWaveArray(FileNum, Ctr)
                'use REF3 as it has the ref for the sample and not the SPC
                gRefArray(SPCNum1, Ctr) = gRefArray(RefSPCNum, Ctr)
                gRefArray(SPCNum2, Ctr) = gRefArray(RefSPCNum, Ctr)
            Next Ctr
        End If

        If gShowStdError Then
            ' Gives slots 0, 1 and 2 the settings of the last file read before the limits and
            ' display state are set.
            CopySpectraTypeExcludeData(FileNum, SPCNum2)
            CopySpectraTypeExcludeData(FileNum, SPCNum1)
            CopySpectraTypeExcludeData(FileNum, gnSPCNum)
        End If

        If gShowStdError Then
            System.Array.Clear(SampleArray, 0, SampleArray.Length)
            ' Overlays start at slot 0. The increment near the end makes 3 overlays with
            ' deviations and 1 without.
            gNumOverlays = 2
            gStartSPCNum = SPCNum2
        Else
            gNumOverlays = 0
            gStartSPCNum = gnSPCNum
        End If

        gSpectra(gnSPCNum).MinX = gSpectra(FileNum).MinX
        gSpectra(gnSPCNum).MaxX = gSpectra(FileNum).MaxX

        gnMainViewSpectraNumber = gnSPCNum
        gstrMainViewXLabel = "Wavelength(nm)"
        gProcessing = -1
        gViewReflectanceOn = 0
        gViewAbsorbanceOn = 0

        MDIForm1.DefInstance.SetRawReflectanceAbsorbanceUI()

        gMathOp = EUniSpecMath.eAverage
        ' gMathOp is set to eAverage and the raw view flags are reset before CalculateIndexValues
        ' runs on the new result.
        GraphUtils.CalculateIndexValues()

        gNumOverlays = gNumOverlays + 1

        'beep when operations are done
        If gBeepOn Then System.Media.SystemSounds.Asterisk.Play()

        If gAutoSaveOn Then
            SaveAutoScan()

        End If

    End Sub
    ''' <summary>
    ''' Copies the settings of slot aFrom (points, limits, type, integration time ...) to slot aTo;
    ''' the data arrays are left alone.
    ''' </summary>
    Public Sub CopySpectraTypeExcludeData(ByVal aFrom As Short, ByVal aTo As Short)
        gSpectra(aTo) = gSpectra(aFrom)
    End Sub
    Public Sub ProcessMathFiles()
        Dim WaveCtr As Short

        'Get the third file name

        gnSPCNum = 2
        ' A slot is read only when its name is neither 80 spaces nor 80 NUL characters. The read
        ' must set gnValidSpectra to -1, or the routine reports an error and returns before any
        ' math.
        If gSpectra(gnSPCNum).FileName <> StrDup(80, " ") And gSpectra(gnSPCNum).FileName <> StrDup(80, ChrW(0)) Then

            gnValidSpectra = 0
            'ReadFile trys to read all 6 spectras
            ReadFile(gnSPCNum) 'file number is not changed

            If gnValidSpectra <> -1 Then
                'end of file
                MsgBox("File Error in File2!", MsgBoxStyle.Exclamation, "UniSpec")
                Exit Sub
            End If
        End If

        'Get the second file name
        gnSPCNum = 1
        If gSpectra(gnSPCNum).FileName <> StrDup(80, " ") And gSpectra(gnSPCNum).FileName <> StrDup(80, ChrW(0)) Then

            gnValidSpectra = 0
            ReadFile(gnSPCNum)

            If gnValidSpectra <> -1 Then
                'end of file
                MsgBox("File Error in File1!", MsgBoxStyle.Exclamation, "UniSpec")
                Exit Sub
            End If
        End If

        Try
            gnSPCNum = 0
            ' Slot 0 takes its point count, limits and integration time from slot 1. The
            ' DoOperation variants loop over slot 0's NumPoints, so this must come first.
            gSpectra(gnSPCNum).NumPoints = gSpectra(1).NumPoints
            gSpectra(gnSPCNum).MaxX = gSpectra(1).MaxX
            gSpectra(gnSPCNum).MinX = gSpectra(1).MinX
            gSpectra(gnSPCNum).IntegrationTime = gSpectra(1).IntegrationTime
            gSpectra(gnSPCNum).FileName = ""

            For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                ' Zero references in both operand slots become 1, because the reflectance variants
                ' divide by them.
                If gRefArray(1, WaveCtr) = 0 Then gRefArray(1, WaveCtr) = 1
                If gRefArray(2, WaveCtr) = 0 Then gRefArray(2, WaveCtr) = 1
            Next


            'only calculate absorbance or reflectance for first operation
            Select Case gSpectra(1).SpectraType
                ' Reflectance operands are divided by their reference. DoOperationRefl divides both
                ' operands, FirstOp only the first and SecondOp only the second. For reference
                ' operands, the gRefArray row is passed in place of the data row.
                Case SPECTRADATATYPE.eReflectance
                    Select Case gSpectra(2).SpectraType
                        Case SPECTRADATATYPE.eReflectance
                            DoOperationRefl(gDataArray, gDataArray)
                        Case SPECTRADATATYPE.eRaw
                            DoOperationReflFirstOp(gDataArray, gDataArray)
                        Case Else
                            DoOperationReflFirstOp(gDataArray, gRefArray)
                    End Select
                Case SPECTRADATATYPE.eRaw
                    Select Case gSpectra(2).SpectraType
                        Case SPECTRADATATYPE.eReflectance
                            DoOperationReflSecondOp(gDataArray, gDataArray)
                        Case SPECTRADATATYPE.eRaw
                            DoOperation(gDataArray, gDataArray)
                        Case Else
                            DoOperation(gDataArray, gRefArray)
                    End Select
                Case Else
                    Select Case gSpectra(2).SpectraType
                        Case SPECTRADATATYPE.eReflectance
                            DoOperationReflSecondOp(gRefArray, gDataArray)
                        Case SPECTRADATATYPE.eRaw
                            DoOperation(gRefArray, gDataArray)
                        Case Else
                            DoOperation(gRefArray, gRefArray)
                    End Select
            End Select

            ' If neither slot was read, gnValidSpectra keeps its value from entry, such as the 0
            ' set by DoMath. Then nothing is shown unless the transform branch with zero A and B
            ' set it to -1.
            If gnValidSpectra = -1 Then

                gNumOverlays = 0
                gStartSPCNum = gnSPCNum
                gnMainViewSpectraNumber = gnSPCNum
                gMarkerToView = gnSPCNum

                gstrMainViewXLabel = "Wavelength(nm)"
                gProcessing = -1
                gViewReflectanceOn = 0
                gViewAbsorbanceOn = 0

                MDIForm1.DefInstance.SetRawReflectanceAbsorbanceUI()

                GraphUtils.CalculateIndexValues()

                'beep when operations are done
                If gBeepOn Then
                    System.Media.SystemSounds.Asterisk.Play()
                End If

                gNumOverlays = 1

                If gAutoSaveOn Then

                    'save the file
                    If gUserSuppliedName = -1 Then gAutoSaveIndex = 0
                    AutoSaveSpectrum()


                End If

            End If

        Catch ex As Exception
            ' Any exception during the computation or display is logged and shown. Slot 0 may be
            ' left partly written.
            Dim msg As String = String.Format("{0} Error processing selected files.", ex.Message)
            DebugLogWriteLine(msg, ETrace.eBreif)
            MsgBox(msg, MsgBoxStyle.Exclamation, "UniSpec")
        End Try
    End Sub
    ''' <summary>
    ''' Array1 is read at row 1 and Array2 at row 2. Callers pass gDataArray or gRefArray, so each
    ''' operand is either a slot's data or its reference. The result always goes to slot 0, with
    ''' wavelengths from slot 1 and reference 1 whatever type slot 2 has.
    ''' </summary>
    Private Sub DoOperation(ByRef Array1 As Single(,), ByRef Array2 As Single(,))
        Dim WaveCtr As Short
        gnSPCNum = 0 'data only no ref
        'Set the number of data points
        Select Case gMathOp
            Case EUniSpecMath.eAdd
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = Array1(1, WaveCtr) + Array2(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    If gSpectra(2).SpectraType = SPECTRADATATYPE.eReference Then
                        gRefArray(gnSPCNum, WaveCtr) = 1
                    Else
                        gRefArray(gnSPCNum, WaveCtr) = 1
                    End If
                Next WaveCtr

            Case EUniSpecMath.eSubtract
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = Array1(1, WaveCtr) - Array2(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    If gSpectra(2).SpectraType = SPECTRADATATYPE.eReference Then
                        gRefArray(gnSPCNum, WaveCtr) = 1
                    Else
                        gRefArray(gnSPCNum, WaveCtr) = 1
                    End If
                Next WaveCtr

            Case EUniSpecMath.eMultiply
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = Array1(1, WaveCtr) * Array2(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    If gSpectra(2).SpectraType = SPECTRADATATYPE.eReference Then
                        gRefArray(gnSPCNum, WaveCtr) = 1
                    Else
                        gRefArray(gnSPCNum, WaveCtr) = 1
                    End If
                Next WaveCtr

            Case EUniSpecMath.eDivide
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    ' The zero test reads slot 2's data even when Array2 is the reference array. A
                    ' zero there gives 1 instead of a division.
                    If gDataArray(2, WaveCtr) Then
                        gDataArray(gnSPCNum, WaveCtr) = Array1(1, WaveCtr) / Array2(2, WaveCtr)
                    Else
                        gDataArray(gnSPCNum, WaveCtr) = 1
                    End If
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    If gSpectra(2).SpectraType = SPECTRADATATYPE.eReference Then
                        gRefArray(gnSPCNum, WaveCtr) = 1
                    Else
                        gRefArray(gnSPCNum, WaveCtr) = 1
                    End If
                Next WaveCtr

            Case EUniSpecMath.eTransform
                'flatten a reflectance or absorbance curve
                If gTransFormA = 0 And gTransFormB = 0 Then
                    'create data for individual scans
                    gSpectra(gnSPCNum).NumPoints = gkMAXELEMENTS
                    gnValidSpectra = -1
                    gSpectra(gnSPCNum).MinX = gInstrumentWavelengths(0)
                    'fill in x axis
                    gSpectra(gnSPCNum).MaxX = gInstrumentWavelengths(255)
                    For WaveCtr = 0 To 255 'x starts from 0
                        gWaveArray(1, WaveCtr) = gInstrumentWavelengths(WaveCtr)
                    Next WaveCtr
                End If
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    ' Linear combination A * first + B * second + C, with no reference division in
                    ' this variant.
                    gDataArray(gnSPCNum, WaveCtr) = gTransFormA * Array1(1, WaveCtr) + gTransFormB * Array2(2, WaveCtr) + gTransFormC
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    If gSpectra(2).SpectraType = SPECTRADATATYPE.eReference Then
                        gRefArray(gnSPCNum, WaveCtr) = 1
                    Else
                        gRefArray(gnSPCNum, WaveCtr) = 1
                    End If
                Next WaveCtr
        End Select

    End Sub
    ''' <summary>
    ''' Both Array1 and Array2 are ignored here: slots 1 and 2 are read directly, and each is
    ''' divided by its own reference. Data 500 with reference 1000 and data 200 with reference 400
    ''' each give 0.5, so Add gives 1.0 and Divide gives 1.
    ''' </summary>
    Private Sub DoOperationRefl(ByRef Array1 As Single(,), ByRef Array2 As Single(,))
        Dim WaveCtr As Short
        gnSPCNum = 0

        'input raw data, output raw data
        'Set the number of data points
        Select Case gMathOp
            Case EUniSpecMath.eAdd
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = gDataArray(1, WaveCtr) / gRefArray(1, WaveCtr) + gDataArray(2, WaveCtr) / gRefArray(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr

            Case EUniSpecMath.eSubtract
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = gDataArray(1, WaveCtr) / gRefArray(1, WaveCtr) - gDataArray(2, WaveCtr) / gRefArray(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr

            Case EUniSpecMath.eMultiply
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = gDataArray(1, WaveCtr) / gRefArray(1, WaveCtr) * (gDataArray(2, WaveCtr) / gRefArray(2, WaveCtr))
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr

            Case EUniSpecMath.eDivide
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    ' As in DoOperation, a zero in slot 2's data gives 1 for that point.
                    If gDataArray(2, WaveCtr) Then
                        gDataArray(gnSPCNum, WaveCtr) = gDataArray(1, WaveCtr) / gRefArray(1, WaveCtr) / (gDataArray(2, WaveCtr) / gRefArray(2, WaveCtr))
                    Else
                        gDataArray(gnSPCNum, WaveCtr) = 1
                    End If
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr

            Case EUniSpecMath.eTransform
                'flatten a reflectance or absorbance curve
                If gTransFormA = 0 And gTransFormB = 0 Then
                    'create data for individual scans
                    gSpectra(gnSPCNum).NumPoints = gkMAXELEMENTS
                    gnValidSpectra = -1
                    gSpectra(gnSPCNum).MinX = gInstrumentWavelengths(0)
                    'fill in x axis
                    gSpectra(gnSPCNum).MaxX = gInstrumentWavelengths(255)
                    For WaveCtr = 0 To 255 'x starts from 0
                        gWaveArray(1, WaveCtr) = gInstrumentWavelengths(WaveCtr)
                    Next WaveCtr
                End If
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    ' The transform works on reflectance ratios, so A and B scale data divided by
                    ' reference, and C is added as is.
                    gDataArray(gnSPCNum, WaveCtr) = gTransFormA * gDataArray(1, WaveCtr) / gRefArray(1, WaveCtr) + gTransFormB * gDataArray(2, WaveCtr) / gRefArray(2, WaveCtr) + gTransFormC
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr
        End Select

    End Sub
    ''' <summary>
    ''' Only the first operand is divided by slot 1's reference, and Array2's row 2 is used as
    ''' passed. ProcessMathFiles picks this variant when slot 1 is reflectance and slot 2 is not.
    ''' </summary>
    Private Sub DoOperationReflFirstOp(ByRef Array1 As Single(,), ByRef Array2 As Single(,))
        Dim WaveCtr As Short
        gnSPCNum = 0

        'input raw data, output raw data
        'Set the number of data points
        Select Case gMathOp
            Case EUniSpecMath.eAdd
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = Array1(1, WaveCtr) / gRefArray(1, WaveCtr) + Array2(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr

            Case EUniSpecMath.eSubtract
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = Array1(1, WaveCtr) / gRefArray(1, WaveCtr) - Array2(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr

            Case EUniSpecMath.eMultiply
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = Array1(1, WaveCtr) / gRefArray(1, WaveCtr) * Array2(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr

            Case EUniSpecMath.eDivide
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    If gDataArray(2, WaveCtr) Then
                        ' The zero test reads slot 2's data, while the divisor is Array2, which is
                        ' slot 2's reference when slot 2 is neither raw nor reflectance.
                        gDataArray(gnSPCNum, WaveCtr) = Array1(1, WaveCtr) / gRefArray(1, WaveCtr) / Array2(2, WaveCtr)
                    Else
                        gDataArray(gnSPCNum, WaveCtr) = 1
                    End If
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr

            Case EUniSpecMath.eTransform
                'flatten a reflectance or absorbance curve
                If gTransFormA = 0 And gTransFormB = 0 Then
                    'create data for individual scans
                    gSpectra(gnSPCNum).NumPoints = gkMAXELEMENTS
                    gnValidSpectra = -1
                    gSpectra(gnSPCNum).MinX = gInstrumentWavelengths(0)
                    'fill in x axis
                    gSpectra(gnSPCNum).MaxX = gInstrumentWavelengths(255)
                    For WaveCtr = 0 To 255 'x starts from 0
                        gWaveArray(1, WaveCtr) = gInstrumentWavelengths(WaveCtr)
                    Next WaveCtr
                End If
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = gTransFormA * Array1(1, WaveCtr) / gRefArray(1, WaveCtr) + gTransFormB * Array2(2, WaveCtr) + gTransFormC
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr
        End Select

    End Sub

    ''' <summary>
    ''' Only the second operand is divided by slot 2's reference, and Array1's row 1 is used as
    ''' passed. ProcessMathFiles picks this variant when slot 2 is reflectance and slot 1 is not.
    ''' </summary>
    Private Sub DoOperationReflSecondOp(ByRef Array1 As Single(,), ByRef Array2 As Single(,))
        Dim WaveCtr As Short
        gnSPCNum = 0

        'input raw data, output raw data
        'Set the number of data points
        Select Case gMathOp
            Case EUniSpecMath.eAdd
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = Array1(1, WaveCtr) + Array2(2, WaveCtr) / gRefArray(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr

            Case EUniSpecMath.eSubtract
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = Array1(1, WaveCtr) - Array2(2, WaveCtr) / gRefArray(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr

            Case EUniSpecMath.eMultiply
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    gDataArray(gnSPCNum, WaveCtr) = Array1(1, WaveCtr) * Array2(2, WaveCtr) / gRefArray(2, WaveCtr)
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr

            Case EUniSpecMath.eDivide
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    If gDataArray(2, WaveCtr) Then
                        ' The second operand is turned into a ratio before dividing. First operand
                        ' 4 with slot 2 data 200 and reference 400 gives 4 / 0.5 = 8.
                        gDataArray(gnSPCNum, WaveCtr) = Array1(1, WaveCtr) / (Array2(2, WaveCtr) / gRefArray(2, WaveCtr))
                    Else
                        gDataArray(gnSPCNum, WaveCtr) = 1
                    End If
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr

            Case EUniSpecMath.eTransform
                'flatten a reflectance or absorbance curve
                If gTransFormA = 0 And gTransFormB = 0 Then
                    'create data for individual scans
                    gSpectra(gnSPCNum).NumPoints = gkMAXELEMENTS
                    gnValidSpectra = -1
                    gSpectra(gnSPCNum).MinX = gInstrumentWavelengths(0)
                    'fill in x axis
                    gSpectra(gnSPCNum).MaxX = gInstrumentWavelengths(255)
                    For WaveCtr = 0 To 255 'x starts from 0
                        gWaveArray(1, WaveCtr) = gInstrumentWavelengths(WaveCtr)
                    Next WaveCtr
                End If
                For WaveCtr = 0 To gSpectra(gnSPCNum).NumPoints - 1
                    ' Unlike the other cases here, the transform reads slot 2's data directly
                    ' instead of Array2, still divided by slot 2's reference.
                    gDataArray(gnSPCNum, WaveCtr) = gTransFormA * Array1(1, WaveCtr) + gTransFormB * gDataArray(2, WaveCtr) / gRefArray(2, WaveCtr) + gTransFormC
                    gWaveArray(gnSPCNum, WaveCtr) = gWaveArray(1, WaveCtr)
                    gRefArray(gnSPCNum, WaveCtr) = 1
                Next WaveCtr
        End Select

    End Sub
End Module
