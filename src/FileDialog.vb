Imports System.ComponentModel

Partial Public Class FileDialog
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

	Private m_bIsErrLogEnabled As Boolean
	Private m_strErrLogFileName As String
	Private m_intErrLogExt As Integer
	''' <summary>
	''' A Boolean that will be obtained from, or returned to, the user that
	''' states whether error logging is enabled, or not.
	''' </summary>
	''' <value>True or False, depending on the state of m_bIsErrLogEnabled</value>
	''' <returns>True or False, depending on a user's selection from within this dialog.</returns>
	Public Property IsErrFileEnabled() As Boolean
		Get
			Return m_bIsErrLogEnabled
		End Get
		Set(ByVal Value As Boolean)
			m_bIsErrLogEnabled = Value
		End Set
	End Property
	''' <summary>
	''' A String that will be obtained from, or returned to, the user to
	''' determine the file name that would be used to log errors that occur 
	''' while the application is running.
	''' </summary>
	''' <value>A String representing an error log file name.</value>
	''' <returns>The stored file name, or an empty String when none is set.</returns>
	Public Property ErrLogFileName() As String
		Get
			' This never returns Nothing, so callers can compare the name with "".
			If m_strErrLogFileName Is Nothing Then m_strErrLogFileName = ""
			Return m_strErrLogFileName
		End Get
		Set(ByVal Value As String)
			m_strErrLogFileName = Value
		End Set
	End Property

	''' <summary>
	''' An Integer that represents a valid error log file type.
	''' </summary>
	''' <value>1 for a .csv file, 2 for a .txt file.</value>
	''' <returns>1 for a .csv file, 2 for a .txt file.</returns>
	Public Property ErrLogExt() As Integer
		Get
			' A value that was never set reads as 0, and this maps it to 1, so .csv is the
			' default.
			If m_intErrLogExt = 0 Then m_intErrLogExt = 1
			Return m_intErrLogExt
		End Get
		Set(ByVal Value As Integer)
			m_intErrLogExt = Value
		End Set
	End Property
	''' <summary>
	''' Set the data elements before the form is visibly created
	''' </summary>
	''' <param name="e">Contains Event Information</param>
	''' <remarks>Populates the variable entries</remarks>
	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		MyBase.OnLoad(e)
		chkbxErrLogEnabled.Checked = m_bIsErrLogEnabled
		' ErrLogExt maps a value that was never set to 1, so .csv is the default. An empty name
		' stays empty, so that validation asks for one when logging is enabled.
		If ErrLogFileName = "" Then
			txtbxErrLogFileName.Text = ""
		ElseIf ErrLogExt = 1 Then
			txtbxErrLogFileName.Text = m_strErrLogFileName & ".csv"
		Else
			txtbxErrLogFileName.Text = m_strErrLogFileName & ".txt"
		End If
	End Sub

	''' <summary>
	''' Provides a FileDialog that allows the user to specify a file name and location for
	''' the error log file.
	''' </summary>
	''' <param name="e">Contains Event Information</param>
	Private Sub btnFindErrLog_Click(ByVal sender As System.Object, _
	   ByVal e As System.EventArgs) Handles btnFindErrLog.Click
		Dim dlgSaveFile As New SaveFileDialog()
		Dim intExt As Integer

		dlgSaveFile.FileName = ErrLogFileName
		intExt = ErrLogExt
		' With AddExtension off, the branches below add the extension from FilterIndex.
		dlgSaveFile.AddExtension = False ' Control Ext Manually       
		dlgSaveFile.CreatePrompt = False ' Don't Create -- Simply OpenFile
		dlgSaveFile.CheckPathExists = True ' Validate The Path

		' Set Allowed File Types 
		dlgSaveFile.Filter = "Comma Separated Values (*.csv)|*.csv|" & _
							 "Text Files (*.txt)|*.txt"
		dlgSaveFile.FilterIndex = ErrLogExt
		dlgSaveFile.InitialDirectory = Environment.GetFolderPath( _
			Environment.SpecialFolder.MyDocuments)

		dlgSaveFile.OverwritePrompt = True    ' Allow Overwrite
		dlgSaveFile.RestoreDirectory = True
		dlgSaveFile.Title = "Save Results"
		dlgSaveFile.ValidateNames = True

		' Check For Validity - Exit When Valid
		While dlgSaveFile.ShowDialog() = DialogResult.OK
			' If you enter the file name with the extension, change the extension
			' of the FilterIndex so that it matches. Otherwise, you will get a file 
			' named, e.g. myoldfile.txt.csv.
			If InStrRev(dlgSaveFile.FileName, ".csv", -1, CompareMethod.Text) = dlgSaveFile.FileName.Length - 3 Then
				' This branch is taken only when ".csv" ends the name. For "errs.csv" (length 8),
				' InStrRev finds it at 5, which equals 8 - 3. The filter is then switched to
				' match, so the name is not given a second extension.
				dlgSaveFile.FilterIndex = 1
				txtbxErrLogFileName.Text = dlgSaveFile.FileName
			ElseIf InStrRev(dlgSaveFile.FileName, ".txt", -1, CompareMethod.Text) = dlgSaveFile.FileName.Length - 3 Then
				dlgSaveFile.FilterIndex = 2
				txtbxErrLogFileName.Text = dlgSaveFile.FileName
			ElseIf dlgSaveFile.FilterIndex = 1 Then
				txtbxErrLogFileName.Text = dlgSaveFile.FileName & ".csv"
			Else : txtbxErrLogFileName.Text = dlgSaveFile.FileName & ".txt"
			End If

			' FilterIndex is 1-based in the same order as the filter list, so 1 and 2 map straight
			' onto the .csv and .txt codes.
			ErrLogExt = dlgSaveFile.FilterIndex
			' The loop runs at most once. Cancel in the save dialog leaves the text box and
			' ErrLogExt as they were.
			Exit While
		End While
		dlgSaveFile.Dispose()
	End Sub

	''' <summary>
	''' Acts on the DialogResult of the return from the FileDialog window.
	''' </summary>
	''' <param name="sender">Control Information</param>
	''' <param name="e">Contains Event Information</param>
	''' <remarks>DialogResult will be checked, and appropriate action will be taken.</remarks>
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' These are copied into the properties before the dialog result closes the dialog,
		' because Closing validates the properties, not the controls. The result is OK, so
		' closing this way always runs that check.
		IsErrFileEnabled = chkbxErrLogEnabled.Checked
		ErrLogFileName = txtbxErrLogFileName.Text
		Me.DialogResult = DialogResult.OK
	End Sub

	''' <summary>
	''' Close the FileDialog window without retreiving entered information.
	''' </summary>
	''' <param name="sender">Control Information</param>
	''' <param name="e">Contains Event Information</param>
	''' <remarks>DialogResult is set to Cancel and DialogForm is closed.</remarks>
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		' btnCancel's DialogResult is Cancel, so Closing skips validation.
		Me.Close()
	End Sub

	''' <summary>
	''' Validate data or return.
	''' </summary>
	''' <param name="sender">Control Info</param>
	''' <param name="e">Data Info</param>
	''' <remarks>
	''' You must be dilligent when entering data. The dialog will pop up a Messagebox if
	''' an error exists with the data entry.
	''' </remarks>
	Private Sub Dialog_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
		' If dlg ok is checked, validate elements.
		If Me.DialogResult = DialogResult.OK Then
			If Not ValidateEntries() Then
				' Cancelling the close keeps the form open so the name can be entered.
				e.Cancel = True
			End If
		End If
	End Sub

	''' <summary>
	''' Validate these entries before allowing the form to close.
	''' </summary>
	''' <returns>
	''' False when an error occurs, which prevents the form from closing.
	''' True when validation process completes without error.
	''' </returns>
	Private Function ValidateEntries() As Boolean
		' Only an empty name is refused; a name of spaces passes.
		If IsErrFileEnabled AndAlso _
		   ErrLogFileName = "" Then
			MessageBox.Show("If Error Logging Is Enabled, You Must Enter Error Log File Name", _
			   "No Error Log File", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
			   MessageBoxDefaultButton.Button1)
			txtbxErrLogFileName.Focus()
			Return False
		End If
		Return True
	End Function

End Class
