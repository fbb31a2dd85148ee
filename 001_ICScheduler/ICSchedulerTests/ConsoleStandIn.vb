''' <summary>
''' Starts stubs/console/console_standin.py on a loopback port for one test and collects the lines
''' it prints, one per request it served.
''' </summary>
Public Class ConsoleStandIn
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly Lines As New Concurrent.BlockingCollection(Of String)
    Private ReadOnly Proc As Process

    ''' <summary>Port 0 takes a free one; Sensors names another sensors file than the shipped one.</summary>
    Public Sub New(Optional ByVal State As String = "running", Optional ByVal ID As String = "console1",
                   Optional ByVal Port As Integer = 0, Optional ByVal Sensors As String = Nothing)
        If Port = 0 Then
            Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            Listener.Start()
            Port = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
            Listener.Stop()
        End If
        Me.Port = Port
        Dim Folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.Directory.Exists(IO.Path.Combine(Folder, "stubs"))
            Folder = IO.Path.GetDirectoryName(Folder.TrimEnd("/"c))
        Loop
        Dim Info As New ProcessStartInfo("python3", String.Format("-u ""{0}"" --port {1} --state {2} --id {3}",
            IO.Path.Combine(Folder, "stubs", "console", "console_standin.py"), Port, State, ID) &
            If(Sensors Is Nothing, "", " --sensors """ & Sensors & """"))
        Info.UseShellExecute = False
        Info.RedirectStandardOutput = True
        Proc = Process.Start(Info)
        AddHandler Proc.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then Lines.Add(e.Data)
        Proc.BeginOutputReadLine()
        If NextLine(10000) Is Nothing Then Throw New InvalidOperationException("The console stand-in did not start")
    End Sub

    Public ReadOnly Property URL As String
        Get
            Return "http://127.0.0.1:" & Port
        End Get
    End Property

    ''' <summary>The next line the stand-in printed, or Nothing when none came in time.</summary>
    Public Function NextLine(Optional ByVal TimeoutMs As Integer = 5000) As String
        Dim Line As String = Nothing
        Lines.TryTake(Line, TimeoutMs)
        Return Line
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Proc.HasExited Then Proc.Kill()
        Proc.WaitForExit()
    End Sub
End Class
