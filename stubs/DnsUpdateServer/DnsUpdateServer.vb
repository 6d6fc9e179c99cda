' Stand-in for the dynamic DNS update server that zalsaNex talks to, which is not here.
' Usage: mono DnsUpdateServer.exe PORT USER PASS
' It listens on 127.0.0.1 at PORT with one account, USER and PASS, and answers plain requests and
' proxy requests (an absolute URL in the request line) alike:
'   GET /myip/                the caller's address, as plain text
'   GET <any path>?host=...   the update, behind HTTP Basic authentication: it records the host's
'                             new address (addr=* means the caller's), prints the change and
'                             answers "updating host log: successful"
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module DnsUpdateServer
    Private hosts As New Dictionary(Of String, String)

    Sub Main(ByVal args() As String)
        Dim sAccount As String = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(args(1) & ":" & args(2)))
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & args(0))
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    serve(client, sAccount)
                Catch ex As IOException
                    Console.WriteLine(ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Sub serve(ByVal client As TcpClient, ByVal sAccount As String)
        Dim stream As NetworkStream = client.GetStream()
        Dim reader As New StreamReader(stream, Encoding.ASCII)
        Dim sTarget As String = reader.ReadLine().Split(" "c)(1)
        Dim sAuthorization As String = ""
        Dim sLine As String = reader.ReadLine()
        While sLine <> ""
            If sLine.StartsWith("Authorization:", StringComparison.OrdinalIgnoreCase) Then sAuthorization = sLine.Substring(14).Trim
            sLine = reader.ReadLine()
        End While

        Dim url As New Uri(New Uri("http://localhost/"), sTarget)
        Dim query = Web.HttpUtility.ParseQueryString(url.Query)
        Dim sCaller As String = CType(client.Client.RemoteEndPoint, IPEndPoint).Address.ToString
        Dim sHost As String = query("host")

        If url.AbsolutePath = "/myip/" Then
            answer(stream, "200 OK", sCaller)
        ElseIf sHost Is Nothing Then
            answer(stream, "404 Not Found", "not found")
        ElseIf sAuthorization <> sAccount Then
            answer(stream, "401 Unauthorized", "badauth", "WWW-Authenticate: Basic realm=""ddns""" & vbCrLf)
        ElseIf sHost = "" Then
            answer(stream, "200 OK", "no host given")
        Else
            Dim sAddr As String = If(query("addr") = "*", sCaller, query("addr"))
            Console.WriteLine("host " & sHost & ": " & If(hosts.ContainsKey(sHost), hosts(sHost), "(none)") & " -> " & sAddr)
            hosts(sHost) = sAddr
            answer(stream, "200 OK", "updating host log: successful")
        End If
    End Sub

    Private Sub answer(ByVal stream As Stream, ByVal sStatus As String, ByVal sBody As String, Optional ByVal sHeader As String = "")
        Dim body() As Byte = Encoding.UTF8.GetBytes(sBody)
        Dim head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 " & sStatus & vbCrLf & sHeader & "Content-Type: text/plain" & vbCrLf & _
                                                     "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & "Proxy-Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(body, 0, body.Length)
    End Sub
End Module
