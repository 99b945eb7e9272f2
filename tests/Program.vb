' Opens initForm as the program does, with its files in the test folder and the stand-in service running.
Public Module Program
    Public ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
    Private server As Thread

    Public Function OpenForm(Optional config As String = Nothing, Optional cache As String = Nothing) As initForm
        If server Is Nothing Then
            server = New Thread(Sub() ApiServer.Program.Main()) With {.IsBackground = True}
            server.Start()
            WaitFor(Function() Listening())
        End If
        For Each connection In DotRas.RasConnection.GetActiveConnections()
            connection.HangUp()
        Next
        Save("c.cfg", config)
        Save("win.dll", cache)
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Dim form As New initForm
        For Each name In {"configfile", "serverlistfile", "vpnuproute"}
            Dim field = GetType(initForm).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
            field.SetValue(form, field.GetValue(form).ToString().Replace(Application.StartupPath, Folder))
        Next
        ' Under Mono, InvokeRequired reads False for a moment while Show creates the window after Load has
        ' started the list download. The program's first download outlasts that; the stand-in here answers
        ' sooner, so the window is created before Show.
        form.Handle.ToString()
        form.Show()
        WaitFor(Function() form.serverList.DataSource IsNot Nothing)
        Return form
    End Function

    Private Function Listening() As Boolean
        Try
            Using client As New Net.Sockets.TcpClient("127.0.0.1", 8888)
                Return True
            End Using
        Catch
            Return False
        End Try
    End Function

    Public Sub Save(name As String, text As String)
        If text Is Nothing Then File.Delete(Path.Combine(Folder, name)) Else File.WriteAllText(Path.Combine(Folder, name), text)
    End Sub

    ' c.cfg as the program writes it when 记住密码 Remember is ticked, the password protected for this user.
    Public Function SavedLogin(user As String, pass As String, server As String, mode As String) As String
        Dim protectedPass = Security.Cryptography.ProtectedData.Protect(Text.Encoding.UTF8.GetBytes(pass), Nothing, Security.Cryptography.DataProtectionScope.CurrentUser)
        Return user & "|" & Convert.ToBase64String(protectedPass) & "|" & server & "|" & mode
    End Function

    Public Function Read(name As String) As String
        Return File.ReadAllText(Path.Combine(Folder, name))
    End Function

    ' Pumps the form's messages until the condition holds or the time is up.
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do Until condition() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    ' Runs the action and closes the message boxes it shows, returning their texts.
    Public Function MessagesOf(action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim closer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) TypeOf f IsNot initForm).ToList()
                                        texts.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        action()
        WaitFor(Function() texts.Count > 0, 2)
        closer.Dispose()
        Return texts
    End Function

    ' Types the login, picks the server row and presses 连接Connect.
    Public Sub Connect(form As initForm, user As String, pass As String, Optional row As Integer = 1)
        WaitFor(Function() form.loginGRP.Enabled)
        form.username.Text = user
        form.password.Text = pass
        form.serverList.Rows(row).Selected = True
        form.DialButton.PerformClick()
    End Sub
End Module
