''' <summary>
''' Help > Support: tells where to get support, with a link to the same web address as the About
''' form's.
''' </summary>
Public Class support

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        lnkSupport.Links(0).LinkData = "http://www.northwind.example/"
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub lnkSupport_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSupport.LinkClicked
        ' As in the About form, a failed launch leaves the dialog open without a message.
        Try
            System.Diagnostics.Process.Start(CStr(e.Link.LinkData))
        Catch ex As System.Exception
        End Try
    End Sub

End Class
