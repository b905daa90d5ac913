Partial Class SiteDelete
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

    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lstbxSelect As System.Windows.Forms.ListBox
    Friend WithEvents chkbxName As System.Windows.Forms.CheckBox
    Friend WithEvents chkbxAddress As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents lblSelectedItem As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SiteDelete))
        Me.btnDone = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.lstbxSelect = New System.Windows.Forms.ListBox
        Me.lblSelectedItem = New System.Windows.Forms.Label
        Me.chkbxName = New System.Windows.Forms.CheckBox
        Me.chkbxAddress = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'btnDone
        '
        Me.btnDone.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.HelpProvider1.SetHelpString(Me.btnDone, "Click to save changes and close this window.")
        Me.btnDone.Location = New System.Drawing.Point(376, 168)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HelpProvider1.SetShowHelp(Me.btnDone, True)
        Me.btnDone.TabIndex = 4
        Me.btnDone.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpString(Me.btnCancel, "Click to close this window without saving changes.")
        Me.btnCancel.Location = New System.Drawing.Point(376, 200)
        Me.btnCancel.Name = "btnCancel"
        Me.HelpProvider1.SetShowHelp(Me.btnCancel, True)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        '
        'btnDelete
        '
        Me.btnDelete.Enabled = False
        Me.HelpProvider1.SetHelpString(Me.btnDelete, "Click to delete the selected site.")
        Me.btnDelete.Location = New System.Drawing.Point(376, 104)
        Me.btnDelete.Name = "btnDelete"
        Me.HelpProvider1.SetShowHelp(Me.btnDelete, True)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "&Delete"
        '
        'lstbxSelect
        '
        Me.HelpProvider1.SetHelpKeyword(Me.lstbxSelect, "Site Delete")
        Me.HelpProvider1.SetHelpNavigator(Me.lstbxSelect, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.HelpProvider1.SetHelpString(Me.lstbxSelect, "Click On the site you would like to delete.")
        Me.lstbxSelect.Location = New System.Drawing.Point(24, 40)
        Me.lstbxSelect.Name = "lstbxSelect"
        Me.HelpProvider1.SetShowHelp(Me.lstbxSelect, True)
        Me.lstbxSelect.Size = New System.Drawing.Size(328, 186)
        Me.lstbxSelect.TabIndex = 0
        '
        'lblSelectedItem
        '
        Me.lblSelectedItem.Location = New System.Drawing.Point(24, 16)
        Me.lblSelectedItem.Name = "lblSelectedItem"
        Me.lblSelectedItem.TabIndex = 6
        Me.lblSelectedItem.Text = "Select Item:"
        Me.lblSelectedItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkbxName
        '
        Me.chkbxName.Checked = True
        Me.chkbxName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.HelpProvider1.SetHelpKeyword(Me.chkbxName, "Site Delete")
        Me.HelpProvider1.SetHelpNavigator(Me.chkbxName, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.HelpProvider1.SetHelpString(Me.chkbxName, "View the sites by name.")
        Me.chkbxName.Location = New System.Drawing.Point(376, 40)
        Me.chkbxName.Name = "chkbxName"
        Me.HelpProvider1.SetShowHelp(Me.chkbxName, True)
        Me.chkbxName.Size = New System.Drawing.Size(88, 24)
        Me.chkbxName.TabIndex = 1
        Me.chkbxName.Text = "Name"
        '
        'chkbxAddress
        '
        Me.HelpProvider1.SetHelpKeyword(Me.chkbxAddress, "Site Delete")
        Me.HelpProvider1.SetHelpNavigator(Me.chkbxAddress, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.HelpProvider1.SetHelpString(Me.chkbxAddress, "View the sites by address.")
        Me.chkbxAddress.Location = New System.Drawing.Point(376, 64)
        Me.chkbxAddress.Name = "chkbxAddress"
        Me.HelpProvider1.SetShowHelp(Me.chkbxAddress, True)
        Me.chkbxAddress.Size = New System.Drawing.Size(88, 24)
        Me.chkbxAddress.TabIndex = 2
        Me.chkbxAddress.Text = "Address"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(368, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "View:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "355Mon.chm"
        '
        'SiteDelete
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(474, 253)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkbxAddress)
        Me.Controls.Add(Me.chkbxName)
        Me.Controls.Add(Me.lblSelectedItem)
        Me.Controls.Add(Me.lstbxSelect)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnDone)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SiteDelete"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Delete Site"
        Me.ResumeLayout(False)

    End Sub

End Class
