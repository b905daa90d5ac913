''' <summary>
''' Modeless notice shown while a check pass or a test mail is running. The callers show, refresh
''' and close it themselves.
''' </summary>
Public Class TestingDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

End Class
