Imports System.Reflection
Imports System.Threading
Imports hasWindowsApplication
Imports hasWindowsApplication.AgentService
Imports Stub = AgentServiceStub.AgentServiceStub

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs the program's forms on the test's thread, against the stand-in server of stubs/.
Public MustInherit Class AgentTest
    Implements IDisposable

    ''' <summary>
    ''' Holds the listener that StartServer opened so Dispose can close it; it stays Nothing in
    ''' tests that never start the server, and Dispose then skips the close.
    ''' </summary>
    Private server As Net.HttpListener

    Friend Shared Function ShowMainForm() As hasMainForm
        ' With a WindowsFormsSynchronizationContext on the test thread, the service's async
        ' completions post back to this thread, so they run only while Pump calls
        ' Application.DoEvents.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim form As hasMainForm = Global.hasWindowsApplication.My.MyProject.Forms.hasMainForm
        ' Show raises Load, which fills tbSysDate, puts the on icon in the tray and starts
        ' hasIconDrawTimer.
        form.Show()
        Return form
    End Function

    ' What the timer does on each tick.
    Friend Shared Sub Tick(ByVal form As hasMainForm)
        ' OnTick is protected, so reflection invokes it to raise Tick and run
        ' hasIconDrawTimer_Tick at once instead of waiting giIconDrawTerm (10000 ms).
        GetType(System.Windows.Forms.Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.hasIconDrawTimer, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Pumps messages every 10 ms until done returns True or seconds pass; the last call to done
    ''' decides the result, so a condition met right at the deadline still counts.
    ''' </summary>
    Friend Shared Function Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do Until done() OrElse watch.Elapsed.TotalSeconds > seconds
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return done()
    End Function

    Friend Sub StartServer()
        ' Clearing under the same lock that Answer takes keeps an earlier test's calls out of
        ' Received.
        SyncLock Stub.Calls
            Stub.Calls.Clear()
        End SyncLock
        ' The stub listens on the address the program's settings use, so the form's own service
        ' calls reach it.
        server = Stub.Start(Stub.DefaultPrefix)
    End Sub

    Friend Shared Function Received(ByVal operation As String) As List(Of Dictionary(Of String, String))
        SyncLock Stub.Calls
            ' ToList copies the matches inside the lock, so the caller can enumerate them while
            ' the server thread keeps adding calls; the order is the order of arrival.
            Return Stub.Calls.Where(Function(c) c.Key = operation).Select(Function(c) c.Value).ToList()
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Mono's NotifyIcon finalizer touches the tray again unless the icon was hidden first.
        For Each form As hasMainForm In Application.OpenForms.OfType(Of hasMainForm)()
            form.hasNotifyIcon.Visible = False
        Next
        ' ToList takes a snapshot first, because disposing a form removes it from OpenForms during
        ' the loop.
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        ' Closing makes GetContext in Serve throw HttpListenerException, which ends the server
        ' thread and frees the port for the next test.
        If server IsNot Nothing Then server.Close()
    End Sub
End Class

Public Class StartTests
    Inherits AgentTest

    <Fact>
    Public Sub MainFormShowsDateTimeAndTrayIconAndRunsTimer()
        Dim before As String = DateString & " " & TimeString
        Dim form As hasMainForm = ShowMainForm()
        ' Load may read the clock in the second after before was taken, so either string passes.
        Assert.Contains(form.tbSysDate.Text, {before, DateString & " " & TimeString})
        Assert.True(form.hasNotifyIcon.Visible)
        Assert.Equal(form.gsAppName, form.hasNotifyIcon.Text)
        Assert.NotNull(form.hasNotifyIcon.Icon)
        ' Load sets the on icon, and comparing against the off icon checks this without reaching
        ' the private field.
        Assert.NotSame(form.haksaAgntServiceOffIcon, form.hasNotifyIcon.Icon)
        Assert.True(form.hasIconDrawTimer.Enabled)
        Assert.Equal(form.giIconDrawTerm, form.hasIconDrawTimer.Interval)
    End Sub
End Class

Public Class ProgramTests
    Private Shared ReadOnly programDir As String = AppDomain.CurrentDomain.BaseDirectory

    Private Shared Function Launch(ByVal dir As String) As Process
        ' Starts the built exe under mono without the shell, so the returned Process is the
        ' program itself.
        Return Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(dir, "hasWindowsApplication.exe") & """") With {.UseShellExecute = False})
    End Function

    <Fact>
    Public Sub SecondLaunchExitsWhileFirstKeepsRunning()
        Dim first As Process = Launch(programDir)
        Try
            ' If the first instance is still running after 3 s, it is up; the second launch must
            ' then exit within 10 s while the first stays alive, and Finally kills the first even
            ' if an assertion fails.
            Assert.False(first.WaitForExit(3000))
            Assert.True(Launch(programDir).WaitForExit(10000))
            Assert.False(first.HasExited)
        Finally
            first.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub UnhandledExceptionEndsTheProgram()
        ' A service address that is no URL throws while the main form is made.
        Dim dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        IO.File.Copy(IO.Path.Combine(programDir, "hasWindowsApplication.exe"), IO.Path.Combine(dir, "hasWindowsApplication.exe"))
        ' The copied config has the stub's address, without its trailing slash, replaced by "no
        ' address", and the test expects exit code 0 within 20 s.
        IO.File.WriteAllText(IO.Path.Combine(dir, "hasWindowsApplication.exe.config"),
            IO.File.ReadAllText(IO.Path.Combine(programDir, "hasWindowsApplication.exe.config")).Replace(Stub.DefaultPrefix.TrimEnd("/"c), "no address"))
        Dim program As Process = Launch(dir)
        Assert.True(program.WaitForExit(20000))
        Assert.Equal(0, program.ExitCode)
    End Sub
End Class

Public Class AliveTests
    Inherits AgentTest

    <Fact>
    Public Sub TickDrawsOffIconWithoutServerAndReportsEntryToServer()
        Dim form As hasMainForm = ShowMainForm()
        ' This tick comes before any server is running, so the alive call fails and
        ' drawServiceIcon shows the off icon and the connection-failed text.
        Tick(form)
        Assert.True(Pump(Function() form.hasNotifyIcon.Icon Is form.haksaAgntServiceOffIcon))
        Assert.Equal(form.gsAppName & vbCrLf & "서비스에 연결할 수 없습니다.", form.hasNotifyIcon.Text)

        StartServer()
        ' Blanking the box proves that the second tick rewrote it.
        form.tbSysDate.Text = ""
        Tick(form)
        Assert.NotEmpty(form.tbSysDate.Text)
        Assert.True(Pump(Function() form.hasNotifyIcon.Icon IsNot form.haksaAgntServiceOffIcon))
        Assert.Equal(form.gsAppName, form.hasNotifyIcon.Text)
        ' Single holds because the first, failed call never reached the server; macAddr is checked
        ' as the six hex pairs that BitConverter.ToString produces.
        Dim entry As Dictionary(Of String, String) = Received("agentAliveStatus").Single()
        Assert.Equal(Global.hasWindowsApplication.My.MySettings.Default.AcademyCode, entry("academyCode"))
        Assert.Matches("^\d+\.\d+\.\d+\.\d+$", entry("ipAddr"))
        Assert.Matches("^([0-9A-F]{2}-){5}[0-9A-F]{2}$", entry("macAddr"))
        Assert.Equal(GetType(hasMainForm).Assembly.GetName().Version.ToString(), entry("versionInfo"))
    End Sub
End Class

Public Class ServiceTests
    Inherits AgentTest

    <Fact>
    Public Sub CallsReturnServersAnswerAndOneWayDeliversClientIP()
        StartServer()
        Dim service As New AgentService.AgentService
        Dim entry As New AgentData With {.academyCode = "A1"}
        ' The stub counts the kept calls with academyCode "A1": 1 after the alive call, 2 after
        ' transAgentEntry.
        Assert.Equal("1", service.agentAliveStatus(entry))
        Assert.Equal("2", service.transAgentEntry(entry))
        ' The operation is one-way, and the stub replies 202 with no body, so the check reads the
        ' field the stub kept.
        service.setAgentBizLogic(New AgentBiz With {.clientIP = "127.0.0.1"})
        Assert.Equal("127.0.0.1", Received("setAgentBizLogic").Single()("clientIP"))
    End Sub

    <Fact>
    Public Sub UrlSetterDropsDefaultCredentialsOnlyWhenNotSetExplicitly()
        Dim service As New AgentService.AgentService
        ' Setting Url turns UseDefaultCredentials off only when it was not set explicitly.
        Assert.True(service.UseDefaultCredentials)
        service.Url = "http://agent.example/AgentService"
        Assert.False(service.UseDefaultCredentials)

        Dim chosen As New AgentService.AgentService
        chosen.UseDefaultCredentials = True
        chosen.Url = "http://agent.example/AgentService"
        Assert.True(chosen.UseDefaultCredentials)
    End Sub
End Class

Public Class ClockTests
    Inherits AgentTest

    <Fact>
    Public Sub TickThatSeesClockMovedWarnsAndReportsIt()
        StartServer()
        Dim form As hasMainForm = ShowMainForm()
        Tick(form)
        Assert.True(Pump(Function() Received("agentAliveStatus").Any()))
        Assert.Empty(Received("transAgentEntry"))
        Assert.Empty(Application.OpenForms.OfType(Of hasAlertDialog)())

        ' Moving gdTickDate back an hour puts the next tick's old clock about 3600 s behind Now,
        ' far past giClockTolerance (2), so sysDateChanged runs.
        form.gdTickDate = form.gdTickDate.AddHours(-1)
        Tick(form)
        Dim dialog As hasAlertDialog = Application.OpenForms.OfType(Of hasAlertDialog)().Single()
        Assert.True(Pump(Function() Received("transAgentEntry").Any() AndAlso Received("agentAliveStatus").Count = 2))
        Dim report As Dictionary(Of String, String) = Received("transAgentEntry").Single()
        Dim oldClock As Date = Date.ParseExact(report("modDate") & " " & report("modTime"), "MM-dd-yyyy HH:mm:ss", Nothing)
        Dim newClock As Date = Date.ParseExact(report("modifySysDate"), "MM-dd-yyyy HH:mm:ss", Nothing)
        ' modDate and modTime come from the old clock, and modifySysDate from tbSysDate written in
        ' the same tick, so the gap is about 3600 s.
        Assert.InRange((newClock - oldClock).TotalSeconds, 3590, 3610)
        Assert.InRange((Now - newClock).TotalSeconds, -1, 10)

        ' The dialog counts 3, 2, 1 and closes itself.
        Dim shown As New List(Of String)
        ' Samples the first character of the label on every pump round until the dialog disposes
        ' itself, for up to 8 s; Distinct keeps the first-seen order.
        Assert.True(Pump(Function()
                             shown.Add(dialog.lblCloseRemainMsg.Text.Substring(0, 1))
                             Return dialog.IsDisposed
                         End Function, 8))
        Assert.Equal({"3", "2", "1"}, shown.Distinct())
    End Sub
End Class

Public Class NetworkTests
    Inherits AgentTest

    <Fact>
    Public Sub NetworkDownStopsTimerAndBackSendsAlive()
        StartServer()
        Dim app As New Global.hasWindowsApplication.My.MyApplication
        ' OnCreateMainForm is invoked so that MainForm is set, which the BeginInvoke in
        ' NetworkAvailabilityChangedOnMainForm needs.
        app.GetType().GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Dim form As hasMainForm = ShowMainForm()

        ' Network lost: the handler stops the timer and shows the off icon with the network-lost
        ' text.
        app.NetworkAvailabilityChangedOnMainForm(False)
        Assert.True(Pump(Function() Not form.hasIconDrawTimer.Enabled))
        Assert.Same(form.haksaAgntServiceOffIcon, form.hasNotifyIcon.Icon)
        Assert.Equal(form.gsAppName & vbCrLf & "네트워크 연결이 끊어졌습니다.", form.hasNotifyIcon.Text)

        form.tbSysDate.Text = ""
        ' Network back: the handler restarts the timer with giIconDrawTerm, sends an alive call
        ' and rewrites the date box.
        app.NetworkAvailabilityChangedOnMainForm(True)
        Assert.True(Pump(Function() Received("agentAliveStatus").Any()))
        Assert.True(form.hasIconDrawTimer.Enabled)
        Assert.Equal(form.giIconDrawTerm, form.hasIconDrawTimer.Interval)
        Assert.NotEmpty(form.tbSysDate.Text)
    End Sub
End Class
