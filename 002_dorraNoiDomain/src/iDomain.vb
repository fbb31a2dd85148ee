''' <summary>
''' The root object a caller creates: this instance's identity towards the consoles, and the consoles
''' it watches.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class iDomain

    Public Sub New()
        Consoles = New RemoteConsoles(Me)
    End Sub

    ''' <summary>
    ''' This instance's source ID, sent to consoles as sourceid.
    ''' </summary>
    Public Property ConsoleID As String = ""

    ''' <summary>
    ''' This instance's own address, sent to consoles as address.
    ''' </summary>
    Public Property BaseURL As String = ""

    ''' <summary>
    ''' The consoles of this instance. Their timer pings the monitored ones and polls devices.
    ''' </summary>
    Public ReadOnly Property Consoles As RemoteConsoles

    ''' <summary>
    ''' Sends a request to a console with the login its URL carries. A failure reaches the caller.
    ''' </summary>
    Friend Sub SendRequest(ByVal URL As String)
        Using Client As New System.Net.WebClient
            Client.Credentials = URLCredentials(URL)
            Client.DownloadString(URL)
        End Using
    End Sub

End Class

''' <summary>
''' Console URLs, which may carry a login as user info (http://user:password@host:port/).
''' </summary>
Friend Module URLs

    ''' <summary>
    ''' Gives a URL a scheme and a closing slash, so callers can append "io/..." straight onto it.
    ''' </summary>
    Friend Function NormaliseURL(ByVal URL As String) As String
        If Not URL.Contains("://") Then URL = "http://" & URL
        If Not URL.EndsWith("/") Then URL &= "/"
        Return URL
    End Function

    ''' <summary>
    ''' The URL's user as the first name=value of a query, so the console acts for that user; empty
    ''' when the URL names none.
    ''' </summary>
    Friend Function ForceUserString(ByVal URL As String) As String
        Dim User As String = New Uri(URL).UserInfo.Split(":"c)(0)
        If User = "" Then Return ""
        Return "user=" & User & "&"
    End Function

    ''' <summary>
    ''' The login the URL's user info carries, or Nothing when it has none.
    ''' </summary>
    Friend Function URLCredentials(ByVal URL As String) As System.Net.ICredentials
        Dim Login() As String = New Uri(URL).UserInfo.Split(New Char() {":"c}, 2)
        If Login(0) = "" Then Return Nothing
        Return New System.Net.NetworkCredential(Uri.UnescapeDataString(Login(0)),
            If(Login.Length > 1, Uri.UnescapeDataString(Login(1)), ""))
    End Function

End Module

''' <summary>
''' What a monitored console's pings last showed.
''' </summary>
Public Enum ConsoleState
    Unknown
    Running
    Paused
    Dead
End Enum

''' <summary>
''' The members a remote console shows through COM.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface _RemoteConsole
    ReadOnly Property ID() As String
    Property BaseURL() As String
    Property Monitor() As Boolean
    Property CheckInterval() As Integer
    Property ReceiveEvents() As Boolean
    ReadOnly Property State() As ConsoleState
    Sub Ping()
    ReadOnly Property FeedsEnabled() As Boolean
    ReadOnly Property Devices() As Devices
    ReadOnly Property DevicesEnabled() As Boolean
    Sub Dispose()
End Interface

''' <summary>
''' A console's feeds, created on first use of RemoteConsole.Feeds.
''' </summary>
Public Class Feeds
    Friend Sub New(ByVal Instance As iDomain, ByVal Console As RemoteConsole)
    End Sub
End Class
