Public Class ConnectTests
    <Fact>
    Public Sub ConnectDialsTheSelectedServerThroughTheDialStates()
        Using form = OpenForm()
            form.remember.Checked = True
            Dim states As New List(Of String)
            AddHandler form.TSS.TextChanged, Sub() states.Add(form.TSS.Text)
            Connect(form, "alice", "alice123")
            ' Read right after the click, before any dial state arrives, so the group is disabled
            ' from the moment of the click.
            Assert.False(form.loginGRP.Enabled)
            Assert.True(WaitFor(Function() form.TSS.Text = " 已经连接 connected"))
            Assert.Contains(" 连接服务器 Connecting ....", states)
            Assert.Contains(" 验证用户密码 Authenticating ....", states)
            ' c.cfg is user|protected password|server|mode, the same layout SavedLogin builds.
            Dim saved = Read("c.cfg").Split("|"c)
            Assert.Equal({"alice", "127.0.0.3", "l2tp"}, {saved(0), saved(2), saved(3)})
            ' The second field must hold the protected form of the password, not the password
            ' itself.
            Assert.DoesNotContain("alice123", saved(1))
            Dim book As New DotRas.RasPhoneBook
            book.Open()
            Dim entry = book.Entries("fenvivel_speedy")
            Assert.Equal("127.0.0.3", entry.PhoneNumber)
            Assert.Equal(DotRas.RasVpnStrategy.L2tpOnly, entry.VpnStrategy)
            Assert.Equal("YOUR_L2TP_PSK", entry.PreSharedKey)
        End Using
    End Sub

    <Fact>
    Public Sub PptpWithoutRememberSavesAnEmptyConfig()
        Using form = OpenForm(SavedLogin("bobby", "bobby456", "127.0.0.2", "pptp"))
            form.remember.Checked = False
            ' Row 0 is used here, where the other tests use row 1.
            Connect(form, "bobby", "bobby456", 0)
            Assert.True(WaitFor(Function() form.TSS.Text = " 已经连接 connected"))
            ' With Remember unticked, the existing c.cfg is overwritten with an empty text rather
            ' than deleted.
            Assert.Equal("", Read("c.cfg"))
            Dim book As New DotRas.RasPhoneBook
            book.Open()
            Assert.Equal(DotRas.RasVpnStrategy.PptpOnly, book.Entries("fenvivel_speedy").VpnStrategy)
        End Using
    End Sub

    <Fact>
    Public Sub ShortUserNameOrPasswordIsRefusedWithoutDialing()
        Using form = OpenForm()
            Assert.Equal({"请输入用户名 VPN username required"}, MessagesOf(Sub() Connect(form, "al", "alice123")))
            Assert.Equal({"请输入密码 VPN password required"}, MessagesOf(Sub() Connect(form, "alice", "al")))
            ' Both refusals come before any dial: no connection is listed and the dialer is idle.
            Assert.Empty(DotRas.RasConnection.GetActiveConnections())
            Assert.False(form.Dal.IsBusy)
        End Using
    End Sub

    <Fact>
    Public Sub ServerThatDoesNotResolveEndsInErrorWithLoginEnabled()
        Using form = OpenForm()
            form.serverList.Rows(1).Cells(0).Value = "no-such-server.invalid"
            Connect(form, "alice", "alice123")
            Assert.True(WaitFor(Function() form.TSS.Text = " Error "))
            Assert.True(form.loginGRP.Enabled)
            Assert.Empty(DotRas.RasConnection.GetActiveConnections())
        End Using
    End Sub
End Class
