' Stand-in for the MMS toolkit's COM library (AMmsCtrl): MM4 is SMTP to the provider, so this
' connection sends for real, through MailKit, and logs each line sent and received to LogFile.
Public Class MM4Connection
    Public Property ProviderHost As String = ""
    Public Property ProviderPort As Integer = 25
    Public Property ProviderAccount As String = ""
    Public Property ProviderPassword As String = ""
    Public Property LogFile As String = ""
    Public Property ProviderResponse As String = ""
    Public Property LastError As Integer

    Public Function GetErrorDescription(ByVal code As Integer) As String
        Return Describe(code)
    End Function

    Public Sub ProviderSaveConfig(ByVal file As String)
        IO.File.WriteAllLines(file, {"Host=" & ProviderHost, "Port=" & ProviderPort,
                                     "Account=" & ProviderAccount, "Password=" & ProviderPassword})
        LastError = 0
    End Sub

    Public Sub ProviderLoadConfig(ByVal file As String)
        Dim settings = ReadSettings(file)
        Dim port As Integer
        If settings Is Nothing OrElse Not {"Host", "Port", "Account", "Password"}.All(AddressOf settings.ContainsKey) _
            OrElse Not Integer.TryParse(settings("Port"), port) Then
            LastError = BadConfig
            Return
        End If
        ProviderHost = settings("Host")
        ProviderPort = port
        ProviderAccount = settings("Account")
        ProviderPassword = settings("Password")
        LastError = 0
    End Sub

    ' A phone number is written as an MM4 address at the provider's host.
    Private Function ToAddress(ByVal address As String) As MailboxAddress
        If address <> "" AndAlso Not address.Contains("@") Then address &= "/TYPE=PLMN@" & ProviderHost
        Return MailboxAddress.Parse(address)
    End Function

    Public Sub Send(ByRef message As Object)
        Dim msg As MMSMessage = message
        ProviderResponse = ""
        LastError = 0
        If msg.Recipients.Count = 0 Then
            LastError = NoRecipient
            Return
        End If

        Dim mime As New MimeMessage()
        Dim body As New BodyBuilder()
        Try
            mime.From.Add(ToAddress(msg.From))
            For Each recipient In msg.Recipients
                mime.To.Add(ToAddress(recipient))
            Next
        Catch ex As ParseException
            LastError = BadAddress
            Return
        End Try
        mime.Subject = msg.Subject
        For Each slide In msg.Slides
            body.TextBody &= String.Join(vbCrLf, slide.Texts) & vbCrLf
            For Each file In slide.Attachments
                body.Attachments.Add(file)
            Next
        Next
        mime.Body = body.ToMessageBody()

        Try
            Using client As New SmtpClient(If(LogFile = "", New NullProtocolLogger(), New ProtocolLogger(LogFile)))
                client.Connect(ProviderHost, ProviderPort, Security.SecureSocketOptions.None)
                If ProviderAccount <> "" AndAlso client.AuthenticationMechanisms.Contains("LOGIN") Then
                    client.Authenticate(New Security.SaslMechanismLogin(ProviderAccount, ProviderPassword))
                End If
                ProviderResponse = "250 " & client.Send(mime)
                client.Disconnect(True)
            End Using
        Catch ex As Net.Sockets.SocketException
            LastError = ConnectFailed
            ProviderResponse = ex.Message
        Catch ex As SmtpCommandException
            LastError = ProviderRefused
            ProviderResponse = CInt(ex.StatusCode) & " " & ex.Message
        Catch ex As Security.AuthenticationException
            LastError = ProviderRefused
            ProviderResponse = ex.Message
        End Try
    End Sub
End Class
