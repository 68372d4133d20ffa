''' <summary>
''' File - Exit in a program started on its own, with a kept ini, clicked as a user does (xdotool).
''' </summary>
<Collection("Program")>
Public Class ExitTests
    Inherits ProgramTest

    Public Sub New(ByVal aFixture As ProgramFixture)
        MyBase.New(aFixture)
    End Sub

    ''' <summary>
    ''' Runs xdotool with the given arguments and returns its trimmed standard output, which for a
    ''' search is one window id per line.
    ''' </summary>
    Private Function XDoTool(ByVal aArguments As String) As String
        Dim Tool As Process = Process.Start(New ProcessStartInfo("xdotool", aArguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Output As String = Tool.StandardOutput.ReadToEnd()
        Tool.WaitForExit()
        Return Output.Trim()
    End Function

    <Fact>
    Public Sub ExitSavesTheSettingsAndClosesTheLog()
        Dim Dir As String = Path.Combine(P.Dir, "exit")
        Directory.CreateDirectory(Dir)
        ' Auto Save On starts at 1, so the check at the end shows that exit rewrote the ini.
        ' Serialport=2 points the program at the instrument started for port 2.
        File.WriteAllText(Path.Combine(Dir, "UnispecIni.ini"), "[Acquisition]" & vbCrLf & "Auto Save On=1" & vbCrLf & "Beep On=0" & vbCrLf & "Serialport=2" & vbCrLf)
        Dim StandIn As Process = P.StartStandIn(2, Dir)
        ' Windows already titled exactly UniWin are noted first, so the new program's window is
        ' found by difference.
        Dim Before As String = XDoTool("search --onlyvisible --name ^UniWin$")
        Dim Program As Process = Process.Start(New ProcessStartInfo("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UniWinv30.exe")) With {.UseShellExecute = False, .WorkingDirectory = Dir})
        Try
            Dim Window As String = ""
            P.WaitUntil(Function()
                            Window = XDoTool("search --onlyvisible --name ^UniWin$").Split(New Char() {CChar(vbLf)}).Except(Before.Split(New Char() {CChar(vbLf)})).FirstOrDefault()
                            Return Window IsNot Nothing
                        End Function)
            ' The pauses let the window settle. Moving it to a fixed place keeps the
            ' window-relative clicks on the File menu and then on its Exit item.
            Threading.Thread.Sleep(1000)
            XDoTool("windowmove " & Window & " 640 560")
            Threading.Thread.Sleep(500)
            XDoTool("mousemove --window " & Window & " 12 10 click 1")
            Threading.Thread.Sleep(500)
            XDoTool("mousemove --window " & Window & " 27 124 click 1")
            Assert.True(Program.WaitForExit(20000))
        Finally
            ' Both processes are ended even when the exit times out, so neither outlives the test.
            If Not Program.HasExited Then Program.Kill()
            StandIn.Kill()
        End Try
        Assert.Contains("Auto Save On=0", File.ReadAllText(Path.Combine(Dir, "UnispecIni.ini")))
        Assert.Contains("MDIForm1_Closed: UniWin 3.0", File.ReadAllText(Path.Combine(Dir, "debuglog.txt")))
    End Sub
End Class
