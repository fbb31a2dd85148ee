Public Class Main
    '*********************************************
    '***** The schedule list and its menu buttons
    '*********************************************

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' *** Loads the settings, the schedule and the console's output devices
        Load_Default_Settings()
        Load_Schedule_List()
        Load_Output_Devices()
        Populate_Schedule_Flexgrid()
        Enable_Menu_Buttons()
    End Sub

    Public Sub Enable_Menu_Buttons()
        ' *** Delete needs an entry to delete
        Delete_Button.Enabled = Number_Of_Scheduled_Items > 0
    End Sub

    Public Sub Populate_Schedule_Flexgrid()
        ' *** Refills the grid from the schedule arrays, one row per entry
        Dim X As Integer
        Schedule_Grid.Rows.Clear()
        For X = 1 To Number_Of_Scheduled_Items
            Schedule_Grid.Rows.Add(Schedule_Name(X), Schedule_Target(X), Schedule_Days(X), Schedule_On_Time(X), _
                Schedule_Off_Time(X), Schedule_Start_Date(X), Schedule_End_Date(X), Schedule_Enabled(X))
        Next
    End Sub

    Public Sub Select_Schedule()
        ' *** Selects the newest entry's row
        If Number_Of_Scheduled_Items = 0 Then Exit Sub
        Schedule_Grid.ClearSelection()
        Schedule_Grid.CurrentCell = Schedule_Grid.Rows(Number_Of_Scheduled_Items - 1).Cells(0)
        Schedule_Grid.Rows(Number_Of_Scheduled_Items - 1).Selected = True
    End Sub

    Private Sub Add_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Add_Button.Click
        ' *** Opens the wizard, which adds and saves the new entry
        Using New_Event As New Wizard
            New_Event.ShowDialog(Me)
        End Using
    End Sub

    Private Sub Delete_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Delete_Button.Click
        ' *** Removes the selected entry, moving the later ones up, and saves the list
        Dim X As Integer
        If Schedule_Grid.CurrentRow Is Nothing Then Exit Sub
        For X = Schedule_Grid.CurrentRow.Index + 1 To Number_Of_Scheduled_Items - 1
            Schedule_Enabled(X) = Schedule_Enabled(X + 1)
            Schedule_Name(X) = Schedule_Name(X + 1)
            Schedule_Target(X) = Schedule_Target(X + 1)
            Schedule_Target_ID(X) = Schedule_Target_ID(X + 1)
            Schedule_Target_Type(X) = Schedule_Target_Type(X + 1)
            Schedule_Days(X) = Schedule_Days(X + 1)
            Schedule_Off_Time(X) = Schedule_Off_Time(X + 1)
            Schedule_On_Time(X) = Schedule_On_Time(X + 1)
            Schedule_Start_Date(X) = Schedule_Start_Date(X + 1)
            Schedule_End_Date(X) = Schedule_End_Date(X + 1)
        Next
        Number_Of_Scheduled_Items = Number_Of_Scheduled_Items - 1
        Populate_Schedule_Flexgrid()
        Enable_Menu_Buttons()
        Save_Schedule_List()
    End Sub

End Class
