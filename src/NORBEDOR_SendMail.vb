' Sends one e-mail over a raw SMTP connection, driven by the properties set before SendEMail is
' called. SendEMail picks an authentication routine by AuthenticationType, and each routine leaves
' an open, greeted SMTP session. For the POP3 type, that routine first logs into the POP server,
' closes that session, then opens SMTP without authentication. SendHeaders then issues MAIL FROM
' and one RCPT TO per recipient, and SendMessage writes the DATA block as multipart/alternative
' with quoted-printable parts. Every step shares objTcpClient and objNetworkStream, writes through
' SendASCII and judges replies by the three-character code ReceiveData returns, with the ByRef
' message carrying the last reply or an error text.
Imports System.Net.Sockets
Imports System.Text

Public Class NORBEDOR_SendMail

#Region " Declarations "
    'User Name/Password
    Private strUsername As String = ""
    Private strPassword As String = ""
    'Authentication Type (0=None, 1=POP3, 2=Login, 3=Plain)
    Private intAuthenticationType As Integer = -1
    'POP Server
    Private strPOPServer As String = ""
    Private intPOPPort As Integer = 110
    'Server Information
    Private strServer As String = ""
    ''' <summary>
    ''' Seconds that ReceiveData waits for any reply bytes before it gives up.
    ''' </summary>
    Private dblTimeOut As Double = 60
    Private intPort As Integer = 25
    'Message Recipients
    Private strMailFrom As String = ""
    ''' <summary>
    ''' Each of SendTo, CC and BCC holds a comma-separated list; SendHeaders splits all three for
    ''' RCPT TO, while SendMessage names only SendTo and CC in the headers.
    ''' </summary>
    Private strSendTo As String = ""
    Private strCC As String = ""
    Private strBCC As String = ""
    'Message Contents
    Private strMessageSubject As String = ""
    Private strMessageText As String = ""
    Private strMessageHTML As String = ""
    'TCP/IP
    Private objTcpClient As TcpClient
    Private NetworkTimer As Timers.Timer
    Private objNetworkStream As NetworkStream
    Private strRtnMessage As String
    Private strMailBody As String

#End Region


#Region " Public Routines "

    Public Sub New()
        ' objTcpClient is still Nothing here, so this call sends nothing and just returns True.
        TCPCloseConnection()
    End Sub

    ''' <summary>
    ''' The order is fixed: an authenticate routine must leave an open SMTP session before
    ''' SendHeaders and SendMessage write to objNetworkStream. strRtnMessage is passed through every
    ''' step, so on False it holds the text set by the failing step, often the raw server reply, and
    ''' on True the success text from SendMessage. The connection is closed here only on success;
    ''' the reply-code checks in the steps close it themselves on failure.
    ''' </summary>
    Public Function SendEMail(Optional ByRef strRtnMessage As String = "") As Boolean
        Select Case Me.AuthenticationType
            Case 1 'POP 3
                If Not AuthenticatePOP3(strRtnMessage) Then Return False
            Case 2 'LOGIN
                If Not AuthenticateLogin(strRtnMessage) Then Return False
            Case 3 'PLAIN
                If Not AuthenticatePlain(strRtnMessage) Then Return False
            Case Else
                If Not AuthenticateNone(strRtnMessage) Then Return False
        End Select
        If Not SendHeaders(strRtnMessage) Then Return False
        If Not SendMessage(strRtnMessage) Then Return False
        TCPCloseConnection()
        Return True
    End Function

    ''' <summary>
    ''' Sends QUIT and closes the socket if one is still open; a second call does nothing because
    ''' TCPCloseConnection resets objTcpClient to Nothing.
    ''' </summary>
    Public Sub Dispose()
        ' disconnect from the server if we are connected.
        TCPCloseConnection()
    End Sub

#End Region


