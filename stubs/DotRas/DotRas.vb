' Stand-in for the DotRas library and Windows' Remote Access Service (RAS), which are not to be had
' off Windows. It keeps the phone book in memory for the life of the process and "dials" an entry by
' resolving its host name, raising RAS's dial states in order; a connection's statistics are the bytes
' that crossed this machine's loopback interface since it connected. On Windows the real DotRas takes
' its place.

Public Enum RasPhoneBookType
    AllUsers
End Enum

Public Enum RasVpnStrategy
    PptpOnly
    L2tpOnly
End Enum

Public Enum RasDeviceType
    Vpn
End Enum

Public Enum RasPreSharedKey
    Client
End Enum

Public Enum RasConnectionState
    OpenPort
    ConnectDevice
    DeviceConnected
    Authenticate
    Authenticated
    Connected
End Enum

Public Class RasHandle
End Class

Public Class RasDevice
    ''' <summary>
    ''' The name and device type are ignored and the returned device holds nothing, whereas DotRas
    ''' builds a device with that name and type.
    ''' </summary>
    Public Shared Function Create(name As String, deviceType As RasDeviceType) As RasDevice
        Return New RasDevice
    End Function
End Class

Public Class RasEntryOptions
    Public Property UsePreSharedKey As Boolean
    Public Property UseLogOnCredentials As Boolean
    Public Property RequireDataEncryption As Boolean
End Class

Public Class RasEntry
    Public Property Name As String
    Public Property PhoneNumber As String
    Public Property VpnStrategy As RasVpnStrategy
    Public ReadOnly Property Options As New RasEntryOptions
    Public Property PreSharedKey As String

    Public Shared Function CreateVpnEntry(name As String, phoneNumber As String, strategy As RasVpnStrategy, device As RasDevice) As RasEntry
        Return New RasEntry With {.Name = name, .PhoneNumber = phoneNumber, .VpnStrategy = strategy}
    End Function

    ''' <summary>
    ''' Always returns True and only keeps the key on the entry, whereas DotRas hands the key to RAS
    ''' and reports whether that worked.
    ''' </summary>
    Public Function UpdateCredentials(key As RasPreSharedKey, value As String) As Boolean
        PreSharedKey = value
        Return True
    End Function
End Class

Public Class RasEntryCollection
    Inherits ObjectModel.KeyedCollection(Of String, RasEntry)

    Protected Overrides Function GetKeyForItem(item As RasEntry) As String
        Return item.Name
    End Function
End Class

Public Class RasPhoneBook
    Private Shared ReadOnly AllEntries As New RasEntryCollection

    Public Property Entries As RasEntryCollection

    Public Sub Open()
        Entries = AllEntries
    End Sub

    Public Shared Function GetPhoneBookPath(phoneBookType As RasPhoneBookType) As String
        Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Microsoft", "Network", "Connections", "Pbk", "rasphone.pbk")
    End Function
End Class

Public Class RasLinkStatistics
    Public Property BytesReceived As Long
    Public Property BytesTransmitted As Long
End Class

Public Class RasConnection
    Friend Shared ReadOnly Active As New List(Of RasConnection)
    Private connected As Boolean
    Private receivedAtStart, sentAtStart As Long

    Public Property EntryName As String
    Public ReadOnly Property Handle As New RasHandle

    Public Shared Function GetActiveConnections() As RasConnection()
        SyncLock Active
            Return Active.ToArray()
        End SyncLock
    End Function

    Private Shared Function Loopback() As IPv4InterfaceStatistics
        Return NetworkInterface.GetAllNetworkInterfaces().First(Function(n) n.NetworkInterfaceType = NetworkInterfaceType.Loopback).GetIPv4Statistics()
    End Function

    Friend Sub MarkConnected()
        Dim counters = Loopback()
        receivedAtStart = counters.BytesReceived
        sentAtStart = counters.BytesSent
        connected = True
    End Sub

    Public Function GetConnectionStatistics() As RasLinkStatistics
        If Not connected Then Return New RasLinkStatistics
        Dim counters = Loopback()
        Return New RasLinkStatistics With {.BytesReceived = counters.BytesReceived - receivedAtStart, .BytesTransmitted = counters.BytesSent - sentAtStart}
    End Function

    Public Sub HangUp()
        SyncLock Active
            Active.Remove(Me)
        End SyncLock
    End Sub
