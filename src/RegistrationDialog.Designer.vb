Partial Public Class RegistrationDialog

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lnkRegister As System.Windows.Forms.LinkLabel
    Friend WithEvents txtbxRegistrationCode As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblProdID As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(RegistrationDialog))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lnkRegister = New System.Windows.Forms.LinkLabel
        Me.txtbxRegistrationCode = New System.Windows.Forms.TextBox
        Me.lbl1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblProdID = New System.Windows.Forms.Label
        Me.lbl2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(336, 144)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(336, 184)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        '
        'lnkRegister
        '
        Me.lnkRegister.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkRegister.Location = New System.Drawing.Point(136, 200)
        Me.lnkRegister.Name = "lnkRegister"
        Me.lnkRegister.Size = New System.Drawing.Size(136, 24)
        Me.lnkRegister.TabIndex = 2
        Me.lnkRegister.TabStop = True
        Me.lnkRegister.Text = "www.Bluefield.example"
        Me.lnkRegister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkRegister.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'txtbxRegistrationCode
        '
        Me.txtbxRegistrationCode.AllowDrop = True
        Me.HelpProvider1.SetHelpKeyword(Me.txtbxRegistrationCode, "Code")
        Me.HelpProvider1.SetHelpNavigator(Me.txtbxRegistrationCode, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.HelpProvider1.SetHelpString(Me.txtbxRegistrationCode, "Reqistration Code Provided By Bluefield Labs")
        Me.txtbxRegistrationCode.Location = New System.Drawing.Point(32, 168)
        Me.txtbxRegistrationCode.MaxLength = 19
        Me.txtbxRegistrationCode.Name = "txtbxRegistrationCode"
        Me.txtbxRegistrationCode.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HelpProvider1.SetShowHelp(Me.txtbxRegistrationCode, True)
        Me.txtbxRegistrationCode.Size = New System.Drawing.Size(200, 20)
        Me.txtbxRegistrationCode.TabIndex = 3
        Me.txtbxRegistrationCode.Text = ""
        '
        'lbl1
        '
        Me.lbl1.Location = New System.Drawing.Point(112, 32)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(320, 48)
        Me.lbl1.TabIndex = 4
        Me.lbl1.Text = "To continue your evaluation of ""Bluefield Monitor"" you may cancel this box and return t" & _
        "o the program. You will be reminded to register again in 90 minutes."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 200)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 24)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Register Online At:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(112, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(320, 23)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Bluefield Labs"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(16, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(80, 80)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 152)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Registration Code:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(32, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Product ID:"
        '
        'lblProdID
        '
        Me.lblProdID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProdID.Location = New System.Drawing.Point(32, 128)
        Me.lblProdID.Name = "lblProdID"
        Me.lblProdID.Size = New System.Drawing.Size(280, 20)
        Me.lblProdID.TabIndex = 10
        Me.lblProdID.Text = "Product ID"
        '
        'lbl2
        '
        Me.lbl2.Location = New System.Drawing.Point(112, 80)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(320, 32)
        Me.lbl2.TabIndex = 11
        Me.lbl2.Text = "Upon registration, you will receive a registration code to remove this prompt. To" & _
        " register, follow the link below."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 240)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(384, 72)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Warning: This computer program is protected by copyright law and international tre" & _
        "aties. Unauthorized reproduction or distribution of this program, or any portion" & _
        " of it, may result in severe civil and criminal penalties, and wil be prosecuted " & _
        "to the maximum extent possible under the law."
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "BluefieldMon.chm"
        '
        'RegistrationDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(442, 327)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbl2)
        Me.Controls.Add(Me.lblProdID)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.txtbxRegistrationCode)
        Me.Controls.Add(Me.lnkRegister)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegistrationDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Registration"
        Me.ResumeLayout(False)

    End Sub

End Class
