''' <summary>
''' File - Process Data: math on two files, averages and the derivative.
''' </summary>
<Collection("Program")>
Public Class ProcessTests
    Inherits ProgramTest

    Public Sub New(ByVal aFixture As ProgramFixture)
        MyBase.New(aFixture)
    End Sub

    ''' <summary>
    ''' File1 holds 100, 105 ... over reference 200; File2 holds 10, 11 ... over reference 50.
    ''' </summary>
    Private Sub TwoFileMath(ByVal aFile1Type As Func(Of BiFileMathDlg, RadioButton), ByVal aFile2Type As Func(Of BiFileMathDlg, RadioButton), ByVal aButton As Func(Of BiFileMathDlg, Button))
        ' File1 holds 100 + 5i over reference 200 and File2 holds 10 + i over reference 50, so at
        ' point 3 the tests see value 115 (reflectance 0.575) and value 13 (reflectance 0.26).
        Dim File1 As String = P.WriteSpu("one.spu", Ramp(100, 5), Ramp(200, 0))
        Dim File2 As String = P.WriteSpu("two.spu", Ramp(10, 1), Ramp(50, 0))
        ' The answer is queued before the menu click because the dialog is modal; the fixture's
        ' timer fills it in once it is visible.
        P.Answer(Of BiFileMathDlg)(Sub(d)
                                       d.tbFile1.Text = File1
                                       d.tbFile2.Text = File2
                                       aFile1Type(d).Checked = True
                                       aFile2Type(d).Checked = True
                                       aButton(d).PerformClick()
                                   End Sub)
        ' Invoke blocks until the click handler returns, which includes the modal dialog, so the
        ' result is in place when the asserts run.
        P.UI(Sub() Main.miPDataAdd.PerformClick())
        ' The result replaces spectrum 0 and keeps all 20 points of the input files.
        Assert.Equal(0, gnMainViewSpectraNumber)
        Assert.Equal(20S, gSpectra(0).NumPoints)
    End Sub

    <Fact>
    Public Sub AddTwoRawFilesAddsTheirValues()
        TwoFileMath(Function(d) d.rbFile1Raw, Function(d) d.rbFile2Raw, Function(d) d.btnMath2Add)
        ' Raw plus raw at point 3: 115 + 13 = 128.
        Assert.Equal(115.0F + 13.0F, gDataArray(0, 3))
        Assert.Equal(EUniSpecMath.eAdd, gMathOp)
    End Sub

    <Fact>
    Public Sub DivideReflectanceByRawDividesTheFirstByItsReferenceFirst()
        TwoFileMath(Function(d) d.rbFile1Reflectance, Function(d) d.rbFile2Raw, Function(d) d.btnMath2Devide)
        ' Reflectance is taken first (115 / 200 = 0.575) and then divided by the raw 13, giving
        ' about 0.04423, compared to 5 decimals.
        Assert.Equal(115.0F / 200.0F / 13.0F, gDataArray(0, 3), 5)
    End Sub

    <Fact>
    Public Sub DivideReflectanceByReferenceDividesTheFirstsReflectanceByTheSecondsReference()
        TwoFileMath(Function(d) d.rbFile1Reflectance, Function(d) d.rbFile2Reference, Function(d) d.btnMath2Devide)
        ' 0.575 divided by File2's constant reference 50 gives 0.0115.
        Assert.Equal(115.0F / 200.0F / 50.0F, gDataArray(0, 3), 5)
    End Sub

    <Fact>
    Public Sub SubtractTwoReferenceFilesSubtractsTheReferences()
        TwoFileMath(Function(d) d.rbFile1Reference, Function(d) d.rbFile2Reference, Function(d) d.btnMath2Subtract)
        ' Both references are constant, so every point is 200 - 50 = 150.
        Assert.Equal(150.0F, gDataArray(0, 3))
    End Sub

    <Fact>
    Public Sub TransformTakesTheCoefficientsOfTheTransformDialog()
        Dim Warned As Boolean = False
        ' This answer closes the message box raised for the non-numeric coefficient and records
        ' that it appeared.
        P.Answer(Function(f) f.GetType().Name.Contains("MessageBox"), Sub(f)
                                                                          Warned = True
                                                                          f.Close()
                                                                      End Sub)
        P.Answer(Of TransDlgForm)(Sub(d)
                                      ' ValidateChildren runs the dialog's validation on "two",
                                      ' which is expected to raise the message box before the
                                      ' valid value 2 is entered.
                                      d.ABox.Text = "two"
                                      d.ValidateChildren()
                                      d.ABox.Text = "2"
                                      d.BBox.Text = "0"
                                      d.CBox.Text = "1"
                                      d.btnOK.PerformClick()
                                  End Sub)
        ' The transform dialog answer is already queued, so it opens during the math and A=2, B=0,
        ' C=1 on raw File1 gives 2 * 115 + 1 = 231.
        TwoFileMath(Function(d) d.rbFile1Raw, Function(d) d.rbFile2Raw, Function(d) d.btnMath2Trans)
        Assert.True(Warned)
        Assert.Equal(2 * 115.0F + 1, gDataArray(0, 3))
    End Sub

    <Fact>
    Public Sub TransformOfReferenceAndReflectanceTakesTheFirstsReference()
        P.Answer(Of TransDlgForm)(Sub(d)
                                      d.ABox.Text = "2"
                                      d.BBox.Text = "10"
                                      d.CBox.Text = "0"
                                      d.btnOK.PerformClick()
                                  End Sub)
        TwoFileMath(Function(d) d.rbFile1Reference, Function(d) d.rbFile2Reflectance, Function(d) d.btnMath2Trans)
        ' 2 * 200 + 10 * (13 / 50) = 400 + 2.6 = 402.6: A scales File1's reference and B scales
        ' File2's reflectance.
        Assert.Equal(2 * 200.0F + 10 * 13.0F / 50.0F, gDataArray(0, 3), 4)
    End Sub

    Private Sub AverageFiles(ByVal aStdError As Boolean)
        ' Both files use reference 200, so at point 3 the reflectances are 115 / 200 = 0.575 and
        ' 315 / 200 = 1.575.
        Dim Files() As String = {P.WriteSpu("a.spu", Ramp(100, 5), Ramp(200, 0)), P.WriteSpu("b.spu", Ramp(300, 5), Ramp(200, 0))}
        P.Answer(Of MultiFileMathDlg)(Sub(d)
                                          d.lbMFiles.Items.Clear()
                                          d.lbMFiles.Items.AddRange(Files)
                                          d.chkbxStdError.Checked = aStdError
                                          d.btnMFileOk.PerformClick()
                                      End Sub)
        P.UI(Sub() Main.miPDataAverage.PerformClick())
    End Sub

    <Fact>
    Public Sub AverageFilesAveragesTheReflectances()
        AverageFiles(False)
        ' The mean at point 3 is (0.575 + 1.575) / 2 = 1.075, drawn as a single overlay.
        Assert.Equal((115.0F + 315.0F) / 200 / 2, gDataArray(0, 3), 5)
        Assert.Equal(1S, gNumOverlays)
    End Sub

    <Fact>
    Public Sub AverageFilesWithStandardErrorDrawsMeanPlusAndMinusTheDeviation()
        AverageFiles(True)
        Dim Mean As Single = (115.0F + 315.0F) / 200 / 2
        ' With standard error on, the mean moves to overlay 2, and overlays 0 and 1 hold the upper
        ' and lower bounds.
        Assert.Equal(Mean, gDataArray(2, 3), 4)
        ' The two reflectances differ by exactly 1, so each lies 0.5 from the mean; (0.25 + 0.25)
        ' / (2 - 1) = 0.5 gives a deviation of sqrt(0.5), about 0.7071.
        Assert.Equal(Mean + Math.Sqrt(0.5), gDataArray(0, 3), 4)
        Assert.Equal(Mean - Math.Sqrt(0.5), gDataArray(1, 3), 4)
        Assert.Equal(3S, gNumOverlays)
        Assert.Equal(20S, gSpectra(1).NumPoints)
        Assert.Equal(20S, gSpectra(2).NumPoints)
    End Sub

    <Fact>
    Public Sub DerivativeOfScanIsAutoSavedUnderTheNextAutoSaveName()
        ' The file answer is queued first, so the open dialog of Read Data receives this path.
        P.AnswerFile(P.WriteSpu("slope.spu", Ramp(100, 5), Ramp(200, 0)))
        P.UI(Sub() Main.miReadData.PerformClick())
        WithAutoSaveSeries("deriv", Sub() P.UI(Sub() Main.miPDataDerivative.PerformClick()))
        ' The value rises 5 per 10 nm step, so the slope at point 10 is 0.5.
        Assert.Equal(0.5F, gDataArray(0, 10), 4)
        ' The series index starts at 0, so the first auto save is named deriv00001.spu.
        Dim Saved() As String = File.ReadAllLines(Path.Combine(gstrDefaultDataPath, "deriv00001.spu"))
        ' 10 header lines (nine quoted lines and a blank line) plus 20 data lines.
        Assert.Equal(10 + 20, Saved.Length)
    End Sub

    <Fact>
    Public Sub DerivativeOfANewScanInTheReflectanceViewIsTheFirstOfThatScan()
        P.UI(Sub() Main.miReferenceScan.PerformClick())
        P.UI(Sub() Main.miNextScan.PerformClick())
        P.UI(Sub() Main.miPDataDerivative.PerformClick())
        P.UI(Sub() Main.miNextScan.PerformClick())
        P.UI(Sub() Main.miViewReflectance.PerformClick())
        P.UI(Sub() Main.miPDataDerivative.PerformClick())
        ' The derivative count is 1 again because a new scan came after the first derivative.
        Assert.Equal(1S, gDerivnumber)
        Assert.InRange(gDataArray(0, 100), -0.01F, 0.01F)
    End Sub
End Class
