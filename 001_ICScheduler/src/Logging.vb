''' <summary>
''' Writes each message as an entry in the Windows Application event log under the ICScheduler
''' source, registering that source first if it does not exist.
''' </summary>
Module Logging

    Public Sub Add_Log_Entry(ByVal Entry_to_Add As String)
        'Writes information to the event log
        Dim Event_Log As EventLog = New EventLog
        ' Creating an event source needs administrative rights, which the LocalSystem account set
        ' in the installer provides.
        If Not EventLog.SourceExists("ICScheduler") Then
            EventLog.CreateEventSource("ICScheduler", "Application")
        End If
        Event_Log.Source = "ICScheduler"
        Event_Log.WriteEntry(Entry_to_Add)
        Event_Log.Dispose()
    End Sub

End Module
