' Displays a caller-supplied error message in a dialog that OK closes, and falls back to a default
' text when Message is never set.
Option Strict On
Option Explicit On 

Public Class ErrorDialog

	Private m_lblMessage As String = "An Unknown Error Occurred"
	Public Property Message() As String
		Set(ByVal Value As String)
			m_lblMessage = Value
		End Set
		Get
			Return m_lblMessage
		End Get
	End Property


	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		MyBase.OnLoad(e)
		' The message is copied only once, at load, so Message must be set before the form is
		' shown.
		lblMessage.Text = Me.Message
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Me.Close()
	End Sub
End Class
