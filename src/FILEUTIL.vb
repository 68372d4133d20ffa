' Reads and writes spectrum text files and the settings ini file, and holds small parsing and
' logging helpers that both use. A spectrum file starts with ten header lines, written by
' WriteHeader and read back by ReadHeader and its Parse routines. Rows of wavelength, data and
' reference values follow: SaveFile and SaveAutoScan write them, and ReadFile parses them into the
' global wave, data and reference arrays. ReadIni applies key=value settings to globals once at
' startup, or sets defaults when the ini file is absent, and WriteIni writes the same keys back in
' an order ReadIni depends on. The routines share program-wide globals such as gSpectra, the
' current slot gnSPCNum and the open index-log writers. They report failures through message boxes
' and DebugLogWriteLine rather than by throwing, except the header parsers, whose wrapped
' exceptions reach ReadFile's handler.
Option Explicit On
Imports System.IO

Module FILEUTIL

    ''' <summary>
    ''' Str always puts a leading space in front of a non-negative number, and LTrim removes it, so
    ''' 2.5 becomes "2.5" and -2.5 stays "-2.5". Str also uses a period as the decimal separator
    ''' whatever the locale. CleanInt and CleanSingle below do the same for Short and Single, and
    ''' WriteIni and SizeString use them to write the space-free values that GetNextNumber and Val
    ''' read back.
    ''' </summary>
    Function CleanDouble(ByRef X As Double) As String
        Return LTrim(Str(X))
    End Function

    Function CleanInt(ByRef X As Short) As String
        Return LTrim(Str(X))
    End Function

    Function CleanSingle(ByRef X As Single) As String
        Return LTrim(Str(X))
    End Function

    ''' <summary>
    ''' Fills elements 0 through 7 of ArrayElement from the first eight numbers in astrItem, so the
    ''' array needs at least eight elements. Each GetNextNumber call advances the shared position
    ''' iPos, so the numbers are taken left to right. If the string holds fewer than eight, the
    ''' remaining elements get 0, because Val of an empty item is 0.
    ''' </summary>
    Sub GetMinMaxValuesFromString(ByRef ArrayElement() As Single, ByRef astrItem As String)

        Dim iPos As Short

        iPos = 1
        ArrayElement(0) = GetNextNumber(astrItem, iPos)
        ArrayElement(1) = GetNextNumber(astrItem, iPos)
        ArrayElement(2) = GetNextNumber(astrItem, iPos)
        ArrayElement(3) = GetNextNumber(astrItem, iPos)
        ArrayElement(4) = GetNextNumber(astrItem, iPos)
        ArrayElement(5) = GetNextNumber(astrItem, iPos)
        ArrayElement(6) = GetNextNumber(astrItem, iPos)
        ArrayElement(7) = GetNextNumber(astrItem, iPos)

    End Sub

    ''' <summary>
    ''' Returns the next number at or after position aPos in aConfigString and moves aPos (ByRef)
    ''' past it, so repeated calls with the same position variable walk through a list such as "10
    ''' 20 300 400 2". From aPos = 1, the first call collects "10" and leaves aPos at 3, on the
    ''' space. The next call skips the space, collects "20" and leaves aPos at 6. When no number is
    ''' left, the item stays empty and the result is 0.
    ''' </summary>
    Function GetNextNumber(ByRef aConfigString As String, ByRef aPos As Short) As Single
        Dim aitem As String
        Dim aChar As String

        'get next valid argument
        aitem = "" 'aitem= "new" item
        ' A position of 0 is treated as 1, since Mid positions start at 1.
        If aPos = 0 Then aPos = 1
        aChar = Mid(aConfigString, aPos, 1)
        ' Skips characters whose code lies outside the range from "-" to "9", which lets through
        ' only the minus sign, period, slash and the digits. Scanning also stops at position 80,
        ' or at the end of the string where Mid returns an empty string, so text past position 79
        ' is not read.
        Do While ((aChar < "-") Or (aChar > "9")) And (aPos < 80) And (aChar <> "")
            aPos = aPos + 1
            aChar = Mid(aConfigString, aPos, 1)
        Loop
        ' Collects the run of characters strictly between "," and ":", the same set as above, so a
        ' number ends at the first space, comma or other character outside that set.
        Do While (aChar > ",") And (aChar < ":") And (aPos < 80) And (aChar <> "")
            aitem = aitem & aChar
            aPos = aPos + 1
            aChar = Mid(aConfigString, aPos, 1)
        Loop
        ' Val reads only the leading numeric part of the collected text, so "12.5" gives 12.5,
        ' "12/3" gives 12 and an empty item gives 0.
        GetNextNumber = CSng(Val(aitem))

    End Function

    ''' <summary>
    ''' Splits FileNameIn into the folder part, returned in Prefix together with its final "\" or
    ''' ":", and the bare name, returned in FileNameOut. FileNameIn itself is trimmed in place
    ''' because it is passed ByRef.
    ''' </summary>
    Sub MakePath(ByRef FileNameIn As String, ByRef FileNameOut As String, ByRef Prefix As String)
        Dim aChar As String
        Dim X As Short
        FileNameIn = LTrim(RTrim(FileNameIn))
        ' Walks backwards from the last character to the nearest separator. For "C:\data\a.spu"
        ' (13 characters) the loop stops at X = 6 on the last backslash, giving Prefix "C:\data\"
        ' and FileNameOut "a.spu". With no separator the loop ends with X one past the length, so
        ' Prefix is empty and FileNameOut is the whole name.
        For X = 1 To Len(FileNameIn)
            aChar = Mid(FileNameIn, Len(FileNameIn) - X + 1, 1)
            If aChar = "\" Or aChar = ":" Then Exit For
        Next X
        Prefix = Left(FileNameIn, Len(FileNameIn) - X + 1)
        FileNameOut = Right(FileNameIn, Len(FileNameIn) - Len(Prefix))
        ' Trailing NUL characters, as left in fixed-width name buffers, are removed one at a time;
        ' the name may end up empty.
        While Len(FileNameOut) <> 0 And Right(FileNameOut, 1) = Chr(0)
            FileNameOut = Left(FileNameOut, Len(FileNameOut) - 1)
        End While
    End Sub

    ''' <summary>
    ''' Returns -1 (True converted to Short) when the character code is not an uppercase ASCII
    ''' letter, a digit, "_", "$", "~" or ".", and 0 when it is one of those. Lowercase letters
    ''' therefore count as not valid: "a" gives -1 while "A" gives 0.
    ''' </summary>
    Function NotValidFileChar(ByRef AsciiChar As Short) As Short
        NotValidFileChar = CShort((AsciiChar < 65 Or AsciiChar > 90) And (AsciiChar < 48 Or AsciiChar > 57) And (AsciiChar <> 95) _
                                  And (AsciiChar <> 36) And (AsciiChar <> 126) And (AsciiChar <> 46))
    End Function

    ''' <summary>
    ''' Loads spectrum slot SPCNum from the file named in gSpectra(SPCNum).FileName. It checks the
    ''' name and that the file exists, reads the ten header lines through ReadHeader, then parses
    ''' rows until a blank line, end of file or a zero wavelength. Results come back through
    ''' globals, not a return value: gnValidSpectra is -1 on success and 0 on each failure path, and
    ''' gShowSpectra and gstrUserMsg tell the display what to do.
    ''' </summary>
    Sub ReadFile(ByRef SPCNum As Short)

        Dim SR As StreamReader
        Dim aTempStr As String
        Dim temp As Double
        Dim I, J As Short
        Dim sResponse, strTemp As String
        Dim Msg As String
        Dim aFI As FileInfo

        ' These display and processing flags are reset before any check, so they are cleared even
        ' when the file turns out to be invalid.
        gOLShown = False
        gDonotzoom = 0
        gDerivnumber = 0
        gProcessing = 0
        gSpectra(SPCNum).ReflectanceOff = 0
        gShowStdError = 0

        ' Rejects a name that is Nothing, or exactly 80 spaces, or exactly 80 NUL characters, the
        ' blank contents of a fixed-length name buffer. Any other string goes on to the existence
        ' test.
        If gSpectra(SPCNum).FileName = New String(" "c, 80) Or gSpectra(SPCNum).FileName = New String(Chr(0), 80) Or IsNothing(gSpectra(SPCNum).FileName) Then
            MsgBox("Invalid File Name. " & gSpectra(SPCNum).FileName, MsgBoxStyle.Exclamation, "UniSpec")
            DebugLogWriteLine("ReadFile: invalid filename. " & gSpectra(SPCNum).FileName, ETrace.eBreif)
            gnValidSpectra = 0
            Exit Sub
        End If

        Try
            ' FileInfo throws on a malformed path, and the Catch below turns that into a message
            ' and gnValidSpectra = 0.
            aFI = New FileInfo(gSpectra(SPCNum).FileName)
            If aFI.Exists Then
                gnValidSpectra = -1
                GoTo ReadData
            Else
                MsgBox("File not found. " & gSpectra(SPCNum).FileName, MsgBoxStyle.Exclamation, "UniSpec")
                DebugLogWriteLine("ReadFile: file not found. " & gSpectra(SPCNum).FileName, ETrace.eBreif)
                gnValidSpectra = 0
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Error testing for existence of selected file. Please make a different selection.", MsgBoxStyle.Exclamation, "UniSpec")
            DebugLogWriteLine("ReadFile: exception testing file existence. Err=" & ex.Message, ETrace.eBreif)
            gnValidSpectra = 0
            Exit Sub
        End Try

ReadData:

        DebugLogWriteLine("ReadFile: reading " & gSpectra(SPCNum).FileName, ETrace.eBreif)
        gswDebugLog.Flush()
        SR = Nothing
        Try
            ' Code page 1252 is the encoding SaveFile and SaveAutoScan write with, so header text
            ' is decoded with the encoding it was written in.
            SR = New StreamReader(gSpectra(SPCNum).FileName, System.Text.Encoding.GetEncoding(1252))
            ' ReadHeader consumes exactly ten lines, so the first ReadLine below returns the first
            ' data row. A header-parsing error arrives here as an exception and is handled by this
            ' Try's Catch.
            ReadHeader(SR)
            I = 0
            aTempStr = SR.ReadLine
            Do Until aTempStr Is Nothing
                ' An empty line ends the data, as does end of file, where ReadLine returns
                ' Nothing.
                If aTempStr = "" Then
                    Exit Do
                End If
                aTempStr = LTrim(aTempStr) 'use LTrim as a flag for visual BASIC
                ' Removes any remaining leading characters with codes below 40, which covers tabs,
                ' spaces and other control characters.
                Do Until Asc(Left(aTempStr, 1)) >= 40
                    aTempStr = Right(aTempStr, Len(aTempStr) - 1) 'flag characters at beginning
                Loop
                ' Rows have the form SaveFile writes: wavelength, space, tab, data, space, tab,
                ' reference. A field ends at the first character with a code below 40, and Left
                ' keeps that separator, which Val ignores. For "400.0 <tab>1234.5 <tab>5678.9", J
                ' stops at 6 (the space) and Val("400.0 ") gives 400. J then becomes 7, and Right
                ' drops seven characters, leaving "1234.5 <tab>5678.9". The chopping relies on
                ' exactly two separator characters after each of the first two numbers.
                For J = 1 To Len(aTempStr)
                    If Asc(Mid(aTempStr, J, 1)) < 40 Then Exit For
                Next J
                gWaveArray(SPCNum, I) = CSng(Val(Left(aTempStr, J)))
                J = J + 1
                aTempStr = Right(aTempStr, Len(aTempStr) - J) 'chop out first number
                For J = 1 To Len(aTempStr)
                    If Asc(Mid(aTempStr, J, 1)) < 40 Then Exit For
                Next J
                ' The second field is read the same way: on "1234.5 <tab>5678.9" J stops at 7 and
                ' the value is 1234.5, and dropping eight characters leaves "5678.9". A zero data
                ' value is written as the literal "0. ", which is matched here directly.
                strTemp = Left(aTempStr, J)
                If strTemp = "0. " Then
                    temp = 0
                Else
                    temp = Val(strTemp)
                End If
                gDataArray(SPCNum, I) = CSng(temp)
                J = J + 1
                ' What is left after the second chop is the reference value, with no trailing
                ' separator, because the writers end each row with WriteLine.
                strTemp = Right(aTempStr, Len(aTempStr) - J) 'chop out second number
                If strTemp = "0. " Then
                    temp = 0
                Else
                    temp = Val(strTemp)
                End If
                ' The reference value is stored twice: in the shared reference slot gkRefSPCNum at
                ' index I, replacing what that slot held there, and in this slot's own row of
                ' gRefArray.
                gDataArray(gkRefSPCNum, I) = CSng(temp)
                gRefArray(SPCNum, I) = gDataArray(gkRefSPCNum, I)
                If gWaveArray(SPCNum, I) = 0 Then Exit Do
                I = I + 1
                aTempStr = SR.ReadLine
            Loop
            gSpectra(SPCNum).NumPoints = I
            If I > 0 Then
                gShowSpectra = True
                ' The X range comes from the first and last wavelengths read, replacing any Limits
                ' values stored for this slot from the header.
                gSpectra(SPCNum).MinX = gWaveArray(SPCNum, 0)
                gSpectra(SPCNum).MaxX = gWaveArray(SPCNum, I - 1)
                gDarkCorrectionOn = 0 'never apply dark correction if reading ini file
            Else
                gShowSpectra = False
                gstrUserMsg = "No data found in file."
                gnValidSpectra = 0
                ' With no rows, the X range falls back to the first and 256th entries of
                ' gInstrumentWavelengths, so that array needs at least 256 elements.
                gSpectra(SPCNum).MinX = gInstrumentWavelengths(0)
                gSpectra(SPCNum).MaxX = gInstrumentWavelengths(255)
            End If
            Exit Sub
        Catch ex As Exception
            DebugLogWriteLine("ReadFile: " & ex.ToString, ETrace.eBreif)
            ' Err is filled in for the caught exception, and its number picks the message: 70
            ' gives the "already open" text, and any other number shows the error description.
            Msg = Err.Description
            If Err.Number = 70 Then
                sResponse = "The file" & Chr(13) & gSpectra(SPCNum).FileName & Chr(13) & "is already open, perhaps by another program."
            Else
                sResponse = "Error: " & Msg & " reading file: " & gSpectra(SPCNum).FileName
            End If
            MsgBox(sResponse, MsgBoxStyle.Exclamation, "UniSpec")
            gnValidSpectra = 0
            gShowSpectra = False
            gstrUserMsg = "Please select a different file."
            gSpectra(SPCNum).MinX = gInstrumentWavelengths(0)
            gSpectra(SPCNum).MaxX = gInstrumentWavelengths(255)
            Exit Sub
        Finally
            Try
                ' The reader is closed on every path out of the Try, including the Exit Sub
                ' statements above. A failure while closing is ignored.
                If SR IsNot Nothing Then SR.Close()
            Catch ex As Exception
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Reads, in order, the ten header lines WriteHeader writes: file id, remarks, time, limits,
    ''' environment, minimum, maximum, integration, number of scans and a blank line. The file,
    ''' remarks, time and environment lines are read but not parsed. Parsed values go to
    ''' gSpectra(gnSPCNum), since no slot number is passed in. Any exception, including one from a
    ''' Parse routine, is rethrown wrapped with " problem in header" for ReadFile's handler.
    ''' </summary>
    Sub ReadHeader(ByRef aSR As StreamReader)
        Try
            Dim aTempStr As String
            Dim astrSPA As String
            Dim astrComment As String
            Dim astrLimits As String
            Dim astrIntegration As String
            Dim astrMaximum As String
            Dim astrMinimum As String
            Dim astrEnvironment As String
            Dim astrTime As String

            aTempStr = aSR.ReadLine 'header 1   'fileid
            astrComment = aSR.ReadLine 'header 2   'remarks including comment

            astrTime = aSR.ReadLine
            astrLimits = aSR.ReadLine
            ParseLimits(astrLimits)

            astrEnvironment = aSR.ReadLine
            astrMinimum = aSR.ReadLine
            ParseMinimum(astrMinimum)
            astrMaximum = aSR.ReadLine
            ParseMaximum(astrMaximum)
            astrIntegration = aSR.ReadLine
            ParseIntegration(astrIntegration)
            astrSPA = aSR.ReadLine
            ParseScansToAverage(astrSPA)
            ' Consuming the tenth, blank line makes the caller's next ReadLine start on the first
            ' data row.
            aTempStr = aSR.ReadLine
        Catch ex As Exception
            Throw New Exception(" problem in header", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Parses a line such as "Limits:     400 - 1100" (quoted in the file) into MinX and MaxX of
    ''' slot gnSPCNum. The text after the first colon is split at its first "-", and both sides are
    ''' trimmed of spaces and double quotes before Val, here giving "400" and "1100". A Nothing
    ''' line, or one with no colon or no dash after it, leaves the slot unchanged.
    ''' </summary>
    Sub ParseLimits(ByVal aLine As String)
        Dim aPos As Integer
        Dim aWork As String
        Dim astrLeft As String
        Try
            If aLine IsNot Nothing Then
                aPos = aLine.IndexOf(":")
                If aPos <> -1 Then
                    aWork = aLine.Substring(aPos + 1)
                    aPos = aWork.IndexOf("-")
                    If aPos <> -1 Then
                        astrLeft = aWork.Substring(0, aPos)
                        aWork = aWork.Substring(aPos + 1)
                        astrLeft = astrLeft.Trim(" "c, """"c)
                        aWork = aWork.Trim(" "c, """"c)
                        gSpectra(gnSPCNum).MinX = CSng(Val(astrLeft))
                        gSpectra(gnSPCNum).MaxX = CSng(Val(aWork))
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New Exception(" ParseLimits", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Parses the Minimum header line, which WriteHeader writes as a wavelength with its unit
    ''' followed by the data value, for example "Minimum:    652.4nm  12.5". The text after the
    ''' first "m" that follows the colon, here "12.5" once spaces and the closing quote are trimmed,
    ''' becomes MinY of slot gnSPCNum.
    ''' </summary>
    Sub ParseMinimum(ByVal aLine As String)
        Dim aPos As Integer
        Dim aWork As String
        Dim astrLeft As String

        Try
            If aLine IsNot Nothing Then
                aPos = aLine.IndexOf(":")
                If aPos <> -1 Then
                    aWork = aLine.Substring(aPos + 1)
                    aPos = aWork.IndexOf("m")
                    If aPos <> -1 Then
                        ' The text before the unit ends one character before the "m", which drops
                        ' the "n" of "nm" or the "c" of "-cm".
                        astrLeft = aWork.Substring(0, aPos - 1)
                        aWork = aWork.Substring(aPos + 1)
                        astrLeft = astrLeft.Trim(" "c, """"c)
                        aWork = aWork.Trim(" "c, """"c)
                        'nm or -cm    not used
                        gSpectra(gnSPCNum).MinY = CSng(Val(aWork))
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New Exception(" ParseMinimum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same parsing as ParseMinimum on the Maximum line; the value after the unit becomes
    ''' MaxY of slot gnSPCNum.
    ''' </summary>
    Sub ParseMaximum(ByVal aLine As String)
        Dim aPos As Integer
        Dim aWork As String
        Dim astrLeft As String

        Try
            If aLine IsNot Nothing Then
                aPos = aLine.IndexOf(":")
                If aPos <> -1 Then
                    aWork = aLine.Substring(aPos + 1)
                    aPos = aWork.IndexOf("m")
                    If aPos <> -1 Then
                        astrLeft = aWork.Substring(0, aPos - 1)
                        aWork = aWork.Substring(aPos + 1)
                        astrLeft = astrLeft.Trim(" "c, """"c)
                        aWork = aWork.Trim(" "c, """"c)
                        'nm or -cm
                        gSpectra(gnSPCNum).MaxY = CSng(Val(aWork))
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New Exception(" ParseMaximum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Parses "Integration: 300 ms" into IntegrationTime of slot gnSPCNum: the text between the
    ''' colon and the first "ms" is trimmed and read with Val, giving 300. A line with no "ms" after
    ''' the colon is ignored.
    ''' </summary>
    Sub ParseIntegration(ByVal aLine As String)
        Dim aPos As Integer
        Dim aWork As String
        Dim astrLeft As String
        Try
            If aLine IsNot Nothing Then
                aPos = aLine.IndexOf(":")
                If aPos <> -1 Then
                    aWork = aLine.Substring(aPos + 1)
                    aPos = aWork.IndexOf("ms")
                    If aPos <> -1 Then
                        astrLeft = aWork.Substring(0, aPos)
                        astrLeft = astrLeft.Trim(" "c, """"c)
                        gSpectra(gnSPCNum).IntegrationTime = CSng(Val(astrLeft))
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New Exception(" ParseIntegration", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the text after the first colon of the Number Scans line and trims spaces and quotes
    ''' from it. Any error is rethrown wrapped as " ParseSPA".
    ''' </summary>
    Sub ParseScansToAverage(ByVal aLine As String)
        Dim aPos As Integer
        Dim aWork As String
        Try
            If aLine IsNot Nothing Then
                aPos = aLine.IndexOf(":")
                If aPos <> -1 Then
                    aWork = aLine.Substring(aPos + 1)
                    aWork = aWork.Trim(" "c, """"c)
                End If
            End If
        Catch ex As Exception
            Throw New Exception(" ParseSPA", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads program settings once at startup. When the ini file exists in gstrAppPath, each
    ''' key=value line is applied to a global or a menu item, and the defaults block is skipped.
    ''' When it does not exist, the AutoSetup block sets defaults and creates the default data
    ''' folder. Both paths end at EndOfStartupSetup, which replaces values that must not be zero or
    ''' too small.
    ''' </summary>
    Sub ReadIni()
        Dim aFI As FileInfo
        Dim Dummy, J, L As Short, K As Integer
        Dim SR As StreamReader
        Dim strLine As String = ""
        Dim aStr1, aStr2 As String
        Dim aMsg As String

        SR = Nothing
        ' gProgramInit makes the routine run only once. It is set to -1 before anything else, so a
        ' second call returns at once even if this one fails part way.
        If gProgramInit <> 0 Then Exit Sub
        gProgramInit = -1

        aFI = New FileInfo(gstrAppPath & "\UnispecIni.ini")
        If aFI.Exists Then
            ' gIniFound records which branch ran; AutoSetup sets it back to False.
            gIniFound = True : GoTo ReadIni
        End If
        'No Ini file, use defaults
        GoTo AutoSetup
ReadIni:
        Try
            SR = New System.IO.StreamReader(aFI.FullName, System.Text.Encoding.GetEncoding(1252))
            strLine = SR.ReadLine
            Do While Not (strLine Is Nothing)
                ' Lines with no "=", such as the section headers and blank lines WriteIni writes,
                ' are skipped. The split is at the first "=", so "Default Path=C:\a=b" gives key
                ' "Default Path" and value "C:\a=b", and both sides are trimmed of spaces.
                If InStr(strLine, "=") <> 0 Then
                    L = CShort(InStr(strLine, "="))
                    aStr1 = LTrim(RTrim(Left(strLine, L - 1)))
                    aStr2 = LTrim(RTrim(Right(strLine, Len(strLine) - L)))

                    ' Band keys carry a 1-based number after "Band Start " or "Band End ", and any
                    ' other key starting with "Band" is handled as a Band Start. For "Band Start
                    ' 3=550" the key has 12 characters; dropping the 11 of "Band Start " leaves
                    ' "3", so gBandStartArray(2) becomes 550. The arrays must already be sized by
                    ' the Number Of Bands line.
                    If Left(aStr1, 4) = "Band" Then
                        If Left(aStr1, 8) = "Band End" Then
                            K = CShort(Val(Right(aStr1, Len(aStr1) - Len("Band End "))))
                            gBandEndArray(K - 1) = CSng(Val(aStr2))
                        Else
                            K = CShort(Val(Right(aStr1, Len(aStr1) - Len("Band Start "))))
                            gBandStartArray(K - 1) = CSng(Val(aStr2))
                        End If

                    Else
                        Select Case aStr1
                            Case "Main Window"
                                ' The Main Window value sets the main form's window state through
                                ' SetWindow. The other window keys match the empty cases below and
                                ' change nothing. SetWindow's return value lands in Dummy.
                                Dummy = SetWindow(aStr2, MDIForm1.DefInstance)
                            Case "Menu Window"
                            Case "Index Window"
                            Case "Ratio Window"
                            Case "NormDiff Window"
                            Case "Experimental Window"
                            Case "Derivative Window"
                            Case "Integral Window"
                            Case "Average Window"
                            Case "Diagnostics Window"
                            Case "Number Of Bands"
                                gIndexVal.NumBands = CShort(Val(aStr2))
                                ' ReDim without Preserve discards any band values already read, so
                                ' this key has to come before the Band lines; WriteIni writes it
                                ' first. ReDim(N) gives indices 0 to N, one more than the N bands
                                ' used.
                                ReDim gBandStartArray(gIndexVal.NumBands)
                                ReDim gBandEndArray(gIndexVal.NumBands)
                            Case "Ratio Use Average"
                                gUseAverage(gkRatioIndex) = CShort(Val(aStr2))
                            Case "NormDiff Use Average"
                                gUseAverage(gkNormDiffIndex) = CShort(Val(aStr2))
                            Case "Experimental Use Average"
                                gUseAverage(gkExperimentalIndex) = CShort(Val(aStr2))
                            Case "Ratio Numerator"
                                gIndexVal.RatioNumerator = CShort(Val(aStr2)) 'NDI
                            Case "Ratio Denomintor"
                                gIndexVal.RatioDenominator = CShort(Val(aStr2))
                            Case "Norm. Diff. X"
                                gIndexVal.NormDiffX = CShort(Val(aStr2))
                            Case "Norm. Diff. Y"
                                gIndexVal.NormDiffY = CShort(Val(aStr2))
                            Case "Exp. Band 1" 'Expression
                                gIndexVal.Band1 = CShort(Val(aStr2))
                            Case "Exp. Band 2"
                                gIndexVal.Band2 = CShort(Val(aStr2))
                            Case "Exp. Band 3"
                                gIndexVal.Band3 = CShort(Val(aStr2))
                            Case "Exp. Band 4"
                                gIndexVal.Band4 = CShort(Val(aStr2))
                            Case "Exp. Op 1"
                                gIndexVal.Op1 = CShort(Val(aStr2))
                            Case "Exp. Op 2"
                                gIndexVal.Op2 = CShort(Val(aStr2))
                            Case "Exp. Op 3"
                                gIndexVal.Op3 = CShort(Val(aStr2))
                            Case "Derivative"
                                gIndexVal.Derivative = CShort(Val(aStr2))
                            Case "Integral"
                                gIndexVal.Integral = CShort(Val(aStr2))
                            Case "Average"
                                gIndexVal.Average = CShort(Val(aStr2))
                            Case "Time Stamp Active"
                                ' Val returns a Double. Any nonzero value, such as the -1 WriteIni
                                ' writes for True, checks the menu item, and 0 unchecks it.
                                MDIForm1.DefInstance.miViewTS.Checked = Val(aStr2)
                            Case "Ratio Active"
                                MDIForm1.DefInstance.miCalcRatio.Checked = Val(aStr2)
                            Case "Norm Diff Active"
                                MDIForm1.DefInstance.miCalcNDI.Checked = Val(aStr2)
                            Case "Experimental Active"
                                MDIForm1.DefInstance.miCalcExper.Checked = Val(aStr2)
                            Case "Derivative Active"
                                MDIForm1.DefInstance.miCalcDeriv.Checked = Val(aStr2)
                            Case "Integral Active"
                                MDIForm1.DefInstance.miCalcIntegral.Checked = Val(aStr2)
                            Case "Average Active"
                                MDIForm1.DefInstance.miCalcAverage.Checked = Val(aStr2)
                            Case "Diagnostics Active"
                                MDIForm1.DefInstance.miCalcDiag.Checked = Val(aStr2)
                            Case "Auto Scale On" 'Array
                                ' The first value is read only to move J past it; element 0 is
                                ' then set to -1 whatever the file says. The other seven come from
                                ' the rest of the line.
                                J = 1
                                gAutoScaleOnArray(0) = CShort(GetNextNumber(aStr2, J))
                                gAutoScaleOnArray(0) = -1
                                gAutoScaleOnArray(1) = CShort(GetNextNumber(aStr2, J))
                                gAutoScaleOnArray(2) = CShort(GetNextNumber(aStr2, J))
                                gAutoScaleOnArray(3) = CShort(GetNextNumber(aStr2, J))
                                gAutoScaleOnArray(4) = CShort(GetNextNumber(aStr2, J))
                                gAutoScaleOnArray(5) = CShort(GetNextNumber(aStr2, J))
                                gAutoScaleOnArray(6) = CShort(GetNextNumber(aStr2, J))
                                gAutoScaleOnArray(7) = CShort(GetNextNumber(aStr2, J))
                            Case "Min Grid Value" 'Array
                                ' The eight Singles on the line go to elements 0 to 7 of the
                                ' manual scale arrays, and missing numbers become 0.
                                GetMinMaxValuesFromString(gManScaleMinYArray, aStr2)
                            Case "Max Grid Value" 'Array
                                GetMinMaxValuesFromString(gManScaleMaxYArray, aStr2)
                            Case "Integration Time"
                                ' An integration time below 40 is replaced by 300, the same value
                                ' AutoSetup uses, and the requested time starts equal to it.
                                gIntegTime = CInt(Val(aStr2)) : If gIntegTime < 40 Then gIntegTime = 300
                                gReqIntTime = gIntegTime
                            Case "Number to Average"
                                gNumToAverage = CShort(Val(aStr2))
                                gReqNumtoa = gNumToAverage
                            Case "View Reflectance"
                                gViewReflectanceOn = CShort(Val(aStr2))
                                gViewReflectanceOn = 0 'never start with reflectance true
                            Case "Dark Correction"
                                gDarkCorrectionOn = CShort(Val(aStr2))
                            Case "Reference On"
                                gReferenceFileOn = CShort(Val(aStr2))
                            Case "Reference File Name"
                                gstrReferenceFileName = aStr2
                            Case "Default Path"
                                gstrDefaultDataPath = aStr2
                                ' Setting the default path also resets the default file name used
                                ' by the save and open dialogs.
                                gstrDefaultDataFilename = "Default.spu"
                            Case "Default Path1"
                                ' Default Path1 to Path5 are appended in the order they appear in
                                ' the file, not by their number, and duplicates are kept. WriteIni
                                ' writes back at most the first five.
                                gPathArrayList.Add(aStr2)
                            Case "Default Path2"
                                gPathArrayList.Add(aStr2)
                            Case "Default Path3"
                                gPathArrayList.Add(aStr2)
                            Case "Default Path4"
                                gPathArrayList.Add(aStr2)
                            Case "Default Path5"
                                gPathArrayList.Add(aStr2)
                            Case "Cal Coeff A"
                                gCoeffA = Val(aStr2)
                            Case "Cal Coeff B"
                                gCoeffB = Val(aStr2)
                            Case "Cal Coeff C"
                                gCoeffC = Val(aStr2)
                            Case "Auto Scan Delay"
                                gAutoScanDelay = CSng(Val(aStr2))
                            Case "Auto Save On"
                                gAutoSaveOn = CShort(Val(aStr2))
                            Case "User Supplied Name"
                                gUserSuppliedName = CShort(Val(aStr2))
                            Case "Auto Save Name"
                                gAutoSaveNamePrefix = aStr2
                            Case "Beep On"
                                gBeepOn = CShort(Val(aStr2))
                            Case "Serialport"
                                gnPort = CShort(Val(aStr2))
                            Case "MaxComPort"
                                gMaxComPort = CShort(Val(aStr2))
                            Case "LargeScreen"
                                gLargeScreen = CShort(Val(aStr2))
                            Case "Text Color"
                                gColorOf.Text = CInt(Val(aStr2))
                            Case "Chart Color"
                                gColorOf.CHART_Lines = CInt(Val(aStr2))
                            Case "Curve Color"
                                gColorOf.Curve = CInt(Val(aStr2))
                            Case "BackgroundColor"
                                gBackgroundColor = aStr2
                            Case "DebugLog Level"
                                ' The number is converted straight to ETrace, and
                                ' DebugLogWriteLine compares message levels against it.
                                gDebugLogLevel = CType(CInt(Val(aStr2)), ETrace)
                            Case "DebugLog Overwrite"
                                gnDebugLogOverwrite = CInt(Val(aStr2))
                            Case "MaxScanAttempts"
                                gScanRetryMax = CInt(Val(aStr2))
                        End Select

                    End If
                End If


                strLine = SR.ReadLine
            Loop

            ' A successful read jumps past AutoSetup, so the values just read are not overwritten
            ' by defaults.
            GoTo EndOfStartupSetup
        Catch ex As Exception
            ' On a read error, the values parsed before the failing line stay in effect, the
            ' defaults are skipped as well, and strLine shows the line that was being handled.
            aStr1 = String.Format("Problem reading UniSpec.ini , may be in use by another program. Err={0} Value={1}", ex.Message, strLine)
            DebugLogWriteLine(aStr1, ETrace.eBreif)
            MsgBox(aStr1, MsgBoxStyle.Exclamation, "UniSpec")
            GoTo EndOfStartupSetup
        Finally
            Try
                If Not IsNothing(SR) Then SR.Close()
            Catch ex As Exception
            End Try
        End Try


' Reached only when no ini file was found.
AutoSetup:

        gIniFound = False

        Try
            ' The default data folder sits under gstrAppPath and is created if missing. A failure
            ' only logs and shows a message, and setup goes on with the path already set.
            gstrDefaultDataPath = System.IO.Path.Combine(gstrAppPath, "VELLABEX_DATA")
            gstrDefaultDataFilename = "Default.spu"

            Dim aDI As DirectoryInfo
            aDI = New DirectoryInfo(gstrDefaultDataPath)
            If Not aDI.Exists Then aDI.Create()
        Catch ex As Exception
            aMsg = String.Format("Error making default data dir {0} Error={1}", gstrDefaultDataPath, ex.Message)
            DebugLogWriteLine(aMsg, ETrace.eBreif)
            MsgBox(aMsg, MsgBoxStyle.Critical, "UniSpec")
        End Try

        gAutoSaveNamePrefix = "vellabex"

        ' All eight scale entries start in auto scale, with a manual range of 0 to 1.
        For Dummy = 0 To 7
            gAutoScaleOnArray(Dummy) = -1 'force auto scale on
            gManScaleMinYArray(Dummy) = 0
            gManScaleMaxYArray(Dummy) = 1
        Next Dummy
        gIndexVal.Op1 = 1 'Exp Bandration
        gIndexVal.Op2 = 3 'Exp Bandration
        gIndexVal.Op3 = 0 'Exp Bandration
        gBeepOn = -1
        gIntegTime = 300 'set initial integration time to 300 ms
        gReqIntTime = 300 'set initial integration time to 300 ms
        gNumToAverage = 1
        gReqNumtoa = 1
        ' These are the default calibration coefficients. WriteIni saves whatever coefficients are
        ' in effect, so later runs read them from the ini file instead.
        gCoeffA = 303.6519101 'neg 303.6519101 440.86394443197
        gCoeffB = 3.323046923 'neg 3.323046923 3.616126748752
        gCoeffC = -0.000260279355
        gnPort = 2
        gDebugLogLevel = ETrace.eBreif
        gnDebugLogOverwrite = 1
        gLargeScreen = 1

' Both branches end here. The checks below replace an averaging count of 0 with 1, raise an auto
' scan delay below 4 to 4, and give zero chart line and curve colors the gkGREY and gkBLUE
' constants.
EndOfStartupSetup:
        If gNumToAverage = 0 Then gNumToAverage = 1
        If gAutoScanDelay < 4 Then gAutoScanDelay = 4
        If gColorOf.Text = 0 Then gColorOf.Text = 0
        If gColorOf.CHART_Lines = 0 Then gColorOf.CHART_Lines = gkGREY
        If gColorOf.Curve = 0 Then gColorOf.Curve = gkBLUE

    End Sub

    ''' <summary>
    ''' Saves slot gnSPCNum for auto save: under a name the user picks, with auto scan held while
    ''' the dialog is open, when gUserSuppliedName is -1, else as the next file of the series.
    ''' </summary>
    Sub AutoSaveSpectrum()
        If gUserSuppliedName = -1 Then
            ' The timer's earlier state is saved and put back afterwards, so a timer that was off
            ' stays off once the dialog closes.
            Dim EnTimer1 As Boolean = MDIForm1.DefInstance.Timer1.Enabled
            MDIForm1.DefInstance.Timer1.Enabled = False
            SaveFile(gnSPCNum)
            MDIForm1.DefInstance.Timer1.Enabled = EnTimer1
        Else
            SaveAutoScan()
        End If
    End Sub

    ''' <summary>
    ''' Writes the current scan to gAutoSaveFilePath, the next name of the auto-save series, and
    ''' appends one line to each active index log.
    ''' </summary>
    Sub SaveAutoScan()
        Dim K, ElapsedSecs As Short
        Dim aMsg, aFilename As String
        Dim pathname As String
        Dim response As MsgBoxResult
        Dim saveTimer As Boolean
        Dim ValStr As String
        Dim NumChar As Short

        pathname = "" : aFilename = ""

        'fill in the spaces
        gAutoSaveIndex = gAutoSaveIndex + 1
        ' The index is zero-padded to five digits, so 7 gives "00007". A ValStr longer
        ' than five characters makes New String throw.
        ValStr = CleanInt(gAutoSaveIndex)
        NumChar = CShort(Len(ValStr))

        ' A trailing backslash is removed from the data path so the "\" added below is not
        ' doubled; the global itself is changed.
        If Right(gstrDefaultDataPath, 1) = "\" Then gstrDefaultDataPath = Left(gstrDefaultDataPath, Len(gstrDefaultDataPath) - 1)

        ' With prefix "scan", the seventh file of a series is "scan00007.spu", and
        ' gAutoSaveFilePath joins that name to the data path.
        gstrNameOnly = gAutoSaveNamePrefix & New String("0"c, 5 - NumChar) & ValStr & ".spu"
        gAutoSaveFilePath = gstrDefaultDataPath & "\" & gstrNameOnly
        ' The display label gets its "File: " prefix only after the path has been built from the
        ' bare name.
        gstrNameOnly = "File: " & gstrNameOnly

        Dim SW As StreamWriter
        SW = Nothing
        Try
            ' Existing files are checked for only on the first file of a series, index 1. GetFiles
            ' throws when the folder does not exist, which turns auto scan off and skips this
            ' save. Only whether any match exists matters, not which file it is.
            If gAutoSaveIndex = 1 Then
                Dim aFiles() As String = IO.Directory.GetFiles(gstrDefaultDataPath & "\", gAutoSaveNamePrefix & "*.spu")
                If aFiles.Length > 0 Then
                    aFilename = aFiles(0)
                End If
            End If
        Catch ex As Exception
            aMsg = "Warning:" & Chr(13) & "Path for AutoSave does not exist" & Chr(13) & "Set Default Data Directory"
            AutoScanOff()
            MsgBox(aMsg, MsgBoxStyle.Exclamation, "UniSpec")
            Exit Sub
        End Try
        ' When files of the same series already exist, the user must confirm overwriting, and the
        ' timer is held while the dialog is up. Answering No stops auto scan and auto save and
        ' resets the index to 0, so a later series starts again at 1 and asks again.
        If aFilename <> "" Then
            aMsg = "AutoSave is ON, and files" & Chr(13) & "with the same series name exist." & Chr(13) & "Do you want to overwrite?"
            saveTimer = MDIForm1.DefInstance.Timer1.Enabled
            MDIForm1.DefInstance.Timer1.Enabled = False
            response = MsgBox(aMsg, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "UniSpec")
            If response = MsgBoxResult.No Then 'User clicked No button
                AutoScanOff()
                gAutoSaveOn = 0
                gAutoSaveIndex = 0
                gMarkerToView = gnSPCNum
                pbSpectraChart.Refresh() 'RefreshChart remove marker
                Exit Sub
            End If
            ' The timer's earlier state is put back only on the Yes path.
            MDIForm1.DefInstance.Timer1.Enabled = saveTimer
        End If
        Try
            ' Index log lines are labelled with the last 35 characters of the file path, or the
            ' whole path if it is shorter.
            pathname = Right(gAutoSaveFilePath, 35)
            ' Elapsed time is rounded to whole seconds by adding 0.5 before Int, so 12.6 becomes
            ' 13 and 12.4 becomes 12. Each index log below gets a line only when its menu item is
            ' checked, the settings tested for it are nonzero and its writer is open. The
            ' diagnostics log writes gVoltage and is skipped while that is 0.
            ElapsedSecs = CShort(Int((gElapsedTime + 0.5)))

            'prepare  index stuff if on
            If MDIForm1.DefInstance.miCalcRatio.Checked And gIndexVal.RatioNumerator <> 0 And gIndexVal.RatioDenominator <> 0 And Not IsNothing(gswRatio) Then
                With gswRatio
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gIndexVal.Ratio))
                End With
            End If
            If MDIForm1.DefInstance.miCalcNDI.Checked And gIndexVal.NormDiffX <> 0 And gIndexVal.NormDiffY <> 0 And Not IsNothing(gswNormDif) Then
                With gswNormDif
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gIndexVal.NormDiff))
                End With
            End If
            If MDIForm1.DefInstance.miCalcExper.Checked And Not IsNothing(gswExper) Then
                With gswExper
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gIndexVal.Experimental))
                End With
            End If
            If MDIForm1.DefInstance.miCalcDeriv.Checked And gIndexVal.Derivative <> 0 And Not IsNothing(gswDeriv) Then
                With gswDeriv
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gIndexVal.DerivResult))
                End With
            End If
            If MDIForm1.DefInstance.miCalcIntegral.Checked And gIndexVal.Integral <> 0 And Not IsNothing(gswInteg) Then
                With gswInteg
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gIndexVal.IntegralResult))
                End With
            End If
            If MDIForm1.DefInstance.miCalcAverage.Checked And gIndexVal.Average <> 0 And Not IsNothing(gswAve) Then
                With gswAve
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gIndexVal.AverageResult))
                End With
            End If
            If MDIForm1.DefInstance.miCalcDiag.Checked And gVoltage <> 0 And Not IsNothing(gswDiag) Then
                With gswDiag
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gVoltage))
                End With
            End If

            ' The slot's file name is set before WriteHeader because the header's first line
            ' prints it.
            gstrFileName = gAutoSaveFilePath
            gSpectra(gnSPCNum).FileName = gstrFileName

            ' Passing False overwrites the file instead of appending to it.
            SW = New StreamWriter(gstrFileName, False, System.Text.Encoding.GetEncoding(1252))

            WriteHeader(gnSPCNum, SW, "")
            ' Each row is wavelength, tab, data, tab, reference. The wavelength and data formats
            ' end in a space, which together with the tab gives the two-character separator
            ' ReadFile expects; the reference is written last with WriteLine and no trailing
            ' space. Zero data and reference values are written as the literal "0. ", which
            ' ReadFile tests for. Data keeps up to five decimals while gProcessing is nonzero and
            ' one otherwise, so 1234.56 is written "1234.56 " with processing on and "1234.6 "
            ' with it off.
            For K = 0 To gSpectra(gnSPCNum).NumPoints - 1
                SW.Write(gWaveArray(gnSPCNum, K).ToString("####.0 ", Globalization.CultureInfo.InvariantCulture))
                SW.Write(Chr(9)) 'TAB character
                If gDataArray(gnSPCNum, K) = 0 Then
                    SW.Write("0. ")
                ElseIf (gProcessing <> 0) Then
                    SW.Write(gDataArray(gnSPCNum, K).ToString("#####.##### ", Globalization.CultureInfo.InvariantCulture))
                Else
                    SW.Write(gDataArray(gnSPCNum, K).ToString("#####.# ", Globalization.CultureInfo.InvariantCulture))
                End If
                SW.Write(Chr(9)) 'TAB character
                If gRefArray(gnSPCNum, K) = 0 Then
                    SW.WriteLine("0. ")
                Else
                    SW.WriteLine(gRefArray(gnSPCNum, K).ToString("#####.#", Globalization.CultureInfo.InvariantCulture))
                End If
            Next K
        Catch ex As Exception
            ' The failure is logged with the exception text but shown to the user as a general
            ' message. The timer is held while the message box is up and then put back as it was.
            aMsg = String.Format("SaveAutoScan: Error saving data file={0} err={1}", gstrFileName, ex.Message)
            DebugLogWriteLine(aMsg, ETrace.eBreif)
            aMsg = String.Format("Error saving data file '{0}'. File may be write protected or in use by another program.", gstrFileName)
            saveTimer = MDIForm1.DefInstance.Timer1.Enabled
            MDIForm1.DefInstance.Timer1.Enabled = False

            MsgBox(aMsg, MsgBoxStyle.Exclamation, "UniSpec")
            MDIForm1.DefInstance.Timer1.Enabled = saveTimer
        Finally
            Try
                If Not SW Is Nothing Then SW.Close()
            Catch ex As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Asks the user for a file name and writes slot aSPCNum as a spectrum file, also adding a line
    ''' to each active index log. Slots above gkRefSPCNum and slots with no points are refused with
    ''' a message. Cancelling the dialog only sets gMarkerToView. K, ElapsedSecs, pathname,
    ''' strComment and strLastFileName are Static, so they keep their values between calls.
    ''' </summary>
    Sub SaveFile(ByRef aSPCNum As Short)
        Static K, ElapsedSecs As Short
        Static pathname, strComment, strLastFileName As String
        Dim aMsg As String

        If aSPCNum > gkRefSPCNum Then
            MsgBox("Please use 'Indices - Save' menu to save index data.", MsgBoxStyle.Information, "UniSpec")
            Exit Sub
        End If

        If gSpectra(aSPCNum).NumPoints = 0 Then
            MsgBox("No data to save. Please do a scan or read a data file before saving.", MsgBoxStyle.Exclamation, "UniSpec")
            Exit Sub
        End If

        Dim sd1 As New SaveFileDialog()
        sd1.InitialDirectory = gstrDefaultDataPath : sd1.FileName = gstrDefaultDataFilename : sd1.Filter = "UniSpec Files (*.spu)|*.spu"
        ' Only OK goes on; any other result marks this slot for the chart and leaves.
        If sd1.ShowDialog() = DialogResult.OK Then
        Else
            gMarkerToView = aSPCNum
            Exit Sub
        End If

        If sd1.FileName = "" Then
            Exit Sub
        End If


        Dim SW As StreamWriter = Nothing
        Try
            ' ".spu" is added only when the chosen name has no extension at all, so "run.txt" is
            ' kept as typed.
            If System.IO.Path.HasExtension(sd1.FileName) = False Then
                gstrFileName = sd1.FileName & ".spu"
            Else
                gstrFileName = sd1.FileName
            End If
            gSpectra(aSPCNum).FileName = gstrFileName
            ' The path label and elapsed seconds are built as in SaveAutoScan. The index log lines
            ' are written before the data file is opened, so they are written even if opening it
            ' then fails.
            pathname = Right(gstrFileName, 35)
            ElapsedSecs = CShort(Int((gElapsedTime + 0.5)))

            'prepare for index stuff if on
            If MDIForm1.DefInstance.miCalcRatio.Checked And gIndexVal.RatioNumerator <> 0 And gIndexVal.RatioDenominator <> 0 And Not IsNothing(gswRatio) Then
                With gswRatio
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gIndexVal.Ratio))
                End With
            End If
            If MDIForm1.DefInstance.miCalcNDI.Checked And gIndexVal.NormDiffX <> 0 And gIndexVal.NormDiffY <> 0 And Not IsNothing(gswNormDif) Then
                With gswNormDif
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gIndexVal.NormDiff))
                End With
            End If
            If MDIForm1.DefInstance.miCalcExper.Checked And Not IsNothing(gswExper) Then
                With gswExper
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gIndexVal.Experimental))
                End With
            End If
            If MDIForm1.DefInstance.miCalcDeriv.Checked And gIndexVal.Derivative <> 0 And Not IsNothing(gswDeriv) Then
                With gswDeriv
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gIndexVal.DerivResult))
                End With
            End If
            If MDIForm1.DefInstance.miCalcIntegral.Checked And gIndexVal.Integral <> 0 And Not IsNothing(gswInteg) Then
                With gswInteg
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gIndexVal.IntegralResult))
                End With
            End If
            If MDIForm1.DefInstance.miCalcAverage.Checked And gIndexVal.Average <> 0 And Not IsNothing(gswAve) Then
                With gswAve
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gIndexVal.AverageResult))
                End With
            End If
            If MDIForm1.DefInstance.miCalcDiag.Checked And gVoltage <> 0 And Not IsNothing(gswDiag) Then
                With gswDiag
                    .WriteLine(pathname & " " & DateString & " " & TimeString & " " & ElapsedSecs & " Secs  " & Format4Places(gVoltage))
                End With
            End If
            SW = New StreamWriter(gstrFileName, False, System.Text.Encoding.GetEncoding(1252))
            WriteHeader(aSPCNum, SW, strComment)

            ' Slots below gkDarkSPCNum write their reference values. Slots from gkDarkSPCNum up to
            ' gkRefSPCNum, the highest allowed by the check at the top, write "0. " in the
            ' reference column instead.
            If aSPCNum < gkDarkSPCNum Then
                For K = 0 To gSpectra(aSPCNum).NumPoints - 1
                    SW.Write(gWaveArray(aSPCNum, K).ToString("####.0 ", Globalization.CultureInfo.InvariantCulture))
                    SW.Write(Chr(9)) 'TAB character
                    If gDataArray(aSPCNum, K) = 0 Then
                        SW.Write("0. ")
                    ElseIf (gProcessing <> 0) Then
                        SW.Write(gDataArray(aSPCNum, K).ToString("#####.##### ", Globalization.CultureInfo.InvariantCulture))
                    Else
                        SW.Write(gDataArray(aSPCNum, K).ToString("#####.# ", Globalization.CultureInfo.InvariantCulture))
                    End If
                    SW.Write(Chr(9)) 'TAB character
                    If gRefArray(aSPCNum, K) = 0 Then
                        SW.WriteLine("0. ")
                    Else
                        SW.WriteLine(gRefArray(aSPCNum, K).ToString("#####.#", Globalization.CultureInfo.InvariantCulture))
                    End If
                Next K
            Else
                For K = 0 To gSpectra(aSPCNum).NumPoints - 1
                    SW.Write(gWaveArray(aSPCNum, K).ToString("####.0 ", Globalization.CultureInfo.InvariantCulture))
                    SW.Write(Chr(9)) 'TAB character
                    If gDataArray(aSPCNum, K) = 0 Then
                        SW.Write("0. ")
                    ElseIf (gProcessing <> 0) Then
                        SW.Write(gDataArray(aSPCNum, K).ToString("#####.##### ", Globalization.CultureInfo.InvariantCulture))
                    Else
                        SW.Write(gDataArray(aSPCNum, K).ToString("#####.# ", Globalization.CultureInfo.InvariantCulture))
                    End If
                    SW.Write(Chr(9)) 'TAB character
                    SW.WriteLine("0. ")
                Next K
            End If
            ' After a successful write, the slot is marked for the chart and the chart is redrawn;
            ' strLastFileName keeps the name across calls.
            strLastFileName = gstrFileName
            gMarkerToView = aSPCNum
            pbSpectraChart.Refresh() 'RefreshChart
        Catch ex As Exception
            aMsg = String.Format("SaveFile: error writing {0} err={1}", gstrFileName, ex.Message)
            DebugLogWriteLine(aMsg, ETrace.eBreif)
            aMsg = String.Format("Error saving file '{0}'. May be write protected or in use by another program.", gstrFileName)
            MsgBox(aMsg, MsgBoxStyle.Exclamation, "UniSpec")
        Finally
            Try
                If Not SW Is Nothing Then SW.Close()
            Catch ex As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Copies the working kinetic file gstrAppPath\aKineticFileName to a file the user picks, then
    ''' starts the working file over. aSW must be the open writer on that working file. It is
    ''' flushed first so the length test sees all data written so far. It is then replaced through
    ''' ByRef with a new writer on the emptied file, so the caller's variable points at the new
    ''' writer.
    ''' </summary>
    Sub SaveKineticData(ByRef aKineticFileName As String, ByRef aSW As StreamWriter)
        Dim aMsg As String

        If Not IsNothing(aSW) Then aSW.Flush()

        Dim aFileInfo As New FileInfo(gstrAppPath & "\" & aKineticFileName)
        ' Nothing is saved when there is no writer, or when the working file is missing or empty.
        If IsNothing(aSW) OrElse Not aFileInfo.Exists OrElse aFileInfo.Length = 0 Then
            MsgBox("No data to save. " & gstrAppPath & "\" & aKineticFileName & " does not exist or is empty.", MsgBoxStyle.Exclamation, "UnisSpec")
            Exit Sub
        End If

        Dim sd1 As New SaveFileDialog()
        sd1.InitialDirectory = gstrDefaultDataPath : sd1.FileName = aFileInfo.Name : sd1.Filter = "Kinetic Files (*.dat)|*.dat"
        If sd1.ShowDialog() = DialogResult.OK Then
        Else
            Exit Sub
        End If
        ' ".dat" is appended whenever the extension differs, so "run.txt" becomes "run.txt.dat".
        If System.IO.Path.GetExtension(sd1.FileName) <> ".dat" Then sd1.FileName = sd1.FileName & ".dat"

        Try
            ' The copy overwrites an existing target. Only after it succeeds is the working file
            ' closed and reopened with append False, which empties it. If the copy fails, the old
            ' writer stays open.
            File.Copy(gstrAppPath & "\" & aKineticFileName, sd1.FileName, True)
            aSW.Close()
            aSW = New StreamWriter(gstrAppPath & "\" & aKineticFileName, False, System.Text.Encoding.GetEncoding(1252))
        Catch ex As Exception
            aMsg = String.Format("SaveKineticData: Error saving file: {0} err={1}", sd1.FileName, ex.Message)
            DebugLogWriteLine(aMsg, ETrace.eBreif)
            aMsg = String.Format("Error saving file '{0}'. May be write protected or in use by another program.", sd1.FileName)
            MsgBox(aMsg, MsgBoxStyle.Exclamation, "UniSpec")
        End Try

        ' The chart marker is cleared and the chart redrawn whether or not the copy succeeded, but
        ' not when the dialog was cancelled.
        gMarkerToView = -1
        pbSpectraChart.Refresh() 'RefreshChart
    End Sub

    ''' <summary>
    ''' Reads six numbers from an ini value in the order SizeString writes them: top, left, height,
    ''' width, window state, and one more number that becomes the return value. SizeString writes
    ''' only five, so for its strings the sixth is missing and the return value is 0.
    ''' </summary>
    Function SetWindow(ByRef ItemValue As String, ByRef FormX As Form) As Short
        Dim Top As Integer
        Dim Left As Integer
        Dim Height As Integer
        Dim width As Integer
        Dim State, aPos As Short

        aPos = 1
        Top = CInt(GetNextNumber(ItemValue, aPos))
        Left = CInt(GetNextNumber(ItemValue, aPos))
        Height = CInt(GetNextNumber(ItemValue, aPos))
        width = CInt(GetNextNumber(ItemValue, aPos))
        State = CShort(GetNextNumber(ItemValue, aPos))
        SetWindow = CShort(GetNextNumber(ItemValue, aPos))

        ' The state is applied when it is 0 or 2 (FormWindowState Normal or Maximized) and differs
        ' from the form's current state; a minimized state of 1 is not applied.
        If FormX.WindowState <> State And (State = 0 Or State = 2) Then FormX.WindowState = CType(State, FormWindowState)

    End Function

    ''' <summary>
    ''' Opens the file dialog on the default data folder, filtered to .spu files. On OK the chosen
    ''' path becomes the file name of slot gnSPCNum, ready for ReadFile, and True is returned.
    ''' Cancel leaves the slot's name as it was and returns False.
    ''' </summary>
    Function ShowCMDDialog() As Boolean
        Dim OpenFileDialog1 As New OpenFileDialog()

        OpenFileDialog1.InitialDirectory = gstrDefaultDataPath : OpenFileDialog1.FileName = gstrDefaultDataFilename : OpenFileDialog1.Filter = "UniSpec Files (*.spu)|*.spu"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            gSpectra(gnSPCNum).FileName = OpenFileDialog1.FileName
            Return True
        End If
        Return False
    End Function

    Sub SizeForm(ByRef FormX As Form, ByRef FormDimX As FormSizeType)
        'read from INI file
        Dim height, width As Short
        ' The stored position and size are applied only when Top, Left_Pos, Height and Width are
        ' all nonzero, so a form stored at Top 0 or Left 0 keeps its current layout.
        If FormDimX.Top <> 0 And FormDimX.Left_Pos <> 0 And FormDimX.Height <> 0 And FormDimX.Width <> 0 Then
            FormX.Top = FormDimX.Top
            FormX.Left = FormDimX.Left_Pos
            width = FormDimX.Width
            height = FormDimX.Height

            FormX.Height = height
            FormX.Width = width
        End If
    End Sub

    ''' <summary>
    ''' Builds the "top left height width state " string, with a trailing space, that SetWindow
    ''' reads back. For a normal form at top 10 and left 20, 300 high and 400 wide, with ViewTrue
    ''' set, FormDim is updated and the result is "10 20 300 400 0 ".
    ''' </summary>
    Function SizeString(ByRef FormX As Form, ByRef FormDim As FormSizeType) As String
        Dim state As Short

        state = CShort(FormX.WindowState)
        ' A minimized form is recorded as state 0 and its position is not taken, so the stored
        ' layout stays as it was. A maximized form (state 2) keeps the layout stored before it was
        ' maximized. Values outside the Short range make CShort throw.
        If state = 1 Then 'minimized, don't change
            state = 0
        ElseIf FormDim.ViewTrue And state <> 2 Then 'not maximized
            FormDim.Top = CShort(FormX.Top)
            FormDim.Left_Pos = CShort(FormX.Left)
            FormDim.Height = CShort(FormX.Height)
            FormDim.Width = CShort(FormX.Width)
        End If
        SizeString = CleanInt(FormDim.Top) & " " & CleanInt(FormDim.Left_Pos) & " " & CleanInt(FormDim.Height) & " " & CleanInt(FormDim.Width) & " " & CleanInt(state) & " "

    End Function

    Sub SwitchForm(ByRef FormX As Form, ByRef FormY As Form)
        'close old form
        FormX.Close()
    End Sub

    ''' <summary>
    ''' Writes the ten header lines of a spectrum file for slot SPCNum, the same lines ReadHeader
    ''' reads back in order. The minimum and maximum data values and their wavelengths are found
    ''' first. Write errors are only logged, so a partly written header is not reported to the
    ''' caller.
    ''' </summary>
    Sub WriteHeader(ByRef SPCNum As Short, ByRef aSW As StreamWriter, ByRef astrComment As String)
        Dim str1, str2, str3 As String
        Dim K, maxLoc, minLoc As Short
        Dim Top As Single
        Dim BottomLimit As Single
        Dim TempDateString As String = DateString

        ' DateString gives month, day and year separated by dashes; replacing the third and sixth
        ' characters with slashes makes the Time line show mm/dd/yyyy.
        Mid(TempDateString, 3, 1) = "/"
        Mid(TempDateString, 6, 1) = "/"

        ' The scan starts from element 0, so maxLoc and minLoc stay 0 when the first point is the
        ' extreme. Because of the ElseIf, a point that raises the maximum is not also tested as a
        ' new minimum. With NumPoints 0, both limits stay at element 0.
        BottomLimit = gDataArray(SPCNum, 0)
        Top = gDataArray(SPCNum, 0)
        For K = 0 To gSpectra(SPCNum).NumPoints - 1
            If gDataArray(SPCNum, K) > Top Then
                Top = gDataArray(SPCNum, K)
                maxLoc = K
            ElseIf gDataArray(SPCNum, K) < BottomLimit Then
                BottomLimit = gDataArray(SPCNum, K)
                minLoc = K
            End If
        Next K

        ' The unit is chosen from the second wavelength: below 5000 it is "nm", otherwise "-cm".
        If gWaveArray(SPCNum, 1) < 5000 Then
            str1 = "nm"
        Else
            str1 = "-cm"
        End If

        ' Adding 0.05 and cutting Str's text one digit after the period rounds the wavelength to
        ' one decimal: 652.37 gives " 652.42", which is cut to " 652.4" before the unit is
        ' appended. The leading space from Str stays.
        str2 = Str(gWaveArray(SPCNum, minLoc) + 0.05)
        str2 = Left(str2, InStr(str2, ".") + 1) & str1

        str3 = Str(gWaveArray(SPCNum, maxLoc) + 0.05)
        str3 = Left(str3, InStr(str3, ".") + 1) & str1

        Try
            ' Each header line is wrapped in double quotes, which the Parse routines trim off. The
            ' Limits line puts " -" between its two values, the dash ParseLimits splits on. The
            ' Minimum and Maximum lines put the unit right after the wavelength, so ParseMinimum
            ' and ParseMaximum find the value after the "m".
            aSW.WriteLine("""File:       " & gSpectra(SPCNum).FileName & """")
            aSW.WriteLine("""Remarks:    SW=UniWin Version=3.0 Comment=" & astrComment & """")
            aSW.WriteLine("""Time:       " & Left(TempDateString, 10) & "  " & TimeString & """") 'time
            aSW.WriteLine("""Limits:    " & Str(gSpectra(SPCNum).MinX) & " -" & Str(gSpectra(SPCNum).MaxX) & """")
            aSW.WriteLine("""Environment:  BattV=" & gVoltage.ToString("#.##") & """") 'Voltage
            aSW.WriteLine("""Minimum:   " & str2 & " " & Str(BottomLimit) & """")
            aSW.WriteLine("""Maximum:   " & str3 & " " & Str(Top) & """")
            aSW.WriteLine("""Integration:" & Str(gSpectra(SPCNum).IntegrationTime) & " ms""")
            ' The number of scans written is the global gNumToAverage, not a value stored with the
            ' slot.
            aSW.WriteLine("""Number Scans:" & Str(gNumToAverage) & """")
            aSW.WriteLine() 'field for user remarks
        Catch ex As Exception
            DebugLogWriteLine("Error writing INI header: " & ex.ToString, ETrace.eBreif)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current settings to the ini file in gstrAppPath, overwriting it, using the keys
    ''' ReadIni recognises. Section lines such as "[Index]" have no "=" and are skipped when read
    ''' back. Number Of Bands is written before the band lines because ReadIni resizes and clears
    ''' the band arrays on that key.
    ''' </summary>
    Sub WriteIni()
        Dim I As Short
        Dim NumPathsToWrite As Short
        Dim SW As StreamWriter = Nothing
        Try
            ' The file name is joined with or without a backslash depending on how gstrAppPath
            ' ends.
            If Right(gstrAppPath, 1) = "\" Then
                SW = New StreamWriter(gstrAppPath & "UnispecIni.ini", False, System.Text.Encoding.GetEncoding(1252))
            Else
                SW = New StreamWriter(gstrAppPath & "\UnispecIni.ini", False, System.Text.Encoding.GetEncoding(1252))
            End If

            SW.WriteLine("[Windows]")
            SW.WriteLine()
            SW.WriteLine("[Index]")
            SW.WriteLine("Number Of Bands=" & CleanInt(gIndexVal.NumBands))

            ' Band keys are numbered from 1 while the arrays are indexed from 0, matching
            ' ReadIni's K - 1.
            For I = 0 To gIndexVal.NumBands - 1
                SW.WriteLine("Band Start " & CleanInt(CShort(I + 1)) & "=" & CleanSingle(gBandStartArray(I))) 'bandstart
                SW.WriteLine("Band End " & CleanInt(CShort(I + 1)) & "=" & CleanSingle(gBandEndArray(I))) 'bandend
            Next I

            SW.WriteLine("Ratio Use Average=" & CleanInt(gUseAverage(gkRatioIndex)))
            SW.WriteLine("NormDiff Use Average=" & CleanInt(gUseAverage(gkNormDiffIndex)))
            SW.WriteLine("Experimental Use Average=" & CleanInt(gUseAverage(gkExperimentalIndex)))
            SW.WriteLine("Ratio Numerator=" & CleanInt(gIndexVal.RatioNumerator)) 'ndi
            SW.WriteLine("Ratio Denomintor=" & CleanInt(gIndexVal.RatioDenominator)) 'ndi
            SW.WriteLine("Norm. Diff. X=" & CleanInt(gIndexVal.NormDiffX)) 'ndi
            SW.WriteLine("Norm. Diff. Y=" & CleanInt(gIndexVal.NormDiffY)) 'ndi

            SW.WriteLine("Exp. Band 1=" & CleanInt(gIndexVal.Band1)) 'expression
            SW.WriteLine("Exp. Band 2=" & CleanInt(gIndexVal.Band2)) 'expression
            SW.WriteLine("Exp. Band 3=" & CleanInt(gIndexVal.Band3)) 'expression
            SW.WriteLine("Exp. Band 4=" & CleanInt(gIndexVal.Band4)) 'expression
            SW.WriteLine("Exp. Op 1=" & CleanInt(gIndexVal.Op1)) 'expression
            SW.WriteLine("Exp. Op 2=" & CleanInt(gIndexVal.Op2)) 'expression
            SW.WriteLine("Exp. Op 3=" & CleanInt(gIndexVal.Op3)) 'expression

            SW.WriteLine("Derivative=" & CleanInt(gIndexVal.Derivative)) 'derivative
            SW.WriteLine("Integral=" & CleanInt(gIndexVal.Integral)) 'integral
            SW.WriteLine("Average=" & CleanInt(gIndexVal.Average)) 'average
            ' Menu states are written as CShort of the Checked Boolean, -1 for True and 0 for
            ' False; ReadIni turns any nonzero value back into True.
            SW.WriteLine("Time Stamp Active=" & CleanInt(CShort(MDIForm1.DefInstance.miViewTS.Checked)))
            SW.WriteLine("Ratio Active=" & CleanInt(CShort(MDIForm1.DefInstance.miCalcRatio.Checked)))
            SW.WriteLine("Norm Diff Active=" & CleanInt(CShort(MDIForm1.DefInstance.miCalcNDI.Checked)))
            SW.WriteLine("Experimental Active=" & CleanInt(CShort(MDIForm1.DefInstance.miCalcExper.Checked)))
            SW.WriteLine("Derivative Active=" & CleanInt(CShort(MDIForm1.DefInstance.miCalcDeriv.Checked)))
            SW.WriteLine("Integral Active=" & CleanInt(CShort(MDIForm1.DefInstance.miCalcIntegral.Checked)))
            SW.WriteLine("Average Active=" & CleanInt(CShort(MDIForm1.DefInstance.miCalcAverage.Checked)))
            SW.WriteLine("Diagnostics Active=" & CleanInt(CShort(MDIForm1.DefInstance.miCalcDiag.Checked)))

            SW.WriteLine()
            SW.WriteLine("[Acquisition]")
            ' Eight values per line, separated by spaces, the layout GetNextNumber and
            ' GetMinMaxValuesFromString read back. Negative values such as -1 keep their sign,
            ' since GetNextNumber accepts the minus sign.
            SW.WriteLine("Auto Scale On=" & CleanInt(gAutoScaleOnArray(0)) & " " & CleanInt(gAutoScaleOnArray(1)) & " " & _
                         CleanInt(gAutoScaleOnArray(2)) & " " & CleanInt(gAutoScaleOnArray(3)) & " " & CleanInt(gAutoScaleOnArray(4)) & " " & _
                         CleanInt(gAutoScaleOnArray(5)) & " " & CleanInt(gAutoScaleOnArray(6)) & " " & CleanInt(gAutoScaleOnArray(7)))
            SW.WriteLine("Min Grid Value=" & CleanSingle(gManScaleMinYArray(0)) & " " & CleanSingle(gManScaleMinYArray(1)) & " " & _
                         CleanSingle(gManScaleMinYArray(2)) & " " & CleanSingle(gManScaleMinYArray(3)) & " " & _
                         CleanSingle(gManScaleMinYArray(4)) & " " & CleanSingle(gManScaleMinYArray(5)) & " " & _
                         CleanSingle(gManScaleMinYArray(6)) & " " & CleanSingle(gManScaleMinYArray(7)))
            SW.WriteLine("Max Grid Value=" & CleanSingle(gManScaleMaxYArray(0)) & " " & CleanSingle(gManScaleMaxYArray(1)) & " " & _
                         CleanSingle(gManScaleMaxYArray(2)) & " " & CleanSingle(gManScaleMaxYArray(3)) & " " & _
                         CleanSingle(gManScaleMaxYArray(4)) & " " & CleanSingle(gManScaleMaxYArray(5)) & " " & _
                         CleanSingle(gManScaleMaxYArray(6)) & " " & CleanSingle(gManScaleMaxYArray(7)))
            SW.WriteLine("Integration Time=" & LTrim(Str(gIntegTime))) 'integration
            SW.WriteLine("Number to Average=" & CleanInt(gNumToAverage)) 'average
            SW.WriteLine("View Reflectance=" & CleanInt(gViewReflectanceOn)) 'reflectance
            SW.WriteLine("Dark Correction=" & CleanInt(gDarkCorrectionOn))
            SW.WriteLine("Reference On=" & gReferenceFileOn) 'reference on
            SW.WriteLine("Reference File Name=" & gstrReferenceFileName) 'reference file
            SW.WriteLine("Default Path=" & gstrDefaultDataPath) 'def path
            ' Paths collect in gPathArrayList, and only the first five are written, as Default
            ' Path1 to Default Path5.
            NumPathsToWrite = CShort(gPathArrayList.Count)
            If NumPathsToWrite > 0 Then
                If NumPathsToWrite > 5 Then NumPathsToWrite = 5
                For I = 1 To NumPathsToWrite
                    SW.WriteLine("Default Path" & I & "=" & gPathArrayList(I - 1))
                Next I
            End If
            SW.WriteLine("LargeScreen=" & gLargeScreen) 'large screen
            SW.WriteLine("Cal Coeff A=" & CleanDouble(gCoeffA))
            SW.WriteLine("Cal Coeff B=" & CleanDouble(gCoeffB))
            SW.WriteLine("Cal Coeff C=" & CleanDouble(gCoeffC))
            SW.WriteLine("Auto Scan Delay=" & CleanSingle(gAutoScanDelay))
            ' Auto Save On is written as 0 whatever the current setting, so the next start reads
            ' auto save as off.
            SW.WriteLine("Auto Save On=" & CleanInt(0))
            SW.WriteLine("User Supplied Name=" & CleanInt(gUserSuppliedName))
            SW.WriteLine("Auto Save Name=" & gAutoSaveNamePrefix)
            SW.WriteLine("Beep On=" & CleanInt(gBeepOn)) 'beep on
            SW.WriteLine("Serialport=" & CleanInt(gnPort))
            ' MaxComPort is written only when it is positive; otherwise the key is left out, and
            ' ReadIni leaves gMaxComPort unchanged.
            If gMaxComPort > 0 Then SW.WriteLine("MaxComPort=" & CleanInt(gMaxComPort))
            SW.WriteLine()
            SW.WriteLine("[Colors]")
            SW.WriteLine("Text Color=" & gColorOf.Text)
            SW.WriteLine("Chart Color=" & gColorOf.CHART_Lines)
            SW.WriteLine("Curve Color=" & gColorOf.Curve)

            SW.WriteLine()
            SW.WriteLine("[Debug]")
            SW.WriteLine("DebugLog Level=" & CStr(gDebugLogLevel))
            SW.WriteLine("DebugLog Overwrite=" & gnDebugLogOverwrite)
            SW.WriteLine("MaxScanAttempts=" & gScanRetryMax)

        Catch ex As Exception
            Dim aMsg As String = String.Format("Error writing ini file. Err={0}", Err.Description)
            MsgBox(aMsg, MsgBoxStyle.Exclamation, "UniSpec")
            DebugLogWriteLine(aMsg, ETrace.eBreif)
        Finally
            Try
                If SW IsNot Nothing Then SW.Close()
            Catch ex As Exception
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Writes aMsg to the open debug log when its level is at or below gDebugLogLevel, flushing
    ''' after each line. Without a log writer the call does nothing. The first exception sets a
    ''' Static flag that turns off all later writes for the rest of the run, so logging errors are
    ''' not passed to callers.
    ''' </summary>
    Sub DebugLogWriteLine(aMsg As String, Optional ByVal aLevel As ETrace = ETrace.eNone)
        Static DebugLogWriteErrorReported As Boolean = False
        If Not DebugLogWriteErrorReported Then
            Try
                If Not IsNothing(gswDebugLog) AndAlso aLevel <= gDebugLogLevel Then
                    gswDebugLog.WriteLine(aMsg)
                    gswDebugLog.Flush()
                End If
            Catch ex As Exception
                DebugLogWriteErrorReported = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Follows the same rules as DebugLogWriteLine with its own Static error flag, but prefixes
    ''' each line with the local time and the tick count since gStartTickCount, as in "yyyy/MM/dd
    ''' HH:mm:ss(1234)  message".
    ''' </summary>
    Sub DebugLogWriteLineTS(aMsg As String, Optional ByVal aLevel As ETrace = ETrace.eNone)
        Dim aTS As String

        ' The tick difference, in milliseconds since gStartTickCount, is taken before the level
        ' check, so it reflects the moment of the call.
        Dim aDeltaTick As Integer = Environment.TickCount - gStartTickCount
        Static DebugLogWriteTSErrorReported As Boolean = False
        If Not DebugLogWriteTSErrorReported Then
            Try
                If Not IsNothing(gswDebugLog) AndAlso aLevel <= gDebugLogLevel Then
                    Dim aTod As String = Format(Now, "yyyy/MM/dd HH:mm:ss")
                    aTS = String.Format("{0}({1})  {2}", aTod, aDeltaTick, aMsg)
                    gswDebugLog.WriteLine(aTS)
                    gswDebugLog.Flush()
                End If
            Catch ex As Exception
                DebugLogWriteTSErrorReported = True
            End Try
        End If
    End Sub

End Module
