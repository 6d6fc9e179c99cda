Imports System.IO
Imports System.Net
Imports System.Threading
Imports Xunit

' Starts the stand-in DNS update server from stubs/ on a free port; every request to
' ddns.example goes to it through WebRequest.DefaultWebProxy.
Public Class UpdateTests
    Implements IDisposable

    Private server As Process
    ''' <summary>
    ''' OutputDataReceived adds lines on another thread, so every read and write of printed takes
    ''' its lock.
    ''' </summary>
    Private printed As New List(Of String)

    Public Sub New()
        ' Port 0 makes the system pick a free port. The listener is stopped so that the server can
        ' bind that port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim iPort As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()

        Dim sServer As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DnsUpdateServer.exe")
        ' Port, user and password are the server's one account, which the tests authenticate with.
        server = Process.Start(New ProcessStartInfo("mono", sServer & " " & iPort & " alice s3cret") With {
                               .UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler server.OutputDataReceived, Sub(s, e)
                                                  SyncLock printed
                                                      printed.Add(e.Data)
                                                  End SyncLock
                                              End Sub
        server.BeginOutputReadLine()
        ' The server prints its "listening" line once it is bound, so no request is sent before it
        ' accepts connections.
        waitFor(Function() printed.Count > 0)
        ' Every WebRequest now goes through the server, which reads the absolute URL in the
        ' request line and answers it itself.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & iPort)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes each test's instance, so every test gets a server with no recorded hosts.
        server.Kill()
    End Sub

    Private Function printedFor(ByVal sHost As String) As String()
        SyncLock printed
            ' e.Data is Nothing when the output stream ends, so those entries are skipped.
            Return printed.Where(Function(l) l IsNot Nothing AndAlso l.StartsWith("host " & sHost & ":")).ToArray
        End SyncLock
    End Function

    ''' <summary>
    ''' Polls every 100 ms for up to 20 seconds. The final assertion checks done once more, so a
    ''' condition that never held fails the test.
    ''' </summary>
    Friend Shared Sub waitFor(ByVal done As Func(Of Boolean))
        Dim deadline As Date = Now.AddSeconds(20)
        While Not done() AndAlso Now < deadline
            Thread.Sleep(100)
        End While
        Assert.True(done())
    End Sub

    <Fact>
    Public Sub UpdateHostSendsTheUpdateAndFailsWithoutAHost()
        Assert.True(frmGUI.updateIP("ddns.example", "/zalsanex/zalsanex.php", "home.example.org", "alice", "s3cret"))
        ' the server's output arrives apart from its answer
        waitFor(Function() printedFor("home.example.org").Any)
        Assert.Equal({"host home.example.org: (none) -> 127.0.0.1"}, printedFor("home.example.org"))
        ' With an empty host the server answers 200 with "no host given", and updateIP must report
        ' this as False.
        Assert.False(frmGUI.updateIP("ddns.example", "/zalsanex/zalsanex.php", "", "alice", "s3cret"))
    End Sub

    <Fact>
    Public Sub TimerSendsAnUpdateOnlyWhenTheAddressChangesAndRetriesAFailedOne()
        ' Starts from a fresh settings file whose host is empty, with the password stored
        ' encrypted, as the window stores it.
        File.Delete(SettingsTests.SettingsFile)
        Dim ini As New IniFile("")
        ini.SaveString("zalsaNex", "server", "ddns.example")
        ini.SaveString("zalsaNex", "host", "")
        ini.SaveString("zalsaNex", "user", "alice")
        ini.SaveString("zalsaNex", "pass", TextCrypters.AESCrypter.AES_Encrypt("s3cret"))

        Dim service As New Global.zalsaNex.zalsaNex
        Try
            ' With a 1-second interval, the 2.5-second sleep covers about two ticks.
            service.Timer1.Interval = 1000
            ' the server refuses an update without a host, so the address is not stored as sent
            Thread.Sleep(2500)
            service.Timer1.Enabled = False
            ' The pause lets a tick already under way finish before lastip is read. An empty value
            ' shows that the refused update was not recorded.
            Thread.Sleep(1000)
            Assert.Equal("", ini.LoadString("Service", "lastip", ""))

            ini.SaveString("zalsaNex", "host", "svc.example.org")
            service.Timer1.Enabled = True
            ' Once a host is set, a tick succeeds and stores the loopback address under
            ' Service/lastip.
            waitFor(Function() ini.LoadString("Service", "lastip", "") = "127.0.0.1")
            Assert.Equal({"host svc.example.org: (none) -> 127.0.0.1"}, printedFor("svc.example.org"))

            ' later ticks see the same address
            Thread.Sleep(2500)
            ' Later ticks find lastip unchanged and send nothing, so there is still one server
            ' line.
            Assert.Single(printedFor("svc.example.org"))
        Finally
            ' Stops the ticks so that no update is attempted after Dispose kills the server.
            service.Timer1.Enabled = False
        End Try
    End Sub
End Class
