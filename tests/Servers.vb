Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' A web site on 127.0.0.1 for the check pass: /ok answers 200, /moved 301, anything else 404.
''' </summary>
Public Class WebSite
    Private ReadOnly Listener As New HttpListener
    Public ReadOnly Url As String = "http://127.0.0.1:" & FreePort() & "/"

    Public Sub New()
        Listener.Prefixes.Add(Url)
        Listener.Start()
        ' Each call serves one request. /moved also names /ok as its redirect target.
        Serve(Sub()
                  Dim c As HttpListenerContext = Listener.GetContext()
                  Select Case c.Request.Url.AbsolutePath
                      Case "/ok" : c.Response.StatusCode = 200
                      Case "/moved" : c.Response.StatusCode = 301 : c.Response.RedirectLocation = Url & "ok"
                      Case Else : c.Response.StatusCode = 404
                  End Select
                  ' Closing the response sends the status to the client and frees the listener for
                  ' the next request.
                  c.Response.Close()
              End Sub)
    End Sub

    ''' <summary>Repeats answer on a background thread for the rest of the test run.</summary>
    Public Shared Sub Serve(ByVal answer As Action)
        ' The loop never ends by itself. As a background thread it does not keep the test process
        ' alive.
        Dim server As New Thread(Sub()
                                     While True
                                         answer()
                                     End While
                                 End Sub)
        server.IsBackground = True
        server.Start()
    End Sub

    Public Shared Function FreePort() As Integer
        ' Port 0 lets the system choose a free port, which is read back before the probe stops.
        ' The port is then free but not reserved.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function
End Class

''' <summary>
''' A scripted SMTP (or, with pop, POP3) server on 127.0.0.1 that records every line it gets.
''' AUTH LOGIN prompts for the user name and password in base64; a command that starts with
''' Refuse gets 550.
''' </summary>
Public Class MailServer
    ''' <summary>
    ''' Port 0 again makes the system choose the port, which Port reads back after Start.
    ''' </summary>
    Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
    Public ReadOnly Lines As New List(Of String)
    ''' <summary>
    ''' No command starts with "-", so nothing is refused until a test sets Refuse to a command
    ''' name.
    ''' </summary>
    Public Refuse As String = "-"

    Public Sub New(Optional ByVal pop As Boolean = False)
        Listener.Start()
        ' Each turn of the loop accepts one client and talks with it to the end before accepting
        ' the next.
        WebSite.Serve(Sub() Converse(Listener.AcceptTcpClient(), pop))
    End Sub

    Public ReadOnly Property Port() As Integer
        Get
            Return CType(Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public ReadOnly Property Text() As String
        Get
            ' Converse adds lines on the server thread, so reads and writes share this lock.
            SyncLock Lines
                Return String.Join(vbLf, Lines)
            End SyncLock
        End Get
    End Property

    Private Sub Converse(ByVal client As TcpClient, ByVal pop As Boolean)
        Dim stream As NetworkStream = client.GetStream()
        Dim reader As New IO.StreamReader(stream, Encoding.ASCII)
        Dim pending As New Queue(Of String)
        Dim inData As Boolean = False
        ' The greeting is the first reply, sent before any line is read.
        Dim reply As String = If(pop, "+OK ready", "220 ready")
        Try
            Do
                ' A reply of Nothing sends nothing. This happens inside DATA and after QUIT.
                If reply IsNot Nothing Then
                    Dim bytes As Byte() = Encoding.ASCII.GetBytes(reply & vbCrLf)
                    stream.Write(bytes, 0, bytes.Length)
                End If
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                SyncLock Lines
                    Lines.Add(line)
                End SyncLock
                reply = Nothing
                ' Inside DATA, lines are only recorded until a lone "." ends the message with 250.
                If inData Then
                    If line = "." Then reply = "250 queued" : inData = False
                ElseIf pop Then
                    reply = "+OK"
                ElseIf line.StartsWith(Refuse) Then
                    reply = "550 refused"
                ElseIf pending.Count > 0 Then
                    reply = pending.Dequeue()
                ElseIf line.StartsWith("EHLO") Then
                    reply = "250-localhost" & vbCrLf & "250 AUTH LOGIN PLAIN"
                ElseIf line = "auth login" Then
                    reply = "334 VXNlcm5hbWU6"
                    pending.Enqueue("334 UGFzc3dvcmQ6")
                    pending.Enqueue("235 ok")
                ElseIf line = "AUTH PLAIN" Then
                    ' The empty 334 challenge is followed by one credential line, answered from
                    ' the queue.
                    reply = "334 "
                    pending.Enqueue("235 ok")
                ElseIf line = "DATA" Then
                    reply = "354 go on"
                    inData = True
                ElseIf line <> "QUIT" Then
                    reply = "250 ok"
                End If
            Loop
        Catch
        End Try
        ' The client is closed whether the talk ended normally or by an error.
        client.Close()
    End Sub
End Class