End Class

Public Class StateChangedEventArgs
    Inherits EventArgs
    Public Property State As RasConnectionState
End Class

Public Class DialCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Public Property TimedOut As Boolean
    Public Property Connected As Boolean

    Public Sub New(err As Exception, cancelled As Boolean, timedOut As Boolean, connected As Boolean)
        MyBase.New(err, cancelled, Nothing)
        Me.TimedOut = timedOut
        Me.Connected = connected
    End Sub
End Class

' Options that only RAS itself acts on.
Public Class RasEapOptions
    Public Sub New(ParamArray flags As Boolean())
    End Sub
End Class

' Options that only RAS itself acts on.
Public Class RasDialOptions
    Public Sub New(ParamArray flags As Boolean())
    End Sub
End Class

Public Class RasDialer
    Inherits Component
    ' The pause between two dial states, long enough for a dial in progress to be seen and cancelled.
    Private Const StepMilliseconds As Integer = 300
    Private dialing As RasConnection
    Private context As SynchronizationContext

    Public Property EntryName As String
    Public Property PhoneBookPath As String
    Public Property Credentials As NetworkCredential
    Public Property EapOptions As RasEapOptions
    Public Property Options As RasDialOptions
    Public Event StateChanged As EventHandler(Of StateChangedEventArgs)
    Public Event DialCompleted As EventHandler(Of DialCompletedEventArgs)

    Public Sub New(container As IContainer)
        container.Add(Me)
    End Sub

    Public ReadOnly Property IsBusy As Boolean
        Get
            Return dialing IsNot Nothing
        End Get
    End Property

    Public Function DialAsync() As RasHandle
        context = If(SynchronizationContext.Current, New SynchronizationContext)
        Dim connection As New RasConnection With {.EntryName = EntryName}
        dialing = connection
        Dim book As New RasPhoneBook
        book.Open()
        Try
            If Not book.Entries.Contains(EntryName) Then Throw New ArgumentException("The entry " & EntryName & " is not in the phone book.")
            Dns.GetHostAddresses(book.Entries(EntryName).PhoneNumber)
        Catch ex As Exception
            context.Post(Sub() Complete(connection, New DialCompletedEventArgs(ex, False, False, False)), Nothing)
            Return connection.Handle
        End Try
        SyncLock RasConnection.Active
            RasConnection.Active.Add(connection)
        End SyncLock
        Dim worker As New Thread(Sub() RunStates(connection)) With {.IsBackground = True}
        worker.Start()
        Return connection.Handle
    End Function

    Private Sub RunStates(connection As RasConnection)
        For Each state As RasConnectionState In [Enum].GetValues(GetType(RasConnectionState))
            Thread.Sleep(StepMilliseconds)
            context.Post(Sub()
                             If dialing Is connection Then RaiseEvent StateChanged(Me, New StateChangedEventArgs With {.State = state})
                         End Sub, Nothing)
        Next
        Thread.Sleep(StepMilliseconds)
        context.Post(Sub() Complete(connection, New DialCompletedEventArgs(Nothing, False, False, True)), Nothing)
    End Sub

    Private Sub Complete(connection As RasConnection, e As DialCompletedEventArgs)
        If dialing IsNot connection Then Return
        dialing = Nothing
        If e.Connected Then connection.MarkConnected()
        RaiseEvent DialCompleted(Me, e)
    End Sub

    Public Sub DialAsyncCancel()
        Dim connection = dialing
        If connection Is Nothing Then Return
        dialing = Nothing
        connection.HangUp()
        RaiseEvent DialCompleted(Me, New DialCompletedEventArgs(Nothing, True, False, False))
    End Sub
End Class

''' <summary>
''' Only the properties a designer sets are kept, and BeginInit and EndInit do nothing, so this
''' watcher never watches its handle, unlike DotRas, whose watcher raises events as the watched
''' connection changes.
''' </summary>
Public Class RasConnectionWatcher
    Inherits Component
    Implements ISupportInitialize

    Public Property Handle As RasHandle
    Public Property SynchronizingObject As ISynchronizeInvoke

    Public Sub New(container As IContainer)
        container.Add(Me)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class
