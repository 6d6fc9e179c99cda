Imports System.IO
Imports Xunit

Public Class ServiceTests
    Private sProgram As String = GetType(SvcController).Assembly.Location
    ''' <summary>
    ''' Holds the log's length at the moment this instance is built, or 0 with no log, so that
    ''' logSinceStart sees only the lines written during this test. xUnit builds a fresh instance
    ''' for each test.
    ''' </summary>
    Private iLogStart As Integer = If(File.Exists(DEBUG.getPath()), File.ReadAllText(DEBUG.getPath()).Length, 0)

    Private Function logSinceStart() As String
        Return File.ReadAllText(DEBUG.getPath()).Substring(iLogStart)
    End Function

    <Fact>
    Public Sub PlainStartUnderMonoOpensTheWindow()
        ' With no arguments the program should take the window branch, so the test only waits up
        ' to 20 seconds for "GUI call" in the new log text.
        Dim gui As Process = Process.Start(New ProcessStartInfo("mono", sProgram) With {.UseShellExecute = False})
        Try
            UpdateTests.waitFor(Function() File.Exists(DEBUG.getPath()) AndAlso logSinceStart().Contains("GUI call"))
        Finally
            ' Killing the process in Finally ends the window even when waitFor's assertion fails.
            gui.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub InstalledServiceStartsStopsAndIsRemoved()
        Dim svc As New SvcController("zalsaNex")
        ' A registration left over from an earlier run would break the later isInstalled checks,
        ' so the test first requires a clean start.
        Assert.False(svc.isInstalled())
        Try
            Assert.True(SvcController.installService(sProgram))
            Assert.True(svc.isInstalled())
            Assert.False(svc.isRunning())

            Assert.True(svc.serviceStart())
            Assert.True(SvcController.serviceRunning("zalsaNex"))
            Assert.True(svc.serviceStop())
            ' Main took the service branch under mono-service, and SIGTERM reached OnStop
            Assert.Matches("SERVICE call(.|\n)*service started(.|\n)*service stopped", logSinceStart())

            Assert.True(SvcController.uninstallService(sProgram))
            Assert.False(svc.isInstalled())
            ' Once the service is removed, starting it must throw an Exception with exactly this
            ' message.
            Assert.Equal("Service is not installed!", Assert.Throws(Of Exception)(Function() svc.serviceStart()).Message)
        Finally
            ' Cleanup runs on failure too, so a stopped and unregistered service is left for the
            ' next run.
            If SvcController.serviceRunning("zalsaNex") Then svc.serviceStop()
            SvcController.uninstallService(sProgram)
        End Try
    End Sub
End Class
