''' <summary>
''' Represents one remote console and tracks whether it can be reached by pinging its idomain/ping
''' endpoint. The public Ping runs synchronously, while CheckPing runs asynchronously and is called
''' every few seconds by the RemoteConsoles timer. Replies and failures both end in State
''' assignments, each of which raises the two state events. A reply carrying a different sourceid
''' raises the two ID events and may rename the console in the parent collection. The Feeds and
''' Devices helpers are created on first access, and their Enabled flags turn true only after that.
''' A single WebClient serves every ping, so at most one asynchronous ping is outstanding.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<ComClass("ace5a63c-549a-4273-a7ca-ad88f3b8bae3", _
          "F4E6AC43-D92E-4b3c-A242-5ED639B6FEC5", _
          "f21ec396-f4fc-4d9e-bb5c-7daac5fcc57c")> _
Public Class RemoteConsole
    Implements _RemoteConsole
    Implements IO.IController
    Implements IDisposable

#Region "Events."
    Public Event StateChangedP(ByVal ID As String, ByVal NewState As ConsoleState)
    Public Event StateChanged As EventHandler(Of StateChangedEventArgs)
    Public Class StateChangedEventArgs
        Inherits EventArgs
        Friend Sub New(ByVal ID As String, ByVal NewState As ConsoleState)
            Me.ID = ID
            Me.NewState = NewState
        End Sub
        Public ReadOnly Property ID As String
        Public ReadOnly Property NewState As ConsoleState
    End Class
    ''' <summary>
    ''' Raises the COM-style event first and then the .NET event. An exception from any handler is
    ''' swallowed, and one thrown by a COM-style handler means the .NET event is not raised for that
    ''' change.
    ''' </summary>
    Protected Sub OnStateChanged(ByVal ID As String, ByVal NewState As ConsoleState)
        Try
            RaiseEvent StateChangedP(ID, NewState)
            RaiseEvent StateChanged(Me, New StateChangedEventArgs(ID, NewState))
        Catch ex As Exception

        End Try
    End Sub

    Public Event IDChangedP(ByVal ID As String, ByVal NewID As String, ByRef UpdateiDomain As Boolean)
    Public Event IDChanged As EventHandler(Of IDChangedEventArgs)
    Public Class IDChangedEventArgs
        Inherits EventArgs
        Friend Sub New(ByVal ID As String, ByVal NewID As String, ByRef UpdateiDomain As Boolean)
            Me.ID = ID
            Me.NewID = NewID
            Me.UpdateiDomain = UpdateiDomain
        End Sub
        Public ReadOnly Property ID As String
        Public ReadOnly Property NewID As String
        Public Property UpdateiDomain As Boolean
    End Class
    ''' <summary>
    ''' The flag travels through both events. COM-style handlers may set it through ByRef, that
    ''' value seeds the event args, and .NET handlers may overwrite it there, so the caller gets
    ''' back the value the last .NET handler left. For example, a COM handler setting True followed
    ''' by a .NET handler setting False yields False.
    ''' </summary>
    Protected Sub OnIDChanged(ByVal ID As String, ByVal NewID As String, ByRef UpdateiDomain As Boolean)
        RaiseEvent IDChangedP(ID, NewID, UpdateiDomain)
        Dim e As New IDChangedEventArgs(ID, NewID, UpdateiDomain)
        RaiseEvent IDChanged(Me, e)
        UpdateiDomain = e.UpdateiDomain
    End Sub
#End Region

#Region "Variables, constructors."
    ''' <summary>
    ''' Only stores its arguments and wires the shared completion handler; nothing goes over the
    ''' network until the first ping.
    ''' </summary>
    Friend Sub New(ByVal iDomain As iDomain, ByVal ID As String, ByVal BaseURL As String)
        IntInstance = iDomain
        IntID = ID
        IntURL = BaseURL
        PingClient = New System.Net.WebClient
        AddHandler PingClient.DownloadStringCompleted, AddressOf PingCallback
    End Sub

    Private IntInstance As iDomain
    Private IntID As String = ""
    Private IntURL As String = ""
    Private IntMonitor As Boolean = False
    ''' <summary>
    ''' Minimum gap in milliseconds between non-forced pings, 30 seconds by default.
    ''' </summary>
    Private IntInterval As Integer = 30000
    Private IntReceiveEvents As Boolean = False
    Private IntState As ConsoleState = ConsoleState.Unknown
    ''' <summary>
    ''' Lets the first non-forced ping through whatever LastPing holds.
    ''' </summary>
    Private HasPinged As Boolean = False
    Private LastPing As DateTime
    Private PingClient As System.Net.WebClient
#End Region

#Region "ID, BaseURL."
    Public ReadOnly Property ID() As String Implements _RemoteConsole.ID, IO.IController.ID
        Get
            Return IntID
        End Get
    End Property
    Private ReadOnly Property Name() As String Implements IO.IController.Name
        Get
            Return "Console at " & BaseURL
        End Get
    End Property

    Public Property BaseURL() As String Implements _RemoteConsole.BaseURL
        Get
            Return IntURL
        End Get
        Set(ByVal value As String)
            IntURL = value
        End Set
    End Property
#End Region

#Region "Monitor, CheckInterval, ReceiveEvents."
    Public Property Monitor() As Boolean Implements _RemoteConsole.Monitor
        Get
            Return IntMonitor
        End Get
        Set(ByVal value As Boolean)
            IntMonitor = value
        End Set
    End Property

    Public Property CheckInterval() As Integer Implements _RemoteConsole.CheckInterval
        Get
            Return IntInterval
        End Get
        Set(ByVal value As Integer)
            IntInterval = value
        End Set
    End Property

    Public Property ReceiveEvents() As Boolean Implements _RemoteConsole.ReceiveEvents
        Get
            Return IntReceiveEvents
        End Get
        Set(ByVal value As Boolean)
            IntReceiveEvents = value
            ' Changing the flag forces an immediate asynchronous ping so the server sees the new
            ' events parameter. The ping is still skipped when Monitor is off or another ping is
            ' in flight.
            Ping(True, True)
        End Set
    End Property
#End Region

#Region "State, Pinging."

    Public Property State() As ConsoleState
        Get
            Return IntState
        End Get
        Private Set(ByVal value As ConsoleState)
            IntState = value
            ' Every assignment raises the state events, even when the value is unchanged, so each
            ' processed ping reply notifies handlers.
            OnStateChanged(IntID, IntState)
        End Set
    End Property
    Private ReadOnly Property State1() As ConsoleState Implements _RemoteConsole.State
        Get
            Return State
        End Get
    End Property
    Friend Sub CheckPing()
        ' Timer path: not forced, so the CheckInterval throttle applies, and asynchronous, so the
        ' timer thread does not wait on the network.
        Ping(False, True)
    End Sub

    Public Shadows Sub Ping() Implements _RemoteConsole.Ping
        ' Explicit request: it bypasses the interval check and runs synchronously, so State is
        ' already updated when this returns, unless the ping was skipped.
        Ping(True, False)
    End Sub

    Friend Shadows Sub Ping(ByVal Force As Boolean, ByVal [Async] As Boolean)
        Try
            ' These checks run before LastPing is set, so a skipped ping does not push back the
            ' next one.
            If Not Monitor Then Exit Sub
            If PingClient.IsBusy Then Exit Sub
            If Not Force Then
                ' Worked case: with CheckInterval at 30000 and the last ping 12000 ms ago, 12000 <
                ' 30000, so the ping is skipped; at 31000 ms it proceeds. Because the timer fires
                ' every 5000 ms, the real spacing rounds up to the next tick.
                If HasPinged And (DateTime.UtcNow.Subtract(LastPing).TotalMilliseconds < IntInterval) Then Exit Sub
            End If
            LastPing = DateTime.UtcNow
            HasPinged = True

            ' The path is appended directly to IntURL, giving for example BaseURL followed by
            ' idomain/ping?sourceid=A&address=B&events=1. The separator before address is & only
            ' when sourceid was added, and events is sent only together with an address.
            Dim URL As String = IntURL & "idomain/ping"
            If IntInstance.ConsoleID <> "" Then
                URL &= "?sourceid=" & Uri.EscapeDataString(IntInstance.ConsoleID)
            End If
            If IntInstance.BaseURL <> "" Then
                URL &= If(URL.Contains("?"), "&", "?") & "address=" & Uri.EscapeDataString(IntInstance.BaseURL)
                If IntReceiveEvents Then URL &= "&events=1"
            End If

            If [Async] Then
                ' Passing Me as the user state is how the shared PingCallback finds the instance
                ' this reply belongs to.
                PingClient.DownloadStringAsync(New Uri(URL), Me)
            Else
                Try
                    Dim Reply As String = PingClient.DownloadString(URL)
                    Dim Doc As New Xml.XmlDocument
                    Doc.LoadXml(Reply)
                    ProcessPingReply(Doc)
                Catch ex As Exception
                    ' Download and XML parse failures are classified the same way as asynchronous
                    ' ones.
                    ProcessPingException(ex)
                End Try
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared handler for this instance's WebClient. A cancelled download, as after Dispose,
    ''' changes nothing. A successful download whose body is not XML is treated as a failed ping.
    ''' </summary>
    Private Shared Sub PingCallback(ByVal sender As Object, ByVal e As System.Net.DownloadStringCompletedEventArgs)
        Dim Instance As RemoteConsole = CType(e.UserState, RemoteConsole)
        Dim Ex As System.Exception = e.Error
        If e.Cancelled Then
        ElseIf Ex Is Nothing Then
            Dim Doc As New Xml.XmlDocument
            Try
                Doc.LoadXml(e.Result)
            Catch LoadEx As Exception
                Instance.ProcessPingException(LoadEx)
                Exit Sub
            End Try
            Instance.ProcessPingReply(Doc)
        Else
            Instance.ProcessPingException(Ex)
        End If
    End Sub

    Private Sub ProcessPingReply(ByVal Reply As Xml.XmlDocument)
        Try
            ' Any status other than exactly running counts as paused. A missing status/state node
            ' throws, and the exception is swallowed, leaving State and the ID untouched.
            If Reply.DocumentElement.SelectSingleNode("status/state").InnerText = "running" Then
                State = ConsoleState.Running
            Else
                State = ConsoleState.Paused
            End If

            Dim FeedbackID As String = Reply.DocumentElement.GetAttribute("sourceid")
            If FeedbackID <> ID Then
                'The ID has changed, so notify the object and update the client base.
                Dim UpdateiDomain As Boolean = False
                OnIDChanged(ID, FeedbackID, UpdateiDomain)
                ' IntID changes only when a handler asked for it and the collection rename
                ' succeeded, which needs the old key to exist and the new one to be free.
                ' Otherwise the console keeps its ID, and the mismatch is reported again on the
                ' next reply.
                If UpdateiDomain AndAlso IntInstance.Consoles.UpdateID(IntID, FeedbackID) Then IntID = FeedbackID
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ProcessPingException(ByVal ex As Exception)
        Try
            If TypeOf ex Is System.Net.WebException Then
                With CType(ex, System.Net.WebException)
                    If .Status = System.Net.WebExceptionStatus.ProtocolError Then
                        Dim Response As System.Net.HttpWebResponse = CType(.Response, System.Net.HttpWebResponse)
                        ' Only an HTTP 404 maps to Unknown. Every other failure, including
                        ' timeouts, name-resolution errors and other status codes, ends in Dead
                        ' below.
                        If Response.StatusCode = System.Net.HttpStatusCode.NotFound Then
                            State = ConsoleState.Unknown
                            Exit Sub
                        End If
                    End If
                End With
            End If
            State = ConsoleState.Dead
        Catch ex2 As Exception

        End Try
    End Sub

    Friend ReadOnly Property Contactable() As Boolean
        Get
            ' An unmonitored console is treated as reachable, so RemoteConsoles still refreshes
            ' its devices; a monitored one must have answered its last ping.
            If Not Monitor Then Return True
            If State = ConsoleState.Paused Or State = ConsoleState.Running Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


#End Region

#Region "Feeds."
    Public ReadOnly Property Feeds As Feeds
        Get
            ' FeedsEnabled stays False until this getter has run once.
            If IntFeeds Is Nothing Then IntFeeds = New Feeds(IntInstance, Me)
            Return IntFeeds
        End Get
    End Property
    Private IntFeeds As Feeds

    Public ReadOnly Property FeedsEnabled() As Boolean Implements _RemoteConsole.FeedsEnabled
        Get
            Return (Not IntFeeds Is Nothing)
        End Get
    End Property
#End Region

#Region "Devices."
    Public ReadOnly Property Devices() As Devices Implements _RemoteConsole.Devices
        Get
            ' Created on first access, which turns DevicesEnabled on. From then on, the
            ' RemoteConsoles timer refreshes the list whenever the console is contactable.
            If IntDevices Is Nothing Then IntDevices = New Devices(IntInstance, Me)
            Return IntDevices
        End Get
    End Property
    Private ReadOnly Property Devices1 As IO.IDevices Implements IO.IController.Devices
        Get
            Return Devices
        End Get
    End Property
    Private IntDevices As Devices
    Public ReadOnly Property DevicesEnabled() As Boolean Implements _RemoteConsole.DevicesEnabled
        Get
            Return (Not IntDevices Is Nothing)
        End Get
    End Property
#End Region

#Region "IDisposable support."
    Private disposed As Boolean = False

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            ' Stops any pending asynchronous ping; its completion arrives as Cancelled, and
            ' PingCallback ignores it.
            PingClient.CancelAsync()
        End If
        Me.disposed = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements _RemoteConsole.Dispose, IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
