''' <summary>
''' Runs as a Windows service that, on each timer tick, fetches the machine's current IP through
''' frmGUI and, when it differs from the last one recorded, sends it to a DNS update server whose
''' settings come from an INI file. The constructor loads the last IP from the INI "Service"
''' section, and the tick handler writes it back after a successful update, so an unchanged IP is
''' not resent after a restart. Main picks the mode: an interactive launch handles help, install and
''' uninstall arguments or opens the GUI, while a launch by the service host runs this class through
''' ServiceBase.Run.
''' </summary>
Public Class zalsaNex
    Inherits System.ServiceProcess.ServiceBase
    Friend WithEvents Timer1 As System.Timers.Timer
    Public Const SvcName As String = "zalsaNex"

    ''' <summary>
    ''' Starts empty until the constructor loads the saved value, so with no saved IP the first tick
    ''' that returns a non-empty IP triggers an update.
    ''' </summary>
    Public sLastIP As String = ""

    Public Sub New()
        InitializeComponents()
    End Sub


    Private Sub InitializeComponents()
        Dim ini As New IniFile("")
        sLastIP = ini.LoadString("Service", "lastip", "")

        Me.ServiceName = SvcName ' name of the Windows NT service that Windows must call.
        Me.AutoLog = True ' tell Windows NT to add events to the system log automatically for this service
        Me.CanStop = True ' enable Windows Service Manager to stop and restart service.


        Me.Timer1 = New System.Timers.Timer

        Timer1.Interval = 300000
        Timer1.Enabled = True

        DEBUG.write("initcomp")

    End Sub


    <MTAThread()> _
    Shared Sub Main()
        ' Under Mono the process counts as interactive unless it was started by mono-service.exe,
        ' so service mode is reached there only through that host.
        If Environment.UserInteractive OrElse (Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not Environment.GetCommandLineArgs()(0).EndsWith("mono-service.exe")) Then

            Dim args() As String = Environment.GetCommandLineArgs
            Dim thisProc As String = System.IO.Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly().Location)

            ' args(0) is the program path, so a count above 1 means the user passed at least one
            ' argument.
            If args.Count > 1 Then

                Dim iCurrentArg As Integer
                ' The loop starts at index 0, but the program path matches no case. The first
                ' recognised argument returns, so later ones are ignored, and if none is
                ' recognised the GUI opens.
                For iCurrentArg = LBound(args) To UBound(args)
                    Dim sCurrentArg As String = args(iCurrentArg).ToLower
                    Select Case sCurrentArg
                        Case "-?", "-h", "--help"
                            Dim msg = ""
                            msg &= "Usage is: " & thisProc & " [arguments]" & vbNewLine
                            msg &= vbNewLine
                            msg &= "Valid arguments are:" & vbNewLine
                            msg &= vbNewLine
                            msg &= "-?, -h, --help:" & vbNewLine
                            msg &= "  shows this help dialog" & vbNewLine
                            msg &= vbNewLine
                            msg &= "-i, --install:" & vbNewLine
                            msg &= "  installs itself as a windows service" & vbNewLine
                            msg &= vbNewLine
                            msg &= "-u, --uninstall:" & vbNewLine
                            msg &= "  removes itself as a windows service" & vbNewLine
                            msg &= vbNewLine
                            msg &= "called without arguments loads the GUI or" & vbNewLine
                            msg &= "starts it as a service, depending on how it" & vbNewLine
                            msg &= "was called." & vbNewLine
                            MsgBox(msg)
                            Return
                        Case "-i", "--install"
                            If SvcController.serviceInstalled(SvcName, "") Then
                                MsgBox("Service already installed.")
                            Else
                                If SvcController.installService(thisProc) Then
                                    MsgBox("Service successfully installed.")
                                Else
                                    MsgBox("Service installation failed!")
                                End If
                            End If
                            Return
                        Case "-u", "--uninstall"
                            If Not SvcController.serviceInstalled(SvcName, "") Then
                                MsgBox("Service is not installed.")
                            Else
                                If SvcController.uninstallService(thisProc) Then
                                    MsgBox("Service successfully removed.")
                                Else
                                    MsgBox("Service removal failed!")
                                End If
                            End If
                            Return
                    End Select

                Next
            End If


            DEBUG.write("GUI call")
            System.Windows.Forms.Application.EnableVisualStyles()
            System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)
            ' Blocks until the form closes, which ends the process.
            System.Windows.Forms.Application.Run(New frmGUI())

        Else
            DEBUG.write("SERVICE call")
            Dim ServicesToRun() As System.ServiceProcess.ServiceBase

            ' More than one user Service may run within the same process. To add
            ' another service to this process, change the following line to
            ' create a second service object. For example,
            '
            '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
            '
            ServicesToRun = New System.ServiceProcess.ServiceBase() {New zalsaNex}

            ' Blocks while the service runs and returns once it has stopped.
            System.ServiceProcess.ServiceBase.Run(ServicesToRun)
        End If

    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    ' Start the Service
    Protected Overrides Sub OnStart(ByVal args() As String)
        Timer1.Enabled = True
        DEBUG.write("service started")
    End Sub

    ' Stop the Service
    Protected Overrides Sub OnStop()
        ' Stops further Elapsed events, though a handler already running on a pool thread can
        ' still finish.
        Timer1.Enabled = False
        DEBUG.write("service stopped")
    End Sub

    ''' <summary>
    ''' Fires every 300000 ms (five minutes), as set in InitializeComponents, and only while the
    ''' timer is enabled.
    ''' </summary>
    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        ' updates and logs IP if it changed
        Dim ip As String = frmGUI.getMyIP
        If ip <> sLastIP Then
            Dim ini As New IniFile("")
            Dim pass As String
            Dim host As String
            ' Settings come from the INI section named after the service, and each missing key
            ' falls back to the default shown.
            Dim server = ini.LoadString(SvcName, "server", "dns-update.example")
            Dim url = ini.LoadString(SvcName, "url", "/zalsanex/zalsanex.php")
            host = ini.LoadString(SvcName, "host", "unknown.example.org")
            Dim user = ini.LoadString(SvcName, "user", "unknown")
            pass = ini.LoadString(SvcName, "pass", "")
            ' decrypt pass
            pass = IIf(pass = "", "", TextCrypters.AESCrypter.AES_Decrypt(pass))
            If Not frmGUI.updateIP(server, url, host, user, pass) Then Return

            ' If the update fails, sLastIP and the stored lastip stay unchanged, so the next tick
            ' retries.
            sLastIP = ip

            ' Writes the IP to the same section and key the constructor reads, so the comparison
            ' survives service restarts.
            ini.SaveString("Service", "lastip", ip)
            DEBUG.write("IP updated: " & ip)

            Dim logname As String = "", eventsource As String = SvcName
            ' With an empty log name, CreateEventSource registers the source in the Application
            ' log; creating a source needs administrative rights, and the installer runs the
            ' service as LocalSystem.
            If Not EventLog.SourceExists(eventsource) Then
                EventLog.CreateEventSource(eventsource, logname)
            End If
            EventLog.WriteEntry(eventsource, "IP updated: " & ip, EventLogEntryType.Information)
        End If
    End Sub

    Private Sub InitializeComponent()
        Me.Timer1 = New System.Timers.Timer
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()

        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'zalsaNex
        '
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
