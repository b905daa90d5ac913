' Edits the error-mail settings in a dialog. A caller presets the public properties; OnLoad copies
' their backing fields into the controls, and btnOK_Click copies the controls back into the fields
' before setting the OK result. Closing with OK then runs ValidateEntries on those fields and
' cancels the close if a required entry is empty. The per-box Validating handlers reject
' non-numeric port and timeout text as the user leaves each box. The test button builds a mail
' straight from the control text through NORBEDOR_SendMail, so testing never changes the stored
' fields.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Web
Imports System.Web.Mail


Public Class MailDialog

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

  ''' <summary>
  ''' Backing fields hold the committed settings. Only the property setters and btnOK_Click write
  ''' them, so edits made in the controls stay out of the fields until OK is pressed.
  ''' </summary>
  Private m_bIsErrMailEnabled As Boolean = False
  Private m_strMailServer As String = ""
  Private m_strMailFrom As String = ""
  Private m_strSendTo As String = ""
  ''' <summary>
  ''' Matches the selAuthType index: 0 is no authentication, 1 is POP3, and 2 and 3 are the two
  ''' login styles that need only a user name and password.
  ''' </summary>
  Private m_intAuthType As Integer = 0
  Private m_strUserName As String = ""
  Private m_strPassword As String = ""
  Private m_strPopServer As String = ""
  ''' <summary>
  ''' Ports and timeout are kept as text, and the defaults here match the fallbacks OnLoad puts in
  ''' empty boxes.
  ''' </summary>
  Private m_strPopPort As String = "110"
  Private m_strPort As String = "25"
  Private m_strTimeout As String = "60"

  Public Property MailEnabled() As Boolean
    Get
      Return m_bIsErrMailEnabled
    End Get
    Set(ByVal Value As Boolean)
      m_bIsErrMailEnabled = Value
    End Set
  End Property

  Public Property MailServer() As String
    Get
      Return m_strMailServer
    End Get
    Set(ByVal Value As String)
      m_strMailServer = Value
    End Set
  End Property

  Public Property MailFrom() As String
    Get
      Return m_strMailFrom
    End Get
    Set(ByVal Value As String)
      m_strMailFrom = Value
    End Set
  End Property

  Public Property SendTo() As String
    Get
      Return m_strSendTo
    End Get
    Set(ByVal Value As String)
      m_strSendTo = Value
    End Set
  End Property

  Public Property AuthorizationType() As Integer
    Get
      Return m_intAuthType
    End Get
    Set(ByVal Value As Integer)
      m_intAuthType = Value
    End Set
  End Property

  Public Property UserName() As String
    Get
      Return m_strUserName
    End Get
    Set(ByVal Value As String)
      m_strUserName = Value
    End Set
  End Property

  Public Property Password() As String
    Get
      Return m_strPassword
    End Get
    Set(ByVal Value As String)
      m_strPassword = Value
    End Set
  End Property

  Public Property POPServer() As String
    Get
      Return m_strPopServer
    End Get
    Set(ByVal Value As String)
      m_strPopServer = Value
    End Set
  End Property

  Public Property POPPort() As String
    Get
      Return m_strPopPort
    End Get
    Set(ByVal Value As String)
      m_strPopPort = Value
    End Set
  End Property

  Public Property Port() As String
    Get
      Return m_strPort
    End Get
    Set(ByVal Value As String)
      m_strPort = Value
    End Set
  End Property

  Public Property Timeout() As String
    Get
      Return m_strTimeout
    End Get
    Set(ByVal Value As String)
      m_strTimeout = Value
    End Set
  End Property

  ''' <summary>
  ''' Disabling a box keeps its text, and btnOK_Click still stores it, so switching to no
  ''' authentication leaves the old credentials in the fields.
  ''' </summary>
  Private Sub selAuthType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selAuthType.SelectedIndexChanged
    Select Case selAuthType.SelectedIndex
      Case 1
        'pop 3
        txtbxAuthUser.Enabled = True
        txtbxAuthPwd.Enabled = True
        txtbxAuthPopServer.Enabled = True
        txtbxPopPort.Enabled = True

      ' The POP boxes are off here, and ValidateEntries does not require them for indexes 2 and 3.
      Case 2 To 3
        'auth login, auth plain
        txtbxAuthUser.Enabled = True
        txtbxAuthPwd.Enabled = True

        txtbxAuthPopServer.Enabled = False
        txtbxPopPort.Enabled = False

      ' Also catches -1, the index when nothing is selected, so every box stays off.
      Case Else
        'no auth? (value=0)
        txtbxAuthUser.Enabled = False
        txtbxAuthPwd.Enabled = False
        txtbxAuthPopServer.Enabled = False
        txtbxPopPort.Enabled = False

    End Select
  End Sub

  ''' <summary>
  ''' The fields must be written before the dialog result closes the dialog. Closing then runs
  ''' ValidateEntries, which reads these values through the properties. If validation fails the
  ''' close is cancelled, but the fields already hold the new entries.
  ''' </summary>
  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    m_bIsErrMailEnabled = chkbxErrEmailEnabled.Checked
    m_strMailServer = txtbxMailServer.Text
    m_strMailFrom = txtbxMailFrom.Text
    m_strSendTo = txtbxSendTo.Text
    m_strPort = txtbxPort.Text
    m_strTimeout = txtbxTimeout.Text

    ' Stores -1 if nothing is selected, which ValidateEntries treats like no authentication
    ' because it only checks values above 0.
    m_intAuthType = selAuthType.SelectedIndex
    m_strUserName = txtbxAuthUser.Text
    m_strPassword = txtbxAuthPwd.Text
    m_strPopServer = txtbxAuthPopServer.Text
    m_strPopPort = txtbxPopPort.Text

    Me.DialogResult = DialogResult.OK
  End Sub

  Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
    Dim bResults As Boolean
    Dim strError As String

    ' The send below runs on the UI thread, so the buttons are turned off to stop a second test,
    ' or a close, from being started while it runs.
    btnCancel.Enabled = False
    btnOK.Enabled = False
    btnTest.Enabled = False

    Dim newTestDialog As New TestingDialog
    Dim startPos As New Point

    ' Centres the progress dialog over this one. For example, a form at X=100 and 400 wide with a
    ' 201-wide dialog gives 100 + CInt(99.5) = 200, because CInt rounds halves to the even number.
    startPos.X = Me.Location.X + CInt((Me.Width - newTestDialog.Width) / 2)
    startPos.Y = Me.Location.Y + CInt((Me.Height - newTestDialog.Height) / 2)
    newTestDialog.Location = startPos

    ' Refresh paints the dialog at once, since the blocking send that follows stops normal
    ' painting until it returns.
    newTestDialog.Show()
    newTestDialog.Refresh()

    Dim newMailAlert As New NORBEDOR_SendMail
    ' Reads the controls and trims them, so the test tries the current unsaved entries. The OK
    ' button stores the same text untrimmed.
    newMailAlert.Server = Trim(txtbxMailServer.Text)
    newMailAlert.MailFrom = Trim(txtbxMailFrom.Text)
    newMailAlert.SendTo = Trim(txtbxSendTo.Text)
    ' Val reads text that is no number as 0, which the test then reports as a missing port or
    ' a network timeout.
    newMailAlert.Port = Val(txtbxPort.Text)
    ' Val keeps a leading number and drops the rest, so "60s" becomes 60.
    newMailAlert.TimeOut = Val(txtbxTimeout.Text)

    newMailAlert.AuthenticationType = selAuthType.SelectedIndex
    newMailAlert.Username = Trim(txtbxAuthUser.Text)
    newMailAlert.Password = Trim(txtbxAuthPwd.Text)
    newMailAlert.POPServer = Trim(txtbxAuthPopServer.Text)
    ' An empty POP port leaves the sender's POPPort unset. Any other text goes through CType,
    ' which throws on text that is not numeric.
    If txtbxPopPort.Text <> "" Then
      newMailAlert.POPPort = CType(txtbxPopPort.Text, Integer)
    End If

    'set subject and message text
    newMailAlert.MessageSubject = "Orbis Monitor Mail Test"

    newMailAlert.MessageText = "Congratulations!" & vbCrLf & vbCrLf & _
                               "The Email test conducted by Orbis Monitor was successful." & vbCrLf & _
                               "The test was conducted at " & FormatDateTime(Now, DateFormat.GeneralDate) & _
                               vbCrLf & vbCrLf & _
                               "Please remember to visit Orbis Software on the web for news and updates." & _
                               vbCrLf & vbCrLf & _
                               "http://www.orbis-software.example"

    newMailAlert.MessageHTML = "<h1>Congratulations!</h1>" & vbCrLf & _
                               "<p><b>The Email test conducted by Orbis Monitor was successful.</b>" & vbCrLf & _
                               "</p>" & vbCrLf & "<p>The test was conducted at " & _
                               FormatDateTime(Now, DateFormat.GeneralDate) & "</p>" & vbCrLf & _
                               "<p>Please remember to visit " & vbCrLf & _
                               "<a href=""http://www.orbis-software.example""" & vbCrLf & _
                               "name=""Orbis Software Home Page"">Orbis Software</a> " & vbCrLf & _
                               "on the web for news and updates. </p>" & vbCrLf

    ' strError receives the text shown in the failure message when SendEMail returns False.
    bResults = newMailAlert.SendEMail(strError)
    If bResults Then
      MessageBox.Show("The Email test completed successfully." & vbCrLf & vbCrLf & _
        "Please have the receiver check their Email", "Email Test Successful", MessageBoxButtons.OK, _
        MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    Else
      MessageBox.Show("An Error was Detected:" & vbCrLf & strError, "Email Test Failed", _
        MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End If

    ' The sender and the progress dialog are released before the buttons come back, so a new test
    ' always starts with fresh objects.
    newMailAlert.Dispose()
    newMailAlert = Nothing
    newTestDialog.Close()
    newTestDialog.Dispose()
    btnCancel.Enabled = True
    btnOK.Enabled = True
    btnTest.Enabled = True
  End Sub

  ''' <summary>
  ''' Validation runs only for an OK close, so Cancel or the close box always closes. Setting
  ''' e.Cancel keeps the dialog open with the focus that ValidateEntries placed.
  ''' </summary>
  Private Sub Dialog_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    If Me.DialogResult = DialogResult.OK Then
      If Not ValidateEntries() Then
        e.Cancel = True
      End If
    End If
  End Sub

  ''' <summary>
  ''' Setting selAuthType.SelectedIndex below raises SelectedIndexChanged, which sets the enabled
  ''' state of the authentication boxes to match the stored type. An index outside the combo's item
  ''' range throws.
  ''' </summary>
  Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
    MyBase.OnLoad(e)
    chkbxErrEmailEnabled.Checked = m_bIsErrMailEnabled
    txtbxMailServer.Text = m_strMailServer
    txtbxMailFrom.Text = m_strMailFrom
    txtbxSendTo.Text = m_strSendTo
    ' An empty stored port shows as "25" in the box, but the field stays empty until OK copies the
    ' box back.
    If m_strPort <> "" Then
      txtbxPort.Text = m_strPort
    Else
      txtbxPort.Text = "25"
    End If
    If m_strTimeout <> "" Then
      txtbxTimeout.Text = m_strTimeout
    Else
      txtbxTimeout.Text = "60"
    End If

    selAuthType.SelectedIndex = m_intAuthType
    txtbxAuthUser.Text = m_strUserName
    txtbxAuthPwd.Text = m_strPassword
    txtbxAuthPopServer.Text = m_strPopServer
    If m_strPopPort <> "" Then
      txtbxPopPort.Text = m_strPopPort
    Else
      txtbxPopPort.Text = "110"
    End If

  End Sub

  ''' <summary>
  ''' Checks run in a fixed order and stop at the first empty value. That value gets a message and
  ''' focus on its box, and the function returns False. When mail is disabled, everything passes.
  ''' </summary>
  Private Function ValidateEntries() As Boolean
    If Me.MailEnabled Then
      If Me.MailServer = "" Then
        MessageBox.Show("You must enter the Name or IP Address of your mail server.", _
          "No Mail Server", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        txtbxMailServer.Focus()
        Return False
      End If
      If Me.MailFrom = "" Then
        MessageBox.Show("You must enter your (the senders) email address.", _
          "No From Address", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        txtbxMailFrom.Focus()
        Return False
      End If
      If Me.SendTo = "" Then
        MessageBox.Show("You must enter a delivery email address.", _
          "No To Address", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        txtbxSendTo.Focus()
        Return False
      End If
      If Me.Port = "" Then
        MessageBox.Show("You must enter a port number for the mail server (default=25).", _
          "No SMTP Port Number", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        txtbxPort.Focus()
        Return False
      End If
      If Me.Timeout = "" Then
        MessageBox.Show("You must enter a network timeout value (default=60).", _
          "No Network Timeout Value", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        txtbxTimeout.Focus()
        Return False
      End If
      ' Indexes 1 to 3 all need a user name and password. For example, with index 2 and an empty
      ' POP server, the entries still pass.
      If AuthorizationType > 0 Then
        If Me.UserName = "" Then
          MessageBox.Show("You must enter your user name for authentication.", _
            "No User Name", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
          txtbxAuthUser.Focus()
          Return False
        End If
        If Me.Password = "" Then
          MessageBox.Show("You must enter your password for authentication.", _
            "No User Password", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
          txtbxAuthPwd.Focus()
          Return False
        End If
        ' Only POP3 needs the POP server and port.
        If AuthorizationType = 1 Then
          If Me.POPServer = "" Then
            MessageBox.Show("You must enter the Name or IP Address of your POP mail server.", _
              "No POP Server", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            txtbxAuthPopServer.Focus()
            Return False
          End If
          If Me.POPPort = "" Then
            MessageBox.Show("You must enter a port number for the POP Mail Server (default=110).", _
              "No POP Port Number", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            txtbxPopPort.Focus()
            Return False

          End If
        End If 'POPserver stuff
      End If 'auth stuff
    End If 'mail enabled stuff
    Return True
  End Function

  
  ''' <summary>
  ''' Converting to Double accepts decimals such as "25.5", while empty or non-numeric text throws
  ''' and is caught. Cancelling keeps the focus in the box.
  ''' </summary>
  Private Sub txtbxPort_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtbxPort.Validating
    Try
      Dim n As Double = CType(txtbxPort.Text, Double)
    Catch ex As Exception
      MessageBox.Show("The port must me a number. (default=25)", _
        "Input Error:", MessageBoxButtons.OK, MessageBoxIcon.Error)
      txtbxPort.Focus()
      e.Cancel = True
    End Try
  End Sub

  ''' <summary>
  ''' Integer conversion also fails on values beyond the Integer range, such as "99999999999", and
  ''' the catch handles that the same way.
  ''' </summary>
  Private Sub txtbxTimeout_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtbxTimeout.Validating
    Try
      Dim n As Integer = CType(txtbxTimeout.Text, Integer)
    Catch ex As Exception
      MessageBox.Show("The timeout must me a number. (default=60)", _
        "Input Error:", MessageBoxButtons.OK, MessageBoxIcon.Error)
      txtbxTimeout.Focus()
      e.Cancel = True
    End Try
  End Sub

  ''' <summary>
  ''' Same rule as the timeout box. An empty POP port is rejected here even though the test button
  ''' skips it.
  ''' </summary>
  Private Sub txtbxPopPort_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtbxPopPort.Validating
    Try
      Dim n As Integer = CType(txtbxPopPort.Text, Integer)
    Catch ex As Exception
      MessageBox.Show("The POP Port must me a number. (default=110)", _
        "Input Error:", MessageBoxButtons.OK, MessageBoxIcon.Error)
      txtbxPopPort.Focus()
      e.Cancel = True
    End Try
  End Sub
End Class
