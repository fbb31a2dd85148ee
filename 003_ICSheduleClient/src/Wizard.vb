''' <summary>
''' Runs a five-page wizard that builds one new scheduled event for an output device. The pages are
''' GroupBox1 to GroupBox5, placed on top of each other. Only the page matching Wizard_Position is
''' visible, and Next and Previous skip page 4 unless specific days are chosen. Load sets the
''' geometry, fills the target combo from the shared device list and sets defaults. Click handlers
''' treat groups of check boxes like radio buttons and then call Set_Timepicker_States, which
''' decides whether Finish is allowed. Finish appends the choices to the shared schedule arrays,
''' refreshes the main form and saves the list.
''' </summary>
Public Class Wizard
    '*********************************************
    '***** Code added for the scheduler wizard
    '*********************************************

    '*****************************************************************************************************
    'Wizard Varibles
    Dim Frame_Top As Integer
    ''' <summary>
    ''' Frame_Top, Frame_Left, Frame_Height and Frame_Width are applied to all five group boxes by
    ''' Size_Groupboxes, so every page sits in exactly the same place.
    ''' </summary>
    Dim Frame_Left As Integer
    Dim Frame_Height As Integer
    Dim Frame_Width As Integer
    ''' <summary>
    ''' Wizard_Position is the current page, from 1 to 5. Next and Previous keep it within that
    ''' range, and Display_Frame and Set_Wizard_Buttons both read it.
    ''' </summary>
    Dim Wizard_Position As Integer
    Dim Wizard_Form_Height As Integer
    Dim Wizard_Form_Width As Integer
    '*****************************************************************************************************


    '*********************************************
    'Controls which frame displays
    '*********************************************

    Private Sub Display_Frame(ByVal Frame_To_Display)
        ' *** Displays the required frame as the wizard is displayed
        Dim Frame_To_Hide As Integer
        ' Each page is found by building its name ("GroupBox1" to "GroupBox5") and looking it up
        ' in Me.Controls, so the boxes must keep those names and be direct children of the form. A
        ' value outside 1 to 5 hides every page.
        For Frame_To_Hide = 1 To 5
            If Frame_To_Hide = Frame_To_Display Then
                Me.Controls("GroupBox" & Frame_To_Hide).Visible = True
            Else
                Me.Controls("GroupBox" & Frame_To_Hide).Visible = False
            End If
        Next
    End Sub

    Private Sub Initalise_Form_Varibles()
        'Set desired frame dimensions
        Wizard_Position = 1
        ' The sizes must be set before Size_Form and Size_Groupboxes read them. Wizard_Position
        ' must be 1 before Display_Frame and Set_Wizard_Buttons run, so page 1 shows with Previous
        ' disabled.
        Wizard_Form_Height = 250
        Wizard_Form_Width = 480
        Frame_Top = 5
        Frame_Left = 5
        Frame_Height = 160
        Frame_Width = 450
        'Show starting frame
        Size_Form()
        Size_Groupboxes()
        Populate_Wizard_Controls()
        Display_Frame(1)
        Set_Wizard_Buttons()
    End Sub

    Private Sub Populate_Wizard_Controls()
        ' *** Populates the combos and sets default controls
        Dim Combo_Count As Integer
        ' Output_Device_List is 1-based, so combo index i holds device i+1. The Test button and
        ' Add_New_Wizard_Scheduled_Event use the same +1 mapping.
        For Combo_Count = 1 To Number_Of_Output_Devices
            Wizard_Target.Items.Add(Output_Device_List(Combo_Count))
        Next
        ' With no devices, SelectedIndex stays at -1. Set_Timepicker_States then keeps Finish
        ' disabled.
        If Not Number_Of_Output_Devices = 0 Then Wizard_Target.SelectedIndex = 0

        Wizard_Target_Type.Text = "Device"
        ' The target type is fixed to "Device" and locked, which matches the "Device" that
        ' Add_New_Wizard_Scheduled_Event always stores.
        Wizard_Target_Type.Enabled = False
        ' One-off is the default, so Set_Day_Options(False) below disables the day choices and
        ' resets them to every day.
        Wizard_One_Off_Check.Checked = True
        Wizard_Recurring_Check.Checked = False
        Wizard_Simulate_Check.Checked = False

        Wizard_Every_Day_Check.Checked = True
        Wizard_Weekdays_Check.Checked = False
        Wizard_Weekends_Check.Checked = False
        Wizard_Specific_Check.Checked = False

        Set_Day_Checks("Alldays")
        Set_Day_Options(False)
    End Sub

    Private Sub Size_Form()
        ' *** Sets the form size based on the global varibles
        'Resize form
        Me.Height = Wizard_Form_Height
        Me.Width = Wizard_Form_Width
    End Sub

    Private Sub Wizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Initalise_Form_Varibles()
    End Sub

    Private Sub Size_Groupboxes()
        ' *** Sets the groupboxes in the wizard form  size based on the global varibles
        Dim Frame_Count As Integer
        ' All five boxes get the same geometry, so visibility alone decides which page is seen.
        For Frame_Count = 1 To 5
            Me.Controls("GroupBox" & Frame_Count).Top = Frame_Top
            Me.Controls("GroupBox" & Frame_Count).Left = Frame_Left
            Me.Controls("GroupBox" & Frame_Count).Height = Frame_Height
            Me.Controls("GroupBox" & Frame_Count).Width = Frame_Width
        Next
    End Sub

    Private Sub Next_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Next_Button.Click
        ' *** Moves to the next frame in the wizard
        If Wizard_Position < 5 Then
            Wizard_Position = Wizard_Position + 1
            ' Page 4 is only used for specific days. For example, on page 3 with Every Day chosen,
            ' Next gives 4 and is then pushed on to 5.
            If Wizard_Position = 4 And Not Wizard_Specific_Check.Checked Then
                Wizard_Position = 5
            End If
            Display_Frame(Wizard_Position)
        End If
        ' This runs even when already on page 5, so the Finish state is refreshed again from the
        ' time choices.
        Set_Wizard_Buttons()
    End Sub

    Private Sub Previous_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Previous_Button.Click
        ' *** Moves to the previous frame in the wizard
        If Wizard_Position > 1 Then
            Wizard_Position = Wizard_Position - 1
            ' This mirrors the skip in Next. From page 5 without specific days, Previous goes to 4
            ' and then straight back to 3.
            If Wizard_Position = 4 And Not Wizard_Specific_Check.Checked Then
                Wizard_Position = 3
            End If
            Display_Frame(Wizard_Position)
        End If
        Set_Wizard_Buttons()
    End Sub

    Private Sub Set_Wizard_Buttons()
        ' *** Sets the state of the wizard buttons
        If Wizard_Position = 1 Then
            'Disable previous button at start
            Previous_Button.Enabled = False
        Else
            Previous_Button.Enabled = True
        End If
        ' Finish is only ever enabled by Set_Timepicker_States. It is disabled when leaving frame 5
        ' and set again from the time choices on coming back to it.
        If Wizard_Position = 5 Then
            'Disable next button at end
            Next_Button.Enabled = False
            ' On the last page, Finish is decided only by the time choices and the selected
            ' target.
            Set_Timepicker_States()
        Else
            Finish_Button.Enabled = False
            Next_Button.Enabled = True
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' *** Closes the wizard without adding the new event
        Me.Close()
    End Sub

    Private Sub Finish_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Finish_Button.Click
        ' *** Closes the wizard adding the new event
        Add_New_Wizard_Scheduled_Event()
        ' The event is added, and the main form refreshed, before the wizard closes.
        Me.Close()
    End Sub

    ''' <summary>
    ''' This uses the same +1 mapping from combo index to the 1-based device arrays as
    ''' Add_New_Wizard_Scheduled_Event.
    ''' </summary>
    Private Sub Wizard_Test_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Test_Button.Click
        ' *** Toggles the device selected in the wizard
        Toggle_Device(Output_Device_ID(Wizard_Target.SelectedIndex + 1))
    End Sub

    ''' <summary>
    ''' The clicked box is forced back to checked, so clicking a ticked box cannot clear it. One-off
    ''' and Recurring therefore behave as a pair of radio buttons.
    ''' </summary>
    Private Sub Wizard_One_Off_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_One_Off_Check.Click
        ' *** Sets the day options disabled if one off
        Wizard_One_Off_Check.Checked = True
        Wizard_Recurring_Check.Checked = False
        Set_Day_Options(False)
    End Sub

    Private Sub Wizard_Recurring_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Recurring_Check.Click
        ' *** Sets the day options enabled if recurring
        Wizard_One_Off_Check.Checked = False
        Wizard_Recurring_Check.Checked = True
        Set_Day_Options(True)
    End Sub

    ''' <summary>
    ''' Every Day, Weekdays, Weekends and Specific form one exclusive group. Each handler ticks its
    ''' own box, clears the other three and then presets the seven day boxes.
    ''' </summary>
    Private Sub Wizard_Every_Day_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Every_Day_Check.Click
        ' *** Sets the day options state
        Wizard_Every_Day_Check.Checked = True
        Wizard_Weekdays_Check.Checked = False
        Wizard_Weekends_Check.Checked = False
        Wizard_Specific_Check.Checked = False
        Set_Day_Checks("Alldays")
    End Sub

    Private Sub Wizard_Weekdays_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Weekdays_Check.Click
        ' *** Sets the day options state
        Wizard_Every_Day_Check.Checked = False
        Wizard_Weekdays_Check.Checked = True
        Wizard_Weekends_Check.Checked = False
        Wizard_Specific_Check.Checked = False
        Set_Day_Checks("Weekdays")

    End Sub

    Private Sub Wizard_Weekends_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Weekends_Check.Click
        ' *** Sets the day options state
        Wizard_Every_Day_Check.Checked = False
        Wizard_Weekdays_Check.Checked = False
        Wizard_Weekends_Check.Checked = True
        Wizard_Specific_Check.Checked = False
        Set_Day_Checks("Weekends")
    End Sub

    Private Sub Wizard_Specific_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Specific_Check.Click
        ' *** Sets the day options state
        Wizard_Every_Day_Check.Checked = False
        Wizard_Weekdays_Check.Checked = False
        Wizard_Weekends_Check.Checked = False
        Wizard_Specific_Check.Checked = True
        ' Specific starts from all seven days ticked. The user trims them on page 4, which Next
        ' only visits while Specific is checked.
        Set_Day_Checks("Alldays")
    End Sub

    ''' <summary>
    ''' This is a preset for on at dawn and off at dusk. The typed-time boxes are not touched here;
    ''' Set_Timepicker_States clears them because both sides are now set.
    ''' </summary>
    Private Sub Wizard_Day_On_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Day_On_Button.Click
        ' *** Sets the timepicker state
        Wizard_Dawn_On_Check.Checked = True
        Wizard_Dusk_Off_Check.Checked = True
        Wizard_Dusk_On_Check.Checked = False
        Wizard_Dawn_Off_Check.Checked = False
        Set_Timepicker_States()
    End Sub

    ''' <summary>
    ''' This is a preset for on at dusk and off at dawn, the reverse of Wizard_Day_On_Button_Click.
    ''' </summary>
    Private Sub Wizard_Night_On_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Night_On_Button.Click
        ' *** Sets the timepicker state
        Wizard_Dawn_On_Check.Checked = False
        Wizard_Dusk_Off_Check.Checked = False
        Wizard_Dusk_On_Check.Checked = True
        Wizard_Dawn_Off_Check.Checked = True
        Set_Timepicker_States()
    End Sub

    ''' <summary>
    ''' Choosing dawn for on clears dawn for off and dusk for on. The same event can't be both on
    ''' and off, and each side holds only one of dawn or dusk.
    ''' </summary>
    Private Sub Wizard_Dawn_On_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Dawn_On_Check.Click
        ' *** Sets the timepicker state
        Wizard_Dawn_On_Check.Checked = True
        Wizard_Dawn_Off_Check.Checked = False
        Wizard_Dusk_On_Check.Checked = False

        Set_Timepicker_States()
    End Sub

    ''' <summary>
    ''' Choosing dusk for on clears dusk for off and dawn for on, so dusk can't be both the on and
    ''' off time.
    ''' </summary>
    Private Sub Wizard_Dusk_On_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Dusk_On_Check.Click
        ' *** Sets the timepicker state
        Wizard_Dawn_On_Check.Checked = False
        Wizard_Dusk_Off_Check.Checked = False
        Wizard_Dusk_On_Check.Checked = True

        Set_Timepicker_States()
    End Sub

    ''' <summary>
    ''' Choosing dawn for off clears dawn for on and dusk for off.
    ''' </summary>
    Private Sub Wizard_Dawn_Off_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Dawn_Off_Check.Click
        ' *** Sets the timepicker state
        Wizard_Dawn_Off_Check.Checked = True
        Wizard_Dusk_Off_Check.Checked = False
        Wizard_Dawn_On_Check.Checked = False

        Set_Timepicker_States()
    End Sub

    ''' <summary>
    ''' Choosing dusk for off clears dusk for on and dawn for off.
    ''' </summary>
    Private Sub Wizard_Dusk_Off_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Dusk_Off_Check.Click
        ' *** Sets the timepicker state
        Wizard_Dawn_Off_Check.Checked = False
        Wizard_Dusk_Off_Check.Checked = True
        Wizard_Dusk_On_Check.Checked = False
        Set_Timepicker_States()
    End Sub

    Private Sub Set_Timepicker_States()
        ' *** Sets the state of the start and end times based on selection
        Dim Option_Set As Boolean
        Option_Set = False
        ' A dawn or dusk on choice locks the on picker and unticks the typed on time. This method
        ' never re-enables a picker; only the typed-time click handlers do that.
        If Wizard_Dawn_On_Check.Checked Or Wizard_Dusk_On_Check.Checked Then
            Wizard_OntimeDateTimePicker.Enabled = False
            Now_On_Button.Enabled = False
            Wizard_On_Time_Check.Checked = False
            Option_Set = True
        End If

        ' The off side gets the same treatment as the on side. For example, with Dawn On only and
        ' nothing for off, Option_Set becomes True and the off picker is left as it was.
        If Wizard_Dawn_Off_Check.Checked Or (Wizard_Dusk_Off_Check.Checked) Then
            Wizard_OfftimeDateTimePicker.Enabled = False
            Now_Off_Button.Enabled = False
            Wizard_Off_Time_Check.Checked = False
            Option_Set = True
        End If

        ' A typed time on either side also counts as a choice.
        If Wizard_On_Time_Check.Checked Or Wizard_Off_Time_Check.Checked Then
            Option_Set = True
        End If

        ' Finish needs at least one on or off choice (dawn, dusk or a typed time). Either side
        ' alone is enough. It also needs a chosen target device.
        If Option_Set And Wizard_Target.SelectedIndex >= 0 Then
            Finish_Button.Enabled = True
        Else
            Finish_Button.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Dusk and dawn for on are cleared before Set_Timepicker_States runs. If either were still
    ''' ticked, that method would untick the typed on time and disable the picker again.
    ''' </summary>
    Private Sub Wizard_On_Time_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_On_Time_Check.Click
        ' *** Sets the timepicker state
        Wizard_On_Time_Check.Checked = True
        Wizard_OntimeDateTimePicker.Enabled = True
        Now_On_Button.Enabled = True
        Wizard_Dusk_On_Check.Checked = False
        Wizard_Dawn_On_Check.Checked = False
        Set_Timepicker_States()
    End Sub

    ''' <summary>
    ''' This is the off side of the same rule. Dawn and dusk for off must be cleared first, or the
    ''' typed off time would be undone straight away.
    ''' </summary>
    Private Sub Wizard_Off_Time_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_Off_Time_Check.Click
        ' *** Sets the timepicker state
        Wizard_Off_Time_Check.Checked = True
        Wizard_OfftimeDateTimePicker.Enabled = True
        Now_Off_Button.Enabled = True
        Wizard_Dusk_Off_Check.Checked = False
        Wizard_Dawn_Off_Check.Checked = False
        Set_Timepicker_States()
    End Sub

    ''' <summary>
    ''' Any other string leaves all seven boxes as they are.
    ''' </summary>
    Private Sub Set_Day_Checks(ByVal Action_To_Set As String)
        ' *** Sets the state of the day checkboxes
        If Action_To_Set = "Alldays" Then
            Wizard_Monday_Check.Checked = True
            Wizard_Tuesday_Check.Checked = True
            Wizard_Wednesday_Check.Checked = True
            Wizard_Thursday_Check.Checked = True
            Wizard_Friday_Check.Checked = True
            Wizard_Saturday_Check.Checked = True
            Wizard_Sunday_Check.Checked = True
        End If
        If Action_To_Set = "Weekends" Then
            Wizard_Monday_Check.Checked = False
            Wizard_Tuesday_Check.Checked = False
            Wizard_Wednesday_Check.Checked = False
            Wizard_Thursday_Check.Checked = False
            Wizard_Friday_Check.Checked = False
            Wizard_Saturday_Check.Checked = True
            Wizard_Sunday_Check.Checked = True
        End If
        If Action_To_Set = "Weekdays" Then
            Wizard_Monday_Check.Checked = True
            Wizard_Tuesday_Check.Checked = True
            Wizard_Wednesday_Check.Checked = True
            Wizard_Thursday_Check.Checked = True
            Wizard_Friday_Check.Checked = True
            Wizard_Saturday_Check.Checked = False
            Wizard_Sunday_Check.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Turning options off (one off event) also resets the choice to Every Day, ticks every day box
    ''' and clears the end date.
    ''' </summary>
    Private Sub Set_Day_Options(ByVal Day_Option_State As Boolean)
        ' *** Sets the state of the day options
        If Day_Option_State Then
            ' Enabling the choices keeps whatever day pattern and end date are already set.
            Wizard_Every_Day_Check.Enabled = True
            Wizard_Weekdays_Check.Enabled = True
            Wizard_Weekends_Check.Enabled = True
            Wizard_Specific_Check.Enabled = True
            Wizard_End_Date_Check.Enabled = True

        Else
            Wizard_Every_Day_Check.Enabled = False
            Wizard_Weekdays_Check.Enabled = False
            Wizard_Weekends_Check.Enabled = False
            Wizard_Specific_Check.Enabled = False
            Wizard_End_Date_Check.Enabled = False
            Wizard_Every_Day_Check.Checked = True
            Wizard_Weekdays_Check.Checked = False
            Wizard_Weekends_Check.Checked = False
            Wizard_Specific_Check.Checked = False
            Set_Day_Checks("Alldays")
            Wizard_End_Date_Check.Checked = False
            ' The end date picker is disabled as well, so a one-off event never carries an end
            ' date.
            Wizard_EndDateTimePicker.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' For a check box, Click is raised after Checked has toggled, so Checked already holds the new
    ''' state here.
    ''' </summary>
    Private Sub Wizard_End_Date_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard_End_Date_Check.Click
        ' *** Sets the state of the end date picker
        If Wizard_End_Date_Check.Checked Then
            Wizard_EndDateTimePicker.Enabled = True
        Else
            Wizard_EndDateTimePicker.Enabled = False
        End If
    End Sub

    Public Sub Add_New_Wizard_Scheduled_Event()
        ' Adds the new event from the wizard to the event list
        Number_Of_Scheduled_Items = Number_Of_Scheduled_Items + 1
        If Wizard_Simulate_Check.Checked Then
            Schedule_Name(Number_Of_Scheduled_Items) = "Simulate (short delay)"
        Else
            Schedule_Name(Number_Of_Scheduled_Items) = "Other"
        End If
        ' The target name and ID come from the same +1 position in the two device arrays, so they
        ' stay paired.
        Schedule_Target(Number_Of_Scheduled_Items) = Output_Device_List(Wizard_Target.SelectedIndex + 1)
        Schedule_Target_Type(Number_Of_Scheduled_Items) = "Device"
        Schedule_Target_ID(Number_Of_Scheduled_Items) = Output_Device_ID(Wizard_Target.SelectedIndex + 1)
        Schedule_Days(Number_Of_Scheduled_Items) = Wizard_Create_Day_String()
        ' The start date is stored as the picker's display text, so its format follows the
        ' picker's format.
        Schedule_Start_Date(Number_Of_Scheduled_Items) = Wizard_StartDateTimePicker.Text


        ' Dusk is tested before Dawn, but the click handlers keep them exclusive on each side.
        ' "Not set" is possible because Finish needs only one side to be chosen.
        If Wizard_Dusk_On_Check.Checked Then
            Schedule_On_Time(Number_Of_Scheduled_Items) = "Dusk"
        ElseIf Wizard_Dawn_On_Check.Checked Then
            Schedule_On_Time(Number_Of_Scheduled_Items) = "Dawn"
        ElseIf Wizard_On_Time_Check.Checked Then
            Schedule_On_Time(Number_Of_Scheduled_Items) = Wizard_OntimeDateTimePicker.Text
        Else
            Schedule_On_Time(Number_Of_Scheduled_Items) = "Not set"
        End If

        If Wizard_Dusk_Off_Check.Checked Then
            Schedule_Off_Time(Number_Of_Scheduled_Items) = "Dusk"
        ElseIf Wizard_Dawn_Off_Check.Checked Then
            Schedule_Off_Time(Number_Of_Scheduled_Items) = "Dawn"
        ElseIf Wizard_Off_Time_Check.Checked Then
            Schedule_Off_Time(Number_Of_Scheduled_Items) = Wizard_OfftimeDateTimePicker.Text
        Else
            Schedule_Off_Time(Number_Of_Scheduled_Items) = "Not set"
        End If

        If Wizard_End_Date_Check.Checked Then
            Schedule_End_Date(Number_Of_Scheduled_Items) = Wizard_EndDateTimePicker.Text
        Else
            Schedule_End_Date(Number_Of_Scheduled_Items) = "Not set"
        End If
        ' Enabled is stored as the string "True", like the other string fields.
        Schedule_Enabled(Number_Of_Scheduled_Items) = "True"

        ' The main form is refreshed to show the new row before the list is written out by
        ' Save_Schedule_List.
        Main.Enable_Menu_Buttons()
        Main.Populate_Schedule_Flexgrid()
        Main.Select_Schedule()
        Save_Schedule_List()
    End Sub

    ''' <summary>
    ''' The result always has seven characters, Monday to Sunday, each either a day letter or "-".
    ''' For example, Weekends gives "-----SS" and Weekdays gives "MTWTF--". Tuesday and Thursday
    ''' share "T" and Saturday and Sunday share "S", so only the position tells them apart.
    ''' </summary>
    Public Function Wizard_Create_Day_String() As String
        ' *** Creates a string of days that a scheduled event is to run
        Dim Return_Day_String As String
        Return_Day_String = ""
        If Wizard_Monday_Check.Checked Then Return_Day_String = Return_Day_String & "M" Else Return_Day_String = Return_Day_String & "-"
        If Wizard_Tuesday_Check.Checked Then Return_Day_String = Return_Day_String & "T" Else Return_Day_String = Return_Day_String & "-"
        If Wizard_Wednesday_Check.Checked Then Return_Day_String = Return_Day_String & "W" Else Return_Day_String = Return_Day_String & "-"
        If Wizard_Thursday_Check.Checked Then Return_Day_String = Return_Day_String & "T" Else Return_Day_String = Return_Day_String & "-"
        If Wizard_Friday_Check.Checked Then Return_Day_String = Return_Day_String & "F" Else Return_Day_String = Return_Day_String & "-"
        If Wizard_Saturday_Check.Checked Then Return_Day_String = Return_Day_String & "S" Else Return_Day_String = Return_Day_String & "-"
        If Wizard_Sunday_Check.Checked Then Return_Day_String = Return_Day_String & "S" Else Return_Day_String = Return_Day_String & "-"
        Wizard_Create_Day_String = Return_Day_String
    End Function

    ''' <summary>
    ''' The current Date is converted to text and assigned, so the picker parses it back from the
    ''' current culture's format.
    ''' </summary>
    Private Sub Now_On_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Now_On_Button.Click
        ' *** Sets the on timepicker to the current time
        Wizard_OntimeDateTimePicker.Text = Date.Now
    End Sub

    ''' <summary>
    ''' This matches Now_On_Button_Click for the off picker.
    ''' </summary>
    Private Sub Now_Off_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Now_Off_Button.Click
        ' *** Sets the off timepicker to the current time
        Wizard_OfftimeDateTimePicker.Text = Date.Now
    End Sub

End Class
