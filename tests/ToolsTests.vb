Public Class ToolsTests
    <Fact>
    Public Sub ServerTestFillsTheLatencyOfEachServer()
        Using form = OpenForm()
            Dim latencies = Function() form.serverList.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(4).Value.ToString())
            Assert.Equal({"30ms", "45ms", "60ms"}, latencies())
            form.SpeedTestToolStripMenuItem.PerformClick()
            Assert.True(WaitFor(Function() latencies().All(Function(l) l = "0ms")))
        End Using
    End Sub

    <Fact>
    Public Sub RouteMenuStartsTheScriptAndShowsWhyWhenItCannot()
        Dim script = Read("vpnup.bat")
        Dim routeScript = Path.Combine(Folder, "vpnup.bat")
        Try
            Using form = OpenForm()
                File.Delete(Path.Combine(Folder, "route-ran"))
                Save("vpnup.bat", "#!/bin/sh" & vbLf & "touch route-ran" & vbLf)
                Assert.Empty(MessagesOf(Sub() form.AddCustomeRouteTablesToolStripMenuItem.PerformClick()))
                Assert.True(WaitFor(Function() File.Exists(Path.Combine(Folder, "route-ran"))))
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
            Assert.True(WaitFor(Function() Not form.ShowInTaskbar, 3))
            Assert.True(form.NotifyIcon1.Visible)
            GetType(NotifyIcon).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.NotifyIcon1, {EventArgs.Empty})
            Assert.Equal(FormWindowState.Normal, form.WindowState)
            Assert.True(form.ShowInTaskbar)
            Assert.False(form.NotifyIcon1.Visible)
        End Using
    End Sub
End Class
