Partial Class MailDialog
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
  Friend WithEvents btnOK As System.Windows.Forms.Button
  Friend WithEvents txtbxMailServer As System.Windows.Forms.TextBox
  Friend WithEvents txtbxSendTo As System.Windows.Forms.TextBox
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents lblAuthType As System.Windows.Forms.Label
  Friend WithEvents lblAuthName As System.Windows.Forms.Label
  Friend WithEvents lblAuthPwd As System.Windows.Forms.Label
  Friend WithEvents txtbxAuthUser As System.Windows.Forms.TextBox
  Friend WithEvents txtbxAuthPwd As System.Windows.Forms.TextBox
  Friend WithEvents selAuthType As System.Windows.Forms.ComboBox
  Friend WithEvents chkbxErrEmailEnabled As System.Windows.Forms.CheckBox
  Friend WithEvents lblMailServer As System.Windows.Forms.Label
  Friend WithEvents lblSendTo As System.Windows.Forms.Label
  Friend WithEvents gbAuth As System.Windows.Forms.GroupBox
  Friend WithEvents lblSendEmail As System.Windows.Forms.Label
  Friend WithEvents lblOnError As System.Windows.Forms.Label
  Friend WithEvents txtbxMailFrom As System.Windows.Forms.TextBox
  Friend WithEvents lblFrom As System.Windows.Forms.Label
  Friend WithEvents btnTest As System.Windows.Forms.Button
  Friend WithEvents lblPort As System.Windows.Forms.Label
  Friend WithEvents lblTimeout As System.Windows.Forms.Label
  Friend WithEvents txtbxPort As System.Windows.Forms.TextBox
  Friend WithEvents txtbxTimeout As System.Windows.Forms.TextBox
  Friend WithEvents lblPopServer As System.Windows.Forms.Label
  Friend WithEvents txtbxAuthPopServer As System.Windows.Forms.TextBox
  Friend WithEvents txtbxPopPort As System.Windows.Forms.TextBox
  Friend WithEvents lblPopPort As System.Windows.Forms.Label

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MailDialog))
    Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
    Me.txtbxMailServer = New System.Windows.Forms.TextBox
    Me.txtbxSendTo = New System.Windows.Forms.TextBox
    Me.txtbxAuthUser = New System.Windows.Forms.TextBox
    Me.txtbxAuthPwd = New System.Windows.Forms.TextBox
    Me.selAuthType = New System.Windows.Forms.ComboBox
    Me.chkbxErrEmailEnabled = New System.Windows.Forms.CheckBox
    Me.lblSendEmail = New System.Windows.Forms.Label
    Me.btnOK = New System.Windows.Forms.Button
    Me.btnCancel = New System.Windows.Forms.Button
    Me.txtbxMailFrom = New System.Windows.Forms.TextBox
    Me.btnTest = New System.Windows.Forms.Button
    Me.txtbxPort = New System.Windows.Forms.TextBox
    Me.txtbxTimeout = New System.Windows.Forms.TextBox
    Me.txtbxPopPort = New System.Windows.Forms.TextBox
    Me.txtbxAuthPopServer = New System.Windows.Forms.TextBox
    Me.lblMailServer = New System.Windows.Forms.Label
    Me.lblSendTo = New System.Windows.Forms.Label
    Me.gbAuth = New System.Windows.Forms.GroupBox
    Me.lblPopServer = New System.Windows.Forms.Label
    Me.lblAuthPwd = New System.Windows.Forms.Label
    Me.lblAuthName = New System.Windows.Forms.Label
    Me.lblAuthType = New System.Windows.Forms.Label
    Me.lblPopPort = New System.Windows.Forms.Label
    Me.lblOnError = New System.Windows.Forms.Label
    Me.lblFrom = New System.Windows.Forms.Label
    Me.lblPort = New System.Windows.Forms.Label
    Me.lblTimeout = New System.Windows.Forms.Label
    Me.gbAuth.SuspendLayout()
    Me.SuspendLayout()
    '
    'HelpProvider1
    '
    Me.HelpProvider1.HelpNamespace = "OrbisMon.chm"
    '
    'txtbxMailServer
    '
    Me.HelpProvider1.SetHelpKeyword(Me.txtbxMailServer, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.txtbxMailServer, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.txtbxMailServer, "Enter your mailservers name or IP address. If you are not certain, contact your s" & _
            "ervice provider.")
    Me.txtbxMailServer.Location = New System.Drawing.Point(88, 32)
    Me.txtbxMailServer.MaxLength = 100
    Me.txtbxMailServer.Name = "txtbxMailServer"
    Me.HelpProvider1.SetShowHelp(Me.txtbxMailServer, True)
    Me.txtbxMailServer.Size = New System.Drawing.Size(264, 20)
    Me.txtbxMailServer.TabIndex = 1
    Me.txtbxMailServer.Text = ""
    '
    'txtbxSendTo
    '
    Me.HelpProvider1.SetHelpKeyword(Me.txtbxSendTo, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.txtbxSendTo, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.txtbxSendTo, "Enter the email address that you would like to send mail to.")
    Me.txtbxSendTo.Location = New System.Drawing.Point(88, 96)
    Me.txtbxSendTo.MaxLength = 100
    Me.txtbxSendTo.Name = "txtbxSendTo"
    Me.HelpProvider1.SetShowHelp(Me.txtbxSendTo, True)
    Me.txtbxSendTo.Size = New System.Drawing.Size(264, 20)
    Me.txtbxSendTo.TabIndex = 3
    Me.txtbxSendTo.Text = ""
    '
    'txtbxAuthUser
    '
    Me.txtbxAuthUser.Enabled = False
    Me.HelpProvider1.SetHelpKeyword(Me.txtbxAuthUser, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.txtbxAuthUser, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.txtbxAuthUser, "Enter your user name for the Email server. If you are not certain, contact your s" & _
            "ervice provider.")
    Me.txtbxAuthUser.Location = New System.Drawing.Point(96, 56)
    Me.txtbxAuthUser.MaxLength = 100
    Me.txtbxAuthUser.Name = "txtbxAuthUser"
    Me.HelpProvider1.SetShowHelp(Me.txtbxAuthUser, True)
    Me.txtbxAuthUser.Size = New System.Drawing.Size(224, 20)
    Me.txtbxAuthUser.TabIndex = 7
    Me.txtbxAuthUser.Text = ""
    '
    'txtbxAuthPwd
    '
    Me.txtbxAuthPwd.Enabled = False
    Me.HelpProvider1.SetHelpKeyword(Me.txtbxAuthPwd, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.txtbxAuthPwd, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.txtbxAuthPwd, "Enter your password for the Email server. If you are not certain, contact your ser" & _
            "vice provider.")
    Me.txtbxAuthPwd.Location = New System.Drawing.Point(96, 88)
    Me.txtbxAuthPwd.MaxLength = 100
    Me.txtbxAuthPwd.Name = "txtbxAuthPwd"
    Me.txtbxAuthPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
    Me.HelpProvider1.SetShowHelp(Me.txtbxAuthPwd, True)
    Me.txtbxAuthPwd.Size = New System.Drawing.Size(224, 20)
    Me.txtbxAuthPwd.TabIndex = 8
    Me.txtbxAuthPwd.Text = ""
    '
    'selAuthType
    '
    Me.HelpProvider1.SetHelpKeyword(Me.selAuthType, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.selAuthType, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.selAuthType, "Enter the type of authorization required by your mail server. If you are not certain" & _
            ", contact your service provider.")
    Me.selAuthType.Items.AddRange(New Object() {"None", "POP 3", "AUTH Login", "AUTH Plain"})
    Me.selAuthType.Location = New System.Drawing.Point(96, 24)
    Me.selAuthType.Name = "selAuthType"
    Me.HelpProvider1.SetShowHelp(Me.selAuthType, True)
    Me.selAuthType.Size = New System.Drawing.Size(224, 21)
    Me.selAuthType.TabIndex = 6
    '
    'chkbxErrEmailEnabled
    '
    Me.HelpProvider1.SetHelpKeyword(Me.chkbxErrEmailEnabled, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.chkbxErrEmailEnabled, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.chkbxErrEmailEnabled, "Check this box to enable the program to send an email alert when an error occurs." & _
            "")
    Me.chkbxErrEmailEnabled.Location = New System.Drawing.Point(88, 8)
    Me.chkbxErrEmailEnabled.Name = "chkbxErrEmailEnabled"
    Me.HelpProvider1.SetShowHelp(Me.chkbxErrEmailEnabled, True)
    Me.chkbxErrEmailEnabled.Size = New System.Drawing.Size(16, 16)
    Me.chkbxErrEmailEnabled.TabIndex = 0
    '
    'lblSendEmail
    '
    Me.HelpProvider1.SetHelpString(Me.lblSendEmail, "Check this box to enable the program to send an email alert when an error occurs." & _
            "")
    Me.lblSendEmail.Location = New System.Drawing.Point(104, 8)
    Me.lblSendEmail.Name = "lblSendEmail"
    Me.lblSendEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.HelpProvider1.SetShowHelp(Me.lblSendEmail, True)
    Me.lblSendEmail.Size = New System.Drawing.Size(96, 16)
    Me.lblSendEmail.TabIndex = 13
    Me.lblSendEmail.Text = "Send an Email"
    Me.lblSendEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'btnOK
    '
    Me.HelpProvider1.SetHelpKeyword(Me.btnOK, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.btnOK, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.btnOK, "Click to save changes and close this window.")
    Me.btnOK.Location = New System.Drawing.Point(192, 360)
    Me.btnOK.Name = "btnOK"
    Me.HelpProvider1.SetShowHelp(Me.btnOK, True)
    Me.btnOK.TabIndex = 12
    Me.btnOK.Text = "&OK"
    '
    'btnCancel
    '
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.CausesValidation = False
    Me.HelpProvider1.SetHelpKeyword(Me.btnCancel, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.btnCancel, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.btnCancel, "Click to close this window without saving changes.")
    Me.btnCancel.Location = New System.Drawing.Point(280, 360)
    Me.btnCancel.Name = "btnCancel"
    Me.HelpProvider1.SetShowHelp(Me.btnCancel, True)
    Me.btnCancel.TabIndex = 13
    Me.btnCancel.Text = "&Cancel"
    '
    'txtbxMailFrom
    '
    Me.HelpProvider1.SetHelpKeyword(Me.txtbxMailFrom, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.txtbxMailFrom, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.txtbxMailFrom, "Enter the email address of the account you would like to send mail from.")
    Me.txtbxMailFrom.Location = New System.Drawing.Point(88, 64)
    Me.txtbxMailFrom.Name = "txtbxMailFrom"
    Me.HelpProvider1.SetShowHelp(Me.txtbxMailFrom, True)
    Me.txtbxMailFrom.Size = New System.Drawing.Size(264, 20)
    Me.txtbxMailFrom.TabIndex = 2
    Me.txtbxMailFrom.Text = ""
    '
    'btnTest
    '
    Me.HelpProvider1.SetHelpKeyword(Me.btnTest, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.btnTest, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.btnTest, "Click to send a test email using these settings. ")
    Me.btnTest.Location = New System.Drawing.Point(16, 360)
    Me.btnTest.Name = "btnTest"
    Me.HelpProvider1.SetShowHelp(Me.btnTest, True)
    Me.btnTest.Size = New System.Drawing.Size(96, 23)
    Me.btnTest.TabIndex = 11
    Me.btnTest.Text = "&Test Email"
    '
    'txtbxPort
    '
    Me.HelpProvider1.SetHelpKeyword(Me.txtbxPort, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.txtbxPort, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.txtbxPort, "Enter the smtp port number (default = 25).")
    Me.txtbxPort.Location = New System.Drawing.Point(88, 128)
    Me.txtbxPort.MaxLength = 5
    Me.txtbxPort.Name = "txtbxPort"
    Me.HelpProvider1.SetShowHelp(Me.txtbxPort, True)
    Me.txtbxPort.Size = New System.Drawing.Size(72, 20)
    Me.txtbxPort.TabIndex = 4
    Me.txtbxPort.Text = "25"
    '
    'txtbxTimeout
    '
    Me.HelpProvider1.SetHelpKeyword(Me.txtbxTimeout, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.txtbxTimeout, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.txtbxTimeout, "Enter the network timeout in seconds (default = 60).")
    Me.txtbxTimeout.Location = New System.Drawing.Point(272, 128)
    Me.txtbxTimeout.MaxLength = 3
    Me.txtbxTimeout.Name = "txtbxTimeout"
    Me.HelpProvider1.SetShowHelp(Me.txtbxTimeout, True)
    Me.txtbxTimeout.Size = New System.Drawing.Size(72, 20)
    Me.txtbxTimeout.TabIndex = 5
    Me.txtbxTimeout.Text = "60"
    '
    'txtbxPopPort
    '
    Me.HelpProvider1.SetHelpKeyword(Me.txtbxPopPort, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.txtbxPopPort, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.txtbxPopPort, "Enter the POP Server port number (default = 110).")
    Me.txtbxPopPort.Location = New System.Drawing.Point(96, 152)
    Me.txtbxPopPort.MaxLength = 5
    Me.txtbxPopPort.Name = "txtbxPopPort"
    Me.HelpProvider1.SetShowHelp(Me.txtbxPopPort, True)
    Me.txtbxPopPort.Size = New System.Drawing.Size(72, 20)
    Me.txtbxPopPort.TabIndex = 10
    Me.txtbxPopPort.Text = "110"
    '
    'txtbxAuthPopServer
    '
    Me.txtbxAuthPopServer.Enabled = False
    Me.HelpProvider1.SetHelpKeyword(Me.txtbxAuthPopServer, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me.txtbxAuthPopServer, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.HelpProvider1.SetHelpString(Me.txtbxAuthPopServer, "Enter the name or IP address of the POP server here. If you are not certain, cont" & _
            "act your service provider.")
    Me.txtbxAuthPopServer.Location = New System.Drawing.Point(96, 120)
    Me.txtbxAuthPopServer.MaxLength = 100
    Me.txtbxAuthPopServer.Name = "txtbxAuthPopServer"
    Me.HelpProvider1.SetShowHelp(Me.txtbxAuthPopServer, True)
    Me.txtbxAuthPopServer.Size = New System.Drawing.Size(224, 20)
    Me.txtbxAuthPopServer.TabIndex = 9
    Me.txtbxAuthPopServer.Text = ""
    '
    'lblMailServer
    '
    Me.lblMailServer.Location = New System.Drawing.Point(8, 32)
    Me.lblMailServer.Name = "lblMailServer"
    Me.lblMailServer.Size = New System.Drawing.Size(80, 16)
    Me.lblMailServer.TabIndex = 15
    Me.lblMailServer.Text = "Mail Server:"
    Me.lblMailServer.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'lblSendTo
    '
    Me.lblSendTo.Location = New System.Drawing.Point(8, 96)
    Me.lblSendTo.Name = "lblSendTo"
    Me.lblSendTo.Size = New System.Drawing.Size(80, 16)
    Me.lblSendTo.TabIndex = 17
    Me.lblSendTo.Text = "Send To:"
    Me.lblSendTo.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'gbAuth
    '
    Me.gbAuth.Controls.Add(Me.txtbxAuthPopServer)
    Me.gbAuth.Controls.Add(Me.lblPopServer)
    Me.gbAuth.Controls.Add(Me.selAuthType)
    Me.gbAuth.Controls.Add(Me.txtbxAuthPwd)
    Me.gbAuth.Controls.Add(Me.txtbxAuthUser)
    Me.gbAuth.Controls.Add(Me.lblAuthPwd)
    Me.gbAuth.Controls.Add(Me.lblAuthName)
    Me.gbAuth.Controls.Add(Me.lblAuthType)
    Me.gbAuth.Controls.Add(Me.txtbxPopPort)
    Me.gbAuth.Controls.Add(Me.lblPopPort)
    Me.gbAuth.Location = New System.Drawing.Point(16, 160)
    Me.gbAuth.Name = "gbAuth"
    Me.gbAuth.Size = New System.Drawing.Size(344, 192)
    Me.gbAuth.TabIndex = 25
    Me.gbAuth.TabStop = False
    Me.gbAuth.Text = "Authentication"
    '
    'lblPopServer
    '
    Me.lblPopServer.Location = New System.Drawing.Point(16, 120)
    Me.lblPopServer.Name = "lblPopServer"
    Me.lblPopServer.Size = New System.Drawing.Size(72, 16)
    Me.lblPopServer.TabIndex = 23
    Me.lblPopServer.Text = "POP Server:"
    Me.lblPopServer.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'lblAuthPwd
    '
    Me.lblAuthPwd.Location = New System.Drawing.Point(16, 88)
    Me.lblAuthPwd.Name = "lblAuthPwd"
    Me.lblAuthPwd.Size = New System.Drawing.Size(72, 16)
    Me.lblAuthPwd.TabIndex = 22
    Me.lblAuthPwd.Text = "Password:"
    Me.lblAuthPwd.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'lblAuthName
    '
    Me.lblAuthName.Location = New System.Drawing.Point(16, 56)
    Me.lblAuthName.Name = "lblAuthName"
    Me.lblAuthName.Size = New System.Drawing.Size(72, 16)
    Me.lblAuthName.TabIndex = 21
    Me.lblAuthName.Text = "User Name:"
    Me.lblAuthName.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'lblAuthType
    '
    Me.lblAuthType.Location = New System.Drawing.Point(16, 24)
    Me.lblAuthType.Name = "lblAuthType"
    Me.lblAuthType.Size = New System.Drawing.Size(72, 16)
    Me.lblAuthType.TabIndex = 20
    Me.lblAuthType.Text = "Type:"
    Me.lblAuthType.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'lblPopPort
    '
    Me.lblPopPort.Location = New System.Drawing.Point(16, 152)
    Me.lblPopPort.Name = "lblPopPort"
    Me.lblPopPort.Size = New System.Drawing.Size(80, 16)
    Me.lblPopPort.TabIndex = 24
    Me.lblPopPort.Text = "POP Port:"
    Me.lblPopPort.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'lblOnError
    '
    Me.lblOnError.Location = New System.Drawing.Point(16, 8)
    Me.lblOnError.Name = "lblOnError"
    Me.lblOnError.Size = New System.Drawing.Size(56, 16)
    Me.lblOnError.TabIndex = 14
    Me.lblOnError.Text = "On Error:"
    Me.lblOnError.TextAlign = System.Drawing.ContentAlignment.BottomLeft
    '
    'lblFrom
    '
    Me.lblFrom.Location = New System.Drawing.Point(8, 64)
    Me.lblFrom.Name = "lblFrom"
    Me.lblFrom.Size = New System.Drawing.Size(80, 16)
    Me.lblFrom.TabIndex = 16
    Me.lblFrom.Text = "From:"
    Me.lblFrom.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'lblPort
    '
    Me.lblPort.Location = New System.Drawing.Point(8, 128)
    Me.lblPort.Name = "lblPort"
    Me.lblPort.Size = New System.Drawing.Size(80, 16)
    Me.lblPort.TabIndex = 18
    Me.lblPort.Text = "SMTP Port:"
    Me.lblPort.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'lblTimeout
    '
    Me.lblTimeout.Location = New System.Drawing.Point(184, 128)
    Me.lblTimeout.Name = "lblTimeout"
    Me.lblTimeout.Size = New System.Drawing.Size(80, 16)
    Me.lblTimeout.TabIndex = 19
    Me.lblTimeout.Text = "Timeout:"
    Me.lblTimeout.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'MailDialog
    '
    Me.AcceptButton = Me.btnOK
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(370, 399)
    Me.Controls.Add(Me.txtbxTimeout)
    Me.Controls.Add(Me.txtbxPort)
    Me.Controls.Add(Me.txtbxMailFrom)
    Me.Controls.Add(Me.txtbxSendTo)
    Me.Controls.Add(Me.txtbxMailServer)
    Me.Controls.Add(Me.lblTimeout)
    Me.Controls.Add(Me.lblPort)
    Me.Controls.Add(Me.btnTest)
    Me.Controls.Add(Me.lblFrom)
    Me.Controls.Add(Me.chkbxErrEmailEnabled)
    Me.Controls.Add(Me.lblSendEmail)
    Me.Controls.Add(Me.lblOnError)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.gbAuth)
    Me.Controls.Add(Me.lblSendTo)
    Me.Controls.Add(Me.lblMailServer)
    Me.Controls.Add(Me.btnOK)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.HelpButton = True
    Me.HelpProvider1.SetHelpKeyword(Me, "Mail")
    Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "MailDialog"
    Me.HelpProvider1.SetShowHelp(Me, True)
    Me.ShowInTaskbar = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Email Notification"
    Me.gbAuth.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
