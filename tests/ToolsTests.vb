''' <summary>
''' Exercises the Tools menu. The speed test must fill each server's latency on the form's thread.
''' The route script must start, and a missing script must bring up one message. Minimizing must
''' hide the window in the tray, and a double-click must restore it.
''' </summary>
Public Class ToolsTests
    <Fact>
    Public Sub ServerTestFillsTheLatencyOfEachServerOnTheFormsThread()
        ' 240.0.0.1 is a reserved address that no host answers.
        Dim cached = "<?xml version='1.0' encoding='utf-8'?><response><server><ip>127.0.0.2</ip><ID>101</ID><线路>One</线路><支持协议></支持协议><延迟>30ms</延迟></server>" &
                     "<server><ip>240.0.0.1</ip><ID>102</ID><线路>Silent</线路><支持协议></支持协议><延迟>45ms</延迟></server></response>"
        Using form = OpenForm(Nothing, cached)
            ' Column 4 is the latency column (延迟).
            Dim latencies = Function() form.serverList.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(4).Value.ToString())
            Assert.Equal({"30ms", "45ms"}, latencies())
            Dim threads As New List(Of Integer)
            ' Records the thread on which each cell change is raised.
            AddHandler form.serverList.CellValueChanged, Sub() threads.Add(Thread.CurrentThread.ManagedThreadId)
            form.SpeedTestToolStripMenuItem.PerformClick()
            ' The loopback server answers at once and shows 0ms, while the silent address ends as
            ' a timeout.
            Assert.True(WaitFor(Function() latencies().SequenceEqual({"0ms", "超时 timeout"})))
            ' Both changes must arrive on the test's own thread, which is the thread that created
            ' the form.
            Assert.Equal({Thread.CurrentThread.ManagedThreadId, Thread.CurrentThread.ManagedThreadId}, threads)
        End Using
    End Sub

    <Fact>
    Public Sub RouteMenuStartsTheScriptAndShowsWhyWhenItCannot()
        ' Keeps the real script so that the finally block can put it back.
        Dim script = Read("vpnup.bat")
        Dim routeScript = Path.Combine(Folder, "vpnup.bat")
        Try
            Using form = OpenForm()
                File.Delete(Path.Combine(Folder, "route-ran"))
                ' A shell script that leaves a marker file, so the test can tell that the menu
                ' really started it.
                Save("vpnup.bat", "#!/bin/sh" & vbLf & "touch route-ran" & vbLf)
                ' Starting the script succeeds, so no message box may appear.
                Assert.Empty(MessagesOf(Sub() form.AddCustomeRouteTablesToolStripMenuItem.PerformClick()))
                Assert.True(WaitFor(Function() File.Exists(Path.Combine(Folder, "route-ran"))))
                ' Moves the script aside, so the next click cannot start it and must explain why
                ' in one message.
                File.Move(routeScript, routeScript & ".kept")
                Assert.Single(MessagesOf(Sub() form.AddCustomeRouteTablesToolStripMenuItem.PerformClick()))
            End Using
        Finally
            If File.Exists(routeScript & ".kept") Then File.Move(routeScript & ".kept", routeScript)
            Save("vpnup.bat", script)
        End Try
    End Sub

    <Fact>
    Public Sub MinimizingHidesInTheTrayAndDoubleClickBringsTheWindowBack()
        Using form = OpenForm()
            form.WindowState = FormWindowState.Minimized
            ' The form leaves the taskbar in response to the resize, so the test waits for it.
            Assert.True(WaitFor(Function() Not form.ShowInTaskbar, 3))
            Assert.True(form.NotifyIcon1.Visible)
            ' NotifyIcon has no public way to raise a double-click, so its protected OnDoubleClick
            ' is called through reflection.
            GetType(NotifyIcon).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.NotifyIcon1, {EventArgs.Empty})
            Assert.Equal(FormWindowState.Normal, form.WindowState)
            Assert.True(form.ShowInTaskbar)
            Assert.False(form.NotifyIcon1.Visible)
        End Using
    End Sub
End Class
