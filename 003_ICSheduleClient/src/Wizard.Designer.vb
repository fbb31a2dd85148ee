<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Wizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wizard))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Wizard_Test_Button = New System.Windows.Forms.Button()
        Me.Wizard_Target = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Wizard_Target_Type = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Wizard_One_Off_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Recurring_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Simulate_Check = New System.Windows.Forms.CheckBox()
        Me.Previous_Button = New System.Windows.Forms.Button()
        Me.Finish_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Next_Button = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Wizard_EndDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Wizard_StartDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Wizard_End_Date_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Specific_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Every_Day_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Weekends_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Weekdays_Check = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Wizard_Sunday_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Monday_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Saturday_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Tuesday_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Wednesday_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Thursday_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Friday_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_On_Time_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Off_Time_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_OfftimeDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Wizard_OntimeDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Wizard_Dusk_Off_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Dusk_On_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Dawn_Off_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Dawn_On_Check = New System.Windows.Forms.CheckBox()
        Me.Wizard_Day_On_Button = New System.Windows.Forms.Button()
        Me.Wizard_Night_On_Button = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Now_Off_Button = New System.Windows.Forms.Button()
        Me.Now_On_Button = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox6)
        Me.GroupBox1.Controls.Add(Me.Wizard_Test_Button)
        Me.GroupBox1.Controls.Add(Me.Wizard_Target)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Wizard_Target_Type)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(443, 150)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "What do you want to control"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Location = New System.Drawing.Point(239, 19)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(186, 107)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Information"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 69)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(147, 26)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Use the test target button" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to toggle the selected device."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(140, 39)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Select the target type and" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the specific" & _
            " device you wish" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to control."
        '
        'Wizard_Test_Button
        '
        Me.Wizard_Test_Button.Location = New System.Drawing.Point(13, 98)
        Me.Wizard_Test_Button.Name = "Wizard_Test_Button"
        Me.Wizard_Test_Button.Size = New System.Drawing.Size(208, 29)
        Me.Wizard_Test_Button.TabIndex = 4
        Me.Wizard_Test_Button.Text = "&Test target"
        Me.Wizard_Test_Button.UseVisualStyleBackColor = True
        '
        'Wizard_Target
        '
        Me.Wizard_Target.FormattingEnabled = True
        Me.Wizard_Target.Location = New System.Drawing.Point(81, 64)
        Me.Wizard_Target.Name = "Wizard_Target"
        Me.Wizard_Target.Size = New System.Drawing.Size(140, 21)
        Me.Wizard_Target.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Target"
        '
        'Wizard_Target_Type
        '
        Me.Wizard_Target_Type.FormattingEnabled = True
        Me.Wizard_Target_Type.Location = New System.Drawing.Point(81, 33)
        Me.Wizard_Target_Type.Name = "Wizard_Target_Type"
        Me.Wizard_Target_Type.Size = New System.Drawing.Size(140, 21)
        Me.Wizard_Target_Type.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Target Type"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox8)
        Me.GroupBox2.Controls.Add(Me.Wizard_One_Off_Check)
        Me.GroupBox2.Controls.Add(Me.Wizard_Recurring_Check)
        Me.GroupBox2.Controls.Add(Me.Wizard_Simulate_Check)
        Me.GroupBox2.Location = New System.Drawing.Point(464, 411)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(443, 150)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "What action do you want to perform"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label9)
        Me.GroupBox8.Location = New System.Drawing.Point(232, 19)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(194, 112)
        Me.GroupBox8.TabIndex = 6
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Information"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(176, 78)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Select wether this is a one off" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "event, or something" & _
            " you want to " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "reoccur every day, or specific days." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Select simulate occupancy for your " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "devices to turn on and off randomly."
        '
        'Wizard_One_Off_Check
        '
        Me.Wizard_One_Off_Check.AutoSize = True
        Me.Wizard_One_Off_Check.Location = New System.Drawing.Point(10, 32)
        Me.Wizard_One_Off_Check.Name = "Wizard_One_Off_Check"
        Me.Wizard_One_Off_Check.Size = New System.Drawing.Size(91, 17)
        Me.Wizard_One_Off_Check.TabIndex = 5
        Me.Wizard_One_Off_Check.Text = "One off event"
        Me.Wizard_One_Off_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Recurring_Check
        '
        Me.Wizard_Recurring_Check.AutoSize = True
        Me.Wizard_Recurring_Check.Location = New System.Drawing.Point(10, 55)
        Me.Wizard_Recurring_Check.Name = "Wizard_Recurring_Check"
        Me.Wizard_Recurring_Check.Size = New System.Drawing.Size(99, 17)
        Me.Wizard_Recurring_Check.TabIndex = 3
        Me.Wizard_Recurring_Check.Text = "Recuring event"
        Me.Wizard_Recurring_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Simulate_Check
        '
        Me.Wizard_Simulate_Check.AutoSize = True
        Me.Wizard_Simulate_Check.Location = New System.Drawing.Point(10, 95)
        Me.Wizard_Simulate_Check.Name = "Wizard_Simulate_Check"
        Me.Wizard_Simulate_Check.Size = New System.Drawing.Size(127, 17)
        Me.Wizard_Simulate_Check.TabIndex = 2
        Me.Wizard_Simulate_Check.Text = "Simulate Occupancy "
        Me.Wizard_Simulate_Check.UseVisualStyleBackColor = True
        '
        'Previous_Button
        '
        Me.Previous_Button.Location = New System.Drawing.Point(225, 175)
        Me.Previous_Button.Name = "Previous_Button"
        Me.Previous_Button.Size = New System.Drawing.Size(69, 29)
        Me.Previous_Button.TabIndex = 2
        Me.Previous_Button.Text = "&Prev"
        Me.Previous_Button.UseVisualStyleBackColor = True
        '
        'Finish_Button
        '
        Me.Finish_Button.Enabled = False
        Me.Finish_Button.Location = New System.Drawing.Point(387, 175)
        Me.Finish_Button.Name = "Finish_Button"
        Me.Finish_Button.Size = New System.Drawing.Size(68, 29)
        Me.Finish_Button.TabIndex = 3
        Me.Finish_Button.Text = "&Finish"
        Me.Finish_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Location = New System.Drawing.Point(12, 175)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(69, 28)
        Me.Cancel_Button.TabIndex = 4
        Me.Cancel_Button.Text = "&Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'Next_Button
        '
        Me.Next_Button.Location = New System.Drawing.Point(300, 175)
        Me.Next_Button.Name = "Next_Button"
        Me.Next_Button.Size = New System.Drawing.Size(63, 29)
        Me.Next_Button.TabIndex = 5
        Me.Next_Button.Text = "&Next"
        Me.Next_Button.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Wizard_EndDateTimePicker)
        Me.GroupBox3.Controls.Add(Me.Wizard_StartDateTimePicker)
        Me.GroupBox3.Controls.Add(Me.Wizard_End_Date_Check)
        Me.GroupBox3.Controls.Add(Me.Wizard_Specific_Check)
        Me.GroupBox3.Controls.Add(Me.Wizard_Every_Day_Check)
        Me.GroupBox3.Controls.Add(Me.Wizard_Weekends_Check)
        Me.GroupBox3.Controls.Add(Me.Wizard_Weekdays_Check)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 379)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(405, 153)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "How often do you want it"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(180, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Start Date"
        '
        'Wizard_EndDateTimePicker
        '
        Me.Wizard_EndDateTimePicker.Enabled = False
        Me.Wizard_EndDateTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Wizard_EndDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Wizard_EndDateTimePicker.Location = New System.Drawing.Point(271, 69)
        Me.Wizard_EndDateTimePicker.Name = "Wizard_EndDateTimePicker"
        Me.Wizard_EndDateTimePicker.Size = New System.Drawing.Size(112, 26)
        Me.Wizard_EndDateTimePicker.TabIndex = 8
        '
        'Wizard_StartDateTimePicker
        '
        Me.Wizard_StartDateTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Wizard_StartDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Wizard_StartDateTimePicker.Location = New System.Drawing.Point(271, 32)
        Me.Wizard_StartDateTimePicker.Name = "Wizard_StartDateTimePicker"
        Me.Wizard_StartDateTimePicker.Size = New System.Drawing.Size(112, 26)
        Me.Wizard_StartDateTimePicker.TabIndex = 7
        '
        'Wizard_End_Date_Check
        '
        Me.Wizard_End_Date_Check.AutoSize = True
        Me.Wizard_End_Date_Check.Location = New System.Drawing.Point(183, 69)
        Me.Wizard_End_Date_Check.Name = "Wizard_End_Date_Check"
        Me.Wizard_End_Date_Check.Size = New System.Drawing.Size(71, 17)
        Me.Wizard_End_Date_Check.TabIndex = 6
        Me.Wizard_End_Date_Check.Text = "&End Date"
        Me.Wizard_End_Date_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Specific_Check
        '
        Me.Wizard_Specific_Check.AutoSize = True
        Me.Wizard_Specific_Check.Location = New System.Drawing.Point(13, 101)
        Me.Wizard_Specific_Check.Name = "Wizard_Specific_Check"
        Me.Wizard_Specific_Check.Size = New System.Drawing.Size(150, 17)
        Me.Wizard_Specific_Check.TabIndex = 4
        Me.Wizard_Specific_Check.Text = "Specific Days of the week"
        Me.Wizard_Specific_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Every_Day_Check
        '
        Me.Wizard_Every_Day_Check.AutoSize = True
        Me.Wizard_Every_Day_Check.Location = New System.Drawing.Point(13, 32)
        Me.Wizard_Every_Day_Check.Name = "Wizard_Every_Day_Check"
        Me.Wizard_Every_Day_Check.Size = New System.Drawing.Size(75, 17)
        Me.Wizard_Every_Day_Check.TabIndex = 3
        Me.Wizard_Every_Day_Check.Text = "Every Day"
        Me.Wizard_Every_Day_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Weekends_Check
        '
        Me.Wizard_Weekends_Check.AutoSize = True
        Me.Wizard_Weekends_Check.Location = New System.Drawing.Point(13, 78)
        Me.Wizard_Weekends_Check.Name = "Wizard_Weekends_Check"
        Me.Wizard_Weekends_Check.Size = New System.Drawing.Size(100, 17)
        Me.Wizard_Weekends_Check.TabIndex = 2
        Me.Wizard_Weekends_Check.Text = "Weekends only"
        Me.Wizard_Weekends_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Weekdays_Check
        '
        Me.Wizard_Weekdays_Check.AutoSize = True
        Me.Wizard_Weekdays_Check.Location = New System.Drawing.Point(13, 55)
        Me.Wizard_Weekdays_Check.Name = "Wizard_Weekdays_Check"
        Me.Wizard_Weekdays_Check.Size = New System.Drawing.Size(99, 17)
        Me.Wizard_Weekdays_Check.TabIndex = 1
        Me.Wizard_Weekdays_Check.Text = "Weekdays only"
        Me.Wizard_Weekdays_Check.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBox7)
        Me.GroupBox4.Controls.Add(Me.Wizard_Sunday_Check)
        Me.GroupBox4.Controls.Add(Me.Wizard_Monday_Check)
        Me.GroupBox4.Controls.Add(Me.Wizard_Saturday_Check)
        Me.GroupBox4.Controls.Add(Me.Wizard_Tuesday_Check)
        Me.GroupBox4.Controls.Add(Me.Wizard_Wednesday_Check)
        Me.GroupBox4.Controls.Add(Me.Wizard_Thursday_Check)
        Me.GroupBox4.Controls.Add(Me.Wizard_Friday_Check)
        Me.GroupBox4.Location = New System.Drawing.Point(478, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(443, 150)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Select the days of the week"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label8)
        Me.GroupBox7.Location = New System.Drawing.Point(218, 19)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(208, 108)
        Me.GroupBox7.TabIndex = 7
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Information"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(195, 78)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Select the days of the week you wish" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "your action to t" & _
            "ake place on." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "In case you missed it you can s" & _
            "elect" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "weekdays or weekends on the previous" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "wiz" & _
            "ard page."
        '
        'Wizard_Sunday_Check
        '
        Me.Wizard_Sunday_Check.AutoSize = True
        Me.Wizard_Sunday_Check.Location = New System.Drawing.Point(125, 53)
        Me.Wizard_Sunday_Check.Name = "Wizard_Sunday_Check"
        Me.Wizard_Sunday_Check.Size = New System.Drawing.Size(62, 17)
        Me.Wizard_Sunday_Check.TabIndex = 6
        Me.Wizard_Sunday_Check.Text = "Sunday"
        Me.Wizard_Sunday_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Monday_Check
        '
        Me.Wizard_Monday_Check.AutoSize = True
        Me.Wizard_Monday_Check.Location = New System.Drawing.Point(14, 30)
        Me.Wizard_Monday_Check.Name = "Wizard_Monday_Check"
        Me.Wizard_Monday_Check.Size = New System.Drawing.Size(64, 17)
        Me.Wizard_Monday_Check.TabIndex = 0
        Me.Wizard_Monday_Check.Text = "Monday"
        Me.Wizard_Monday_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Saturday_Check
        '
        Me.Wizard_Saturday_Check.AutoSize = True
        Me.Wizard_Saturday_Check.Location = New System.Drawing.Point(125, 30)
        Me.Wizard_Saturday_Check.Name = "Wizard_Saturday_Check"
        Me.Wizard_Saturday_Check.Size = New System.Drawing.Size(68, 17)
        Me.Wizard_Saturday_Check.TabIndex = 5
        Me.Wizard_Saturday_Check.Text = "Saturday"
        Me.Wizard_Saturday_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Tuesday_Check
        '
        Me.Wizard_Tuesday_Check.AutoSize = True
        Me.Wizard_Tuesday_Check.Location = New System.Drawing.Point(14, 53)
        Me.Wizard_Tuesday_Check.Name = "Wizard_Tuesday_Check"
        Me.Wizard_Tuesday_Check.Size = New System.Drawing.Size(67, 17)
        Me.Wizard_Tuesday_Check.TabIndex = 1
        Me.Wizard_Tuesday_Check.Text = "Tuesday"
        Me.Wizard_Tuesday_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Wednesday_Check
        '
        Me.Wizard_Wednesday_Check.AutoSize = True
        Me.Wizard_Wednesday_Check.Location = New System.Drawing.Point(14, 76)
        Me.Wizard_Wednesday_Check.Name = "Wizard_Wednesday_Check"
        Me.Wizard_Wednesday_Check.Size = New System.Drawing.Size(83, 17)
        Me.Wizard_Wednesday_Check.TabIndex = 2
        Me.Wizard_Wednesday_Check.Text = "Wednesday"
        Me.Wizard_Wednesday_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Thursday_Check
        '
        Me.Wizard_Thursday_Check.AutoSize = True
        Me.Wizard_Thursday_Check.Location = New System.Drawing.Point(14, 99)
        Me.Wizard_Thursday_Check.Name = "Wizard_Thursday_Check"
        Me.Wizard_Thursday_Check.Size = New System.Drawing.Size(70, 17)
        Me.Wizard_Thursday_Check.TabIndex = 4
        Me.Wizard_Thursday_Check.Text = "Thursday"
        Me.Wizard_Thursday_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Friday_Check
        '
        Me.Wizard_Friday_Check.AutoSize = True
        Me.Wizard_Friday_Check.Location = New System.Drawing.Point(14, 122)
        Me.Wizard_Friday_Check.Name = "Wizard_Friday_Check"
        Me.Wizard_Friday_Check.Size = New System.Drawing.Size(54, 17)
        Me.Wizard_Friday_Check.TabIndex = 3
        Me.Wizard_Friday_Check.Text = "Friday"
        Me.Wizard_Friday_Check.UseVisualStyleBackColor = True
        '
        'Wizard_On_Time_Check
        '
        Me.Wizard_On_Time_Check.AutoSize = True
        Me.Wizard_On_Time_Check.Location = New System.Drawing.Point(230, 26)
        Me.Wizard_On_Time_Check.Name = "Wizard_On_Time_Check"
        Me.Wizard_On_Time_Check.Size = New System.Drawing.Size(52, 17)
        Me.Wizard_On_Time_Check.TabIndex = 12
        Me.Wizard_On_Time_Check.Text = "On at"
        Me.Wizard_On_Time_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Off_Time_Check
        '
        Me.Wizard_Off_Time_Check.AutoSize = True
        Me.Wizard_Off_Time_Check.Location = New System.Drawing.Point(230, 59)
        Me.Wizard_Off_Time_Check.Name = "Wizard_Off_Time_Check"
        Me.Wizard_Off_Time_Check.Size = New System.Drawing.Size(52, 17)
        Me.Wizard_Off_Time_Check.TabIndex = 11
        Me.Wizard_Off_Time_Check.Text = "Off at"
        Me.Wizard_Off_Time_Check.UseVisualStyleBackColor = True
        '
        'Wizard_OfftimeDateTimePicker
        '
        Me.Wizard_OfftimeDateTimePicker.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Wizard_OfftimeDateTimePicker.Enabled = False
        Me.Wizard_OfftimeDateTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Wizard_OfftimeDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.Wizard_OfftimeDateTimePicker.Location = New System.Drawing.Point(288, 53)
        Me.Wizard_OfftimeDateTimePicker.Name = "Wizard_OfftimeDateTimePicker"
        Me.Wizard_OfftimeDateTimePicker.ShowUpDown = True
        Me.Wizard_OfftimeDateTimePicker.Size = New System.Drawing.Size(94, 26)
        Me.Wizard_OfftimeDateTimePicker.TabIndex = 10
        '
        'Wizard_OntimeDateTimePicker
        '
        Me.Wizard_OntimeDateTimePicker.Enabled = False
        Me.Wizard_OntimeDateTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Wizard_OntimeDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.Wizard_OntimeDateTimePicker.Location = New System.Drawing.Point(288, 21)
        Me.Wizard_OntimeDateTimePicker.Name = "Wizard_OntimeDateTimePicker"
        Me.Wizard_OntimeDateTimePicker.ShowUpDown = True
        Me.Wizard_OntimeDateTimePicker.Size = New System.Drawing.Size(94, 26)
        Me.Wizard_OntimeDateTimePicker.TabIndex = 9
        '
        'Wizard_Dusk_Off_Check
        '
        Me.Wizard_Dusk_Off_Check.AutoSize = True
        Me.Wizard_Dusk_Off_Check.Location = New System.Drawing.Point(184, 59)
        Me.Wizard_Dusk_Off_Check.Name = "Wizard_Dusk_Off_Check"
        Me.Wizard_Dusk_Off_Check.Size = New System.Drawing.Size(40, 17)
        Me.Wizard_Dusk_Off_Check.TabIndex = 8
        Me.Wizard_Dusk_Off_Check.Text = "Off"
        Me.Wizard_Dusk_Off_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Dusk_On_Check
        '
        Me.Wizard_Dusk_On_Check.AutoSize = True
        Me.Wizard_Dusk_On_Check.Location = New System.Drawing.Point(184, 26)
        Me.Wizard_Dusk_On_Check.Name = "Wizard_Dusk_On_Check"
        Me.Wizard_Dusk_On_Check.Size = New System.Drawing.Size(40, 17)
        Me.Wizard_Dusk_On_Check.TabIndex = 7
        Me.Wizard_Dusk_On_Check.Text = "On"
        Me.Wizard_Dusk_On_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Dawn_Off_Check
        '
        Me.Wizard_Dawn_Off_Check.AutoSize = True
        Me.Wizard_Dawn_Off_Check.Location = New System.Drawing.Point(78, 57)
        Me.Wizard_Dawn_Off_Check.Name = "Wizard_Dawn_Off_Check"
        Me.Wizard_Dawn_Off_Check.Size = New System.Drawing.Size(40, 17)
        Me.Wizard_Dawn_Off_Check.TabIndex = 4
        Me.Wizard_Dawn_Off_Check.Text = "Off"
        Me.Wizard_Dawn_Off_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Dawn_On_Check
        '
        Me.Wizard_Dawn_On_Check.AutoSize = True
        Me.Wizard_Dawn_On_Check.Location = New System.Drawing.Point(78, 24)
        Me.Wizard_Dawn_On_Check.Name = "Wizard_Dawn_On_Check"
        Me.Wizard_Dawn_On_Check.Size = New System.Drawing.Size(40, 17)
        Me.Wizard_Dawn_On_Check.TabIndex = 3
        Me.Wizard_Dawn_On_Check.Text = "On"
        Me.Wizard_Dawn_On_Check.UseVisualStyleBackColor = True
        '
        'Wizard_Day_On_Button
        '
        Me.Wizard_Day_On_Button.Location = New System.Drawing.Point(13, 102)
        Me.Wizard_Day_On_Button.Name = "Wizard_Day_On_Button"
        Me.Wizard_Day_On_Button.Size = New System.Drawing.Size(78, 37)
        Me.Wizard_Day_On_Button.TabIndex = 1
        Me.Wizard_Day_On_Button.Text = "&Daytime On"
        Me.Wizard_Day_On_Button.UseVisualStyleBackColor = True
        '
        'Wizard_Night_On_Button
        '
        Me.Wizard_Night_On_Button.Location = New System.Drawing.Point(123, 102)
        Me.Wizard_Night_On_Button.Name = "Wizard_Night_On_Button"
        Me.Wizard_Night_On_Button.Size = New System.Drawing.Size(77, 37)
        Me.Wizard_Night_On_Button.TabIndex = 0
        Me.Wizard_Night_On_Button.Text = "&Nighttime On"
        Me.Wizard_Night_On_Button.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GroupBox9)
        Me.GroupBox5.Controls.Add(Me.Now_Off_Button)
        Me.GroupBox5.Controls.Add(Me.Now_On_Button)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.Wizard_Day_On_Button)
        Me.GroupBox5.Controls.Add(Me.Wizard_Night_On_Button)
        Me.GroupBox5.Controls.Add(Me.Wizard_On_Time_Check)
        Me.GroupBox5.Controls.Add(Me.Wizard_Dawn_On_Check)
        Me.GroupBox5.Controls.Add(Me.Wizard_Off_Time_Check)
        Me.GroupBox5.Controls.Add(Me.Wizard_Dawn_Off_Check)
        Me.GroupBox5.Controls.Add(Me.Wizard_OfftimeDateTimePicker)
        Me.GroupBox5.Controls.Add(Me.PictureBox1)
        Me.GroupBox5.Controls.Add(Me.Wizard_OntimeDateTimePicker)
        Me.GroupBox5.Controls.Add(Me.PictureBox2)
        Me.GroupBox5.Controls.Add(Me.Wizard_Dusk_Off_Check)
        Me.GroupBox5.Controls.Add(Me.Wizard_Dusk_On_Check)
        Me.GroupBox5.Location = New System.Drawing.Point(455, 235)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(443, 150)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Select the time(s) when the event is to switch on (off)"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label10)
        Me.GroupBox9.Location = New System.Drawing.Point(226, 88)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(201, 50)
        Me.GroupBox9.TabIndex = 17
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Information"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(165, 26)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Select times when you want your " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "device to turn on and/or off."
        '
        'Now_Off_Button
        '
        Me.Now_Off_Button.Enabled = False
        Me.Now_Off_Button.Location = New System.Drawing.Point(389, 53)
        Me.Now_Off_Button.Name = "Now_Off_Button"
        Me.Now_Off_Button.Size = New System.Drawing.Size(39, 26)
        Me.Now_Off_Button.TabIndex = 16
        Me.Now_Off_Button.Text = "&Now"
        Me.Now_Off_Button.UseVisualStyleBackColor = True
        '
        'Now_On_Button
        '
        Me.Now_On_Button.Enabled = False
        Me.Now_On_Button.Location = New System.Drawing.Point(388, 21)
        Me.Now_On_Button.Name = "Now_On_Button"
        Me.Now_On_Button.Size = New System.Drawing.Size(40, 26)
        Me.Now_On_Button.TabIndex = 15
        Me.Now_On_Button.Text = "&Now"
        Me.Now_On_Button.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(132, 81)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Dusk"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(20, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Dawn"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = Global.ICSheduleClient.My.Resources.Resources.sun1
        Me.PictureBox1.Location = New System.Drawing.Point(13, 19)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(55, 55)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Image = Global.ICSheduleClient.My.Resources.Resources.moon1
        Me.PictureBox2.Location = New System.Drawing.Point(123, 21)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(55, 53)
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'Wizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 622)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Next_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.Finish_Button)
        Me.Controls.Add(Me.Previous_Button)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Wizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "iCatcher Scheduler - Add new event Wizard"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Previous_Button As System.Windows.Forms.Button
    Friend WithEvents Finish_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Next_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Wizard_Simulate_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Target As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Wizard_Target_Type As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Wizard_Recurring_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Weekends_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Weekdays_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Every_Day_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_One_Off_Check As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Wizard_Day_On_Button As System.Windows.Forms.Button
    Friend WithEvents Wizard_Night_On_Button As System.Windows.Forms.Button
    Friend WithEvents Wizard_Specific_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_EndDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents Wizard_StartDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents Wizard_End_Date_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Dawn_Off_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Dawn_On_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Dusk_Off_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Dusk_On_Check As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Wizard_On_Time_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Off_Time_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_OfftimeDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents Wizard_OntimeDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Wizard_Friday_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Wednesday_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Tuesday_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Monday_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Sunday_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Saturday_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Thursday_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Wizard_Test_Button As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Now_Off_Button As System.Windows.Forms.Button
    Friend WithEvents Now_On_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label

End Class
