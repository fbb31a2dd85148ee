<ComClass(RemoteConsoles.ClassId, _
          "22a5f910-ab48-4374-b89a-19f05c468aa8", _
          "ba158f03-5615-4cd2-834a-29fc2f8bbe2d"), _
 System.Runtime.InteropServices.ComVisible(True)> _
Public Class RemoteConsoles
    Implements System.Collections.Generic.IEnumerable(Of RemoteConsole), IDisposable

    Public Const ClassId As String = "ab7e6ab9-144b-4cc9-ac1d-d675be084e88"

#Region "General."
    Friend Sub New(ByVal iDomain As iDomain)
        Parent = iDomain
        IntConsoles = New Dictionary(Of String, RemoteConsole)
        ' One-shot timer. The callback re-arms it when it finishes, so ticks never overlap and
        ' each starts 5000 ms after the previous one ends.
        PingTimer = New System.Threading.Timer(AddressOf PingTimerCallback, Nothing, pingInterval, System.Threading.Timeout.Infinite)
    End Sub

    Private Parent As iDomain
    Const pingInterval As Integer = 5000
    Private PingTimer As System.Threading.Timer
#End Region

#Region "Adding and removing consoles."
    Public Shadows Function Add(ByVal ID As String, ByVal URL As String) As RemoteConsole
        ' The URL is normalised before storing. A duplicate ID makes Dictionary.Add throw
        ' ArgumentException, and the console is not kept.
        Dim Console As New RemoteConsole(Parent, ID, NormaliseURL(URL))
        SyncLock IntConsoles
            IntConsoles.Add(Console.ID, Console)
        End SyncLock
        Return Console
    End Function

    ''' <summary>
    ''' Moves the same console object to NewID only if ID exists and NewID is free. Otherwise it
    ''' returns the default False and nothing changes.
    ''' </summary>
    Friend Function UpdateID(ByVal ID As String, ByVal NewID As String) As Boolean
        SyncLock IntConsoles
            If IntConsoles.ContainsKey(ID) And Not IntConsoles.ContainsKey(NewID) Then
                IntConsoles.Add(NewID, IntConsoles(ID))
                IntConsoles.Remove(ID)
                UpdateID = True
                Exit Function
            End If
        End SyncLock
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return IntConsoles.Count
        End Get
    End Property

    Public Shadows Sub Remove(ByVal ID As String)
        SyncLock IntConsoles
            IntConsoles.Remove(ID)
        End SyncLock
    End Sub

    ''' <summary>
    ''' An unknown ID throws KeyNotFoundException.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal ID As String) As RemoteConsole
        Get
            Return IntConsoles(ID)
        End Get
    End Property
#End Region

#Region "Enumeration."
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Dim e As System.Collections.IEnumerator
        SyncLock IntConsoles
            ' A copy, so another thread may add, remove or rename consoles while the caller iterates.
            e = New List(Of RemoteConsole)(IntConsoles.Values).GetEnumerator
        End SyncLock
        Return e
    End Function

    Public Shadows Function GetEnumerator1() As System.Collections.Generic.IEnumerator(Of RemoteConsole) Implements System.Collections.Generic.IEnumerable(Of RemoteConsole).GetEnumerator
        Dim e As System.Collections.Generic.IEnumerator(Of RemoteConsole)
        SyncLock IntConsoles
            ' A copy, so another thread may add, remove or rename consoles while the caller iterates.
            e = New List(Of RemoteConsole)(IntConsoles.Values).GetEnumerator
        End SyncLock
        Return e
    End Function
#End Region

#Region "Polling consoles."
    ''' <summary>
    ''' Runs on a thread-pool thread. It pings each monitored console and refreshes devices on
    ''' contactable ones.
    ''' </summary>
    Private Sub PingTimerCallback(ByVal State As Object)
        ' A pass that was queued or started before Dispose may find the list gone.
        Dim Consoles As Dictionary(Of String, RemoteConsole) = IntConsoles
        If Consoles Is Nothing Then Exit Sub
        'Determine if we should read detailed data from the device.
        Dim UpdateDevices = (DateTime.UtcNow.Subtract(LastDeviceUpdate).TotalMilliseconds > pingInterval)
        ' LastDeviceUpdate starts at DateTime.MinValue, so the first tick updates devices. Because
        ' ticks are 5000 ms apart plus the callback's run time, most ticks pass this test.
        If UpdateDevices Then LastDeviceUpdate = DateTime.UtcNow

        'Determine if we should check for feeds.
        Dim UpdateFeed = (DateTime.UtcNow.Subtract(LastFeedUpdate).TotalMilliseconds > 60000)
        ' Checked every 60000 ms, but within the loop only the device update is acted on.
        If UpdateFeed Then LastFeedUpdate = DateTime.UtcNow

        'Loop through each console.
        SyncLock Consoles
            ' Device updates run synchronously while the console lock is held, so Add, Remove and
            ' UpdateID wait for the whole pass.
            For Each c In Consoles.Values
                If c.Monitor Then c.CheckPing()
                If (UpdateDevices Or UpdateFeed) AndAlso c.Contactable Then
                    If UpdateDevices AndAlso c.DevicesEnabled Then c.Devices.Update()
                End If
            Next
        End SyncLock
        ' Not re-armed after Dispose, so polling stops once this pass ends. Dispose takes the same
        ' lock, so the timer is not disposed between the test and the call.
        SyncLock PingTimer
            If Not Me.disposed Then PingTimer.Change(pingInterval, System.Threading.Timeout.Infinite)
        End SyncLock
    End Sub

#End Region

#Region "Variables."

    Private IntConsoles As Dictionary(Of String, RemoteConsole)
    Private LastDeviceUpdate As DateTime
    Private LastFeedUpdate As DateTime
#End Region

#Region "IDisposable support."
    Private disposed As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        SyncLock PingTimer
            If Not Me.disposed Then
                PingTimer.Dispose()
                IntConsoles = Nothing
            End If
            Me.disposed = True
        End SyncLock
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
