Partial Class TimerDialog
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
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblMinutes As System.Windows.Forms.Label
    Friend WithEvents txtbxInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TimerDialog))
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblMinutes = New System.Windows.Forms.Label
        Me.txtbxInterval = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 16)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Interval:"
        '
        'lblMinutes
        '
        Me.lblMinutes.Location = New System.Drawing.Point(136, 32)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Size = New System.Drawing.Size(64, 24)
        Me.lblMinutes.TabIndex = 5
        Me.lblMinutes.Text = "(Minutes)"
        Me.lblMinutes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtbxInterval
        '
        Me.txtbxInterval.CausesValidation = False
        Me.HelpProvider1.SetHelpKeyword(Me.txtbxInterval, "Interval")
        Me.HelpProvider1.SetHelpNavigator(Me.txtbxInterval, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.HelpProvider1.SetHelpString(Me.txtbxInterval, "How often you would like to check the addresses. The value must be between 1 minut" & _
        "e and 1440 Minutes (24 hours).")
        Me.txtbxInterval.Location = New System.Drawing.Point(96, 32)
        Me.txtbxInterval.MaxLength = 4
        Me.txtbxInterval.Name = "txtbxInterval"
        Me.HelpProvider1.SetShowHelp(Me.txtbxInterval, True)
        Me.txtbxInterval.Size = New System.Drawing.Size(32, 20)
        Me.txtbxInterval.TabIndex = 0
        Me.txtbxInterval.Text = ""
        Me.txtbxInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtbxInterval.WordWrap = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label3.Size = New System.Drawing.Size(80, 24)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Check Every"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpString(Me.btnCancel, "Click to close this window without saving changes.")
        Me.btnCancel.Location = New System.Drawing.Point(208, 56)
        Me.btnCancel.Name = "btnCancel"
        Me.HelpProvider1.SetShowHelp(Me.btnCancel, True)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.HelpProvider1.SetHelpString(Me.btnOK, "Click to save your changes and close this window.")
        Me.btnOK.Location = New System.Drawing.Point(208, 16)
        Me.btnOK.Name = "btnOK"
        Me.HelpProvider1.SetShowHelp(Me.btnOK, True)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "355Mon.chm"
        '
        'TimerDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 101)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblMinutes)
        Me.Controls.Add(Me.txtbxInterval)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpKeyword(Me, "Interval")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TimerDialog"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Timer Interval"
        Me.ResumeLayout(False)

    End Sub

End Class
