Imports System.Net
Imports zalsaNex.TextCrypters.AESCrypter

Public Class frmGUI

    Private sLastIP As String = ""
    Private svc As SvcController = Nothing

    ' MODULAR ERROR HANDLING.
    Private Shared Sub _handleError(ByVal sErrorMessage As String)
        MsgBox(sErrorMessage)
    End Sub
    ''' <summary>
    ''' Builds one message text from an exception and shows it through the String overload.
    ''' </summary>
    Private Shared Sub _handleError(ByVal ex As Exception)
        Dim sMsg As String = ""

        ' getting inner exception message instead if exists!
        If Not IsNothing(ex.InnerException) Then
            ' If the inner exception names a source, the outer source and message become a leading
            ' line, and the rest of the report describes the inner exception instead.
            If ex.InnerException.Source <> "" Then
                sMsg &= "Exception raised in: " & ex.Source & " - " & ex.Message & vbCrLf
                ex = ex.InnerException
            End If
        End If

        If TypeOf (ex) Is WebException Then
            ' and... sigh, this web exception code is in beta stage too :)
            Dim eW As WebException = ex
            If TypeOf (eW.Response) Is HttpWebResponse Then
                ' Assigning the StatusCode enum to a String gives its number, so a 404 response
                ' produces "404 Not found!" followed by the full exception text.
                Dim sCode As String = CType(eW.Response, HttpWebResponse).StatusCode
                Select Case sCode
                    Case 404
                        sMsg &= sCode & " Not found!" & vbCrLf & ex.ToString
                    Case 401
                        sMsg &= sCode & " Unauthorized!" & vbCrLf & ex.ToString
                    Case Else
                        sMsg &= sCode & vbCrLf & ex.ToString
                End Select
            Else
                ' When a WebException carries no HTTP response, its WebExceptionStatus name is
                ' reported instead.
                sMsg &= eW.Status.ToString & vbCrLf & ex.ToString
            End If
        Else
            ' Exceptions that are not WebExceptions report source, full type name, message and
            ' stack trace.
            sMsg &= ex.Source & "(" & ex.GetType.FullName & "): " & ex.Message & vbCrLf & ex.StackTrace
        End If

        _handleError(sMsg)
    End Sub

    ' button handeling of service (un)installation
    Private Sub btnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstall.Click
        ' Registration is checked first, so a second install never reaches the installer and only
        ' a message is shown.
        If SvcController.serviceInstalled("zalsaNex", "") Then
            MsgBox("Service already registered!")
            Exit Sub
        End If
        Try
            Dim path = System.Reflection.Assembly.GetExecutingAssembly().Location
            If EventLog.SourceExists("zalsaNex") Then EventLog.DeleteEventSource("zalsaNex")
            ' The path of the running assembly is handed to the installer.
            Dim bInstalled As Boolean = SvcController.installService(path)
            ' Refreshing the button after (un)installing keeps its image in step with the new
            ' service state.
            updateStartStopButton()
            MsgBox(IIf(bInstalled, "Service installed successfully!", "Service installation failed!"))
        Catch ex As Exception
            _handleError(ex)
        End Try
    End Sub
    Private Sub btnUninstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUninstall.Click
        If Not SvcController.serviceInstalled("zalsaNex", "") Then
            MsgBox("Service is not registered!")
            Exit Sub
        End If
        Try
            Dim path = System.Reflection.Assembly.GetExecutingAssembly().Location
            If EventLog.SourceExists("zalsaNex") Then EventLog.DeleteEventSource("zalsaNex")
            ' Uninstall gets the same assembly path that install registered.
            Dim bUninstalled As Boolean = SvcController.uninstallService(path)
            updateStartStopButton()
            MsgBox(IIf(bUninstalled, "Service uninstalled successfully!", "Service removal failed!"))
        Catch ex As Exception
            _handleError(ex)
        End Try
    End Sub

    Public Shared Function updateIP(ByVal sServer As String, _
                                    ByVal sURL As String, _
                                    ByVal sHost As String, _
                                    ByVal sUser As String, _
                                    ByVal sPass As String) As Boolean
        Try
            Dim sGetRequest As String = "http://" & sServer & sURL & "?addr=*&host=" & sHost
            Dim webClient As WebClient = New WebClient
            ' The user name and password go to the server as network credentials rather than in
            ' the query.
            webClient.Credentials = New NetworkCredential(sUser, sPass)
            Dim sResponse As String = webClient.DownloadString(sGetRequest)
            ' validate result (xd) - this is the defacto method of testing it
            Return sResponse.Contains("updating host log: successful")
        Catch ex As Exception
            _handleError(ex)
            ' A failed request is reported through _handleError and then counts as an unsuccessful
            ' update, the same result as a response without the success phrase.
            Return False
        End Try
    End Function

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If updateIP(txtServer.Text, _
                    txtURL.Text, _
                    txtHost.Text, _
                    txtUser.Text, _
                    txtPass.Text) Then
            MsgBox("YAY :) Update successful!")
        Else
            MsgBox("NAY :( Update was not successful!")
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ' MANAGEMENT OF CONFIG FILES (load/save)
    Private Function saveINI() As Boolean
        Try
            ' Every setting is written under the single "zalsaNex" section, along with an "iniver"
            ' value of "1".
            Dim ini As IniFile = New IniFile("")
            Dim Category As String = "zalsaNex"
            ini.SaveString(Category, "iniver", "1")
            ini.SaveString(Category, "server", txtServer.Text)
            ini.SaveString(Category, "url", txtURL.Text)
            ini.SaveString(Category, "host", txtHost.Text)
            ini.SaveString(Category, "user", txtUser.Text)
            ' An empty password is stored as an empty value; any other password is stored in its
            ' AES_Encrypt form.
            ini.SaveString(Category, "pass", IIf(txtPass.Text = "", "", AES_Encrypt(txtPass.Text)))
            Return True
        Catch ex As Exception
            _handleError("saveINI(): " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Has no error handling of its own, so a failure while reading or decrypting escapes into the
    ''' form's Load handler.
    ''' </summary>
    Private Sub loadINI()
        Dim ini As IniFile = New IniFile("")
        Dim Category As String = "zalsaNex"
        txtServer.Text = ini.LoadString(Category, "server", "ddns.example")
        txtURL.Text = ini.LoadString(Category, "url", "/zalsanex/zalsanex.php")
        txtHost.Text = ini.LoadString(Category, "host", "")
        txtUser.Text = ini.LoadString(Category, "user", "")
        Dim p As String = ini.LoadString(Category, "pass", "")
        ' Only a non-empty stored value is passed through AES_Decrypt, which matches how saveINI
        ' writes an empty password.
        txtPass.Text = IIf(p = "", "", AES_Decrypt(p))
    End Sub
    Private Sub frmGUI_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Settings are saved on every close, and the result is ignored, so no success message
        ' appears here.
        saveINI()
    End Sub
    Private Sub frmGUI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loadINI()

        ' The controller must exist before updateStartStopButton runs, because that method calls
        ' it directly.
        svc = New SvcController("zalsaNex")

        ' set up buttonz
        updateStartStopButton()

        With lblMyIP
            ' Making the title picture the label's parent lets the transparent background show the
            ' picture rather than the form.
            .Parent = pbTitle
            .BackColor = Color.Transparent
            .TextAlign = ContentAlignment.MiddleRight
            .BringToFront()
            .Visible = True
        End With
    End Sub
    ' querys the server to retrieve the users public IP
    Public Shared Function getMyIP()
        Try
            ' The reply body is returned exactly as received, and an empty string is returned on
            ' any failure.
            Dim sGetRequest As String = "http://ddns.example/myip/"
            Dim webClient As WebClient = New WebClient
            Return webClient.DownloadString(sGetRequest)
        Catch ex As Exception
            _handleError(ex)
            Return ""
        End Try
    End Function

    ' service control management (start/stop)
    Private Sub updateStartStopButton()
        ' Three images cover the states: stop0 when the service is not installed, stop1 while it
        ' runs, and start1 when it is installed but stopped.
        If svc.isInstalled() Then
            btnStartStop.Image = IIf(svc.isRunning(), My.Resources.Resources.stop1, My.Resources.Resources.start1)
        Else
            btnStartStop.Image = My.Resources.Resources.stop0
        End If
    End Sub
    Private Sub toggleService()
        Try
            ' The current running state decides the direction, so each click reverses whatever the
            ' service is doing at that moment.
            If svc.isRunning() Then
                svc.serviceStop()
                updateStartStopButton()
                MsgBox("Service stopped")
            Else
                svc.serviceStart()
                updateStartStopButton()
                MsgBox("Service started")
            End If
        Catch err As Exception
            ' Errors here show only their message and skip _handleError, and the button image is
            ' not refreshed after a failure.
            MsgBox(err.Message)
        End Try
    End Sub
    Private Sub btnStartStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartStop.Click
        toggleService()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If saveINI() Then MsgBox("Configuration successfully saved.")
    End Sub

    Private Sub lblMyIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMyIP.Click
        ' The public IP is fetched only when the label is clicked, never at load, and two spaces
        ' are added after the text.
        lblMyIP.Text = getMyIP() & "  "
    End Sub
End Class
