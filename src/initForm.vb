Imports System.Threading
Imports System.Data
Imports System.Xml
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Net.NetworkInformation
Imports System.Net
Imports Microsoft.Win32
Imports DotRas

''' <summary>
''' Main window of a VPN dialer. It loads a server list into serverList on a background thread and
''' restores saved login settings. It then creates a phone-book entry and dials it through Dal, and
''' polls the connection on each Timer1 tick to keep the buttons, status strip and account panel in
''' step.
''' </summary>
Public Class initForm

    ''' <summary>
    ''' Counts calls to updateVPNThread. getVPNConnectStatus starts another account-info fetch only
    ''' while this is below 3, which bounds the fetches made while bwdetail still reads "N/A".
    ''' </summary>
    Dim loadvpninfoaccount As Integer = 0
    Dim proname As String = "KW加速器 Fenvivel Connector"
    Dim mylang As Integer = 0
    ''' <summary>
    ''' Pipe-separated settings in the form user|protected password|server|protocol.
    ''' DialButton_Click writes them; initForm_Load and loadServerListsub read them.
    ''' </summary>
    Dim configfile As String = Application.StartupPath + "\c.cfg"
    ''' <summary>
    ''' Cached server-list XML. loadurl returns it when it can be read and refreshes it from the
    ''' network afterwards.
    ''' </summary>
    Dim serverlistfile As String = Application.StartupPath + "\win.dll"
    ''' <summary>
    ''' Batch file that addroute runs through Shell.
    ''' </summary>
    Dim vpnuproute As String = Application.StartupPath + "\vpnup.bat"
    ''' <summary>
    ''' Server-list URL at start. getVPNConnectStatus replaces it with the "listserver" setting once
    ''' a connection is seen, so later reloads fetch from that address.
    ''' </summary>
    Dim apiurl As String = ConfigurationManager.AppSettings("apiurl")
    ''' <summary>
    ''' Account-info URL. updateVPNThread appends the escaped user and password query to it.
    ''' </summary>
    Dim apiVPNURL As String = ConfigurationManager.AppSettings("apiVPNURL")
    Dim apixmlfile As String = Application.StartupPath + "\meldanor.dll"
    ''' <summary>
    ''' Entry name shared by dialing, status polling and disconnecting; active connections are
    ''' matched against it by name.
    ''' </summary>
    Dim VpnName As String = "fenvivel_speedy"
    ''' <summary>
    ''' True from DialAsync until Dal_DialCompleted or a dial error. While it is set,
    ''' getVPNConnectStatus leaves the login controls alone, so a dial in progress is not shown as
    ''' disconnected.
    ''' </summary>
    Dim isconnecting = False
    ''' <summary>
    ''' Last account-info response, reused by updateVPNThread instead of fetching again.
    ''' </summary>
    Dim globalxmlstring As String = ""
    Private connectionHandle As RasHandle

    Private Sub initForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' loadServerList can block on a web request for up to ten seconds, so it runs off the UI
        ' thread and binds its results back through Invoke.
        Dim threadChild As New Threading.Thread(AddressOf loadServerList)
        Timer1.Interval = 2000
        ' Marked background so this thread does not keep the process alive after the form closes.
        threadChild.IsBackground = True
        threadChild.Start()
        Dim 配置内容 As String
        Try
            配置内容 = My.Computer.FileSystem.ReadAllText(configfile)
            Dim configArray As Array = 配置内容.Split("|")
            username.Text = configArray(0)
            ' The password is stored as Base64 of data protected with CurrentUser scope, so it can
            ' only be unprotected under the same Windows user.
            password.Text = Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(configArray(1)), Nothing, DataProtectionScope.CurrentUser))
            ' Four fields exist only when remember was checked at save time; otherwise
            ' DialButton_Click writes an empty file.
            If configArray.Length > 3 Then
                remember.Checked = True
            End If
            ' Any value other than "pptp" selects L2TP.
            If configArray(3) = "pptp" Then
                modePPTP.Checked = True
            Else
                modeL2TP.Checked = True
            End If
        Catch
        End Try
        ' Sets the buttons and status from any connection that is already active, before the first
        ' timer tick.
        getVPNConnectStatus()
        Me.Text = proname
        ' This overrides what getVPNConnectStatus just set. The group stays disabled until
        ' getVPNConnectStatus runs again on a tick, and Timer1_Tick keeps it disabled while the
        ' list is empty.
        loginGRP.Enabled = False

    End Sub

    ''' <summary>
    ''' Scans the active RAS connections for VpnName and updates the status text, buttons and tray
    ''' icon. It runs on load and on every Timer1 tick.
    ''' </summary>
    Public Sub getVPNConnectStatus()
        Dim isConn = False
        For Each rasConn As RasConnection In RasConnection.GetActiveConnections
            If rasConn.EntryName = VpnName Then
                isConn = True
                loginGRP.Enabled = False
                ' Traffic counters are shown only once more than 100 bytes have been received;
                ' before that, the previous status text stays.
                If rasConn.GetConnectionStatistics().BytesReceived > 100 Then

                    TSS.Text = "Connected   in:" & rasConn.GetConnectionStatistics().BytesReceived & " Out:" & rasConn.GetConnectionStatistics().BytesTransmitted
                End If

                DisconnectButton.Enabled = True

                apiurl = ConfigurationManager.AppSettings("listserver")
                ' Loads favicon.ico from the working directory on every tick that finds the
                ' connection. The old icon is disposed first, so repeated ticks do not pile up
                ' icon handles.
                Dim ic = New Icon("favicon.ico")
                NotifyIcon1.Icon.Dispose()
                NotifyIcon1.Icon = ic
                ' Account details are fetched only while bwdetail still shows "N/A". Once
                ' updateVPNInfo fills it, polling stops starting threads, and loadvpninfoaccount
                ' caps the attempts.
                If bwdetail.Text = "N/A" Then
                    If loadvpninfoaccount < 3 Then
                        Dim threadChild As New Threading.Thread(AddressOf updateVPNThread)
                        threadChild.Start()
                    End If
                End If
            End If


        Next
        ' isConn covers only the entry named VpnName; other VPN connections are ignored.
        If isConn Then
            DisconnectButton.Enabled = True

        Else
            ' During a dial the connection may not be active yet, so this guard keeps the
            ' connecting state on screen.
            If isconnecting = False Then
                DisconnectButton.Enabled = False
                loginGRP.Enabled = True
                TSS.Text = "连接已经断开 Disconnected "
            End If

        End If

    End Sub
    ''' <summary>
    ''' Recreates the phone-book entry for VpnName with the chosen protocol and starts an
    ''' asynchronous dial. Progress and the outcome arrive through Dal_StateChanged and
    ''' Dal_DialCompleted.
    ''' </summary>
    Public Sub connectVPN(VpnName As String, Destination As String, itype As String, iuser As String, ipass As String)
        ' Pre-shared key, written to the entry only for L2TP.
        Dim L2TP_PSK As String = "YOUR_L2TP_PSK"
        ' Set when removing the old entry fails, so that a later exception does not show the
        ' generic administrator message on top of the retry message.
        Dim iserror = 0
        Try


            Dim vpn1 As New RasPhoneBook

            vpn1.Open()

            ' An existing entry with the same name is removed so the new settings replace it. If
            ' removal fails, any live connection on it is hung up and the user is asked to retry.
            If vpn1.Entries.Contains(VpnName) Then

                Try
                    vpn1.Entries.Remove(VpnName)

                Catch
                    For Each rasConn As RasConnection In RasConnection.GetActiveConnections
                        If rasConn.EntryName = VpnName Then
                            rasConn.HangUp()
                        End If
                    Next
                    iserror = 1
                    MsgBox("系统错误，请重试(若多次均重试失败，您需要重启计算机)。system error, please retry or reboot your system")

                End Try

            End If
            Dim entry As RasEntry
            ' Only "l2tp" selects L2TP; every other itype value builds a PPTP entry.
            If itype = "l2tp" Then
                entry = RasEntry.CreateVpnEntry(VpnName, Destination, RasVpnStrategy.L2tpOnly, RasDevice.Create(VpnName, RasDeviceType.Vpn))
            Else
                entry = RasEntry.CreateVpnEntry(VpnName, Destination, RasVpnStrategy.PptpOnly, RasDevice.Create(VpnName, RasDeviceType.Vpn))
            End If

            entry.PhoneNumber = Destination
            entry.Options.UsePreSharedKey = True
            entry.Options.UseLogOnCredentials = True
            entry.Options.RequireDataEncryption = True

            '加入
            vpn1.Entries.Add(entry)
            ' The key is written after Add, once the entry belongs to the phone book.
            If itype = "l2tp" Then
                entry.UpdateCredentials(RasPreSharedKey.Client, L2TP_PSK)
            End If
            ' Locks the login controls for the dial; Dal_DialCompleted unlocks them on any
            ' non-connected result.
            loginGRP.Enabled = False
            '准备连接
            Dal.EntryName = VpnName
            Dal.PhoneBookPath = RasPhoneBook.GetPhoneBookPath(RasPhoneBookType.AllUsers)

            Try
                Dal.Credentials = New NetworkCredential(iuser, ipass)

                ' Removing before adding keeps exactly one subscription per event across repeated
                ' dials, so each state change updates the status once.
                RemoveHandler Dal.StateChanged, AddressOf Dal_StateChanged
                AddHandler Dal.StateChanged, AddressOf Dal_StateChanged
                RemoveHandler Dal.DialCompleted, AddressOf Dal_DialCompleted
                AddHandler Dal.DialCompleted, AddressOf Dal_DialCompleted
                ' Set before DialAsync so that a tick firing before the connection appears does
                ' not re-enable the login group.
                isconnecting = True
                Dal.DialAsync()
                TSS.Text = " 正在连接 Connecting... "
                DisconnectButton.Enabled = True
            Catch ex As Exception
                isconnecting = False
                MsgBox("eee")
                TSS.Text = ex.ToString
            End Try

        Catch ex As Exception
            ' Shown when creating or adding the entry fails, unless the removal failure was
            ' already reported.
            If iserror < 1 Then
                MsgBox("Error:设置出了点问题，请用管理员身份重新打开此程序（鼠标右键点击程序即可选择管理员身份运行）open this programe with Administrator")
            End If
            loginGRP.Enabled = True
        End Try

    End Sub
    Public Delegate Sub invokeupdateVPNInfo(ByVal xmlString As String)

    ''' <summary>
    ''' Parses the account XML into the note, usage bar, percentage and expiry labels. When called
    ''' from a worker thread it calls itself again on the UI thread through Invoke.
    ''' </summary>
    Public Sub updateVPNInfo(ByVal xmlString As String)
        Try

            If Me.InvokeRequired Then

                Me.Invoke(New invokeupdateVPNInfo(AddressOf updateVPNInfo), New Object() {xmlString})


            Else
                Try
                    ' Responses of 100 characters or fewer are ignored.
                    If xmlString.Length > 100 Then

                        Using inputReader As XmlReader = XmlReader.Create(New StringReader(xmlString))
                            Dim expire As String, totalbw As Double, useBW As Double, notestr As String
                            ' ReadToFollowing only moves forward, so the elements must come in the
                            ' order expire, xferlimit, xferused, appnote. If one is missing or out
                            ' of order, a read throws and the empty Catch keeps the old labels.
                            inputReader.ReadToFollowing("expire")
                            expire = inputReader.ReadElementContentAsString()
                            inputReader.ReadToFollowing("xferlimit")
                            totalbw = inputReader.ReadElementContentAsDouble()
                            inputReader.ReadToFollowing("xferused")
                            useBW = inputReader.ReadElementContentAsDouble()
                            inputReader.ReadToFollowing("appnote")
                            notestr = inputReader.ReadElementContentAsString()
                            noteapp.Text = notestr
                            ' Example: 5e9 used of a 2e10 limit gives 25. A zero limit makes CInt
                            ' overflow, and the Catch skips the remaining labels.
                            Dim percent = CInt(useBW * 100 / totalbw)
                            ' Clamped to the bar's maximum because usage can exceed the limit,
                            ' while the text still shows the raw value, such as 120%.
                            bwusedbar.Value = Math.Min(percent, bwusedbar.Maximum)
                            bwtxt.Text = percent.ToString + "%"
                            expLB.Text = expire

                            ' Converts bytes with 1024*1024*1000. For example, 5,242,880,000 used
                            ' of 20,971,520,000 displays "5.00/20G".
                            bwdetail.Text = Format(useBW / 1024 / 1024 / 1000, "0.00") & "/" & Convert.ToInt32(totalbw / 1024 / 1024 / 1000) & "G"
                        End Using
                    End If

                Catch
                End Try

            End If
        Catch

        End Try

    End Sub
    Public Delegate Sub invokepingtest()
    ''' <summary>
    ''' Runs on its own thread. It builds the account URL, fetches it unless a cached reply exists,
    ''' and passes the XML to updateVPNInfo.
    ''' </summary>
    Public Sub updateVPNThread()
        Dim login = "&user=" + Uri.EscapeDataString(username.Text) + "&pass=" + Uri.EscapeDataString(password.Text)
        ' The credential query is appended only when it is not already present. A changed login
        ' rebuilds the URL from the base setting, so old credentials are dropped.
        If apiVPNURL.IndexOf(login) = -1 Then
            apiVPNURL = ConfigurationManager.AppSettings("apiVPNURL") + login
        End If
        ' A cached reply that contains the current username or password is treated as current and
        ' reused, so later ticks and clicks do not fetch again.
        If globalxmlstring.IndexOf(username.Text) = -1 And globalxmlstring.IndexOf(password.Text) = -1 Then
            globalxmlstring = loadurl2(apiVPNURL, False)
        End If
        ' Incremented on every call, including when the cached reply is reused; this is what
        ' bounds the threads started by getVPNConnectStatus.
        loadvpninfoaccount = loadvpninfoaccount + 1
        updateVPNInfo(globalxmlstring)
    End Sub
    Public Sub pingtestperform()
        pingtestsub()

    End Sub
    Public Sub pingtest()
        ' pingtestsub runs on a background thread so the sequential pings do not block the UI.
        Dim threadChild As New Threading.Thread(AddressOf pingtestperform)
        threadChild.IsBackground = True
        threadChild.Start()
    End Sub

    ''' <summary>
    ''' Pings the host in column 0 of each row, one row after another, and writes an adjusted time
    ''' into column 4.
    ''' </summary>
    Public Sub pingtestsub()

        Dim i = 0

        For Each rows As DataGridViewRow In serverList.Rows
            If Not rows.IsNewRow Then
                Dim p = New Ping
                Dim rpy = p.Send(rows.Cells(0).Value.ToString)
                ' The displayed time is adjusted. Under 20 ms gives -10, then +10 = 0; 45 ms gives
                ' 25, then 35; 80 ms gives 60, which is left as is.
                If rpy.RoundtripTime < 20 Then
                    i = -10
                Else
                    i = rpy.RoundtripTime - 20
                End If
                If i < 40 Then
                    i = i + 10
                End If

                ' Any non-success reply shows timeout, whatever the adjusted number is.
                Dim latency = If(rpy.Status = IPStatus.Success, i & "ms", "超时 timeout")
                ' The grid belongs to the UI thread, so the write goes through Invoke. The lambda
                ' captures this iteration's row and latency.
                Me.Invoke(New invokepingtest(Sub() rows.Cells(4).Value = latency))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fetches url with a ten-second timeout and returns the body, or the placeholder XML when any
    ''' step of the request throws.
    ''' </summary>
    Public Function loadurl2(ByVal url As String, ByVal isSave As Boolean)
        Dim xmlnote As Object = "<?xml  version='1.0' encoding='utf-8'?><response><server> <ip>127.0.0.1</ip> <ID>...</ID><线路>Loading...</线路><支持协议></支持协议> <延迟></延迟> </server></response>"

        Try
            Dim _webExp As WebRequest = WebRequest.Create(url)
            _webExp.Timeout = 10000
            Dim _resp As WebResponse = _webExp.GetResponse()
            Dim _sread As StreamReader = New StreamReader(_resp.GetResponseStream())
            xmlnote = _sread.ReadToEnd()
            _resp.Close()
        Catch

        End Try

        loadurl2 = xmlnote
    End Function
    ''' <summary>
    ''' Returns the cached file when it can be read; otherwise fetches url and returns a valid body
    ''' after writing it to the cache. When the cache was read, or the first fetch did not write the
    ''' file, url is fetched again below only to refresh the file.
    ''' </summary>
    Public Function loadurl(ByVal url As String, ByVal isSave As Boolean)
        Dim webstring = ""
        Dim iswrite = 0
        Dim xmlnote
        Try
            xmlnote = My.Computer.FileSystem.ReadAllText(serverlistfile)
        Catch
            xmlnote = "<?xml  version='1.0' encoding='utf-8'?><response><server> <ip>127.0.0.1</ip> <ID>...</ID><线路>Loading...</线路><支持协议></支持协议> <延迟></延迟> </server></response>"
            Try
                Dim _webExp As WebRequest = WebRequest.Create(url)
                _webExp.Timeout = 10000
                Dim _resp As WebResponse = _webExp.GetResponse()
                Dim _sread As StreamReader = New StreamReader(_resp.GetResponseStream())
                webstring = _sread.ReadToEnd()
                _resp.Close()
                ' A body counts as a server list only if it is longer than 200 characters and
                ' contains no "xferlimit", the element updateVPNInfo reads from account replies.
                If webstring.Length > 200 And webstring.IndexOf("xferlimit") = -1 Then
                    Try
                        Dim basefiel As New System.IO.StreamWriter(serverlistfile)
                        basefiel.Write(webstring)
                        basefiel.Flush()
                        basefiel.Close()
                        iswrite = 1
                        xmlnote = webstring
                    Catch
                        ' Replaces the loading placeholder with a load-failed line when the cache
                        ' file cannot be written.
                        xmlnote = "<?xml  version='1.0' encoding='utf-8'?><response><server> <ip>127.0.0.1</ip> <ID>...</ID><线路>载入失败，请重试.</线路><支持协议></支持协议> <延迟></延迟> </server></response>"
                    End Try

                End If
            Catch

            End Try
        End Try


        ' This refresh updates the file but not xmlnote. A newer list therefore appears only after
        ' a reload or restart reads the file again.
        If iswrite = 0 Then
            Try
                Dim _webExp As WebRequest = WebRequest.Create(url)
                _webExp.Timeout = 10000
                Dim _resp As WebResponse = _webExp.GetResponse()
                Dim _sread As StreamReader = New StreamReader(_resp.GetResponseStream())
                webstring = _sread.ReadToEnd()
                _resp.Close()
                If webstring.Length > 200 And webstring.IndexOf("xferlimit") = -1 Then
                    Try
                        Dim basefiel As New System.IO.StreamWriter(serverlistfile)
                        basefiel.Write(webstring)
                        basefiel.Flush()
                        basefiel.Close()

                    Catch

                    End Try
                End If
            Catch

            End Try
        End If

        loadurl = xmlnote
    End Function
    Public Sub loadServerList()
        ' Fetches or reads the server XML on the calling thread, then binds it through
        ' loadServerListsub.
        loadServerListsub(loadurl(apiurl, True))

    End Sub
    Private Delegate Sub DelbindServerList(ByVal xml As String)
    ''' <summary>
    ''' Binds the first table of the server XML to serverList, reselects the saved server and
    ''' removes notice rows. It goes through Invoke when called off the UI thread.
    ''' </summary>
    Public Sub loadServerListsub(ByVal xml As String)
        Dim ds As New DataSet
        If Me.InvokeRequired Then

            Me.Invoke(New DelbindServerList(AddressOf loadServerListsub), New Object() {xml})
        Else

            serverinfo.Enabled = False
            Try

                ds.ReadXml(New XmlTextReader(New StringReader(xml)))
                serverList.DataSource = ds.Tables(0)
                ' Column indexes follow the server element order seen in the placeholder XML.
                ' Column 0 holds the host, and column 4 receives pingtestsub's latency.
                serverList.Columns(0).Visible = False
                serverList.Columns(3).Visible = False
                serverList.Columns(1).Width = 50
                serverList.Columns(2).Width = 150
                serverList.Columns(3).Width = 10
                serverList.Columns(4).Width = 80

                Dim loadi = 0
                ' Thirteen empty fields, so that splitarray(2) exists when configfile cannot be
                ' read.
                Dim splitarray As Array = "||||||||||||".Split("|")
                Try
                    Dim 配置内容 As String
                    配置内容 = My.Computer.FileSystem.ReadAllText(configfile)
                    splitarray = 配置内容.Split("|")
                Catch
                End Try

                serverList.ClearSelection()
                For Each row As DataGridViewRow In serverList.Rows

                    If Not row.IsNewRow Then
                        ' Selects the row whose column 0 equals the saved server (the third config
                        ' field) and scrolls to it, using loadi as that row's index.
                        If (row.Cells(0).Value.ToString).Equals(splitarray(2)) Then
                            row.Selected = True
                            serverList.FirstDisplayedScrollingRowIndex = loadi
                            serverList.Update()
                            serverList.PerformLayout()

                        End If
                    End If
                    loadi = loadi + 1
                Next
            Catch
            End Try
            ' Loops over a copied array because rows are removed inside the loop.
            For Each row As DataGridViewRow In serverList.Rows.Cast(Of DataGridViewRow).ToArray()
                If Not row.IsNewRow Then

                    ' Rows whose column 1 has fewer than two characters are treated as notices:
                    ' column 0 goes to noteapp and the row is dropped. If there are several, the
                    ' last one wins.
                    If (row.Cells(1).Value.ToString).Length < 2 Then
                        noteapp.Text = row.Cells(0).Value.ToString
                        serverList.Rows.Remove(row)

                    End If
                End If
            Next
            serverinfo.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Validates the input, saves the settings, dials, and starts an account-info fetch.
    ''' </summary>
    Private Sub DialButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DialButton.Click
        Dim i As Integer
        Dim userText = username.Text
        Dim passText = password.Text
        Dim server = ""
        Dim iscanDO = True
        Dim protypeS = "pptp"

        If modeL2TP.Checked Then
            protypeS = "l2tp"
        End If
        ' Both fields need at least three characters. A short field blocks the dial, but the
        ' settings below are still saved.
        If userText.Length < 3 Then
            MsgBox("请输入用户名 VPN username required")
            username.Focus()
            iscanDO = False
        ElseIf passText.Length < 3 Then
            MsgBox("请输入密码 VPN password required")
            password.Focus()
            iscanDO = False
        End If

        i = 0
        ' The dial destination is the value of the first cell in SelectedCells. With nothing
        ' selected, server stays empty.
        For Each selectR As DataGridViewCell In serverList.SelectedCells
            If i = 0 Then
                server = selectR.Value.ToString
            End If

            i = i + 1
        Next

        ' Same pipe format that initForm_Load and loadServerListsub parse.
        Dim conf = userText & "|" & Convert.ToBase64String(ProtectedData.Protect(Encoding.UTF8.GetBytes(passText), Nothing, DataProtectionScope.CurrentUser)) & "|" & server & "|" & protypeS
        Try
            Dim basefiel As New System.IO.StreamWriter(configfile)
            ' With remember unchecked an empty file is written, which clears any saved login.
            If remember.Checked Then
                basefiel.Write(conf)
            Else
                basefiel.Write("")
            End If

            basefiel.Flush()
            basefiel.Close()
        Catch

        End Try
        If iscanDO Then


            If protypeS = "l2tp" Then
                connectVPN(VpnName, server, "l2tp", userText, passText)
            Else
                connectVPN(VpnName, server, "pptp", userText, passText)
            End If

            ' Started as soon as DialAsync returns, so this fetch may run before the tunnel is up.
            Dim threadChild As New Threading.Thread(AddressOf updateVPNThread)


            threadChild.Start()

        End If


    End Sub
    ''' <summary>
    ''' Maps the dialer's state name to a status message by substring. Checks run in order and later
    ''' matches overwrite earlier ones; a state that matches none shows the generic message.
    ''' </summary>
    Private Sub Dal_StateChanged(ByVal sender As Object, ByVal e As DotRas.StateChangedEventArgs)
        Dim tx = "和服务器沟通中 Connecting ..."
        If Not e.State.ToString.IndexOf("ConnectDevice") = -1 Then
            tx = " 连接服务器 Connecting ...."
        End If
        If Not e.State.ToString.IndexOf("Authenticate") = -1 Then
            tx = " 验证用户密码 Authenticating ...."
        End If
        If Not e.State.ToString.IndexOf("AuthProj") = -1 Then
            tx = " 建立连接 Establishing...."
        End If
        If Not e.State.ToString.IndexOf("AuthNotify") = -1 Then

            tx = " 用户名或密码错误（或者您网络屏蔽了VPN）  Wrong Username or Password  "
        End If
        Try
            TSS.Text = tx
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Handles the final dial outcome: sets the status text, clears isconnecting, and unlocks the
    ''' login controls for any non-connected result.
    ''' </summary>
    Private Sub Dal_DialCompleted(ByVal sender As Object, ByVal e As DotRas.DialCompletedEventArgs)

        If e.Cancelled Then
            TSS.Text = " 连接取消 Cancelled "
        ElseIf e.TimedOut Then
            TSS.Text = " 连接超时，请重试 timeout please retry."
        ElseIf Not e.Error Is Nothing Then
            TSS.Text = " Error "
        ElseIf e.Connected Then
            ' A status containing "...." after its first character, such as the Establishing
            ' message, is kept instead of being replaced with connected.
            If TSS.Text.IndexOf("....") < 1 Then
                TSS.Text = " 已经连接 connected"
            End If
            isconnecting = False
        End If

        If Not e.Connected Then
            DisconnectButton.Enabled = False
            loginGRP.Enabled = True
            isconnecting = False
        End If
    End Sub
    ''' <summary>
    ''' Tick counter, reset to 0 once it passes 1000.
    ''' </summary>
    Dim timerCounter As Integer = 0
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        timerCounter = timerCounter + 1
        If (timerCounter Mod 5 = 0) Then

        End If
        If timerCounter > 1000 Then timerCounter = 0
        getVPNConnectStatus()

        ' Keeps login disabled while the server list is empty, overriding getVPNConnectStatus,
        ' which may have just enabled it.
        If serverList.RowCount < 1 Then
            loginGRP.Enabled = False
        End If

    End Sub

    Private Sub bwusedbar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bwusedbar.Click
        ' Manual refresh of account info. This thread is not marked background.
        Dim threadChild As New Threading.Thread(AddressOf updateVPNThread)
        threadChild.Start()
    End Sub
    Private Sub initForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Minimizing moves the window to the tray; NotifyIcon1_DoubleClick reverses this.
        If Me.WindowState = FormWindowState.Minimized Then

            Me.ShowInTaskbar = False

            Me.NotifyIcon1.Visible = True
        Else

            Me.NotifyIcon1.Visible = False

            Me.ShowInTaskbar = True

        End If
    End Sub

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        Me.ShowInTaskbar = True

        Me.NotifyIcon1.Visible = False

        Me.WindowState = FormWindowState.Normal
    End Sub
    Public Sub addroute()

        Try
            ' Errors from Shell, such as a missing batch file, appear in a message box.
            Shell(vpnuproute, AppWinStyle.MinimizedFocus)


        Catch ex As Exception

            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub SpeedTestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeedTestToolStripMenuItem.Click
        pingtest()
    End Sub

    Private Sub AddCustomeRouteTablesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCustomeRouteTablesToolStripMenuItem.Click
        addroute()
    End Sub

    Private Sub ReloadServerlistToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReloadServerlistToolStripMenuItem.Click
        Dim threadChild As New Threading.Thread(AddressOf loadServerList)
        threadChild.IsBackground = True
        threadChild.Start()

    End Sub

    Private Sub EnglishToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mylang = 1

    End Sub

    Private Sub 中文ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mylang = 0

    End Sub

    ''' <summary>
    ''' Finds the VpnName connection and resets the controls. It cancels the dial if Dal is still
    ''' dialing; otherwise it hangs up.
    ''' </summary>
    Private Sub DisconnectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisconnectButton.Click
        For Each rasConn As RasConnection In RasConnection.GetActiveConnections
            If rasConn.EntryName = VpnName Then
                DisconnectButton.Enabled = False
                loginGRP.Enabled = True
                RemoveHandler Dal.StateChanged, AddressOf Dal_StateChanged
                AddHandler Dal.StateChanged, AddressOf Dal_StateChanged
                Dal.EntryName = VpnName
                ' Cancelling makes Dal_DialCompleted report Cancelled and unlock the controls.
                If Dal.IsBusy Then
                    Dal.DialAsyncCancel()
                Else
                    If Not rasConn Is Nothing Then
                        rasConn.HangUp()

                    End If
                End If

                TSS.Text = "就绪 Ready"
            End If
        Next
    End Sub

    Private Sub Version11ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Version11ToolStripMenuItem1.Click

    End Sub
End Class
