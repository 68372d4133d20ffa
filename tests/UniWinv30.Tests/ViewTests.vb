Imports System.Reflection

''' <summary>
''' The View menu: the data views, the kinetics views, the controls and the graph cursor.
''' </summary>
<Collection("Program")>
Public Class ViewTests
    Inherits ProgramTest

    Public Sub New(ByVal aFixture As ProgramFixture)
        MyBase.New(aFixture)
    End Sub

    ''' <summary>
    ''' A key or a mouse button as the window gets it.
    ''' </summary>
    Private Sub Send(ByVal aTarget As Control, ByVal aMethod As String, ByVal aArgs As EventArgs)
        ' Calls Control's protected event method by reflection on the UI thread, so the form
        ' handles the key or mouse event as if the window had received it, with no real input.
        P.UI(Sub() GetType(Control).GetMethod(aMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(aTarget, New Object() {aArgs}))
    End Sub

    <Fact>
    Public Sub RawReflectanceAbsorbanceDarkAndReferenceViewsDrawTheirData()
        P.UI(Sub() Main.miReferenceScan.PerformClick())
        P.UI(Sub() Main.miNextScan.PerformClick())
        P.UI(Sub() Main.miViewReflectance.PerformClick())
        Assert.Equal(EDisplayMode.eDisplayReflectance, gnMainViewModifier)
        Assert.Equal("Raw Data Off", Main.btnToggleRawView.Text)
        ' Key 7 switches from the reflectance view to the raw view.
        Send(Main, "OnKeyPress", New KeyPressEventArgs("7"c))
        Assert.Equal(EDisplayMode.eDisplayRaw, gnMainViewModifier)
        Assert.True(Main.miViewRaw.Checked)
        P.UI(Sub() Main.miViewAbsorbance.PerformClick())
        Assert.Equal(EDisplayMode.eDisplayAbsorbance, gnMainViewModifier)
        P.UI(Sub() Main.miViewDark.PerformClick())
        ' The dark view shows spectrum 8 and the reference view spectrum 9; Raw goes back to
        ' spectrum 0.
        Assert.Equal(8, gnMainViewSpectraNumber)
        P.UI(Sub() Main.miViewReference.PerformClick())
        Assert.Equal(9, gnMainViewSpectraNumber)
        P.UI(Sub() Main.miViewRaw.PerformClick())
        Assert.Equal(0, gnMainViewSpectraNumber)
        Assert.DoesNotContain("Paint:", P.DebugLog())
    End Sub

    <Fact>
    Public Sub ControlsShowsAndHidesTheButtonPanel()
        ' The fixture turned the button panel on at start.
        Assert.True(Main.ButtonPanel.Visible)
        P.UI(Sub() Main.miViewControls.PerformClick())
        Assert.False(Main.ButtonPanel.Visible)
        Assert.False(Main.miViewControls.Checked)
        P.UI(Sub() Main.miViewControls.PerformClick())
        Assert.True(Main.ButtonPanel.Visible)
    End Sub

    <Fact>
    Public Sub GraphCursorFollowsTheMouseAndTheKeysAndSurvivesReadingAFile()
        P.UI(Sub() Main.miNextScan.PerformClick())
        ' Key 6 toggles the cursor; the Finally presses it again so that later tests start with
        ' the cursor off.
        Send(Main, "OnKeyPress", New KeyPressEventArgs("6"c))
        Try
            Assert.NotEqual(0S, gMarkerActive)
            Assert.Equal("Cursor On", Main.btnCursor.Text)
            Dim Middle As Integer = (gSpectra(0).LeftGridPos + gSpectra(0).RightGridPos) \ 2
            ' A click halfway between the grid edges puts the cursor near the middle of the 256
            ' points; the range 125 to 131 allows for rounding in the pixel to point mapping.
            Send(pbSpectraChart, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, Middle, 100, 0))
            Assert.InRange(gSpectra(0).DatPoint, 125S, 131S)
            Dim Clicked As Short = gSpectra(0).DatPoint
            Send(Main, "OnKeyDown", New KeyEventArgs(Keys.Right))
            Assert.Equal(Clicked + 1S, gSpectra(0).DatPoint)
            Send(Main, "OnKeyDown", New KeyEventArgs(Keys.PageDown))
            ' Page Down moves 20 further, 21 in all from the clicked point.
            Assert.Equal(Clicked + 21S, gSpectra(0).DatPoint)
            Send(Main, "OnKeyDown", New KeyEventArgs(Keys.Home))
            Assert.Equal(0S, gSpectra(0).DatPoint)
            Send(Main, "OnKeyDown", New KeyEventArgs(Keys.Left))
            ' Left from point 0 wraps around to the last point, 255.
            Assert.Equal(255S, gSpectra(0).DatPoint)
            ' Reading a 4-point file while the cursor sits at point 255 must still leave a
            ' spectrum of 4 points without error.
            P.AnswerFile(P.WriteSpu("cursor.spu", New Single() {1, 2, 3, 4}, New Single() {1, 1, 1, 1}))
            P.UI(Sub() Main.miOverlayScan.PerformClick())
            P.UI(Sub() Main.miReadData.PerformClick())
            Assert.Equal(4S, gSpectra(0).NumPoints)
        Finally
            Send(Main, "OnKeyPress", New KeyPressEventArgs("6"c))
        End Try
        Assert.Equal(0S, gMarkerActive)
        Assert.DoesNotContain("Paint:", P.DebugLog())
    End Sub
End Class
