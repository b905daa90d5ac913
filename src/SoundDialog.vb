' Lets the user turn a sound on or off and pick a .wav file for it. The caller sets IsSoundEnabled
' and SoundFileName before showing the form, OnLoad copies them into the check box and text box,
' and OK copies the controls back into the properties. Setting DialogResult to OK closes the form,
' and the Closing handler then runs ValidateEntries on the properties, cancelling the close if
' sound is on with no file name.
Option Strict On
Option Explicit On 

Imports System.ComponentModel

Partial Public Class SoundDialog

	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		
	End Sub

	Private m_bIsSoundEnabled As Boolean
	Private m_strSoundFileName As String

	Public Property IsSoundEnabled() As Boolean
		Get
			Return m_bIsSoundEnabled
		End Get
		Set(ByVal Value As Boolean)
			m_bIsSoundEnabled = Value
		End Set
	End Property

	Public Property SoundFileName() As String
		Get
			' Nothing is turned into an empty string so callers and ValidateEntries can compare
			' against "" without a null check.
			If (m_strSoundFileName Is Nothing) Then
				m_strSoundFileName = ""
			End If
			Return m_strSoundFileName
		End Get
		Set(ByVal Value As String)
			m_strSoundFileName = Value
		End Set
	End Property

	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		MyBase.OnLoad(e)
		chkbxSndEnabled.Checked = m_bIsSoundEnabled
		txtbxSoundFileName.Text = m_strSoundFileName
	End Sub

	Private Sub btnFindSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindSound.Click
		Dim bDone As Boolean
		Dim WavDialog As New System.Windows.Forms.OpenFileDialog()

		WavDialog.FileName = SoundFileName
		WavDialog.FilterIndex = 1
		WavDialog.AddExtension = False
		WavDialog.CheckPathExists = True
		WavDialog.Filter = "WAV Files (*.wav)|*.wav"
		WavDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.System)
		WavDialog.Title = "Select Sound File"
		WavDialog.ValidateNames = True
		bDone = True
		' Reopens the picker after each rejected file, ending when a file passes or the user
		' cancels, in which case the text box keeps its old value.
		While (WavDialog.ShowDialog = DialogResult.OK)
			bDone = True
			' InStrRev gives the 1-based position of the last ".wav", ignoring case; for "a.wav"
			' of length 5 it is 2, which equals 5 - 3, so a name ending in ".wav" passes.
			If ((InStrRev(WavDialog.FileName, ".wav", -1, CompareMethod.Text)) <> (WavDialog.FileName.Length - 3)) Then
				MessageBox.Show("Please Select A Valid .WAV File", "Invalid Extension", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
				bDone = False
			End If
			If (Not WavDialog.CheckFileExists) Then
				MessageBox.Show("The File Does Not Exist", "Invalid File", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
				bDone = False
			End If
			If bDone Then
				txtbxSoundFileName.Text = WavDialog.FileName
				Exit While
			End If
		End While
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' The properties must be set before the dialog result closes the dialog, because the
		' Closing check reads them, not the controls.
		IsSoundEnabled = chkbxSndEnabled.Checked
		SoundFileName = txtbxSoundFileName.Text
		Me.DialogResult = DialogResult.OK
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

	Private Sub Dialog_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
		' Only an OK close is validated; a failed check sets Cancel so the form stays open with
		' the user's entries.
		If (Me.DialogResult = DialogResult.OK) Then
			If Not ValidateEntries() Then
				e.Cancel = True
			End If
		End If
	End Sub

	Private Function ValidateEntries() As Boolean
		If (IsSoundEnabled) Then
			If (SoundFileName = "") Then
				MessageBox.Show("If Sound Is Enabled, You Must Enter Sound File Name", "No Sound File", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
				txtbxSoundFileName.Focus()
				Return (False)
			End If
		End If
		Return (True)
	End Function

End Class
