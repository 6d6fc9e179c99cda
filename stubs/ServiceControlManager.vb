' Stand-in for the Windows service control manager, which is not on this machine (under Mono on
' Linux, ServiceController and ManagedInstallerClass throw NotImplementedException).
' src/zalsaNex.vbproj compiles it in only where the build is not on Windows; the classes have the
' full names of the framework's, which they take the place of, with only the members that the
' project calls. The installed services are kept in a folder under the temp directory, one file a
' service holding the full path of its program; a started service runs under Mono's mono-service.
Imports System.IO
Imports System.Reflection

Namespace Global.System.ServiceProcess
    Public Class ServiceController
        Inherits ComponentModel.Component
        Friend Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "ServiceControlManager")
        Private _ServiceName As String

        Public Sub New(ByVal name As String)
            _ServiceName = name
        End Sub

        Public Sub New(ByVal name As String, ByVal machineName As String)
            Me.New(name)
            localOnly(machineName)
        End Sub

        Public ReadOnly Property ServiceName As String
            Get
                Return _ServiceName
            End Get
        End Property

        Public Shared Function GetServices() As ServiceController()
            If Not Directory.Exists(Folder) Then Return New ServiceController() {}
            Return Directory.GetFiles(Folder, "*.service").Select(Function(f) New ServiceController(Path.GetFileNameWithoutExtension(f))).ToArray
        End Function

        Public Shared Function GetServices(ByVal machineName As String) As ServiceController()
            localOnly(machineName)
            Return GetServices()
        End Function

        ' only this machine's manager is here
        Private Shared Sub localOnly(ByVal machineName As String)
            If machineName <> "." AndAlso Not String.Equals(machineName, Environment.MachineName, StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidOperationException("Cannot open Service Control Manager on computer '" & machineName & "'.")
            End If
        End Sub

        ' Running while the process that mono-service wrote into the lock file lives and catches
        ' SIGTERM (bit 15 of SigCgt), which mono-service sets up once OnStart has returned: as the
        ' real manager, it reports Running only then.
        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Dim iPid As Integer
                If File.Exists(LockFile) AndAlso Integer.TryParse(File.ReadAllText(LockFile).Trim, iPid) AndAlso File.Exists("/proc/" & iPid & "/status") Then
                    Dim sCaught As String = File.ReadAllLines("/proc/" & iPid & "/status").First(Function(l) l.StartsWith("SigCgt:")).Substring(7).Trim
                    If (Convert.ToUInt64(sCaught, 16) And &H4000UL) <> 0 Then Return ServiceControllerStatus.Running
                End If
                Return ServiceControllerStatus.Stopped
            End Get
        End Property

        Public ReadOnly Property CanStop As Boolean
            Get
                Return Status = ServiceControllerStatus.Running
            End Get
        End Property

        ' Status is read afresh each time
        Public Sub Refresh()
        End Sub

        Public Sub Start()
            Dim sProgram As String = File.ReadAllText(ServiceFile(_ServiceName))
            File.Delete(LockFile)
            run("mono-service", String.Format("-l:{0} -d:{1} {2}", LockFile, Path.GetDirectoryName(sProgram), sProgram))
        End Sub

        ' SIGTERM makes mono-service call OnStop
        Public Sub [Stop]()
            run("kill", "-TERM " & File.ReadAllText(LockFile).Trim)
        End Sub

        Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus)
            While Status <> desiredStatus
                Threading.Thread.Sleep(200)
            End While
        End Sub

        ' the file that registers a service, holding the full path of its program
        Friend Shared Function ServiceFile(ByVal sName As String) As String
            Return Path.Combine(Folder, sName & ".service")
        End Function

        Private ReadOnly Property LockFile As String
            Get
                Return Path.Combine(Folder, _ServiceName & ".lock")
            End Get
        End Property

        Private Shared Sub run(ByVal sProgram As String, ByVal sArguments As String)
            Process.Start(New ProcessStartInfo(sProgram, sArguments) With {.UseShellExecute = False}).WaitForExit()
        End Sub
    End Class
End Namespace

Namespace Global.System.Configuration.Install
    Public Class ManagedInstallerClass
        ' Registers (with "/u" first: removes) the services that the RunInstaller(True) classes of the
        ' assembly named by the last argument install.
        Public Shared Sub InstallHelper(ByVal args() As String)
            Dim asm As Assembly = Assembly.LoadFrom(args(args.Length - 1))
            For Each t As Type In asm.GetTypes
                Dim attr = CType(Attribute.GetCustomAttribute(t, GetType(ComponentModel.RunInstallerAttribute)), ComponentModel.RunInstallerAttribute)
                If attr Is Nothing OrElse Not attr.RunInstaller Then Continue For
                For Each inst As Installer In CType(Activator.CreateInstance(t), Installer).Installers
                    If Not TypeOf inst Is ServiceProcess.ServiceInstaller Then Continue For
                    Dim sFile As String = ServiceProcess.ServiceController.ServiceFile(CType(inst, ServiceProcess.ServiceInstaller).ServiceName)
                    If args(0) = "/u" Then
                        File.Delete(sFile)
                    Else
                        Directory.CreateDirectory(ServiceProcess.ServiceController.Folder)
                        File.WriteAllText(sFile, asm.Location)
                    End If
                Next
            Next
        End Sub
    End Class
End Namespace
