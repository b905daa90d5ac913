Partial Public Class SoundDialog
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
	
	Friend WithEvents btnFindSound As System.Windows.Forms.Button
	Friend WithEvents txtbxSoundFileName As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents chkbxSndEnabled As System.Windows.Forms.CheckBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents Label6 As System.Windows.Forms.Label
	
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SoundDialog))
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
		Me.btnFindSound = New System.Windows.Forms.Button
		Me.txtbxSoundFileName = New System.Windows.Forms.TextBox
		Me.chkbxSndEnabled = New System.Windows.Forms.CheckBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'HelpProvider1
		'
		Me.HelpProvider1.HelpNamespace = "355Mon.chm"
		'
		'btnFindSound
		'
		Me.HelpProvider1.SetHelpKeyword(Me.btnFindSound, "Sound")
		Me.HelpProvider1.SetHelpNavigator(Me.btnFindSound, CType(-2147483642, System.Windows.Forms.HelpNavigator))
		Me.HelpProvider1.SetHelpString(Me.btnFindSound, "Click to browse for a sound file.")
		Me.btnFindSound.Image = CType(resources.GetObject("btnFindSound.Image"), System.Drawing.Image)
		Me.btnFindSound.Location = New System.Drawing.Point(336, 80)
		Me.btnFindSound.Name = "btnFindSound"
		Me.HelpProvider1.SetShowHelp(Me.btnFindSound, True)
		Me.btnFindSound.Size = New System.Drawing.Size(24, 20)
		Me.btnFindSound.TabIndex = 2
		'
		'txtbxSoundFileName
		'
		Me.HelpProvider1.SetHelpKeyword(Me.txtbxSoundFileName, "Sound")
		Me.HelpProvider1.SetHelpNavigator(Me.txtbxSoundFileName, CType(-2147483642, System.Windows.Forms.HelpNavigator))
		Me.HelpProvider1.SetHelpString(Me.txtbxSoundFileName, "Enter the filename of the WAV Sound you would like to hear when an error occurs.")
		Me.txtbxSoundFileName.Location = New System.Drawing.Point(40, 80)
		Me.txtbxSoundFileName.Name = "txtbxSoundFileName"
		Me.HelpProvider1.SetShowHelp(Me.txtbxSoundFileName, True)
		Me.txtbxSoundFileName.Size = New System.Drawing.Size(296, 20)
		Me.txtbxSoundFileName.TabIndex = 1
		Me.txtbxSoundFileName.Text = ""
		'
		'chkbxSndEnabled
		'
		Me.HelpProvider1.SetHelpKeyword(Me.chkbxSndEnabled, "Sound")
		Me.HelpProvider1.SetHelpNavigator(Me.chkbxSndEnabled, CType(-2147483642, System.Windows.Forms.HelpNavigator))
		Me.HelpProvider1.SetHelpString(Me.chkbxSndEnabled, "Check to Enable Sound Alerts")
		Me.chkbxSndEnabled.Location = New System.Drawing.Point(40, 40)
		Me.chkbxSndEnabled.Name = "chkbxSndEnabled"
		Me.HelpProvider1.SetShowHelp(Me.chkbxSndEnabled, True)
		Me.chkbxSndEnabled.Size = New System.Drawing.Size(16, 16)
		Me.chkbxSndEnabled.TabIndex = 0
		'
		'Label1
		'
		Me.HelpProvider1.SetHelpString(Me.Label1, "Check to Enable Sound Alerts")
		Me.Label1.Location = New System.Drawing.Point(56, 40)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me.Label1, True)
		Me.Label1.Size = New System.Drawing.Size(96, 16)
		Me.Label1.TabIndex = 6
		Me.Label1.Text = "Play Sound"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.HelpProvider1.SetHelpString(Me.btnCancel, "Click to close this window without saving changes.")
		Me.btnCancel.Location = New System.Drawing.Point(288, 24)
		Me.btnCancel.Name = "btnCancel"
		Me.HelpProvider1.SetShowHelp(Me.btnCancel, True)
		Me.btnCancel.TabIndex = 4
		Me.btnCancel.Text = "&Cancel"
		'
		'btnOK
		'
		Me.HelpProvider1.SetHelpString(Me.btnOK, "Click to save your changes and close this window.")
		Me.btnOK.Location = New System.Drawing.Point(192, 24)
		Me.btnOK.Name = "btnOK"
		Me.HelpProvider1.SetShowHelp(Me.btnOK, True)
		Me.btnOK.TabIndex = 3
		Me.btnOK.Text = "&OK"
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(40, 64)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(80, 16)
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "File Name:"
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(16, 16)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(100, 16)
		Me.Label6.TabIndex = 5
		Me.Label6.Text = "On Error:"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'SoundDialog
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(378, 135)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.btnFindSound)
		Me.Controls.Add(Me.txtbxSoundFileName)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.chkbxSndEnabled)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.HelpButton = True
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "SoundDialog"
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Sound Notification"
		Me.ResumeLayout(False)

	End Sub

End Class
