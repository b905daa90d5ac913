Partial Public Class AboutForm
	Inherits System.Windows.Forms.Form

	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents lblDescription As System.Windows.Forms.Label
	Friend WithEvents lblCompany As System.Windows.Forms.Label
	Friend WithEvents lblVersion As System.Windows.Forms.Label
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents lblCopyright As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents lnk355DS As System.Windows.Forms.LinkLabel
	Friend WithEvents btnSysInfo As System.Windows.Forms.Button
	Private components As System.ComponentModel.IContainer

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

#Region " Windows Form Designer generated code "

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AboutForm))
		Me.btnOK = New System.Windows.Forms.Button
		Me.btnSysInfo = New System.Windows.Forms.Button
		Me.PictureBox1 = New System.Windows.Forms.PictureBox
		Me.lblDescription = New System.Windows.Forms.Label
		Me.lblCompany = New System.Windows.Forms.Label
		Me.lblVersion = New System.Windows.Forms.Label
		Me.lblCopyright = New System.Windows.Forms.Label
		Me.lnk355DS = New System.Windows.Forms.LinkLabel
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'btnOK
		'
		Me.btnOK.CausesValidation = False
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.btnOK.Location = New System.Drawing.Point(240, 136)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(88, 23)
		Me.btnOK.TabIndex = 0
		Me.btnOK.Text = "&OK"
		'
		'btnSysInfo
		'
		Me.btnSysInfo.Location = New System.Drawing.Point(240, 176)
		Me.btnSysInfo.Name = "btnSysInfo"
		Me.btnSysInfo.Size = New System.Drawing.Size(88, 23)
		Me.btnSysInfo.TabIndex = 1
		Me.btnSysInfo.Text = "&System Info.."
		'
		'PictureBox1
		'
		Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
		Me.PictureBox1.Location = New System.Drawing.Point(16, 16)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(80, 80)
		Me.PictureBox1.TabIndex = 2
		Me.PictureBox1.TabStop = False
		'
		'lblDescription
		'
		Me.lblDescription.Location = New System.Drawing.Point(112, 16)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.Size = New System.Drawing.Size(168, 24)
		Me.lblDescription.TabIndex = 3
		Me.lblDescription.Text = "Assembly Description"
		'
		'lblCompany
		'
		Me.lblCompany.Location = New System.Drawing.Point(112, 40)
		Me.lblCompany.Name = "lblCompany"
		Me.lblCompany.Size = New System.Drawing.Size(168, 24)
		Me.lblCompany.TabIndex = 4
		Me.lblCompany.Text = "Assembly Company"
		'
		'lblVersion
		'
		Me.lblVersion.Location = New System.Drawing.Point(112, 64)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.Size = New System.Drawing.Size(168, 23)
		Me.lblVersion.TabIndex = 5
		Me.lblVersion.Text = "Assembly Version"
		'
		'lblCopyright
		'
		Me.lblCopyright.Location = New System.Drawing.Point(16, 184)
		Me.lblCopyright.Name = "lblCopyright"
		Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCopyright.Size = New System.Drawing.Size(216, 23)
		Me.lblCopyright.TabIndex = 6
		Me.lblCopyright.Text = "Assembly Copyright"
		'
		'lnk355DS
		'
		Me.lnk355DS.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lnk355DS.Location = New System.Drawing.Point(48, 144)
		Me.lnk355DS.Name = "lnk355DS"
		Me.lnk355DS.Size = New System.Drawing.Size(144, 23)
		Me.lnk355DS.TabIndex = 7
		Me.lnk355DS.TabStop = True
		Me.lnk355DS.Text = "Northwind Software"
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(48, 120)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(184, 23)
		Me.Label1.TabIndex = 8
		Me.Label1.Text = "Visit Us On The Web:"
		'
		'AboutForm
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CausesValidation = False
		Me.ClientSize = New System.Drawing.Size(342, 223)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.lnk355DS)
		Me.Controls.Add(Me.lblCopyright)
		Me.Controls.Add(Me.lblVersion)
		Me.Controls.Add(Me.lblCompany)
		Me.Controls.Add(Me.lblDescription)
		Me.Controls.Add(Me.PictureBox1)
		Me.Controls.Add(Me.btnSysInfo)
		Me.Controls.Add(Me.btnOK)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "AboutForm"
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "About Northwind Monitor"
		Me.TopMost = True
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
