''' <summary>
''' dorraNo.iDomain's jobs against the console stand-in.
''' </summary>
Public Class iDomainTests
    Implements IDisposable

    Private ReadOnly Domain As New iDomain() With {.ConsoleID = "tests", .BaseURL = "http://127.0.0.1:8090/"}

    Private Function Login(ByVal StandIn As ConsoleStandIn) As String
        Return "consoleuser:secret@127.0.0.1:" & StandIn.Port
    End Function

    Private Function Monitored(ByVal URL As String, Optional ByVal ID As String = "console1") As RemoteConsole
        Dim Remote As RemoteConsole = Domain.Consoles.Add(ID, URL)
        Remote.Monitor = True
        Return Remote
    End Function

    <Fact>
    Public Sub A_monitored_console_takes_the_state_its_pings_show()
        Dim States As New List(Of ConsoleState)
        Using Running As New ConsoleStandIn(), Paused As New ConsoleStandIn("paused")
            For Each URL As String In {Running.URL, Paused.URL, Running.URL & "/nothing", "127.0.0.1:" & Paused.Port}
                Dim Remote As RemoteConsole = Monitored(URL, URL)
                AddHandler Remote.StateChanged, Sub(s, e) States.Add(e.NewState)
                If URL.StartsWith("127.") Then Paused.Dispose()
                Remote.Ping()
            Next
        End Using
        Assert.Equal({ConsoleState.Running, ConsoleState.Paused, ConsoleState.Unknown, ConsoleState.Dead}, States.ToArray())
        Dim NoID As New iDomain() With {.BaseURL = "http://127.0.0.1:8090/"}
        Using Running As New ConsoleStandIn()
            Dim Remote As RemoteConsole = NoID.Consoles.Add("console1", Running.URL)
            Remote.Monitor = True
            Remote.Ping()
            Assert.Equal(ConsoleState.Running, Remote.State)
        End Using
        NoID.Consoles.Dispose()
    End Sub

    <Fact>
    Public Sub A_reported_ID_rekeys_the_console_only_when_a_handler_asks()
        Using StandIn As New ConsoleStandIn(ID:="renamed")
            Dim Remote As RemoteConsole = Monitored(StandIn.URL)
            Dim Update As Boolean = False
            AddHandler Remote.IDChanged, Sub(s, e)
                                             Assert.Equal({"console1", "renamed"}, {e.ID, e.NewID})
                                             e.UpdateiDomain = Update
                                         End Sub
            Remote.Ping()
            Assert.Equal("console1", Remote.ID)
            Assert.Same(Remote, Domain.Consoles("console1"))
            Update = True
            Remote.Ping()
            Assert.Equal("renamed", Remote.ID)
            Assert.Same(Remote, Domain.Consoles("renamed"))
            Assert.Throws(Of KeyNotFoundException)(Function() Domain.Consoles("console1"))
        End Using
    End Sub

    <Fact>
    Public Sub Devices_lists_the_sensors_and_drops_one_that_disappears()
        Dim Sensors As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(Sensors, "[{""id"": ""9"", ""name"": ""Attic fan"", ""category"": 4, ""output"": true, ""value"": ""0"", ""nativevalue"": ""0""}]")
        Dim Remote As RemoteConsole
        Using StandIn As New ConsoleStandIn()
            Remote = Monitored(Login(StandIn))
            Remote.Ping()
            Dim Devices As Devices = Remote.Devices
            For Wait As Integer = 1 To 150
                If Devices.Count > 0 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal(4, Devices.Count)
            Dim Hall As Device = CType(Devices("1"), Device)
            Dim Porch As Device = CType(Devices("3"), Device)
            Assert.Equal({"Hall light", "Off", "0"}, {Hall.Name, Hall.DisplayValue, Hall.Value})
            Assert.Equal(3, Porch.Category)
            Assert.Equal({False, True}, {Hall.ReadOnly, Porch.ReadOnly})
            Assert.Equal({"Clear", "Motion"}, Porch.Values.Select(Function(V) V.Caption))
            Assert.Equal({"0", "1"}, Porch.Values.Select(Function(V) CStr(V.Value)))
        End Using
        Using Other As New ConsoleStandIn(Port:=New Uri(Remote.BaseURL).Port, Sensors:=Sensors)
            Remote.Devices.Update()
            Assert.Equal({"9"}, Remote.Devices.Cast(Of Device).Select(Function(D) D.ID))
        End Using
    End Sub

    <Fact>
    Public Sub Value_and_Toggle_change_the_sensor_and_a_failed_set_keeps_the_value()
        Dim Remote As RemoteConsole
        Dim Hall As Device
        Using StandIn As New ConsoleStandIn()
            Remote = Domain.Consoles.Add("console1", Login(StandIn))
            Remote.Devices.Update()
            Hall = CType(Remote.Devices("1"), Device)
            Hall.Value = "1"
            Assert.Equal("sensor 1 (Hall light) set to 1", StandIn.NextLine())
            CType(Remote.Devices("4"), Device).Toggle()
            Assert.Equal("sensor 4 (Landing lamp) set to 1", StandIn.NextLine())
        End Using
        Assert.ThrowsAny(Of Net.WebException)(Sub() Hall.Value = "0")
        Assert.Equal("1", Hall.Value)
    End Sub

    <Fact>
    Public Sub Lookups_of_unknown_IDs_throw()
        Dim Remote As RemoteConsole = Domain.Consoles.Add("console1", "127.0.0.1:1")
        Assert.Throws(Of KeyNotFoundException)(Function() Domain.Consoles("elsewhere"))
        Assert.Throws(Of KeyNotFoundException)(Function() Remote.Devices("no such device"))
    End Sub

    <Fact>
    Public Sub A_polling_pass_queued_before_Dispose_ends_quietly()
        Domain.Consoles.Add("console1", "127.0.0.1:1")
        Domain.Consoles.Dispose()
        GetType(RemoteConsoles).GetMethod("PingTimerCallback", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Domain.Consoles, {Nothing})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Domain.Consoles.Dispose()
    End Sub
End Class
