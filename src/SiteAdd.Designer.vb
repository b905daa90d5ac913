Partial Class SiteAdd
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtbxSiteName As System.Windows.Forms.TextBox
    Friend WithEvents txtbxSiteURL As System.Windows.Forms.TextBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents lblSiteName As System.Windows.Forms.Label
    Friend WithEvents lblSiteAddress As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SiteAdd))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblSiteName = New System.Windows.Forms.Label
        Me.lblSiteAddress = New System.Windows.Forms.Label
        Me.txtbxSiteName = New System.Windows.Forms.TextBox
        Me.txtbxSiteURL = New System.Windows.Forms.TextBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.HelpProvider1.SetHelpString(Me.btnOK, "Click to add this site.")
        Me.btnOK.Location = New System.Drawing.Point(53, 168)
        Me.btnOK.Name = "btnOK"
        Me.HelpProvider1.SetShowHelp(Me.btnOK, True)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpString(Me.btnCancel, "Click to close this window without saving changes.")
        Me.btnCancel.Location = New System.Drawing.Point(165, 168)
        Me.btnCancel.Name = "btnCancel"
        Me.HelpProvider1.SetShowHelp(Me.btnCancel, True)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'lblSiteName
        '
        Me.lblSiteName.Location = New System.Drawing.Point(8, 24)
        Me.lblSiteName.Name = "lblSiteName"
        Me.lblSiteName.Size = New System.Drawing.Size(264, 23)
        Me.lblSiteName.TabIndex = 4
        Me.lblSiteName.Text = "Site Name:"
        Me.lblSiteName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSiteAddress
        '
        Me.lblSiteAddress.Location = New System.Drawing.Point(8, 96)
        Me.lblSiteAddress.Name = "lblSiteAddress"
        Me.lblSiteAddress.Size = New System.Drawing.Size(264, 23)
        Me.lblSiteAddress.TabIndex = 5
        Me.lblSiteAddress.Text = "Site Address:"
        Me.lblSiteAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtbxSiteName
        '
        Me.HelpProvider1.SetHelpKeyword(Me.txtbxSiteName, "Site Add")
        Me.HelpProvider1.SetHelpNavigator(Me.txtbxSiteName, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.HelpProvider1.SetHelpString(Me.txtbxSiteName, "The name you choose to identify this site.")
        Me.txtbxSiteName.Location = New System.Drawing.Point(24, 48)
        Me.txtbxSiteName.Name = "txtbxSiteName"
        Me.HelpProvider1.SetShowHelp(Me.txtbxSiteName, True)
        Me.txtbxSiteName.Size = New System.Drawing.Size(248, 20)
        Me.txtbxSiteName.TabIndex = 0
        Me.txtbxSiteName.Text = ""
        '
        'txtbxSiteURL
        '
        Me.txtbxSiteURL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.HelpProvider1.SetHelpKeyword(Me.txtbxSiteURL, "Site Add")
        Me.HelpProvider1.SetHelpNavigator(Me.txtbxSiteURL, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.HelpProvider1.SetHelpString(Me.txtbxSiteURL, "The Web Address for this Site. Web Addresses should begin with http:// or https://")
        Me.txtbxSiteURL.Location = New System.Drawing.Point(24, 120)
        Me.txtbxSiteURL.Name = "txtbxSiteURL"
        Me.HelpProvider1.SetShowHelp(Me.txtbxSiteURL, True)
        Me.txtbxSiteURL.Size = New System.Drawing.Size(248, 20)
        Me.txtbxSiteURL.TabIndex = 1
        Me.txtbxSiteURL.Text = "http://"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "355Mon.chm"
        '
        'SiteAdd
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 231)
        Me.Controls.Add(Me.txtbxSiteURL)
        Me.Controls.Add(Me.txtbxSiteName)
        Me.Controls.Add(Me.lblSiteAddress)
        Me.Controls.Add(Me.lblSiteName)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SiteAdd"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Add New Site"
        Me.ResumeLayout(False)

    End Sub

End Class
