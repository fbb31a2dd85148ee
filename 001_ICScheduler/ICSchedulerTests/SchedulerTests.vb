''' <summary>
''' The scheduler's jobs through Common's own code, against the console stand-in. Common keeps its
''' state in one module, so these tests share one class and run one at a time.
''' </summary>
Public Class SchedulerTests
    Implements IDisposable

    Private ReadOnly Console As New ConsoleStandIn()
    Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())

    Private Function Clock(ByVal Seconds As Integer) As String
        Return DateTime.Now.AddSeconds(Seconds).ToString("HH:mm:ss")
    End Function

    Private Function Entry(ByVal TargetID As String, ByVal OnTime As String, ByVal OffTime As String,
                           Optional ByVal Name As String = "Other", Optional ByVal StartDate As String = "2020-01-01",
                           Optional ByVal EndDate As String = "Not set", Optional ByVal Enabled As String = "True",
                           Optional ByVal TargetType As String = "Device") As String
        Return "<Name>" & Name & "</Name><Days>1234567</Days><On time>" & OnTime & "</On time><Off time>" & OffTime &
            "</Off time><Start date>" & StartDate & "</Start date><End date>" & EndDate & "</End date><Target>Sensor " &
            TargetID & "</Target><TargetID>" & TargetID & "</TargetID><Target type>" & TargetType &
            "</Target type><Enabled>" & Enabled & "</Enabled>"
    End Function

    ''' <summary>Writes both settings files under a folder of the test's own and loads them as the service does.</summary>
    Private Sub Load(ByVal ParamArray Entries() As String)
        Load_Default_Settings()
        Path_To_File = Folder
        Dim Settings As String = IO.Path.Combine(Folder, "i-Catcher Console", "Settings")
        IO.Directory.CreateDirectory(Settings)
        IO.File.WriteAllText(IO.Path.Combine(Settings, "Scheduler.setx"), "<ConsoleAddress>" & Console.URL &
            "</ConsoleAddress><ConsoleUsername>consoleuser</ConsoleUsername><ConsolePassword>secret</ConsolePassword>" &
            "<ReportingLevel>High</ReportingLevel><Latitude>51.5</Latitude><Longitude>-1.2</Longitude>")
        IO.File.WriteAllLines(IO.Path.Combine(Settings, "schedulelist.xml"), Entries)
        Load_Schedule_Settings()
        Load_Schedule_List()
    End Sub

    ''' <summary>Makes the next Process_Schedule a regular tick whose window began Seconds ago.</summary>
    Private Sub WindowOpenedAgo(ByVal Seconds As Integer)
        First_Run = False
        Time_Schedule_Last_Checked = DateTime.Now.AddSeconds(-Seconds)
    End Sub

    <Fact>
    Public Sub Settings_and_schedule_are_loaded_from_the_files()
        Load(Entry("2", "18:00:00", "Dusk", StartDate:="2026-12-01"))
        Assert.Equal(Console.URL, Console_Address)
        Assert.Equal("consoleuser", Console_Username)
        Assert.Equal("51.5", System_Latitude)
        Assert.Equal(1, Number_Of_Scheduled_Items)
        Assert.Equal({"Other", "Sensor 2", "2", "Device", "18:00:00", "Dusk", "2026-12-01", "Not set", "True"},
            {Schedule_Name(1), Schedule_Target(1), Schedule_Target_ID(1), Schedule_Target_Type(1), Schedule_On_Time(1),
             Schedule_Off_Time(1), Schedule_Start_Date(1), Schedule_End_Date(1), Schedule_Enabled(1)})
    End Sub

    <Fact>
    Public Sub On_and_off_times_inside_the_window_switch_the_device()
        Load(Entry("2", Clock(-20), Clock(-10)))
        WindowOpenedAgo(30)
        Process_Schedule()
        Assert.Equal("sensor 2 (Garden socket) set to 1", Console.NextLine())
        Assert.Equal("sensor 2 (Garden socket) set to 0", Console.NextLine())
    End Sub

    <Fact>
    Public Sub A_window_past_midnight_catches_times_on_both_sides_of_it()
        Load(Entry("1", "00:00:00", "23:59:58"))
        First_Run = False
        Time_Schedule_Last_Checked = DateTime.Today.AddSeconds(-5)
        Process_Schedule()
        Assert.Equal("sensor 1 (Hall light) set to 1", Console.NextLine())
        Assert.Equal("sensor 1 (Hall light) set to 0", Console.NextLine())
    End Sub

    <Fact>
    Public Sub Dusk_and_dawn_take_the_sun_times()
        Load(Entry("2", "Dusk", "Dawn", TargetType:="Other"))
        WindowOpenedAgo(1)
        Process_Schedule()
        Get_Sun_Times()
        Assert.True(Sun_Times_Valid)
        Assert.Equal(Sun_Set_Time, Schedule_On_Time(1))
        Assert.Equal(Sun_Rise_Time, Schedule_Off_Time(1))
    End Sub

    <Fact>
    Public Sub Sun_times_follow_the_clock_s_day_and_zone()
        Get_Sun_Times()
        Dim Today As String = Sun_Rise_Time
        GetType(SunCalculations).GetField("yday", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, (DateTime.Now.DayOfYear + 182) Mod 365)
        Get_Sun_Times()
        Assert.Equal(Today, Sun_Rise_Time)
        Dim Zone As String = Environment.GetEnvironmentVariable("TZ")
        Environment.SetEnvironmentVariable("TZ", "Asia/Tokyo")
        TimeZoneInfo.ClearCachedData()
        Try
            For Reading As Integer = 1 To 20
                Assert.Equal(9, OffsetFromGMT())
            Next
            Get_Sun_Times()
            Assert.EndsWith("Offset from GMT 9", Sun_Settings_String)
        Finally
            Environment.SetEnvironmentVariable("TZ", Zone)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    <Fact>
    Public Sub A_simulate_entry_toggles_its_device_by_its_own_times_and_one_without_a_range_is_skipped()
        Load(Entry("1", Clock(60), Clock(120)), Entry("2", "Not set", "Not set", Name:="Simulate"),
             Entry("4", "Not set", "Not set", Name:="Simulate (fast delay)"))
        WindowOpenedAgo(1)
        RandomNumber = 999
        For Tick As Integer = 1 To 500
            Process_Schedule()
            If RandomNumber < 60 Then Exit For
        Next
        Assert.Equal("sensor 4 (Landing lamp) set to 1", Console.NextLine())
    End Sub

    <Fact>
    Public Sub A_changed_schedule_file_is_reloaded_and_an_unchanged_one_is_not()
        Load(Entry("2", "18:00:00", "19:00:00"))
        Dim File As String = IO.Path.Combine(Folder, "i-Catcher Console", "Settings", "schedulelist.xml")
        Schedule_Name(1) = "Changed in memory"
        Load_Schedule_List()
        Assert.Equal("Changed in memory", Schedule_Name(1))
        IO.File.WriteAllLines(File, {Entry("1", "07:00:00", "08:00:00"), Entry("2", "18:00:00", "19:00:00")})
        IO.File.SetLastWriteTime(File, DateTime.Now.AddMinutes(1))
        Load_Schedule_List()
        Assert.Equal(2, Number_Of_Scheduled_Items)
        Assert.Equal("1", Schedule_Target_ID(1))
        Load(Enumerable.Repeat(Entry("1", "Not set", "Not set"), 257).ToArray())
        Assert.Equal(256, Number_Of_Scheduled_Items)
    End Sub

    <Fact>
    Public Sub Day_Is_Valid_reads_the_days_string_Monday_first()
        Dim Thursday As New DateTime(2026, 12, 17), Tuesday As New DateTime(2026, 12, 15), Sunday As New DateTime(2026, 12, 20)
        Assert.True(Day_Is_Valid(Thursday, "1--4-67"))
        Assert.False(Day_Is_Valid(Tuesday, "1--4-67"))
        Assert.True(Day_Is_Valid(Sunday, "1--4-67"))
        Assert.False(Day_Is_Valid(Sunday, "MTWTFS-"))
    End Sub

    <Fact>
    Public Sub Return_Tag_Value_matches_whole_tags_and_gives_empty_for_a_missing_one()
        Dim Line As String = Entry("7", "Dusk", "Dawn")
        Assert.Equal("Sensor 7", Return_Tag_Value("Target", Line))
        Assert.Equal("7", Return_Tag_Value("TargetID", Line))
        Assert.Equal("", Return_Tag_Value("Colour", Line))
    End Sub

    <Fact>
    Public Sub The_first_tick_only_records_the_time()
        Load(Entry("2", Clock(-20), "Not set"))
        Assert.True(First_Run)
        Process_Schedule()
        Assert.False(First_Run)
        Assert.True(DateTime.Now.Subtract(Time_Schedule_Last_Checked).TotalSeconds < 5)
        Assert.Null(Console.NextLine(500))
    End Sub

    <Fact>
    Public Sub Dates_enabled_flag_and_Not_set_gate_the_actions()
        Load(Entry("1", Clock(-10), "Not set", StartDate:="Not set"),
             Entry("1", Clock(-10), Clock(-5), StartDate:=DateTime.Today.AddDays(2).ToString("yyyy-MM-dd")),
             Entry("2", Clock(-10), Clock(-5), EndDate:=DateTime.Today.AddDays(-2).ToString("yyyy-MM-dd")),
             Entry("3", Clock(-10), Clock(-5), Enabled:="False"),
             Entry("4", "Not set", Clock(-5), EndDate:=DateTime.Today.ToString("yyyy-MM-dd")))
        WindowOpenedAgo(20)
        Process_Schedule()
        Assert.Equal("sensor 4 (Landing lamp) set to 0", Console.NextLine())
        Assert.Null(Console.NextLine(500))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Console.Dispose()
        If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
    End Sub
End Class
