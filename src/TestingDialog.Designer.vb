Partial Class TestingDialog
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents lblTesting As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblTesting = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblTesting
        '
        Me.lblTesting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTesting.Name = "lblTesting"
        Me.lblTesting.TabIndex = 0
        Me.lblTesting.Text = "Test In Progress. Please Wait..."
        Me.lblTesting.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TestingDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(200, 60)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblTesting)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "TestingDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Testing"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
