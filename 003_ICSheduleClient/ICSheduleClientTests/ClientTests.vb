''' <summary>
''' The schedule editor through its real forms, against the console stand-in. The client keeps its
''' settings where the scheduler reads them, so each test puts its own files there and restores
''' what was there before.
''' </summary>
Public Class ClientTests
    Implements IDisposable

    Private ReadOnly StandIn As New ConsoleStandIn()
    Private ReadOnly Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "i-Catcher Console", "Settings")
    Private ReadOnly Saved As New Dictionary(Of String, Byte())
    Private ReadOnly Form As Main

    Public Sub New()
        IO.Directory.CreateDirectory(Folder)
        For Each Name As String In {"Scheduler.setx", "schedulelist.xml"}
            Dim File As String = IO.Path.Combine(Folder, Name)
            Saved(File) = If(IO.File.Exists(File), IO.File.ReadAllBytes(File), Nothing)
        Next
        IO.File.WriteAllText(IO.Path.Combine(Folder, "Scheduler.setx"), "<ConsoleAddress>" & StandIn.URL &
            "</ConsoleAddress><ConsoleUsername>consoleuser</ConsoleUsername><ConsolePassword>secret</ConsolePassword>")
        IO.File.WriteAllText(ScheduleFile, "<Name>Hall</Name><Days>1234567</Days><On time>18:00:00</On time><Off time>Dawn</Off time>" &
            "<Start date>2026-12-01</Start date><End date>Not set</End date><Target>Hall light</Target><TargetID>1</TargetID>" &
            "<Target type>Device</Target type><Enabled>True</Enabled>" & vbLf)
        Form = ICSheduleClient.My.MyProject.Forms.Main
        Form.Show()
        Application.DoEvents()
    End Sub

    Private ReadOnly Property ScheduleFile As String
        Get
            Return IO.Path.Combine(Folder, "schedulelist.xml")
        End Get
    End Property

    ''' <summary>Raises a control's Click as a mouse click does; a check box toggles first.</summary>
    Private Shared Sub Click(ByVal Control As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Control, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks Add and takes the Steps in the wizard it opens.</summary>
    Private Sub InWizard(ByVal Steps As Action(Of Wizard))
        Dim Failure As Exception = Nothing
        Dim Timer As New Timer With {.Interval = 100}
        AddHandler Timer.Tick, Sub()
                                   Dim Open As Wizard = Application.OpenForms.OfType(Of Wizard).FirstOrDefault()
                                   If Open Is Nothing OrElse Not Open.Visible Then Return
                                   Timer.Stop()
                                   Try
                                       Steps(Open)
                                   Catch ex As Exception
                                       Failure = ex
                                   End Try
                                   If Open.Visible Then Open.Close()
                               End Sub
        Timer.Start()
        Click(Form.Add_Button)
        Timer.Dispose()
        If Failure IsNot Nothing Then Throw New Exception("In the wizard", Failure)
    End Sub

    Private Function Row(ByVal Index As Integer) As String()
        Return Form.Schedule_Grid.Rows(Index).Cells.Cast(Of DataGridViewCell).Select(Function(C) CStr(C.Value)).ToArray()
    End Function

    <Fact>
    Public Sub Main_opens_with_the_schedule_and_the_output_devices()
        Assert.Equal(1, Form.Schedule_Grid.Rows.Count)
        Assert.Equal({"Hall", "Hall light", "1234567", "18:00:00", "Dawn", "2026-12-01", "Not set", "True"}, Row(0))
        Assert.True(Form.Delete_Button.Enabled)
        Assert.Equal(3, Number_Of_Output_Devices)
        Assert.Equal({"Hall light", "Garden socket", "Landing lamp"}, Output_Device_List.Skip(1).Take(3).ToArray())
        Assert.Equal({"1", "2", "4"}, Output_Device_ID.Skip(1).Take(3).ToArray())
        StandIn.Dispose()
        Load_Output_Devices()
        Assert.Equal(0, Number_Of_Output_Devices)
    End Sub

    <Fact>
    Public Sub The_wizard_adds_an_entry_that_is_shown_saved_and_read_back()
        InWizard(Sub(W)
                     W.Wizard_Target.SelectedIndex = 1
                     Click(W.Next_Button)
                     Click(W.Wizard_Recurring_Check)
                     Click(W.Next_Button)
                     Click(W.Wizard_Weekdays_Check)
                     Click(W.Next_Button)
                     Click(W.Wizard_Dusk_On_Check)
                     Click(W.Wizard_Off_Time_Check)
                     W.Wizard_OfftimeDateTimePicker.Value = DateTime.Today.AddHours(22.5)
                     Click(W.Finish_Button)
                 End Sub)
        Dim Today As String = DateTime.Today.ToShortDateString()
        Assert.Equal(2, Form.Schedule_Grid.Rows.Count)
        Assert.True(Form.Schedule_Grid.Rows(1).Selected)
        Assert.Equal({"Other", "Garden socket", "MTWTF--", "Dusk", "22:30:00", Today, "Not set", "True"}, Row(1))
        Assert.Equal(2, IO.File.ReadAllLines(ScheduleFile).Length)
        Scheduler_Events_Last_Read = ""
        Number_Of_Scheduled_Items = 0
        Load_Schedule_List()
        Assert.Equal({"Other", "Garden socket", "2", "Device", "MTWTF--", "Dusk", "22:30:00", Today, "Not set", "True"},
            {Schedule_Name(2), Schedule_Target(2), Schedule_Target_ID(2), Schedule_Target_Type(2), Schedule_Days(2),
             Schedule_On_Time(2), Schedule_Off_Time(2), Schedule_Start_Date(2), Schedule_End_Date(2), Schedule_Enabled(2)})
    End Sub

    <Fact>
    Public Sub Test_toggles_the_chosen_sensor_and_Cancel_adds_nothing()
        Dim Before As String = IO.File.ReadAllText(ScheduleFile)
        InWizard(Sub(W)
                     W.Wizard_Target.SelectedIndex = 2
                     Click(W.Wizard_Test_Button)
                     Click(W.Cancel_Button)
                 End Sub)
        Assert.Equal("sensor 4 (Landing lamp) set to 1", StandIn.NextLine())
        Assert.Equal(1, Number_Of_Scheduled_Items)
        Assert.Equal(1, Form.Schedule_Grid.Rows.Count)
        Assert.Equal(Before, IO.File.ReadAllText(ScheduleFile))
    End Sub

    <Fact>
    Public Sub Delete_removes_the_entry_and_saves()
        Click(Form.Delete_Button)
        Assert.Equal(0, Form.Schedule_Grid.Rows.Count)
        Assert.False(Form.Delete_Button.Enabled)
        Assert.Empty(IO.File.ReadAllLines(ScheduleFile))
    End Sub

    <Fact>
    Public Sub Next_and_Previous_skip_the_day_frame_and_Finish_waits_for_a_time_choice()
        InWizard(Sub(W)
                     Click(W.Next_Button)
                     Click(W.Next_Button)
                     Click(W.Next_Button)
                     Assert.True(W.GroupBox5.Visible)
                     Assert.False(W.Finish_Button.Enabled)
                     Click(W.Wizard_Dawn_Off_Check)
                     Assert.True(W.Finish_Button.Enabled)
                     Click(W.Previous_Button)
                     Assert.True(W.GroupBox3.Visible)
                     Click(W.Previous_Button)
                     Click(W.Wizard_Recurring_Check)
                     Click(W.Next_Button)
                     Click(W.Wizard_Specific_Check)
                     Click(W.Next_Button)
                     Assert.True(W.GroupBox4.Visible)
                     Click(W.Next_Button)
                     Click(W.Previous_Button)
                     Assert.True(W.GroupBox4.Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Dusk_comes_before_Dawn_before_a_typed_time_and_days_read_Monday_first()
        InWizard(Sub(W)
                     W.Wizard_Dusk_On_Check.Checked = True
                     W.Wizard_Dawn_On_Check.Checked = True
                     W.Wizard_On_Time_Check.Checked = True
                     W.Wizard_Dawn_Off_Check.Checked = True
                     W.Wizard_Off_Time_Check.Checked = True
                     W.Wizard_Saturday_Check.Checked = False
                     W.Add_New_Wizard_Scheduled_Event()
                     W.Wizard_Dusk_On_Check.Checked = False
                     W.Wizard_Dawn_Off_Check.Checked = False
                     W.Wizard_Off_Time_Check.Checked = False
                     W.Wizard_OntimeDateTimePicker.Value = DateTime.Today.AddHours(7)
                     W.Add_New_Wizard_Scheduled_Event()
                     W.Wizard_On_Time_Check.Checked = False
                     Click(W.Wizard_Recurring_Check)
                     Click(W.Wizard_Weekends_Check)
                     Assert.Equal("-----SS", W.Wizard_Create_Day_String())
                 End Sub)
        Assert.Equal({"Dusk", "Dawn", "MTWTF-S"}, {Schedule_On_Time(2), Schedule_Off_Time(2), Schedule_Days(2)})
        Assert.Equal({"Dawn", "Not set"}, {Schedule_On_Time(3), Schedule_Off_Time(3)})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        Application.DoEvents()
        For Each Pair In Saved
            If Pair.Value Is Nothing Then IO.File.Delete(Pair.Key) Else IO.File.WriteAllBytes(Pair.Key, Pair.Value)
        Next
        StandIn.Dispose()
    End Sub
End Class
