''' <summary>
''' Checks the state left by the fixture's first start: OK in System Parameters wrote the ini with
''' coefficient A and port 2, and the main window is shown.
''' </summary>
<Collection("Program")>
Public Class StartTests
    Inherits ProgramTest

    Public Sub New(ByVal aFixture As ProgramFixture)
        MyBase.New(aFixture)
    End Sub

    <Fact>
    Public Sub FirstStartOkInSystemParametersWritesTheIniWithThePortFromTheList()
        Dim Ini As String = File.ReadAllText(Path.Combine(P.Dir, "UnispecIni.ini"))
        Assert.Contains("Cal Coeff A=303.6519101", Ini)
        Assert.Contains("Serialport=2", Ini)
        Assert.True(P.UI(Function() MDIForm1.DefInstance.Visible))
    End Sub
End Class
