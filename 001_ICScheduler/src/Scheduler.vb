Imports System.Runtime.InteropServices
Imports System.Math

Public Class ICScheduler
    Inherits System.ServiceProcess.ServiceBase

#Region " Component Designer generated code "

    Public Sub New()
        MyBase.New()

        ' This call is required by the Component Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New ICScheduler}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    Friend WithEvents Timer1 As System.Timers.Timer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Timer1 = New System.Timers.Timer()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 9733
        '
        'ICScheduler
        '
        Me.ServiceName = "ICScheduler"
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ' Overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' Defaults come first because they set Path_To_File, which Load_Schedule_List needs.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        'Starts the timer and gets everything ready for the scheduler to run
        'Any other service installation steps are in MyProjectInstaller
        Call Load_Default_Settings()
        Call Load_Schedule_List()
        Call Add_Log_Entry("Scheduler ready")
        Timer1.Enabled = True
    End Sub

    Protected Overrides Sub OnStop()
    End Sub

    Private Sub Timer1_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        'On every timer tick the schedule is processed and the schedule list is reloaded
        '  if it has changed
        Try
            ' System.Timers.Timer raises Elapsed on a thread-pool thread. Disabling it keeps a
            ' slow tick, such as a console request waiting on a timeout, from overlapping the next
            ' one on the shared module state.
            Timer1.Enabled = False
            Call Process_Schedule()
            ' The list is reloaded after processing, so a changed file takes effect on the next
            ' tick.
            Call Load_Schedule_List()
            Timer1.Enabled = True
        Catch ex As Exception
            Call Add_Log_Entry("Main timer exception " & ex.ToString)
        Finally
            ' Re-enabled even after an exception, so one failing tick does not stop the scheduler.
            Timer1.Enabled = True
        End Try
    End Sub

End Class

<System.ComponentModel.RunInstaller(True)> Public Class MyProjectInstaller
    Inherits System.Configuration.Install.Installer

    Private serviceInstaller1 As ServiceProcess.ServiceInstaller
    Private processInstaller As ServiceProcess.ServiceProcessInstaller

    Public Sub New()
        MyBase.New()

        processInstaller = New ServiceProcess.ServiceProcessInstaller() 'Installs our "service" in the registry
        serviceInstaller1 = New ServiceProcess.ServiceInstaller() 'Performs the real work of telling the Service Controller who we actually are
        processInstaller.Account = ServiceProcess.ServiceAccount.LocalSystem 'Connect to the network as the local machine, not as a named user
        serviceInstaller1.StartType = ServiceProcess.ServiceStartMode.Manual 'Tell Windows to start us manually
        serviceInstaller1.ServiceName = "ICScheduler" 'Tell Windows our name
        Installers.Add(serviceInstaller1) 'And pass all this information on to the installer
        Installers.Add(processInstaller)

    End Sub

End Class
