''' <summary>
''' A test class of the "Program" collection: the running program and its main window.
''' </summary>
<Collection("Program")>
Public MustInherit Class ProgramTest
    Protected ReadOnly P As ProgramFixture

    Protected Sub New(ByVal aFixture As ProgramFixture)
        P = aFixture
    End Sub

    Protected ReadOnly Property Main As MDIForm1
        Get
            Return MDIForm1.DefInstance
        End Get
    End Property

    ''' <summary>
    ''' Runs aSteps with auto save on, saving as the series aPrefix00001.spu, aPrefix00002.spu ...;
    ''' auto save is off again afterwards.
    ''' </summary>
    Protected Sub WithAutoSaveSeries(ByVal aPrefix As String, ByVal aSteps As Action)
        gAutoSaveOn = -1
        gUserSuppliedName = 0
        gAutoSaveNamePrefix = aPrefix
        gAutoSaveIndex = 0
        Try
            aSteps()
        Finally
            gAutoSaveOn = 0
        End Try
    End Sub

    ''' <summary>
    ''' Twenty values from aStart on in steps of aStep.
    ''' </summary>
    Protected Function Ramp(ByVal aStart As Single, ByVal aStep As Single) As Single()
        Dim Values(19) As Single
        For i As Integer = 0 To 19
            Values(i) = aStart + aStep * i
        Next
        Return Values
    End Function
End Class
