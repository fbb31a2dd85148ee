Module Client
    ''' <summary>
    ''' The console's output devices, names and IDs at indices 1 to Number_Of_Output_Devices, as
    ''' the Wizard reads them.
    ''' </summary>
    Public Output_Device_List(256) As String
    Public Output_Device_ID(256) As String
    Public Number_Of_Output_Devices As Integer

    Public Sub Load_Output_Devices()
        'Reads the console's sensors and keeps those that are outputs
        Dim Web As New Net.WebClient
        Dim Sensors As New Xml.XmlDocument
        Number_Of_Output_Devices = 0
        Try
            Web.Credentials = New Net.NetworkCredential(Console_Username, Console_Password)
            Sensors.LoadXml(Web.DownloadString(Console_Address & "/io/sensors.xml"))
            For Each Sensor As Xml.XmlElement In Sensors.DocumentElement.SelectNodes("sensor")
                If Sensor.SelectSingleNode("output").InnerText = "True" Then
                    Number_Of_Output_Devices = Number_Of_Output_Devices + 1
                    Output_Device_List(Number_Of_Output_Devices) = Sensor.SelectSingleNode("name").InnerText
                    Output_Device_ID(Number_Of_Output_Devices) = Sensor.SelectSingleNode("id").InnerText
                End If
            Next
        Catch ex As Exception
            Number_Of_Output_Devices = 0
            Call Add_Log_Entry("Output devices NOT loaded - " & ex.Message)
        End Try
    End Sub

    Public Sub Save_Schedule_List()
        'Writes schedulelist.xml where Load_Schedule_List reads it, one entry per line
        Dim X As Integer
        Dim Lines As New List(Of String)
        For X = 1 To Number_Of_Scheduled_Items
            Lines.Add("<Name>" & Schedule_Name(X) & "</Name><Days>" & Schedule_Days(X) & "</Days><On time>" & _
                Schedule_On_Time(X) & "</On time><Off time>" & Schedule_Off_Time(X) & "</Off time><Start date>" & _
                Schedule_Start_Date(X) & "</Start date><End date>" & Schedule_End_Date(X) & "</End date><Target>" & _
                Schedule_Target(X) & "</Target><TargetID>" & Schedule_Target_ID(X) & "</TargetID><Target type>" & _
                Schedule_Target_Type(X) & "</Target type><Enabled>" & Schedule_Enabled(X) & "</Enabled>")
        Next
        Try
            IO.Directory.CreateDirectory(Path_To_File & "\i-Catcher Console\Settings")
            IO.File.WriteAllLines(Path_To_File & "\i-Catcher Console\Settings\schedulelist.xml", Lines)
        Catch ex As Exception
            Call Add_Log_Entry("Exception Saving Schedule Data -" & ex.ToString)
        End Try
    End Sub

End Module
