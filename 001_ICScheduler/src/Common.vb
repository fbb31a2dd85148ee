Imports System.Net
Imports System.IO

Module Common
    ''' <summary>
    ''' Count of entries loaded from schedulelist.xml. Entries sit at indices 1 to
    ''' Number_Of_Scheduled_Items of the arrays below, and index 0 is never used.
    ''' </summary>
    Public Number_Of_Scheduled_Items As Integer
    ''' <summary>
    ''' Each array has upper bound 256, so it holds indices 0 to 256 and at most 256 schedule
    ''' entries.
    ''' </summary>
    Public Schedule_Enabled(256) As String
    Public Schedule_Name(256) As String
    Public Schedule_Target(256) As String
    Public Schedule_Target_ID(256) As String
    Public Schedule_Target_Type(256) As String
    Public Schedule_Days(256) As String
    Public Schedule_Off_Time(256) As String
    Public Schedule_On_Time(256) As String
    Public Schedule_Start_Date(256) As String
    Public Schedule_End_Date(256) As String
    Public Console_Address As String
    Public Console_Username As String
    Public Console_Password As String
    Public Console_Port As String
    Public Reporting_Level As String
    Public Scheduler_State As String
    Public Home_Latitude As String
    Public Home_Longitude As String
    Public Scheduler_Settings_Last_Read As String = ""
    ''' <summary>
    ''' Holds the schedule file's LastWriteTime as text. The empty start value ensures the first
    ''' call reads the file.
    ''' </summary>
    Public Scheduler_Events_Last_Read As String = ""
    ''' <summary>
    ''' Holds Str of the day of year of the last load, e.g. " 45". A new day forces a reload, which
    ''' restores Dusk and Dawn entries that Process_Schedule replaced with clock times.
    ''' </summary>
    Public Scheduler_Day_Changed As String
    Public System_Longitude As String
    Public System_Latitude As String
    Public Sun_Rise_Time As String
    Public Sun_Set_Time As String
    Public Sun_Times_Valid As Boolean
    Public Sun_Settings_String As String
    Public Path_To_File As String
    ''' <summary>
    ''' Starts at DateTime's default value, whose TimeOfDay is midnight. First_Run makes the first
    ''' tick only set it, so events from earlier in the day are not fired at startup.
    ''' </summary>
    Public Time_Schedule_Last_Checked As DateTime
    Public First_Run As Boolean
    Public RandomNumber As Integer
    ''' <summary>
    ''' Seeded from the current millisecond, so only 1000 different seeds are possible.
    ''' </summary>
    Public RandomClass As New System.Random(System.DateTime.Now.Millisecond)

    ''' <summary>
    ''' Defaults are set before Load_Schedule_Settings so that values from Scheduler.setx replace
    ''' them. A tag missing from that file sets its value to an empty string, not back to the
    ''' default.
    ''' </summary>
    Public Sub Load_Default_Settings()
        'Set default values
        Console_Address = "http://192.168.1.200"
        Console_Username = "consoleuser"
        Console_Password = "<PASSWORD>"
        ' Both settings files are read from the console's Settings folder under this path, so it
        ' must be set before either load.
        Path_To_File = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        Scheduler_Events_Last_Read = ""
        Load_Schedule_Settings()
        First_Run = True
    End Sub

    Public Sub Load_Schedule_List()
        'Variables
        Dim objReader As IO.StreamReader
        Dim Line As String
        Dim File As IO.FileInfo

        Try
            'If the schedule directory exists then load the schedulelist.xml file if it has changed
            If IO.File.Exists(Path_To_File & "\i-Catcher Console\Settings\schedulelist.xml") Then
                File = New IO.FileInfo(Path_To_File & "\i-Catcher Console\Settings\schedulelist.xml")
                ' Str gives positive numbers a leading space. Both sides use Str, so the
                ' comparison stays consistent.
                If File.LastWriteTime.ToString <> Scheduler_Events_Last_Read Or Scheduler_Day_Changed <> Str(System.DateTime.Now.DayOfYear) Then
                    'Scheduler state or events have changed so update settings
                    Scheduler_Events_Last_Read = File.LastWriteTime.ToString
                    Scheduler_Day_Changed = Str(System.DateTime.Now.DayOfYear)
                    Call Add_Log_Entry("Schedule data loaded")
                    'Reads the schedule entries sequentially and calls Parse_Schedule_Item()
                    objReader = New System.IO.StreamReader(Path_To_File & "\i-Catcher Console\Settings\schedulelist.xml")
                    Line = ""
                    ' The count restarts, so a shorter file replaces the list. Entries beyond the
                    ' new count stay in the arrays but are never processed.
                    Number_Of_Scheduled_Items = 0
                    Do
                        Line = objReader.ReadLine()
                        ' Lines past the arrays' last index (256) are not loaded.
                        If Line Is Nothing = False And Number_Of_Scheduled_Items < UBound(Schedule_Name) Then
                            ' Each line must hold one whole entry. The count goes up before
                            ' parsing, so the first line lands at index 1.
                            Number_Of_Scheduled_Items = Number_Of_Scheduled_Items + 1
                            Call Parse_Schedule_Item(Line)
                        End If
                    Loop Until Line Is Nothing
                    objReader.Close()
                End If
            Else
                Call Add_Log_Entry("Schedule data NOT found")
            End If
        Catch Ex As Exception
            If objReader IsNot Nothing Then objReader.Close()
            Call Add_Log_Entry("Exception Loading Schedule Data -" & Ex.ToString)
        End Try
    End Sub

    Public Sub Load_Schedule_Settings()
        'Reads the scheduler settings from the Scheduler.setx file
        'Variables
        Dim objReader As IO.StreamReader
        Dim Line As String
        Dim File As String

        'If the settings file exists then read it and call Parse_Schedule_Settings to extract the settings
        If IO.File.Exists(Path_To_File & "\i-Catcher Console\Settings\Scheduler.setx") Then
            objReader = New System.IO.StreamReader(Path_To_File & "\i-Catcher Console\Settings\Scheduler.setx")
            Line = ""
            File = ""
            Do
                Line = objReader.ReadLine()
                If Line Is Nothing = False Then
                    ' Lines are joined without separators, so a tag split across lines still
                    ' matches. The whole file is searched as one string.
                    File = File & Line
                End If
            Loop Until Line Is Nothing
            objReader.Close()
            ' An empty file leaves the defaults untouched.
            If File <> "" Then
                Call Add_Log_Entry("Scheduler.setx settings loaded")
                Call Parse_Schedule_Settings(File)
            End If
        Else
            Call Add_Log_Entry("Schedule.setx settings NOT found")
        End If
    End Sub

    Private Sub Parse_Schedule_Settings(ByVal s As String)
        'Parse values from settings file.
        Console_Address = Return_Tag_Value("ConsoleAddress", s)
        Console_Port = Return_Tag_Value("ConsolePort", s)
        Console_Username = Return_Tag_Value("ConsoleUsername", s)
        Console_Password = Return_Tag_Value("ConsolePassword", s)
        Reporting_Level = Return_Tag_Value("ReportingLevel", s)
        Scheduler_State = Return_Tag_Value("SchedulerState", s)
        System_Latitude = Return_Tag_Value("Latitude", s)
        System_Longitude = Return_Tag_Value("Longitude", s)
    End Sub

    Private Sub Parse_Schedule_Item(ByVal s As String)
        'Called for every event in the schedule
        Schedule_Name(Number_Of_Scheduled_Items) = Return_Tag_Value("Name", s)
        Schedule_Days(Number_Of_Scheduled_Items) = Return_Tag_Value("Days", s)
        Schedule_On_Time(Number_Of_Scheduled_Items) = Return_Tag_Value("On time", s)
        Schedule_Off_Time(Number_Of_Scheduled_Items) = Return_Tag_Value("Off time", s)
        Schedule_Start_Date(Number_Of_Scheduled_Items) = Return_Tag_Value("Start date", s)
        Schedule_End_Date(Number_Of_Scheduled_Items) = Return_Tag_Value("End date", s)
        Schedule_Target(Number_Of_Scheduled_Items) = Return_Tag_Value("Target", s)
        Schedule_Target_ID(Number_Of_Scheduled_Items) = Return_Tag_Value("TargetID", s)
        Schedule_Target_Type(Number_Of_Scheduled_Items) = Return_Tag_Value("Target type", s)
        Schedule_Enabled(Number_Of_Scheduled_Items) = Return_Tag_Value("Enabled", s)
    End Sub

    ''' <summary>
    ''' Only the first occurrence is used. Tag names are matched literally, spaces included. Because
    ''' the brackets are part of the search, "&lt;Target&gt;" never matches "&lt;TargetID&gt;" or
    ''' "&lt;Target type&gt;".
    ''' </summary>
    Public Function Return_Tag_Value(ByVal Search_Tag As String, ByVal String_To_Search As String) As String
        'Extracts values from between XML tags. 
        'Variables
        Dim Start_Tag_Length As Integer
        Dim End_Tag_Position As Integer
        Dim Start_Tag_Position As Integer
        Dim Start_Tag As String
        Dim End_Tag As String

        'Set tags
        Start_Tag_Length = Len(Search_Tag) + 2
        Start_Tag = "<" & Search_Tag & ">"
        End_Tag = "</" & Search_Tag & ">"
        'Find positions in string of tags
        Start_Tag_Position = InStr(String_To_Search, Start_Tag)
        End_Tag_Position = InStr(String_To_Search, End_Tag)
        'Check we do have the tags
        If Start_Tag_Position <> 0 And End_Tag_Position <> 0 Then
            'Return the string between the tags
            Return_Tag_Value = Mid(String_To_Search, Start_Tag_Position + Start_Tag_Length, End_Tag_Position - (Start_Tag_Position + Start_Tag_Length))
        Else
            'Error - no value so return an empty string and log an error
            Return_Tag_Value = ""
            Call Add_Log_Entry("Error in parse : " & Search_Tag)
        End If
    End Function

    ''' <summary>
    ''' Example with "1--4-67": a Thursday gives Day_Number 4 and the character "4", so True. A
    ''' Tuesday gives "-", so False.
    ''' </summary>
    Public Function Day_Is_Valid(ByVal Schedule_Run_Date_To_Check As System.DateTime, ByVal Day_String_To_Check As String) As Boolean
        'Takes a date and the days string (eg, 1--4-67) from the schedulelist.xml file and returns true or false if that day is found in the list.
        Dim Day_Number As Integer

        'The Day_String_To_Check string is a character array. Each element represents a day of the week (Monday in the first element). If that
        'day is scheduled to run then the element contaings the numeric value for that day (e.g. Monday=1, Thursday = 4, Sunday = 7). If not then
        'the element contains a "-" character.
        'This means we can pick out the correct element in the string, read its value and compare it with the value returned by the dayofweek function 
        'from the date to validate that day.
        Day_Number = Schedule_Run_Date_To_Check.DayOfWeek
        'VB numbers Sunday as zero, so we need to change it to 7
        If Day_Number = 0 Then Day_Number = 7
        'If the day we need to validate contains a "-" then return false otherwise return true as that particular day is scheduled to run
        If Mid(Day_String_To_Check, Day_Number, 1) <> "-" Then
            Day_Is_Valid = True
        Else
            Day_Is_Valid = False
        End If
    End Function

    ''' <summary>
    ''' An event fires when its time lies between the previous tick's time of day and now, both ends
    ''' inclusive. Any timer interval therefore catches it without an exact match.
    ''' </summary>
    Public Sub Process_Schedule()
        'Runs through the list of events checking against the computers date and time. If an event is found to match (including that it is enabled) the
        'event is actioned.

        Dim Schedule_Run_Date As System.DateTime = System.DateTime.Now ' The time and date we are processing now
        Dim X As Integer
        Dim Schedule_Off_Time_To_Check As TimeSpan
        Dim Schedule_On_Time_To_Check As TimeSpan
        Dim Schedule_End_Date_To_Check As System.DateTime
        Dim Schedule_Start_Date_To_Check As System.DateTime
        Dim Schedule_Set_On_By_Schedule As Boolean
        Dim Simulation_Step_Variation As Integer

        If First_Run = False Then                               'Is this a first run of this program        
            For X = 1 To Number_Of_Scheduled_Items              'Step through the events list
                ' This is set by the on action and the off action alike. A simulated entry is then
                ' not toggled on the same tick its schedule switched it.
                Schedule_Set_On_By_Schedule = False
                ' A date or time that is "Not set" keeps these defaults, not the previous entry's values.
                Schedule_Start_Date_To_Check = Nothing
                Schedule_On_Time_To_Check = TimeSpan.Zero
                Schedule_Off_Time_To_Check = TimeSpan.Zero
                'Devices that are scheduled to come on at dusk need checking against sunset time, those that come on at dawn are checked against sunrise time
                If Schedule_On_Time(X) = "Dusk" Then
                    Call Get_Sun_Times()
                    If Sun_Times_Valid = True Then
                        Schedule_On_Time(X) = Sun_Set_Time
                    Else
                        ' "Not set" suppresses the action for this entry.
                        Schedule_On_Time(X) = "Not set"
                    End If
                ElseIf Schedule_On_Time(X) = "Dawn" Then
                    Call Get_Sun_Times()
                    If Sun_Times_Valid = True Then
                        Schedule_On_Time(X) = Sun_Rise_Time
                    Else
                        Schedule_On_Time(X) = "Not set"
                    End If
                End If
                If Schedule_Off_Time(X) = "Dusk" Then
                    Call Get_Sun_Times()
                    If Sun_Times_Valid = True Then
                        Schedule_Off_Time(X) = Sun_Set_Time
                    Else
                        Schedule_Off_Time(X) = "Not set"
                    End If
                ElseIf Schedule_Off_Time(X) = "Dawn" Then
                    Call Get_Sun_Times()
                    If Sun_Times_Valid = True Then
                        Schedule_Off_Time(X) = Sun_Rise_Time
                    Else
                        Schedule_Off_Time(X) = "Not set"
                    End If
                End If
                'Loads the date and time information for the schedule entry we are processing. We need dates and times that are used for comparison
                'in date/time range as DateTime format, but need to be in string format in order for if comparisons to work, we also need a TimeSpan
                'format for the On and Off times
                If Schedule_Start_Date(X) <> "Not set" Then
                    Schedule_Start_Date_To_Check = DateTime.Parse(Schedule_Start_Date(X)).ToShortDateString
                End If
                If Schedule_End_Date(X) <> "Not set" Then
                    Schedule_End_Date_To_Check = DateTime.Parse(Schedule_End_Date(X)).ToShortDateString
                End If
                If Schedule_On_Time(X) <> "Not set" Then
                    Schedule_On_Time_To_Check = TimeSpan.Parse(Schedule_On_Time(X))
                End If
                If Schedule_Off_Time(X) <> "Not set" Then
                    Schedule_Off_Time_To_Check = TimeSpan.Parse(Schedule_Off_Time(X))
                End If
                If Day_Is_Valid(Schedule_Run_Date, Schedule_Days(X)) = True Then        'Checks if this schedule is scheduled to run today
                    If Schedule_Start_Date_To_Check <= System.DateTime.Now And Schedule_Start_Date(X) <> "Not set" And Schedule_On_Time(X) <> "Not set" And Schedule_Enabled(X) = "True" Then
                        If Schedule_End_Date(X) = "Not set" Or (Schedule_End_Date(X) <> "Not set" And Schedule_End_Date_To_Check >= Schedule_Run_Date.Date) Then
                            ' Example: previous tick 18:00:00, now 18:00:09.733. An on time of
                            ' 18:00:05 falls inside the window and fires.
                            If In_Check_Window(Schedule_On_Time_To_Check, Schedule_Run_Date) Then
                                Call Add_Log_Entry("Action switch " & Schedule_Target(X) & " On")
                                If Schedule_Target_Type(X) = "Device" Then
                                    Schedule_Set_On_By_Schedule = True
                                    Device_Action(Schedule_Target_ID(X), "1")
                                End If
                            End If
                        End If
                    End If
                    If Schedule_Start_Date_To_Check <= Schedule_Run_Date.Date And Schedule_Off_Time(X) <> "Not set" Then
                        If Schedule_End_Date(X) = "Not set" Or (Schedule_End_Date(X) <> "Not set" And Schedule_End_Date_To_Check >= Schedule_Run_Date.Date) Then
                            If In_Check_Window(Schedule_Off_Time_To_Check, Schedule_Run_Date) And Schedule_Enabled(X) = "True" Then
                                Call Add_Log_Entry("Action switch " & Schedule_Target(X) & " Off")
                                If Schedule_Target_Type(X) = "Device" Then
                                    Schedule_Set_On_By_Schedule = True
                                    Device_Action(Schedule_Target_ID(X), "0")
                                End If
                            End If
                        End If
                    End If
                    'Check any device that is supposed to be simulating
                    'If the current schedule entry is enabled and the current date is after the start date and the entrys name has simulate in it then test it against the simulators frequency setting to see if it should be toggled
                    If CBool(Schedule_Enabled(X)) And Schedule_Start_Date_To_Check <= Schedule_Run_Date.Date And Mid(Schedule_Name(X), 1, 8) = "Simulate" And Schedule_Set_On_By_Schedule = False Then
                        If (Schedule_End_Date_To_Check >= Schedule_Run_Date.Date) Or (Schedule_End_Date(X) = "Not set") Then
                            ' When the off time is earlier than the on time, the active period
                            ' runs past midnight. This test then accepts any time and the next one
                            ' narrows it. Example: on 22:00, off 06:00 lets 23:00 and 03:00
                            ' through and rejects 12:00.
                            If (Schedule_On_Time_To_Check <= Schedule_Run_Date.TimeOfDay) Or (Schedule_Off_Time_To_Check < Schedule_On_Time_To_Check) Then
                                If (Schedule_Off_Time_To_Check >= Schedule_Run_Date.TimeOfDay) Or (Schedule_Off_Time(X) = "Not set") Or (Schedule_Off_Time_To_Check < Schedule_On_Time_To_Check And Schedule_Run_Date.TimeOfDay < Schedule_Off_Time_To_Check) Or (Schedule_Off_Time_To_Check < Schedule_On_Time_To_Check And Schedule_Run_Date.TimeOfDay > Schedule_On_Time_To_Check) Then
                                    ' The 11th character of the entry name sets the range of the
                                    ' random draw.
                                    If Mid(Schedule_Name(X), 11, 1) = "l" Then
                                        Simulation_Step_Variation = 3000
                                    ElseIf Mid(Schedule_Name(X), 11, 1) = "s" Then
                                        Simulation_Step_Variation = 1000
                                    ElseIf Mid(Schedule_Name(X), 11, 1) = "f" Then
                                        Simulation_Step_Variation = 300
                                    Else
                                        Call Add_Log_Entry("Error in XML simulate value")
                                        ' No range to draw from, so this entry is not simulated.
                                        Continue For
                                    End If
                                    ' Next(1, n) returns 1 to n-1, and 59 of those are below 60.
                                    ' With 300 that is 59/299, about 19.7% per tick, or a toggle
                                    ' roughly every 49 s at the 9.733 s interval. With 1000 it is
                                    ' about every 165 s, and with 3000 about every 495 s.
                                    RandomNumber = RandomClass.Next(1, Simulation_Step_Variation)
                                    If Reporting_Level = "High" Then Call Add_Log_Entry("Simulate random number compared to 60 " & Str(RandomNumber))
                                    If RandomNumber < 60 Then
                                        Call Add_Log_Entry("Simulate " & Schedule_Target(X) & " Toggled")
                                        Call Toggle_Device(Schedule_Target_ID(X))
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next X
        Else
            ' The first call only records the time. Time_Schedule_Last_Checked still holds
            ' midnight, so without this skip every event earlier today would fire at once.
            First_Run = False
        End If
        Time_Schedule_Last_Checked = Schedule_Run_Date
    End Sub

    ''' <summary>
    ''' True when the time lies between the previous tick's time of day and now. When the previous
    ''' tick fell on an earlier day the window wraps past midnight: it runs from that tick's time to
    ''' midnight and from midnight to now.
    ''' </summary>
    Private Function In_Check_Window(ByVal Time_To_Check As TimeSpan, ByVal Schedule_Run_Date As System.DateTime) As Boolean
        If Time_Schedule_Last_Checked.Date < Schedule_Run_Date.Date Then
            Return Time_To_Check >= Time_Schedule_Last_Checked.TimeOfDay Or Time_To_Check <= Schedule_Run_Date.TimeOfDay
        End If
        Return Time_To_Check >= Time_Schedule_Last_Checked.TimeOfDay And Time_To_Check <= Schedule_Run_Date.TimeOfDay
    End Function

    ''' <summary>
    ''' Sends a GET to setsensor.htm with value "1" for on and "0" for off. Failures such as an
    ''' unreachable console or a refused login are logged by message only. The check window has
    ''' already moved on, so that switch is not attempted again.
    ''' </summary>
    Public Sub Device_Action(ByVal Device_ID As String, ByVal Device_Action As String)
        Try
            'Opens a page on the Console that changes the state of the requested device. The page is OPENED and BROWSED - the information is not downloaded
            Dim intTotalBytes As Integer
            Dim intReadPosition As Integer
            Dim objWebRequest As HttpWebRequest
            Dim objWebResponse As HttpWebResponse
            Dim objResponseStream As Stream
            Dim arBuffer() As Byte
            Dim objfstream As FileStream
            Dim PLCAddressToGet As String
            Dim intReadIn As Integer

            PLCAddressToGet = Console_Address & "/io/setsensor.htm?sensor=" & Device_ID & "&value=" & Device_Action
            objWebRequest = WebRequest.Create(PLCAddressToGet)
            objWebRequest.Credentials = New NetworkCredential(Console_Username, Console_Password)
            objWebResponse = objWebRequest.GetResponse()
            objResponseStream = objWebResponse.GetResponseStream()
            ' ReDim(100000) gives 100001 bytes. Any response beyond that is not read.
            ReDim arBuffer(100000)
            intTotalBytes = arBuffer.Length()
            intReadPosition = 0
            Do While intTotalBytes > 0
                ' Read can return fewer bytes than asked. The loop runs until the stream ends with
                ' 0 or the buffer is full.
                intReadIn = objResponseStream.Read(arBuffer, intReadPosition, intTotalBytes)
                If intReadIn = 0 Then Exit Do
                intReadPosition = intReadPosition + intReadIn
                intTotalBytes = intTotalBytes - intReadIn
            Loop
            objResponseStream.Close()
            ' The old file is deleted first because OpenOrCreate does not truncate, and a shorter
            ' response would otherwise leave old bytes behind. The relative path resolves against
            ' the process's current directory.
            IO.File.Delete("dummy.txt")
            objfstream = New FileStream("dummy.txt", FileMode.OpenOrCreate, FileAccess.Write)
            objfstream.Write(arBuffer, 0, intReadPosition)
            objfstream.Close()
        Catch ex As Exception
            If TypeOf ex Is WebException AndAlso CType(ex, WebException).Response IsNot Nothing Then CType(ex, WebException).Response.Close()
            Call Add_Log_Entry(ex.Message)
        End Try
    End Sub

    Public Sub Toggle_Device(ByVal Device_To_Toggle As String)
        Try
            'Opens a page on the Console that changes the state of the requested device to the OPPOSITE of the current state. The page is OPENED and BROWSED - the information is not downloaded
            Dim intTotalBytes As Integer
            Dim intReadPosition As Integer
            Dim objWebRequest As HttpWebRequest
            Dim objWebResponse As HttpWebResponse
            Dim objResponseStream As Stream
            Dim arBuffer() As Byte
            Dim objfstream As FileStream
            Dim PLCAddressToGet As String
            Dim intReadIn As Integer

            ' Same request as Device_Action but without the value parameter.
            PLCAddressToGet = Console_Address & "/io/setsensor.htm?sensor=" & Device_To_Toggle
            objWebRequest = WebRequest.Create(PLCAddressToGet)
            objWebRequest.Credentials = New NetworkCredential(Console_Username, Console_Password)
            objWebResponse = objWebRequest.GetResponse()
            objResponseStream = objWebResponse.GetResponseStream()
            ReDim arBuffer(100000)
            intTotalBytes = arBuffer.Length()
            intReadPosition = 0
            Do While intTotalBytes > 0
                intReadIn = objResponseStream.Read(arBuffer, intReadPosition, intTotalBytes)
                If intReadIn = 0 Then Exit Do
                intReadPosition = intReadPosition + intReadIn
                intTotalBytes = intTotalBytes - intReadIn
            Loop
            objResponseStream.Close()
            IO.File.Delete("dummy.txt")
            objfstream = New FileStream("dummy.txt", FileMode.OpenOrCreate, FileAccess.Write)
            objfstream.Write(arBuffer, 0, intReadPosition)
            objfstream.Close()
        Catch ex As Exception
            If TypeOf ex Is WebException AndAlso CType(ex, WebException).Response IsNot Nothing Then CType(ex, WebException).Response.Close()
            Call Add_Log_Entry(ex.Message)
        End Try
    End Sub

    Public Sub Check_Settings()
        'Loads the latest versions of schedulersettings.xml and schedulelist.xml if they have changed 
        Dim Schedulersettings As IO.FileInfo = New IO.FileInfo("schedulersettings.xml") 'Check Last Write time of schedulersettings.xml file
        Dim LastWriteTime As String = Schedulersettings.LastWriteTime.ToString
    End Sub

End Module
