''' <summary>
''' Checks that a connect fills in the account's expiry, traffic and note from the account service,
''' one login after another on the same form. A wrong password still connects, but the account
''' fields must stay N/A.
''' </summary>
Public Class AccountTests
    <Fact>
    Public Sub ConnectShowsEachAccountsExpiryAndTraffic()
        Using form = OpenForm()
            Connect(form, "alice", "alice123")
            Assert.True(WaitFor(Function() form.expLB.Text = "2027-06-30"))
            Assert.Equal("30%", form.bwtxt.Text)
            Assert.Equal(30, form.bwusedbar.Value)
            Assert.Equal("30.72/102G", form.bwdetail.Text)
            Assert.StartsWith("账户正常", form.noteapp.Text)
            ' Waits for the first dial to finish, so that the disconnect hangs up a connection
            ' rather than cancelling a dial in progress.
            WaitFor(Function() form.TSS.Text = " 已经连接 connected")
            form.DisconnectButton.PerformClick()
            Connect(form, "bobby", "bobby456")
            Assert.True(WaitFor(Function() form.expLB.Text = "2027-01-15"))
            Assert.Equal("80%", form.bwtxt.Text)
            Assert.Equal("40.96/51G", form.bwdetail.Text)
        End Using
    End Sub

    <Fact>
    Public Sub WrongPasswordLeavesTheAccountAtNA()
        Using form = OpenForm()
            Connect(form, "alice", "wrong-password")
            Assert.True(WaitFor(Function() form.TSS.Text = " 已经连接 connected"))
            ' False means the expiry stayed N/A for the whole three seconds.
            Assert.False(WaitFor(Function() form.expLB.Text <> "N/A", 3))
            Assert.Equal("N/A", form.bwdetail.Text)
            Assert.Equal("N/A", form.bwtxt.Text)
        End Using
    End Sub
End Class
