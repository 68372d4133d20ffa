''' <summary>
''' The Index menu: band and kinetic definitions, the seven indices, their kinetics views and files.
''' </summary>
<Collection("Program")>
Public Class IndexTests
    Inherits ProgramTest

    Public Sub New(ByVal aFixture As ProgramFixture)
        MyBase.New(aFixture)
    End Sub

    ''' <summary>
    ''' Band 1 is 450-500 nm and band 2 600-650 nm; every index uses one or both.
    ''' </summary>
    Private Sub DefineBandsAndIndices()
        ' Each band's start and end are typed after selecting it in cbxBands, so the text boxes
        ' edit the selected band.
        P.Answer(Of BandDefsForm)(Sub(d)
                                      d.tbNumBands.Text = "2"
                                      d.cbxBands.SelectedIndex = 0
                                      d.tbBandStart.Text = "450"
                                      d.tbBandEnd.Text = "500"
                                      d.cbxBands.SelectedIndex = 1
                                      d.tbBandStart.Text = "600"
                                      d.tbBandEnd.Text = "650"
                                      d.DialogResult = DialogResult.OK
                                  End Sub)
        P.UI(Sub() Main.miBandDefs.PerformClick())
        ' In these combo boxes item n stands for band n, so numerators and first operands take
        ' band 1 and denominators band 2. Operator indices are stored as they are, as the ini
        ' check for Exp. Op 1=3 shows.
        P.Answer(Of KinTabDlg)(Sub(d)
                                   For Each Box As ComboBox In {d.cbRatioNum, d.cbNdX, d.cbB1, d.cbB3, d.cbDerivative, d.cbIntegral}
                                       Box.SelectedIndex = 1
                                   Next
                                   For Each Box As ComboBox In {d.cbRationDenum, d.cbNdY, d.cbB2, d.cbB4, d.cbAverage}
                                       Box.SelectedIndex = 2
                                   Next
                                   d.cbOp1.SelectedIndex = 3
                                   d.cbOp2.SelectedIndex = 0
                                   d.cbOp3.SelectedIndex = 3
                                   d.btnOK.PerformClick()
                               End Sub)
        P.UI(Sub() Main.miTabKinetics.PerformClick())
    End Sub

    <Fact>
    Public Sub BandAndKineticDefinitionsAreKeptInTheIni()
        DefineBandsAndIndices()
        ' gBandStartArray counts from 0, so element 1 is the second band, 600 nm.
        Assert.Equal(2S, gIndexVal.NumBands)
        Assert.Equal(600.0F, gBandStartArray(1))
        Assert.Equal(1S, gIndexVal.RatioNumerator)
        Assert.Equal(2S, gIndexVal.RatioDenominator)
        Dim Ini As String = File.ReadAllText(Path.Combine(P.Dir, "UnispecIni.ini"))
        Assert.Contains("Band End 2=650", Ini)
        Assert.Contains("Ratio Denomintor=2", Ini)
        Assert.Contains("Exp. Op 1=3", Ini)
    End Sub

    <Fact>
    Public Sub EachIndexGetsAValuePerSavedScanItsKineticsViewAndItsSavedFile()
        DefineBandsAndIndices()
        Dim Calculate() As MenuItem = {Main.miCalcRatio, Main.miCalcNDI, Main.miCalcExper, Main.miCalcDeriv, Main.miCalcIntegral, Main.miCalcAverage, Main.miCalcDiag}
        Dim Views() As MenuItem = {Main.miViewRatio, Main.miViewNDI, Main.miViewExper, Main.miViewDeriv, Main.miViewIntegral, Main.miViewAverage, Main.miViewDiag}
        Dim Saves() As MenuItem = {Main.miSaveRatio, Main.miSaveNDI, Main.miSaveExper, Main.miSaveDeriv, Main.miSaveIntegral, Main.miSaveAverage, Main.miSaveDiag}
        Dim Before(6) As Short
        For i As Integer = 0 To 6
            Dim Item As MenuItem = Calculate(i)
            ' A click toggles the item, so it is clicked only when it is off. Slot 10 + i holds
            ' index i's kinetics points before the scans.
            If Not Item.Checked Then P.UI(Sub() Item.PerformClick())
            Assert.True(Item.Checked)
            Before(i) = gSpectra(10 + i).NumPoints
        Next
        ' Each of the two scans adds one point to every checked index's kinetics.
        WithAutoSaveSeries("index", Sub()
                                        P.UI(Sub() Main.miNextScan.PerformClick())
                                        P.UI(Sub() Main.miNextScan.PerformClick())
                                    End Sub)
        Assert.InRange(gIndexVal.Ratio, 0.1F, 0.99F)
        Assert.InRange(gIndexVal.NormDiff, -0.99F, -0.01F)
        For i As Integer = 0 To 6
            ' Each kinetics slot gains the two points but holds at most 200.
            Assert.Equal(Math.Min(200, Before(i) + 2), CInt(gSpectra(10 + i).NumPoints))
            Dim View As MenuItem = Views(i)
            P.UI(Sub() View.PerformClick())
            Assert.Equal(10 + i, gnMainViewSpectraNumber)
            Assert.True(View.Checked)
            Dim Dat As String = Path.Combine(P.Dir, "index" & i & ".dat")
            P.AnswerFile(Dat)
            Dim Save As MenuItem = Saves(i)
            P.UI(Sub() Save.PerformClick())
            ' The saved index file has two lines and names a Secs column.
            Assert.Equal(2, File.ReadAllLines(Dat).Length)
            Assert.Contains(" Secs  ", File.ReadAllText(Dat))
        Next
        ' None of the views drawn above may have written a Paint: line to the debug log.
        Assert.DoesNotContain("Paint:", P.DebugLog())
        P.UI(Sub() Main.miViewRaw.PerformClick())
        ' Back on the raw view, the chart starts again from slot 0.
        Assert.Equal(0S, gStartSPCNum)
    End Sub

    <Fact>
    Public Sub FewerBandsWhileARemovedBandIsSelectedKeepsTheOthers()
        ' An exception from shrinking the band count while band 4 is selected is kept here and
        ' asserted after the dialog closes.
        Dim Err As Exception = Nothing
        P.Answer(Of BandDefsForm)(Sub(d)
                                      Try
                                          ' Band 4, at index 3, is selected and then removed by
                                          ' lowering the count to 3.
                                          d.tbNumBands.Text = "4"
                                          d.cbxBands.SelectedIndex = 3
                                          d.tbNumBands.Text = "3"
                                      Catch ex As Exception
                                          Err = ex
                                      End Try
                                      d.DialogResult = DialogResult.OK
                                  End Sub)
        P.UI(Sub() Main.miBandDefs.PerformClick())
        Assert.Null(Err)
        Assert.Equal(3S, gIndexVal.NumBands)
        Assert.Contains("Number Of Bands=3", File.ReadAllText(Path.Combine(P.Dir, "UnispecIni.ini")))
    End Sub

    <Fact>
    Public Sub ZeroBandsEmptyTheListAndAreSavedAsZero()
        Dim Items As Integer = -1
        P.Answer(Of BandDefsForm)(Sub(d)
                                      d.tbNumBands.Text = "2"
                                      d.tbNumBands.Text = "0"
                                      ' The count is read while the dialog is still open, after
                                      ' the number of bands went from 2 to 0.
                                      Items = d.cbxBands.Items.Count
                                      d.DialogResult = DialogResult.OK
                                  End Sub)
        P.UI(Sub() Main.miBandDefs.PerformClick())
        Assert.Equal(0, Items)
        Assert.Equal(0S, gIndexVal.NumBands)
        Assert.Contains("Number Of Bands=0", File.ReadAllText(Path.Combine(P.Dir, "UnispecIni.ini")))
    End Sub

    <Fact>
    Public Sub AKineticsViewWithManualScalingTakesItsOwnLimits()
        DefineBandsAndIndices()
        If Not Main.miCalcRatio.Checked Then P.UI(Sub() Main.miCalcRatio.PerformClick())
        ' These two scans give the ratio kinetics points to draw.
        P.UI(Sub() Main.miNextScan.PerformClick())
        P.UI(Sub() Main.miNextScan.PerformClick())
        ' View entry 1 with Y scale type 1 gives that view manual limits of 0.5 to 2.
        P.Answer(Of MeasurePrefsDlg)(Sub(d)
                                         d.cbxView.SelectedIndex = 1
                                         d.cbxYScaleType.SelectedIndex = 1
                                         d.tbMinY.Text = "0.5"
                                         d.tbMaxY.Text = "2"
                                         d.DialogResult = DialogResult.OK
                                     End Sub)
        P.UI(Sub() Main.miMeasurePrefs.PerformClick())
        Try
            P.UI(Sub() Main.miViewRatio.PerformClick())
            Assert.Equal(0.5F, gSpectra(10).GridMinY)
            Assert.Equal(2.0F, gSpectra(10).GridMaxY)
        Finally
            ' -1 turns auto scaling back on for view entry 1 so that later tests draw with
            ' automatic limits.
            gAutoScaleOnArray(1) = -1
            P.UI(Sub() Main.miViewRaw.PerformClick())
        End Try
    End Sub

    <Fact>
    Public Sub CalculateRatioWithoutItsBandsSaysToSpecifyThem()
        Dim Numerator As Short = gIndexVal.RatioNumerator
        ' Numerator 0 leaves Ratio without a band; the Finally restores the old one.
        gIndexVal.RatioNumerator = 0
        ' This makes sure the click below is an attempt to turn Ratio on.
        If Main.miCalcRatio.Checked Then P.UI(Sub() Main.miCalcRatio.PerformClick())
        ' The warning box that comes up is closed so the click returns.
        P.Answer(Function(f) f.GetType().Name.Contains("MessageBox"), Sub(f) f.Close())
        Try
            P.UI(Sub() Main.miCalcRatio.PerformClick())
            ' Without its bands, the Ratio item stays unchecked.
            Assert.False(Main.miCalcRatio.Checked)
        Finally
            gIndexVal.RatioNumerator = Numerator
        End Try
    End Sub
End Class
