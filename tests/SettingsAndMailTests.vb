Imports GarviTec
Imports Microsoft.Win32

''' <summary>The rules the alerts rest on: the registry round trips and the mail exchange.</summary>
Public Class SettingsAndMailTests

    <Fact>
    Public Sub RegFunctionsKeepsPlainIntegerAndEncryptedValues()
        ' The third argument True stores the value encrypted.
        RegFunctions.SetKey("TestPlain", "plain text")
        RegFunctions.SetKey("TestNumber", 42)
        RegFunctions.SetKey("TestSecret", "hidden", True)
        Dim text As String = Nothing, number As Integer, secret As String = Nothing
        Assert.True(RegFunctions.GetKey("TestPlain", text))
        Assert.Equal("plain text", text)
        Assert.True(RegFunctions.GetKey("TestNumber", number))
        Assert.Equal(42, number)
        ' An integer value can also be read back as its text.
        Assert.True(RegFunctions.GetKey("TestNumber", text))
        Assert.Equal("42", text)
        Assert.True(RegFunctions.GetKey("TestSecret", secret, True))
        Assert.Equal("hidden", secret)
        ' A plain read of an encrypted value does not give the original text.
        Assert.True(RegFunctions.GetKey("TestSecret", text))
        Assert.NotEqual("hidden", text)
        ' Text that is no number reads as False, leaving the caller's number.
        Assert.False(RegFunctions.GetKey("TestPlain", number))
        Assert.Equal(42, number)
    End Sub

    <Fact>
    Public Sub AMissingValueReadsAsFalse()
        RegFunctions.SetKey("TestPlain", "x")
        ' A missing name reads as False through every overload, and the integer keeps its earlier
        ' value.
        Dim text As String = "kept", number As Integer = 7
        Assert.False(RegFunctions.GetKey("TestMissing", text))
        Assert.False(RegFunctions.GetKey("TestMissing", number))
        Assert.Equal(7, number)
        Assert.False(RegFunctions.GetKey("TestMissing", text, True))
        Assert.False(AppRegistration.GetKey("TestMissing", text))
    End Sub

    <Fact>
    Public Sub AppRegistrationKeepsEncryptedValuesForTheMachine()
        ' SetKey also writes an underscore-prefixed value. DeleteValue throws when a name is
        ' missing, so the cleanup below proves that both values exist.
        Assert.True(AppRegistration.SetKey("TestValue", "machine value"))
        Dim value As String = Nothing
        Assert.True(AppRegistration.GetKey("TestValue", value))
        Assert.Equal("machine value", value)
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\355Monitor", True)
            Assert.IsType(Of Byte())(key.GetValue("TestValue"))
            key.DeleteValue("TestValue")
            key.DeleteValue("_TestValue")
        End Using
    End Sub

    ''' <summary>
    ''' Builds a sender for the test server with a 10 s timeout, the given sign-in type and fixed
    ''' user, password, sender, recipient, subject and text.
    ''' </summary>
    Private Shared Function Mailer(ByVal server As MailServer, ByVal authentication As Integer) As NORBEDOR_SendMail
        Dim mail As New NORBEDOR_SendMail
        mail.Server = "127.0.0.1"
        mail.Port = server.Port
        mail.TimeOut = 10
        mail.AuthenticationType = authentication
        mail.Username = "user"
        mail.Password = "pass"
        mail.MailFrom = "monitor@example.com"
        mail.SendTo = "ops@example.com"
        mail.MessageSubject = "Subject line"
        mail.MessageText = "Plain part"
        Return mail
    End Function

    ''' <summary>
    ''' Type 0 greets with HELO only. Type 2 greets with EHLO, sends "auth login", then the user and
    ''' password as two base64 lines. Type 3 greets with EHLO, sends "AUTH PLAIN", then one base64
    ''' line. The envelope and headers follow in every case.
    ''' </summary>
    <Theory>
    <InlineData(0, "HELO 127.0.0.1")>
    <InlineData(2, "EHLO 127.0.0.1|auth login|dXNlcg==|cGFzcw==")>
    <InlineData(3, "EHLO 127.0.0.1|AUTH PLAIN|bW9uaXRvckBleGFtcGxlLmNvbQB1c2VyAHBhc3M=")>
    Public Sub EachSignInTypeSendsItsExchangeThenTheMessage(ByVal authentication As Integer, ByVal signIn As String)
        Dim server As New MailServer
        Dim reply As String = Nothing
        Assert.True(Mailer(server, authentication).SendEMail(reply))
        Assert.Equal("Message Sent Successfully.", reply)
        ' SendEMail can return before the server records QUIT, so the test waits for it.
        WaitFor(Function() server.Text.EndsWith("QUIT"))
        Assert.StartsWith(signIn.Replace("|", vbLf) & vbLf & "MAIL FROM: monitor@example.com" & vbLf & "RCPT TO: ops@example.com" & vbLf & "DATA" & vbLf & "From: monitor@example.com", server.Text)
        Assert.Contains("Subject: Subject line" & vbLf, server.Text)
        Assert.Contains(vbLf & "Plain part" & vbLf, server.Text)
    End Sub

    <Fact>
    Public Sub Pop3SignsInBeforeTheSmtpExchange()
        Dim server As New MailServer, pop As New MailServer(True)
        Dim mail As NORBEDOR_SendMail = Mailer(server, 1)
        mail.POPServer = "127.0.0.1"
        mail.POPPort = pop.Port
        ' Type 1 signs in to POP3 with USER, PASS and QUIT, then talks to SMTP with a plain HELO
        ' and no AUTH.
        Assert.True(mail.SendEMail())
        Assert.Equal("USER user" & vbLf & "PASS pass" & vbLf & "QUIT", pop.Text)
        Assert.StartsWith("HELO 127.0.0.1" & vbLf & "MAIL FROM:", server.Text)
    End Sub

    <Fact>
    Public Sub CopiesReachEveryRecipientAndTheBodiesArriveIntact()
        Dim server As New MailServer
        Dim mail As NORBEDOR_SendMail = Mailer(server, 0)
        ' The empty entries after the commas are skipped. The CC display name is dropped in its
        ' RCPT line, and BCC gets an RCPT line but no header.
        mail.SendTo = "ops@example.com,,"
        mail.CC = "Copy <copy@example.com>"
        mail.BCC = "hidden@example.com"
        ' The body is quoted-printable. é becomes =E9, and a line starting with a dot has the dot
        ' doubled. In the HTML part, "=" becomes =3D.
        mail.MessageText = "Caf" & ChrW(233) & vbCrLf & "." & vbCrLf & ".dotted"
        mail.MessageHTML = "<a href=""http://example.com/"">Caf" & ChrW(233) & "</a>"
        Assert.True(mail.SendEMail())
        WaitFor(Function() server.Text.EndsWith("QUIT"))
        Dim data As String = server.Text.Substring(server.Text.IndexOf("DATA"))
        Assert.Contains("RCPT TO: ops@example.com" & vbLf & "RCPT TO: copy@example.com" & vbLf & "RCPT TO: hidden@example.com" & vbLf & "DATA", server.Text)
        Assert.Contains("Cc: Copy <copy@example.com>" & vbLf, data)
        Assert.DoesNotContain("hidden", data)
        Assert.Contains("Caf=E9" & vbLf & ".." & vbLf & "..dotted" & vbLf, data)
        Assert.Contains("<a href=3D""http://example.com/"">Caf=E9</a>", data)
    End Sub

    <Fact>
    Public Sub ARefusedReplyStopsTheSendWithTheServersText()
        Dim server As New MailServer With {.Refuse = "RCPT"}
        Dim reply As String = Nothing
        ' A refused RCPT makes SendEMail return False with the server's reply text. The test shows
        ' DATA is never sent, while QUIT still is.
        Assert.False(Mailer(server, 0).SendEMail(reply))
        Assert.StartsWith("550 refused", reply)
        WaitFor(Function() server.Text.EndsWith("QUIT"))
        Assert.DoesNotContain("DATA", server.Text)
    End Sub

End Class