#Region " Public Properties "

    ' USERNAME
    Public Property Username() As String
        Get
            Return strUsername
        End Get
        Set(ByVal Value As String)
            ' SendHeaders copies MailFrom into this field when it is empty and AuthenticationType
            ' is not 0, so the value can change after a send.
            strUsername = Value
        End Set
    End Property

    ' PASSWORD
    Public Property Password() As String
        Get
            Return strPassword
        End Get
        Set(ByVal Value As String)
            strPassword = Value
        End Set
    End Property

    ' AUTHENTICATION FLAG
    Public Property AuthenticationType() As Integer
        Get
            Return intAuthenticationType
        End Get
        Set(ByVal Value As Integer)
            ' No range check is made; any value other than 1, 2 or 3 selects the unauthenticated
            ' path in SendEMail.
            intAuthenticationType = Value
        End Set
    End Property

    ' POP SERVER IP OR DOMAIN NAME
    Public Property POPServer() As String
        Get
            Return strPOPServer
        End Get
        Set(ByVal Value As String)
            strPOPServer = Value
        End Set
    End Property

    ' POP SERVER PORT NUMBER
    Public Property POPPort() As Integer
        Get
            Return intPOPPort
        End Get
        Set(ByVal Value As Integer)
            intPOPPort = Value
        End Set
    End Property

    ' SERVER IP OR DOMAIN NAME
    Public Property Server() As String
        Get
            Return strServer
        End Get
        Set(ByVal Value As String)
            strServer = Value
        End Set
    End Property

    ' SERVER TIMEOUT VALUE
    Public Property TimeOut() As Double
        Get
            Return dblTimeOut
        End Get
        Set(ByVal Value As Double)
            dblTimeOut = Value
        End Set
    End Property

    ' SERVER PORT NUMBER
    Public Property Port() As Integer
        Get
            Return intPort
        End Get
        Set(ByVal Value As Integer)
            intPort = Value
        End Set
    End Property

    ' MAIL FROM ADDRESS
    Public Property MailFrom() As String
        Get
            Return strMailFrom
        End Get
        Set(ByVal Value As String)
            strMailFrom = Value
        End Set
    End Property

    ' MAIL TO ADDRESS
    Public Property SendTo() As String
        Get
            Return strSendTo
        End Get
        Set(ByVal Value As String)
            strSendTo = Value
        End Set
    End Property

    ' MAIL CC ADDRESS
    Public Property CC() As String
        Get
            Return strCC
        End Get
        Set(ByVal Value As String)
            strCC = Value
        End Set
    End Property

    ' MAIL BCC ADDRESS
    Public Property BCC() As String
        Get
            Return strBCC
        End Get
        Set(ByVal Value As String)
            strBCC = Value
        End Set
    End Property

    ' MAIL SUBJECT
    Public Property MessageSubject() As String
        Get
            Return strMessageSubject
        End Get
        Set(ByVal Value As String)
            strMessageSubject = Value
        End Set
    End Property

    ' MESSAGE PLAIN TEXT
    Public Property MessageText() As String
        Get
            Return strMessageText
        End Get
        Set(ByVal Value As String)
            strMessageText = Value
        End Set
    End Property

    ' MESSAGE HTML TEXT
    Public Property MessageHTML() As String
        Get
            Return strMessageHTML
        End Get
        Set(ByVal Value As String)
            strMessageHTML = Value
        End Set
    End Property

#End Region


