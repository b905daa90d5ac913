Public Class TimerDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private m_dblTimerInterval As Double

    Public Property Interval() As Double
        Get
            ' Zero means never set; 600000 ms is ten minutes.
            If m_dblTimerInterval = 0 Then
                m_dblTimerInterval = 600000
            End If
            Return m_dblTimerInterval
        End Get
        Set(ByVal Value As Double)
            m_dblTimerInterval = Value
        End Set
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        'Supply Interval To Dialog Box
        Dim intInterval As Integer = CInt((Interval / 1000) / 60)
        txtbxInterval.Text = intInterval.ToString
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub Dialog_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Only OK is validated and stored; Cancel leaves Interval unchanged. btnOK's DialogResult,
        ' set in the designer, closes the dialog by itself, so a cancelled close keeps it open.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            If ValidateEntries() = False Then   'Mandatory Entries Are Not Valid
                ' Cancelling the close keeps the dialog open, showing the interval that
                ' validation put back, selected so that typing replaces it.
                e.Cancel = True
                txtbxInterval.SelectAll()
                txtbxInterval.Focus()
            Else    'Entries Are Good
                'Refresh Values Passed Back To Calling Form
                Interval = CInt(txtbxInterval.Text) * 1000 * 60
            End If
        End If
    End Sub

    Private Function ValidateEntries() As Boolean
        Dim intCheckValue As Integer
        Try
            ' Empty or non-numeric text makes CInt throw, which is reported as a bad entry.
            intCheckValue = CInt(txtbxInterval.Text)
        Catch
            MessageBox.Show("The Site Check Interval" + ControlChars.CrLf + _
             " Must Be An Integer.", "Interval Error", MessageBoxButtons.OK, _
             MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            txtbxInterval.Text = ((Interval / 1000) / 60).ToString
            Return False
        End Try

        ' The four-character limit still allows up to 9999, so the 1440-minute (24 hour) cap is
        ' checked here.
        If intCheckValue < 1 Or intCheckValue > 1440 Then
            MessageBox.Show("The Site Check Interval" + ControlChars.CrLf + _
             "Must Be Between" + ControlChars.CrLf + "1 Minute and 24 Hours", "Interval Error", MessageBoxButtons.OK, _
             MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            txtbxInterval.Text = ((Interval / 1000) / 60).ToString
            Return False
        End If

        Return True

    End Function

End Class
