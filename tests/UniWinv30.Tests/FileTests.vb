''' <summary>
''' The File menu's jobs on small .spu files.
''' </summary>
<Collection("Program")>
Public Class FileTests
    Inherits ProgramTest

    Public Sub New(ByVal aFixture As ProgramFixture)
        MyBase.New(aFixture)
    End Sub

    ''' <summary>
    ''' Answers the next file dialog with aFile, then reads it with File - Read Data.
    ''' </summary>
    Private Sub ReadData(ByVal aFile As String)
        P.AnswerFile(aFile)
        P.UI(Sub() Main.miReadData.PerformClick())
    End Sub

    ''' <summary>
    ''' The file is saved on a system whose decimal separator is a comma.
    ''' </summary>
    <Fact>
    Public Sub ReadDataShowsTheFileAndSaveDataWritesItBackTheSame()
        ' Point 3 of a ramp from 100.5 in steps of 5 is 100.5 + 3 × 5 = 115.5; the reference ramp
        ' stays at 200.
        ReadData(P.WriteSpu("read.spu", Ramp(100.5, 5), Ramp(200, 0)))
        Assert.Equal(20S, gSpectra(0).NumPoints)
        Assert.Equal(115.5F, gDataArray(0, 3))
        Assert.Equal(200.0F, gRefArray(0, 3))
        Assert.Equal(590.0F, gSpectra(0).MaxX)
        Assert.True(gShowSpectra)
        Dim Saved As String = Path.Combine(P.Dir, "saved.spu")
        P.AnswerFile(Saved)
        P.UI(Sub()
                 Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                 ' Saving under German culture, whose decimal separator is a comma, must still
                 ' write a file that reads back as 115.5.
                 Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                 Try
                     Main.miSaveData.PerformClick()
                 Finally
                     Threading.Thread.CurrentThread.CurrentCulture = Culture
                 End Try
             End Sub)
        ' This is cleared so that only reading the saved file can bring the value back.
        gDataArray(0, 3) = 0
        ReadData(Saved)
        Assert.Equal(20S, gSpectra(0).NumPoints)
        Assert.Equal(115.5F, gDataArray(0, 3))
        Assert.Equal(200.0F, gRefArray(0, 19))
    End Sub

    <Fact>
    Public Sub ReadDataOfAFileWithoutRowsSaysNoDataFound()
        ReadData(P.WriteSpu("empty.spu", New Single() {}, New Single() {}))
        Assert.False(gShowSpectra)
        Assert.Equal("No data found in file.", gstrUserMsg)
    End Sub

    <Fact>
    Public Sub ReadAndOverlayAddsTheFileAsTheNextOverlay()
        ReadData(P.WriteSpu("first.spu", Ramp(100, 5), Ramp(200, 0)))
        ' The second file goes to slot Min(gNumOverlays, gkMaxNumOverlays), here 1, and becomes
        ' the shown chart. Its point 3 is 300 + 3 × 1 = 303, while slot 0 keeps 100 + 3 × 5 = 115.
        P.AnswerFile(P.WriteSpu("second.spu", Ramp(300, 1), Ramp(200, 0)))
        P.UI(Sub() Main.miReadOverlay.PerformClick())
        Assert.Equal(2S, gNumOverlays)
        Assert.Equal(1, gnMainViewSpectraNumber)
        Assert.Equal(303.0F, gDataArray(1, 3))
        Assert.Equal(115.0F, gDataArray(0, 3))
    End Sub
End Class
