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
        StartStandIn(2)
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
    ''' Links COMn in the working directory to a new stand-in, as the README's start command does.
    ''' </summary>
    Public Sub StartStandIn(ByVal aPort As Integer)
        If Socat IsNot Nothing AndAlso Not Socat.HasExited Then Socat.Kill() : Socat.WaitForExit()
        Dim StandIn As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SpectrometerStandIn.exe")
        Socat = Process.Start(New ProcessStartInfo("socat", String.Format("PTY,link=COM{0},raw,echo=0 EXEC:""mono {1}""", aPort, StandIn)) With {.UseShellExecute = False, .WorkingDirectory = Dir})
        WaitUntil(Function() File.Exists(Path.Combine(Dir, "COM" & aPort)))
    End Sub

    Public Sub UI(ByVal aStep As Action)
        MDIForm1.DefInstance.Invoke(aStep)
    End Sub

    Public Function UI(Of T)(ByVal aStep As Func(Of T)) As T
        Return CType(MDIForm1.DefInstance.Invoke(aStep), T)
    End Function

    ''' <summary>
    ''' The next form of type T that opens gets aAction.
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
        Dim Pending As Tuple(Of Func(Of Form, Boolean), Action(Of Form))
        SyncLock Answers
            If Answers.Count = 0 Then Exit Sub
            Pending = Answers(0)
        End SyncLock
        For Each f As Form In Application.OpenForms
            If f.Visible AndAlso Pending.Item1(f) Then
                SyncLock Answers
                    Answers.RemoveAt(0)
                End SyncLock
                Pending.Item2.Invoke(f)
                Exit For
            End If
        Next
    End Sub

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