#Region " Private Routines "

    'Connect to Server
    Private Function TCPOpenConnection(ByRef strRtnMessage As String) As Boolean
        ' Server and port are checked before any socket is created, so these failures leave
        ' objTcpClient as it was.
        If strServer = "" Then
            strRtnMessage = "You must set the Outgoing Mail(SMTP) Server to the server name or IP address."
            Return False
        End If
        If intPort < 1 Then
            strRtnMessage = "You must set the Outgoing Mail(SMTP) Server port number."
            Return False
        End If
        Dim strData As String
        Try
            objTcpClient = New TcpClient
            ' Connect blocks until it succeeds or throws; a throw is caught below and reported as
            ' a connect failure.
            objTcpClient.Connect(strServer, intPort)
            objNetworkStream = objTcpClient.GetStream()

            ' The server speaks first and its greeting must carry code 220; on another code the
            ' greeting text stays in strRtnMessage as the error.
            ReceiveData(strRtnMessage, strData)

            ' Check Response
            If Not (strData = "220") Then
                TCPCloseConnection()
                Return False
            End If
        Catch objException As Exception
            strRtnMessage = "Unable to connect to server."
            If Debugger.IsAttached Then
                strRtnMessage = strRtnMessage & ControlChars.NewLine & objException.Message & ControlChars.NewLine & objException.StackTrace
            End If
            Return False
        End Try
        Return True
    End Function

    ' POP before SMTP
    Private Function AuthenticatePOP3(ByRef strRtnMessage As String) As Boolean
        ' POP before SMTP: a POP3 login is made and closed, and only after it succeeds is a plain
        ' SMTP session opened through AuthenticateNone.
        If strPOPServer = "" Then
            strRtnMessage = "You must set a POP Server when using POP3 authentication."
            Return False
        End If
        If intPOPPort < 1 Then
            strRtnMessage = "You must set the POP Server port number."
            Return False
        End If
        Dim strData As String
        Try
            ' Any earlier socket is closed first so objTcpClient and objNetworkStream can be
            ' replaced by the POP3 connection.
            If Not TCPCloseConnection(strRtnMessage) Then Return False
            objTcpClient = New TcpClient
            objTcpClient.Connect(strPOPServer, intPOPPort)
            objNetworkStream = objTcpClient.GetStream()

            ' POP3 replies start with "+OK" or "-ERR"; ReceiveData returns the first three
            ' characters, so "+OK" is compared in full and any other reply fails.
            ReceiveData(strRtnMessage, strData)

            ' Check Response
            If Not (strData = "+OK") Then
                strRtnMessage = "Unable to connect to POP3 Server"
                TCPCloseConnection()
                Return False
            End If

            SendASCII("USER " & strUsername & ControlChars.NewLine, strRtnMessage)
            ReceiveData(strRtnMessage, strData)
            ' Check Response
            If Not (strData = "+OK") Then
                strRtnMessage = "The POP3 User Name was not accepted by the server."
                TCPCloseConnection()
                Return False
            End If

            SendASCII("PASS " & strPassword & ControlChars.NewLine, strRtnMessage)
            ReceiveData(strRtnMessage, strData)
            ' Check Response
            If Not (strData = "+OK") Then
                strRtnMessage = "The POP3 User Password was not accepted by the server."
                TCPCloseConnection()
                Return False
            End If
            ' The POP3 session is closed on success too; TCPCloseConnection sends QUIT, which POP3
            ' also accepts.
            TCPCloseConnection()
        Catch objException As Exception
            strRtnMessage = "Unable to connect to server."
            If Debugger.IsAttached Then
                strRtnMessage = strRtnMessage & ControlChars.NewLine & objException.Message & ControlChars.NewLine & objException.StackTrace
            End If
            Return False
        End Try
        ' This runs outside the Try, so SMTP connect failures are reported through
        ' AuthenticateNone's own messages.
        If Not AuthenticateNone(strRtnMessage) Then Return False
        Return True
    End Function

    'AUTH LOGIN
    Private Function AuthenticateLogin(ByRef strRtnMessage As String) As Boolean
        ' AUTH LOGIN: EHLO must get 250 and "auth login" must get 334 before the Base64 prompts
        ' are answered; the final reply must be 235.
        If Not TCPOpenConnection(strRtnMessage) Then Return False

        Dim strData As String

        Try

            SendASCII("EHLO " & strServer & ControlChars.NewLine, strRtnMessage)
            ReceiveData(strRtnMessage, strData)
            ' Check Response
            If Not (strData = "250") Then
                TCPCloseConnection()
                Return False
            End If

            SendASCII("auth login" & ControlChars.NewLine, strRtnMessage)
            ReceiveData(strRtnMessage, strData)
            ' Check Response
            If Not (strData = "334") Then
                TCPCloseConnection()
                Return False
            End If

            ' The reply is a three-digit code, one separator, then a Base64 prompt; Substring(4)
            ' drops those first four characters and the line break is removed, so only the Base64
            ' text is decoded. A reply shorter than four characters makes Substring throw, which
            ' the Catch reports.
            strRtnMessage = strRtnMessage.Substring(4)
            strRtnMessage = strRtnMessage.Replace(ControlChars.NewLine, Nothing)

            ' The decoded prompt is lower-cased so its case does not matter; only when it reads
            ' "username:" is the Base64 user name sent, and that reply must again be 334.
            If FromBase64(strRtnMessage).ToLower = "username:" Then

                SendASCII(ToBase64(strUsername) & ControlChars.NewLine, strRtnMessage)
                ReceiveData(strRtnMessage, strData)
                'Check Response
                If Not (strData = "334") Then
                    TCPCloseConnection()
                    Return False
                End If

            End If

            ' The reply now held in strRtnMessage is stripped the same way and checked for the
            ' password prompt.
            strRtnMessage = strRtnMessage.Substring(4)
            strRtnMessage = strRtnMessage.Replace(ControlChars.NewLine, Nothing)

            ' When the prompt matches, the Base64 password is sent and the reply code is left in
            ' strData for the 235 check after the Try.
            If FromBase64(strRtnMessage).ToLower = "password:" Then
                SendASCII(ToBase64(strPassword) & ControlChars.NewLine, strRtnMessage)
                ReceiveData(strRtnMessage, strData)
            End If

        Catch objException As Exception
            strRtnMessage = "Unable to connect to server."
            If Debugger.IsAttached Then
                strRtnMessage = strRtnMessage & ControlChars.NewLine & objException.Message & ControlChars.NewLine & objException.StackTrace
            End If
            TCPCloseConnection()
            Return False
        End Try

        ' 235 means authentication succeeded; any other code, including the 334 left when no
        ' password prompt matched, ends here with the connection closed.
        If Not (strData = "235") Then
            TCPCloseConnection()
            Return False
        End If
        Return True
    End Function


    Private Function AuthenticatePlain(ByRef strRtnMessage As String) As Boolean
        'NOTE: This should be used only when AUTH LOGIN is not supported 
        If Not TCPOpenConnection(strRtnMessage) Then Return False

        Dim strData As String
        Dim bytMergedToken() As Byte
        Dim strMergedTokenEncoded As String
        Dim i As Integer
        Dim intIndex As Integer
        ' The token is MailFrom, a zero byte, Username, a zero byte, Password. The array holds the
        ' three lengths plus two; ReDim fills it with zeros and the loops never touch the two
        ' separator slots. Example: lengths 3, 2 and 4 give 11 bytes, indices 0 to 10.
        ReDim bytMergedToken(strMailFrom.Length + strUsername.Length + strPassword.Length + 2 - 1)

        For i = 0 To (strMailFrom.Length - 1)
            bytMergedToken(i) = Asc(strMailFrom.Chars(i))
        Next
        ' After the loop i equals strMailFrom.Length, so index i stays zero and Username starts
        ' one past it; with length 3 that is index 4.
        intIndex = i + 1
        For i = 0 To (strUsername.Length - 1)
            bytMergedToken(i + intIndex) = Asc(strUsername.Chars(i))
        Next
        ' After the second loop i equals strUsername.Length; 4 + 2 + 1 puts the password at 7,
        ' leaving index 6 as the second zero byte and filling 7 to 10.
        intIndex = intIndex + i + 1
        For i = 0 To (strPassword.Length - 1)
            bytMergedToken(i + intIndex) = Asc(strPassword.Chars(i))
        Next
        ' Each character became one byte through Asc, so the Base64 text is built from those bytes
        ' rather than from a Unicode encoding.
        strMergedTokenEncoded = Convert.ToBase64String(bytMergedToken)

        Try
            SendASCII("EHLO " & strServer & ControlChars.NewLine, strRtnMessage)
            ReceiveData(strRtnMessage, strData)
            ' Check Response
            If Not (strData = "250") Then
                TCPCloseConnection()
                Return False
            End If

            ' The token is sent only after the server answers AUTH PLAIN with 334, as a line of
            ' its own.
            SendASCII("AUTH PLAIN" & ControlChars.NewLine, strRtnMessage)
            ReceiveData(strRtnMessage, strData)
            ' Check Response
            If Not (strData = "334") Then
                TCPCloseConnection()
                Return False
            End If

            SendASCII(strMergedTokenEncoded & ControlChars.NewLine, strRtnMessage)
            ReceiveData(strRtnMessage, strData)

        Catch objException As Exception
            strRtnMessage = "Unable to connect to server."
            If Debugger.IsAttached Then
                strRtnMessage = strRtnMessage & ControlChars.NewLine & objException.Message & ControlChars.NewLine & objException.StackTrace
            End If
            TCPCloseConnection()
            Return False
        End Try

        ' A 235 reply to the token means authentication succeeded.
        If Not (strData = "235") Then
            TCPCloseConnection()
            Return False
        End If

        Return True
    End Function

    'No Authentication
    Private Function AuthenticateNone(ByRef strRtnMessage As String) As Boolean
        'No authentication required
        If Not TCPOpenConnection(strRtnMessage) Then Return False
        Dim strData As String
        ' HELO is sent with the Server value as its argument and must get 250.
        SendASCII("HELO " & strServer & ControlChars.NewLine, strRtnMessage)

        ReceiveData(strRtnMessage, strData)
        ' The message is replaced with generic text once the reply is read, whether or not it was
        ' 250; on success the next ReceiveData in SendHeaders overwrites it.
        strRtnMessage = "Unable to connect to server."
        If Not (strData = "250") Then
            TCPCloseConnection()
            Return False
        End If
        Return True
    End Function

    'Add Mail Headers
    Private Function SendHeaders(ByRef strRtnMessage As String) As Boolean
        Dim strData As String
        ' Both branches send MailFrom as the MAIL FROM argument; the first also copies MailFrom
        ' into strUsername, where it stays for later sends. With the default AuthenticationType of
        ' -1 and no user name, the first branch is taken.
        If strUsername = "" And intAuthenticationType <> 0 Then
            strUsername = strMailFrom
            SendASCII("MAIL FROM: " & strUsername & ControlChars.NewLine, strRtnMessage)
        Else
            SendASCII("MAIL FROM: " & strMailFrom & ControlChars.NewLine, strRtnMessage)
        End If
        ' MAIL FROM must get 250 before any recipient is named.
        ReceiveData(strRtnMessage, strData)

        If Not (strData = "250") Then
            TCPCloseConnection()
            Return False
        End If

        Dim strToken() As String
        Dim strAddress As String
        ' SendTo, CC and BCC are comma-separated, and each address in them gets a RCPT TO; empty
        ' entries are skipped. An entry whose last character is ">" is cut to the text between
        ' "<" and ">", so only the address goes into RCPT TO. Any reply other than 250 aborts the
        ' whole message.
        strToken = Split(strSendTo & "," & strCC & "," & strBCC, ",", -1, CompareMethod.Text)
        For Each strAddress In strToken
            strAddress = Trim(strAddress)
            If (strAddress <> "") Then
                ' Example: "Team <box@host>" has "<" at 5 and ">" at 14, its last index, so
                ' Substring(6, 8) gives "box@host".
                If ((strAddress.IndexOf(">") = (strAddress.Length - 1)) And strAddress.IndexOf("<") < strAddress.Length) Then
                    strAddress = strAddress.Substring(strAddress.IndexOf("<") + 1, strAddress.IndexOf(">") - strAddress.IndexOf("<") - 1)
                End If
                SendASCII("RCPT TO: " & strAddress & ControlChars.NewLine, strRtnMessage)
                ReceiveData(strRtnMessage, strData)

                If Not (strData = "250") Then
                    TCPCloseConnection()
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    'Add Message Content
    Private Function SendMessage(ByRef strRtnMessage As String) As Boolean
        Dim strData As String
        ' The server must answer DATA with 354; everything sent after it up to the lone "." line
        ' is the message itself.
        SendASCII("DATA" & ControlChars.NewLine, strRtnMessage)
        ReceiveData(strRtnMessage, strData)

        If Not (strData = "354") Then
            TCPCloseConnection()
            Return False
        End If

        Dim strMessageHeader As String
        Dim strToken() As String
        Dim strAddress As String
        Dim strTimeZoneOffset As String

        SendASCII("From: " & strMailFrom & ControlChars.NewLine, strRtnMessage)
        ' Each SendTo address gets its own To: line, trimmed, with empty entries skipped.
        strToken = Split(strSendTo, ",", -1, CompareMethod.Text)
        For Each strAddress In strToken
            strAddress = Trim(strAddress)
            If (strAddress <> "") Then
                SendASCII("To: " & strAddress & ControlChars.NewLine, strRtnMessage)
            End If
        Next
        ' CC is shown as it was written; BCC gets no header.
        If Trim(strCC) <> "" Then SendASCII("Cc: " & Trim(strCC) & ControlChars.NewLine, strRtnMessage)

        SendASCII("Subject: " & strMessageSubject & ControlChars.NewLine, strRtnMessage)

        ' The Date header is day name, day, month, year, 24-hour time and a signed four-digit UTC
        ' offset; InvariantCulture keeps day and month names in English whatever the machine's
        ' culture.
        strMessageHeader = "Date: "

        'Fri, 06 Oct 2006 14:07:04 -0400

        strMessageHeader = strMessageHeader & Now.ToString("ddd, dd MMM yyyy ", Globalization.CultureInfo.InvariantCulture)
        strMessageHeader = strMessageHeader & Now.ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture)

        Dim objTimeZone As TimeZone = TimeZone.CurrentTimeZone

        Dim objTimeSpan As TimeSpan = objTimeZone.GetUtcOffset(Now())
        ' TimeSpan.ToString gives forms like "-04:00:00" or "05:30:00"; the first six characters
        ' are kept and colons dropped, giving "-0400" or "0530", and the sign check adds "+" to
        ' non-negative offsets, so "0530" becomes "+0530" and zero gives "+0000".
        strTimeZoneOffset = objTimeSpan.ToString
        strTimeZoneOffset = strTimeZoneOffset.Substring(0, 6)
        strTimeZoneOffset = strTimeZoneOffset.Replace(":", "")
        If objTimeSpan.Ticks >= 0 Then strTimeZoneOffset = "+" & strTimeZoneOffset

        strMessageHeader = strMessageHeader & " " & strTimeZoneOffset
        SendASCII(strMessageHeader & ControlChars.NewLine, strRtnMessage)

        SendASCII("MIME-Version: 1.0" & ControlChars.NewLine, strRtnMessage)
        SendASCII("X-Mailer: " & ControlChars.Quote & "Example Co Website Monitor " & Application.ProductVersion & ControlChars.Quote & ControlChars.NewLine, strRtnMessage)

        'Specify boundary
        SendASCII("Content-Type: multipart/alternative; boundary=" & ControlChars.Quote & "49F7F7643D210E98AEB" & ControlChars.Quote & ControlChars.NewLine, strRtnMessage)
        ' The empty line ends the top-level headers; each part below is opened by the boundary
        ' with "--" in front.
        SendASCII(ControlChars.NewLine, strRtnMessage)

        ' Both bodies go quoted-printable, and a dot that starts a line is doubled, so that no line
        ' of them ends DATA.
        'Text Body
        If Not strMessageText = "" Then
            ' A part is written only when its body is non-empty; with both empty, only the closing
            ' boundary follows the headers.
            SendASCII("--49F7F7643D210E98AEB" & ControlChars.NewLine, strRtnMessage)
            SendASCII("Content-Type: text/plain; charset=" & ControlChars.Quote & "iso-8859-1" & ControlChars.Quote & ControlChars.NewLine, strRtnMessage)
            SendASCII("Content-Transfer-Encoding: quoted-printable" & ControlChars.NewLine, strRtnMessage)
            ' The leading line break gives the blank line between the part headers and the
            ' content, and it also lets the Replace catch a dot on the first body line.
            SendASCII((ControlChars.NewLine & ToQuotedPrintable(strMessageText)).Replace(ControlChars.NewLine & ".", ControlChars.NewLine & "..") & ControlChars.NewLine, strRtnMessage)
        End If

        'Html Body
        If Not strMessageHTML = "" Then
            SendASCII("--49F7F7643D210E98AEB" & ControlChars.NewLine, strRtnMessage)
            SendASCII("Content-Type: text/html; charset=" & ControlChars.Quote & "iso-8859-1" & ControlChars.Quote & ControlChars.NewLine, strRtnMessage)
            SendASCII("Content-Transfer-Encoding: quoted-printable" & ControlChars.NewLine, strRtnMessage)
            SendASCII((ControlChars.NewLine & ToQuotedPrintable(strMessageHTML)).Replace(ControlChars.NewLine & ".", ControlChars.NewLine & "..") & ControlChars.NewLine, strRtnMessage)
        End If

        ' The boundary with a trailing "--" closes the multipart body, and the line holding only
        ' "." ends DATA.
        SendASCII("--49F7F7643D210E98AEB--" & ControlChars.NewLine, strRtnMessage)
        SendASCII("." & ControlChars.NewLine, strRtnMessage)

        ' 250 means the server accepted the message; the success text then replaces the reply in
        ' strRtnMessage.
        ReceiveData(strRtnMessage, strData)

        If strData = "250" Then
            strRtnMessage = "Message Sent Successfully."
        Else
            TCPCloseConnection()
            Return False
        End If
        Return True
    End Function

    'Close TCP Connection 
    Private Function TCPCloseConnection(Optional ByRef strRtnMessage As String = "") As Boolean
        ' Acts only while a client exists; QUIT is written without waiting for a reply, then the
        ' socket is closed.
        If Not objTcpClient Is Nothing Then
            Try
                SendASCII("QUIT" & ControlChars.NewLine, strRtnMessage)
                objTcpClient.Close()
            Catch objException As Exception
                strRtnMessage = "An error occurred while closing the connection."
                If Debugger.IsAttached Then
                    strRtnMessage = strRtnMessage & ControlChars.NewLine & objException.Message & ControlChars.NewLine & objException.StackTrace
                End If
                Return False
            End Try
            ' Resetting to Nothing makes later calls, such as the one in Dispose, do nothing; when
            ' Close throws, the field is left set.
            objTcpClient = Nothing
        End If
        Return True
    End Function


    'Send Data to Server
    Private Function SendASCII(ByVal strData As String, ByRef strRtnMessage As String) As Boolean
        ' Encoding.ASCII turns every character above 127 into "?".
        Dim bytBuffer() As Byte = Encoding.ASCII.GetBytes(strData)
        Try
            ' Writes go straight to the current connection's stream, so this must follow a
            ' successful connect.
            objNetworkStream.Write(bytBuffer, 0, bytBuffer.Length)
        Catch objException As Exception
            strRtnMessage = "Unable to write data to the network."
            If Debugger.IsAttached Then
                strRtnMessage = strRtnMessage & ControlChars.NewLine & objException.Message & ControlChars.NewLine & objException.StackTrace
            End If
            Return False
        End Try
        Return True
    End Function

    Private Function SendUTF8(ByVal strData As String, ByRef strRtnMessage As String) As Boolean
        ' UTF-8 writes characters above 127 as several bytes instead of "?".
        Dim bytBuffer() As Byte = Encoding.UTF8.GetBytes(strData)
        Try
            objNetworkStream.Write(bytBuffer, 0, bytBuffer.Length)
        Catch objException As Exception
            strRtnMessage = "Unable to write data to the network."
            If Debugger.IsAttached Then
                strRtnMessage = strRtnMessage & ControlChars.NewLine & objException.Message & ControlChars.NewLine & objException.StackTrace
            End If
            Return False
        End Try
        Return True
    End Function

    Private Function FromBase64(ByVal strStringToDecode As String) As String

        Dim intIndex As Integer

        Dim bytBuffer() As Byte
        ' Convert.FromBase64String throws FormatException on text that is not valid Base64; in
        ' AuthenticateLogin the Catch turns that into the connect-failure message.
        bytBuffer = Convert.FromBase64String(strStringToDecode)
        Dim objStringBuilder As StringBuilder = New StringBuilder
        For intIndex = 0 To bytBuffer.Length - 1
            ' Zero bytes become spaces and every other byte becomes one character through Chr, so
            ' the result has one character per decoded byte.
            If bytBuffer(intIndex) = 0 Then
                objStringBuilder.Append(" ")
            Else
                objStringBuilder.Append(Chr(bytBuffer(intIndex)))
            End If
        Next
        Return objStringBuilder.ToString
    End Function

    Private Function ToBase64(ByVal strStringToEncode As String) As String
        Dim intIndex As Integer
        ' One byte per character, taken with Asc: n characters give n bytes and 4 × ceiling(n / 3)
        ' Base64 characters, so 5 characters give 8. An empty string gives an empty array and an
        ' empty result.
        Dim bytBuffer(strStringToEncode.Length - 1) As Byte
        For intIndex = 0 To strStringToEncode.Length - 1
            bytBuffer(intIndex) = Asc(strStringToEncode.Chars(intIndex))
        Next
        Return Convert.ToBase64String(bytBuffer)
    End Function

    ''' <summary>
    ''' The quoted-printable form of a body in iso-8859-1, the charset its part names: "=" and
    ''' each byte that is not printable ASCII become "=" and two hex digits, while tabs and line
    ''' breaks stay. A character outside iso-8859-1 becomes "?".
    ''' </summary>
    Private Function ToQuotedPrintable(ByVal strStringToEncode As String) As String
        Dim objStringBuilder As StringBuilder = New StringBuilder
        For Each bytOneByte As Byte In Encoding.GetEncoding("iso-8859-1").GetBytes(strStringToEncode)
            ' Kept as they are: tab, CR, LF and bytes 32 to 126 except 61. Example: "=" (61)
            ' becomes "=3D" and byte 233 becomes "=E9", two upper-case hex digits from X2.
            If bytOneByte = 61 Or bytOneByte > 126 Or (bytOneByte < 32 And bytOneByte <> 9 And bytOneByte <> 10 And bytOneByte <> 13) Then
                objStringBuilder.Append("=" & bytOneByte.ToString("X2"))
            Else
                objStringBuilder.Append(Chr(bytOneByte))
            End If
        Next
        Return objStringBuilder.ToString
    End Function

    Private Function ReceiveData(ByRef strRtnMessage As String, ByRef strRtnCode As String) As Boolean
        Dim bytOneByte As Byte
        ' VB array bounds make this ReceiveBufferSize + 1 bytes, while Read below fills at most
        ' ReceiveBufferSize, so the last byte stays zero and the IndexOf at the end always finds a
        ' terminator.
        Dim bytBuffer(objTcpClient.ReceiveBufferSize) As Byte
        Dim blnReadFlag As Boolean = True
        ' The deadline is fixed once per call from TimeOut seconds.
        Dim dtTimeout As DateTime = Now.AddSeconds(dblTimeOut)

        Try
            While Not objNetworkStream.DataAvailable
                ' DoEvents keeps the calling thread processing window messages while it polls for
                ' data.
                Application.DoEvents()

                If Now > dtTimeout Then
                    strRtnMessage = "Error: Network Timeout"
                    strRtnCode = "-1"
                    blnReadFlag = False
                    ' Exit Function returns the default False; strRtnCode "-1" then fails every
                    ' reply-code check in the callers.
                    Exit Function
                End If
            End While

            ' A single Read takes whatever has arrived so far, up to the buffer size.
            objNetworkStream.Read(bytBuffer, 0, objTcpClient.ReceiveBufferSize)

        Catch objException As Exception
            strRtnMessage = "Unable to read data from the network."
            If Debugger.IsAttached Then
                strRtnMessage = strRtnMessage & ControlChars.NewLine & objException.Message & ControlChars.NewLine & objException.StackTrace
            End If
            Return False
        End Try

        bytOneByte = 0
        ' The text is taken up to the first zero byte, and the reply code is its first three
        ' characters, such as "250".
        strRtnMessage = System.Text.Encoding.ASCII.GetString(bytBuffer, 0, Array.IndexOf(bytBuffer, bytOneByte))
        strRtnCode = Microsoft.VisualBasic.Left(strRtnMessage, 3)
        Return blnReadFlag
    End Function

#End Region

End Class
