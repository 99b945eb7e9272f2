<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Covers start-up. The tests check that a saved c.cfg is restored into the login fields, that the
''' downloaded server list fills the grid and the win.dll cache, and that a cached list is shown
''' until Reload replaces it.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartRestoresTheSavedLogin()
        ' The password is stored protected for the current user, so this shows the form unprotects
        ' it on start.
        Using form = OpenForm(SavedLogin("alice", "alice123", "127.0.0.3", "pptp"))
            Assert.Equal("alice", form.username.Text)
            Assert.Equal("alice123", form.password.Text)
            Assert.True(form.remember.Checked)
            Assert.True(form.modePPTP.Checked)
            Assert.Equal("KW加速器 Fenvivel Connector", form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FirstStartShowsTheServiceListWithTheNoticeMovedOutAndTheSavedServerSelected()
        Using form = OpenForm(SavedLogin("alice", "alice123", "127.0.0.3", "l2tp"))
            Dim rows = form.serverList.Rows.Cast(Of DataGridViewRow)
            Assert.Equal({"101", "102", "103"}, rows.Select(Function(r) r.Cells(1).Value.ToString()))
            ' Column 0 holds the server address and is hidden, while column 1 shows the ID.
            Assert.False(form.serverList.Columns(0).Visible)
            Assert.Equal("127.0.0.3", rows.Single(Function(r) r.Selected).Cells(0).Value)
            Assert.StartsWith("欢迎使用", form.noteapp.Text)
            Assert.True(form.serverinfo.Enabled)
            ' win.dll is the list cache, so finding a served address in it shows that the fresh
            ' list was saved.
            Assert.Contains("127.0.0.4", Read("win.dll"))
        End Using
    End Sub

    <Fact>
    Public Sub ReloadShowsTheCachedListAndRefreshesTheCache()
        Dim cached = "<?xml version='1.0' encoding='utf-8'?><response><server><ip>127.0.0.9</ip><ID>109</ID><线路>Cached</线路><支持协议></支持协议><延迟></延迟></server></response>"
        Using form = OpenForm(Nothing, cached)
            ' The first row comes from the cache written before the form opened.
            Assert.Equal("127.0.0.9", form.serverList.Rows(0).Cells(0).Value)
            ' Clearing the binding lets the wait below see the reload's own result instead of the
            ' list that is already bound.
            form.serverList.DataSource = Nothing
            form.ReloadServerlistToolStripMenuItem.PerformClick()
            WaitFor(Function() form.serverList.DataSource IsNot Nothing)
            Assert.Equal(3, form.serverList.RowCount)
            Assert.Contains("127.0.0.4", Read("win.dll"))
        End Using
    End Sub
End Class
