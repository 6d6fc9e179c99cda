Imports System.ServiceProcess

Public Class SvcController

    Private _ServiceName As String = ""
    Private _Controller As ServiceController = Nothing
    Private Function _getController() As ServiceController
        If Not isInstalled() Then Throw New Exception("Service is not installed!")

        If IsNothing(_Controller) Then
            _Controller = New ServiceController(getServiceName())
        End If
        _Controller.Refresh()
        Return _Controller
    End Function

    Private Sub nativeImage(ByVal bInstall As Boolean) ' install/uninstall native image
        Dim sArguments, sFileName, sBin As String
        Dim p As System.Diagnostics.Process

        sBin = System.Reflection.Assembly.GetExecutingAssembly().Location
        sFileName = System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory()
        sFileName = IO.Path.Combine(sFileName, "ngen.exe")

        sArguments = String.Format("{0} ""{1}""", IIf(bInstall, "install", "uninstall"), sBin)

        p = New Process
        p.StartInfo.FileName = sFileName
        p.StartInfo.Arguments = sArguments
        p.StartInfo.CreateNoWindow = True
        p.StartInfo.UseShellExecute = False
        p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        p.Start()
        p.WaitForExit()
    End Sub

    Public Shared Function installService(ByVal sServicePath As String) As Boolean
        ' returns true if already installed
        If serviceInstalled("zalsaNex") Then Return True
        If System.Diagnostics.EventLog.SourceExists("zalsaNex") Then System.Diagnostics.EventLog.DeleteEventSource("zalsaNex")

        System.Configuration.Install.ManagedInstallerClass.InstallHelper(New String() {sServicePath})

        ' check for successful installation
        Return serviceInstalled("zalsaNex")
    End Function

    Public Shared Function uninstallService(ByVal sServicePath As String) As Boolean
        ' returns true if already uninstalled
        If Not serviceInstalled("zalsaNex") Then Return True
        If System.Diagnostics.EventLog.SourceExists("zalsaNex") Then System.Diagnostics.EventLog.DeleteEventSource("zalsaNex")

        System.Configuration.Install.ManagedInstallerClass.InstallHelper(New String() {"/u", sServicePath})

        ' check for successful uninstallation
        Return Not serviceInstalled("zalsaNex")
    End Function

    Public Shared Function serviceInstalled(ByVal sServiceName As String, Optional ByVal sMachineName As String = "") As Boolean
        Dim sServices() As ServiceController

        If sMachineName = "" Then
            sServices = ServiceController.GetServices()
        Else
            sServices = ServiceController.GetServices(sMachineName)
        End If

        ' iterate through all the get services
        Return Not (sServices.FirstOrDefault(Function(s) s.ServiceName = sServiceName) Is Nothing)
    End Function

    Public Shared Function serviceRunning(ByVal sServiceName As String, Optional ByVal sMachineName As String = "")
        If Not serviceInstalled(sServiceName, sMachineName) Then Return False
        Using sCtrl As New ServiceController(sServiceName, IIf(sMachineName = "", ".", sMachineName))
            Return sCtrl.Status.Equals(ServiceControllerStatus.Running)
        End Using
    End Function

    Public Function getServiceName()
        If _ServiceName = "" Then Throw New Exception("ServiceName not set! This should not have happened.")
        Return _ServiceName
    End Function

    Public Function isInstalled() As Boolean
        Return serviceInstalled(getServiceName())
    End Function

    Public Function isRunning() As Boolean
        If Not isInstalled() Then Return False
        Return _getController().Status.Equals(ServiceControllerStatus.Running)
    End Function

    Public Function serviceStart() As Boolean
        _getController().Start()
        _getController().WaitForStatus(ServiceControllerStatus.Running)
        Return isRunning()
    End Function

    Public Function serviceStop() As Boolean
        If Not _getController().CanStop Then Throw New Exception("This service cannot be stopped!")
        _getController().Stop()
        _getController().WaitForStatus(ServiceControllerStatus.Stopped)
        Return Not isRunning()
    End Function

    Public Sub New(ByVal sServiceName As String)
        _ServiceName = sServiceName
    End Sub

End Class
