Partial Class FileDialog

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents btnFindErrLog As System.Windows.Forms.Button
	Friend WithEvents txtbxErrLogFileName As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents chkbxErrLogEnabled As System.Windows.Forms.CheckBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FileDialog))
		Me.Label6 = New System.Windows.Forms.Label()
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
		Me.btnFindErrLog = New System.Windows.Forms.Button()
		Me.txtbxErrLogFileName = New System.Windows.Forms.TextBox()
		Me.chkbxErrLogEnabled = New System.Windows.Forms.CheckBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(16, 16)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(100, 16)
		Me.Label6.TabIndex = 5
		Me.Label6.Text = "On Error:"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
		'
		'HelpProvider1
		'
		Me.HelpProvider1.HelpNamespace = "355Mon.chm"
		'
		'btnFindErrLog
		'
		Me.HelpProvider1.SetHelpKeyword(Me.btnFindErrLog, "Error Log")
		Me.HelpProvider1.SetHelpNavigator(Me.btnFindErrLog, System.Windows.Forms.HelpNavigator.KeywordIndex)
		Me.HelpProvider1.SetHelpString(Me.btnFindErrLog, "Click to open an Error Log File.")
		Me.btnFindErrLog.Image = CType(resources.GetObject("btnFindErrLog.Image"), System.Drawing.Image)
		Me.btnFindErrLog.Location = New System.Drawing.Point(336, 80)
		Me.btnFindErrLog.Name = "btnFindErrLog"
		Me.HelpProvider1.SetShowHelp(Me.btnFindErrLog, True)
		Me.btnFindErrLog.Size = New System.Drawing.Size(24, 20)
		Me.btnFindErrLog.TabIndex = 2
		'
		'txtbxErrLogFileName
		'
		Me.HelpProvider1.SetHelpKeyword(Me.txtbxErrLogFileName, "Error Logging")
		Me.HelpProvider1.SetHelpNavigator(Me.txtbxErrLogFileName, System.Windows.Forms.HelpNavigator.KeywordIndex)
		Me.HelpProvider1.SetHelpString(Me.txtbxErrLogFileName, "The name of the file you would like to use for error logging.")
		Me.txtbxErrLogFileName.Location = New System.Drawing.Point(40, 80)
		Me.txtbxErrLogFileName.Name = "txtbxErrLogFileName"
		Me.HelpProvider1.SetShowHelp(Me.txtbxErrLogFileName, True)
		Me.txtbxErrLogFileName.Size = New System.Drawing.Size(296, 20)
		Me.txtbxErrLogFileName.TabIndex = 1
		Me.txtbxErrLogFileName.Text = ""
		'
		'chkbxErrLogEnabled
		'
		Me.HelpProvider1.SetHelpKeyword(Me.chkbxErrLogEnabled, "Error Logging")
		Me.HelpProvider1.SetHelpNavigator(Me.chkbxErrLogEnabled, System.Windows.Forms.HelpNavigator.KeywordIndex)
		Me.HelpProvider1.SetHelpString(Me.chkbxErrLogEnabled, "Click to Enable Error Logging")
		Me.chkbxErrLogEnabled.Location = New System.Drawing.Point(40, 40)
		Me.chkbxErrLogEnabled.Name = "chkbxErrLogEnabled"
		Me.HelpProvider1.SetShowHelp(Me.chkbxErrLogEnabled, True)
		Me.chkbxErrLogEnabled.Size = New System.Drawing.Size(16, 16)
		Me.chkbxErrLogEnabled.TabIndex = 0
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(40, 64)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(112, 20)
		Me.Label4.TabIndex = 7
		Me.Label4.Text = "File Name:"
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(56, 40)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(96, 16)
		Me.Label5.TabIndex = 6
		Me.Label5.Text = "Log To Error File"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(288, 24)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.TabIndex = 4
		Me.btnCancel.Text = "&Cancel"
		'
		'btnOK
		'
		Me.btnOK.Location = New System.Drawing.Point(192, 24)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.TabIndex = 3
		Me.btnOK.Text = "&OK"
		'
		'FileDialog
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(378, 135)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.btnFindErrLog)
		Me.Controls.Add(Me.txtbxErrLogFileName)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.chkbxErrLogEnabled)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label6)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.HelpButton = True
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FileDialog"
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "File Notification"
		Me.ResumeLayout(False)

	End Sub

End Class
