Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Threading

''' <summary>
''' Starts the program the way a user does: MDIForm1.Main on a UI thread of its own, in a fresh
''' working directory with no ini, the spectrometer stand-in joined to COM2 there by socat. Tests run
''' their steps on that thread with UI(), and answer the modal dialogs they open with Answer().
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "uniwin-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Answers As New List(Of Tuple(Of Func(Of Form, Boolean), Action(Of Form)))
    Private Socat As Process
    Private UIThread As Thread

    Public Sub New()
        Directory.CreateDirectory(Dir)
        Environment.CurrentDirectory = Dir
        ' The start command runs the program where its help page is.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UsScHelp.htm"), Path.Combine(Dir, "UsScHelp.htm"))
        Socat = StartStandIn(2, Dir)
        ' First start: the welcome message box, then System Parameters, answered with OK.
        Answer(Function(f) f.GetType().Name.Contains("MessageBox"), Sub(f) f.Close())
        Answer(Of SysParamDlg)(Sub(d) d.DialogResult = DialogResult.OK)
        Dim Started As New ManualResetEvent(False)
        UIThread = New Thread(Sub()
                                  Dim Poll As New Windows.Forms.Timer With {.Interval = 100}
                                  AddHandler Poll.Tick, AddressOf AnswerOpenForms
                                  Poll.Start()
                                  AddHandler Application.Idle, Sub() Started.Set()
                                  MDIForm1.Main()
                              End Sub)
        UIThread.SetApartmentState(ApartmentState.STA)
        UIThread.Start()
        Started.WaitOne(60000)
        WaitUntil(Function() Answers.Count = 0)
        ' View - Controls shows the button panel that some tests press.
        UI(Sub() MDIForm1.DefInstance.miViewControls.PerformClick())
    End Sub

    ''' <summary>
    ''' Links COMn in aDir to a new stand-in, as the README's start command does.
    ''' </summary>
    Public Function StartStandIn(ByVal aPort As Integer, ByVal aDir As String) As Process
        Dim StandIn As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SpectrometerStandIn.exe")
        Dim Result As Process = Process.Start(New ProcessStartInfo("socat", String.Format("PTY,link=COM{0},raw,echo=0 EXEC:""mono {1}""", aPort, StandIn)) With {.UseShellExecute = False, .WorkingDirectory = aDir})
        WaitUntil(Function() File.Exists(Path.Combine(aDir, "COM" & aPort)))
        Return Result
    End Function

    Public Sub UI(ByVal aStep As Action)
        MDIForm1.DefInstance.Invoke(aStep)
    End Sub

    Public Function UI(Of T)(ByVal aStep As Func(Of T)) As T
        Return CType(MDIForm1.DefInstance.Invoke(aStep), T)
    End Function

    ''' <summary>
    ''' The next open form of type T gets aAction.
    ''' </summary>
    Public Sub Answer(Of T As Form)(ByVal aAction As Action(Of T))
        Answer(Function(f) TypeOf f Is T, Sub(f) aAction(CType(f, T)))
    End Sub

    Public Sub Answer(ByVal aMatch As Func(Of Form, Boolean), ByVal aAction As Action(Of Form))
        SyncLock Answers
            Answers.Add(Tuple.Create(aMatch, aAction))
        End SyncLock
    End Sub

    Private Sub AnswerOpenForms(ByVal sender As Object, ByVal e As EventArgs)
        SyncLock Answers
            For Each Pending In Answers
                For Each f As Form In Application.OpenForms
                    If f.Visible AndAlso Pending.Item1(f) Then
                        Answers.Remove(Pending)
                        f.BeginInvoke(Pending.Item2, f)
                        Exit Sub
                    End If
                Next
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' The next open or save file dialog gets aPath typed in and its Open or Save button pressed.
    ''' </summary>
    Public Sub AnswerFile(ByVal aPath As String)
        Answer(Function(f) f.GetType().Assembly IsNot GetType(MDIForm1).Assembly AndAlso Controls(f).Exists(Function(c) TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown),
               Sub(f)
                   Controls(f).Find(Function(c) TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = aPath
                   CType(Controls(f).Find(Function(c) TypeOf c Is Button AndAlso (c.Text.Contains("Open") OrElse c.Text.Contains("Save"))), Button).PerformClick()
               End Sub)
    End Sub

    Private Function Controls(ByVal aParent As Control) As List(Of Control)
        Dim Result As New List(Of Control)
        For Each c As Control In aParent.Controls
            Result.Add(c)
            Result.AddRange(Controls(c))
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Writes a small .spu file as the program writes them: ten header lines, then wavelength, value
    ''' and reference, 400 nm on in steps of 10 nm.
    ''' </summary>
    Public Function WriteSpu(ByVal aName As String, ByVal aValues() As Single, ByVal aReferences() As Single) As String
        Dim Text As New Text.StringBuilder
        For Each Header As String In {"File:       " & aName, "Remarks:    test", "Time:       12/15/2026  10:00:00", "Limits:     400 - 590",
                                      "Environment:  BattV=12.6", "Minimum:    400.0nm  1", "Maximum:    590.0nm  2", "Integration: 300 ms", "Number Scans: 1"}
            Text.Append("""" & Header & """" & vbCrLf)
        Next
        Text.Append(vbCrLf)
        For i As Integer = 0 To aValues.Length - 1
            Text.Append(String.Format("{0}.0 {1}{2} {1}{3}", 400 + 10 * i, vbTab, aValues(i), aReferences(i)) & vbCrLf)
        Next
        Dim FullName As String = Path.Combine(Dir, aName)
        File.WriteAllText(FullName, Text.ToString())
        Return FullName
    End Function

    ''' <summary>
    ''' debuglog.txt as far as the program has written it.
    ''' </summary>
    Public Function DebugLog() As String
        Using Reader As New StreamReader(New FileStream(Path.Combine(Dir, "debuglog.txt"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return Reader.ReadToEnd()
        End Using
    End Function

    Public Sub WaitUntil(ByVal aCondition As Func(Of Boolean), Optional ByVal aSeconds As Integer = 30)
        Dim Deadline As Date = Now.AddSeconds(aSeconds)
        Do Until aCondition()
            If Now > Deadline Then Throw New TimeoutException("condition not met")
            Thread.Sleep(50)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            UI(Sub() MDIForm1.DefInstance.Close())
            UIThread.Join(10000)
        Finally
            If Socat IsNot Nothing AndAlso Not Socat.HasExited Then Socat.Kill()
        End Try
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
