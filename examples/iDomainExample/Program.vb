''' <summary>
''' A caller of dorraNo.iDomain: watches one console, lists its devices, sets one and toggles another.
''' Usage: iDomainExample.exe [console URL with login], by default the console stand-in on port 8081.
''' </summary>
Module Program

    Sub Main(ByVal args() As String)
        Dim URL As String = If(args.Length > 0, args(0), "http://consoleuser:secret@127.0.0.1:8081/")
        Dim Domain As New iDomain()
        Domain.ConsoleID = "example"
        Domain.BaseURL = "http://127.0.0.1:8090/"

        Dim Remote As RemoteConsole = Domain.Consoles.Add("console1", URL)
        AddHandler Remote.StateChanged, Sub(s, e) Console.WriteLine("StateChanged: {0} is {1}", e.ID, e.NewState)
        AddHandler Remote.IDChanged, Sub(s, e) Console.WriteLine("IDChanged: {0} reports {1}", e.ID, e.NewID)
        Remote.Monitor = True

        Dim Devices As Devices = Remote.Devices
        For Wait As Integer = 1 To 30
            If Devices.Count > 0 Then Exit For
            Threading.Thread.Sleep(1000)
        Next
        Print(Devices)

        For Each D As Device In Devices
            If Not D.ReadOnly Then
                Console.WriteLine("Setting {0} to 1", D.Name)
                D.Value = "1"
                Exit For
            End If
        Next
        Dim Other As Device = Devices.Cast(Of Device).Last(Function(D) Not D.ReadOnly)
        Console.WriteLine("Toggling {0}", Other.Name)
        Other.Toggle()

        Threading.Thread.Sleep(6000)
        Print(Devices)
        Domain.Consoles.Dispose()
    End Sub

    Private Sub Print(ByVal Devices As Devices)
        For Each D As Device In Devices
            Console.WriteLine("  {0} {1}: {2} ({3}){4}", D.ID, D.Name, D.Value, D.DisplayValue, If(D.ReadOnly, " read-only", ""))
        Next
    End Sub

End Module
