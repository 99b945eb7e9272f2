''' <summary>
''' Checks the status line and buttons while connected, after the link drops outside the form, and
''' when Disconnect is pressed after the dial or during it.
''' </summary>
Public Class StatusTests
    ''' <summary>
    ''' Opens a form and waits for a completed dial, so each test starts connected.
    ''' </summary>
    Private Function Connected() As initForm
        Dim form = OpenForm()
        Connect(form, "alice", "alice123")
        Assert.True(WaitFor(Function() form.TSS.Text = " 已经连接 connected"))
        Return form
    End Function

    <Fact>
    Public Sub StatusShowsTrafficWhileConnectedAndDisconnectedAfterTheLinkDrops()
        Using form = Connected()
            Call New Net.WebClient().DownloadString("http://127.0.0.1:8888/api.php?serverlist=1")
            form.getVPNConnectStatus()
            Assert.Matches("^Connected   in:\d+ Out:\d+$", form.TSS.Text)
            Assert.True(form.DisconnectButton.Enabled)
            Assert.False(form.loginGRP.Enabled)
            ' Hangs up behind the form's back, the way a dropped link would end.
            DotRas.RasConnection.GetActiveConnections().Single().HangUp()
            form.getVPNConnectStatus()
            Assert.Equal("连接已经断开 Disconnected ", form.TSS.Text)
            Assert.True(form.loginGRP.Enabled)
            Assert.False(form.DisconnectButton.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DisconnectHangsUp()
        Using form = Connected()
            form.DisconnectButton.PerformClick()
            ' Read straight after the click, so the reset to Ready happens synchronously.
            Assert.Equal("就绪 Ready", form.TSS.Text)
            Assert.Empty(DotRas.RasConnection.GetActiveConnections())
            Assert.True(form.loginGRP.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DisconnectWhileDialingCancelsTheDial()
        Using form = OpenForm()
            Connect(form, "alice", "alice123")
            Assert.True(form.Dal.IsBusy)
            form.DisconnectButton.PerformClick()
            Assert.Equal("就绪 Ready", form.TSS.Text)
            Assert.False(form.Dal.IsBusy)
            ' The cancelled dial's queued states and completion must never bring up the connected
            ' text.
            Assert.False(WaitFor(Function() form.TSS.Text = " 已经连接 connected", 3))
            Assert.Empty(DotRas.RasConnection.GetActiveConnections())
        End Using
    End Sub
End Class
