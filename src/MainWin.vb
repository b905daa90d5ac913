' Main window of a site monitor that periodically requests every listed URL, records one result
' row per request, and alerts by tray icon, sound, appended error log and email when a request
' fails. Data lives in dsWUData, loaded from and written back to an XML file: table 0 holds the
' monitored sites and table 1 the results, each shown through a DataView bound to its own grid.
' Load runs LoadData, then LoadUserSettings, then InitializeBindings, and that order matters
' because each step uses what the one before it created. StatusTimer counts down seconds to the
' next check while IntervalTimer drives the check round, and both are always started and stopped
' together. Settings are read from and written to RegFunctions keys, a missing key is created with
' a default, and Closing saves the data file and the settings.
Option Explicit On 

Imports System.IO
Imports System.Net
Imports System.Text
Public Class MainWin

#Region "Variable Declarations"
    ''' <summary>
    ''' Folder that holds WUData.xml. LoadData sets it from the "DataPath" key, and every later
    ''' write of the data file (each check round and Closing) appends the file name to it, so
    ''' LoadData must run first.
    ''' </summary>
    Private strDataPath As String
    ''' <summary>
    ''' Tray icons loaded in the constructor. The paused and working icons follow the monitor state;
    ''' the error icon is set after any failed check and stays until errors are cleared or the
    ''' monitor is started or paused.
    ''' </summary>
    Private m_PausedIcon As Icon
    Private m_WorkingIcon As Icon
    Private m_ErrIcon As Icon
    ''' <summary>
    ''' A bound of 2 gives three elements: the open item, a separator and the exit item, filled by
    ''' InitializeSysTrayIcon.
    ''' </summary>
    Private m_SysTrayMenuItems(2) As MenuItem
    ''' <summary>
    ''' One error dialog shared by all alert-mail failures so they do not stack. SendErrMail creates
    ''' a replacement after the user has closed it, and Closing disposes whichever instance is
    ''' current.
    ''' </summary>
    Private dlgMailError As New ErrorDialog
    ''' <summary>
    ''' View over table 0, the monitored sites with SiteName, SiteURL, LastStatus and LastFailure.
    ''' It is created in LoadData, sorted in LoadUserSettings and bound in BindSitesGrid.
    ''' </summary>
    Dim dvSites As DataView
    ''' <summary>
    ''' View over table 1, one row per request made. Clearing results replaces this view with a new
    ''' one, so code must read this field each time rather than keep its own reference.
    ''' </summary>
    Dim dvResults As DataView
    Dim m_bSoundEnabled As Boolean
    Dim m_strSoundFile As String
    Dim m_bErrLogEnabled As Boolean
    Dim m_strErrLogFile As String
    ''' <summary>
    ''' Error log format: 1 writes quoted comma-separated lines to a ".csv" file, and any other
    ''' value writes tab-separated lines to a ".txt" file. This numbering differs from the Save
    ''' dialogs' filter index, where text is 3.
    ''' </summary>
    Dim m_intErrLogExt As Integer
    ''' <summary>
    ''' When True, each check round ends by writing every result to the file named by the
    ''' AutoLogName and AutoLogExt keys.
    ''' </summary>
    Private m_bAutoSaveEnabled As Boolean = False
    Dim m_bMailEnabled As Boolean
    Dim m_strMailServer As String
    Dim m_strMailTo As String
    Dim m_strMailFrom As String
    ''' <summary>
    ''' Port and timeout are kept as the strings typed in the mail dialog; SendErrMail converts them
    ''' only when a mail is actually sent.
    ''' </summary>
    Dim m_strMailPort As String
    Dim m_strMailTimeout As String
    Dim m_intMailAuthorizationType As Integer
    Dim m_strMailUserName As String
    Dim m_strMailPassword As String
    Dim m_strMailPOPServer As String
    Dim m_strMailPOPPort As String
    ''' <summary>
    ''' Last position and size seen while the window was in the Normal state. Resize records them,
    ''' ShowMainWin restores them after the form comes back from the tray, and SaveUserSettings
    ''' writes them, so a minimized or maximized size is never saved.
    ''' </summary>
    Dim m_intNormalOrigX As Integer
    Dim m_intNormalOrigY As Integer
    Dim m_intNormalWidth As Integer
    Dim m_intNormalHeight As Integer
    ''' <summary>
    ''' True from the moment Resize hides the minimized form until ShowMainWin shows it again; it
    ''' stops a second hide and tells ShowMainWin to restore the saved bounds.
    ''' </summary>
    Dim m_bWasHidden As Boolean
    ''' <summary>
    ''' Seconds remaining until the next check, not seconds elapsed. IntervalTimerStart sets it from
    ''' the interval, and StatusTimer_Tick subtracts one per tick and starts a check once it drops
    ''' below zero.
    ''' </summary>
    Dim m_ElapsedSeconds As Double

#End Region

#Region "Creation-Destruction"
    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for common dialogs and the clipboard.
    ''' Application.Run shows the form and keeps the message loop running until it closes.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New MainWin)
    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        ' Get the icons that will be used for the system tray icon.
        Dim a As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        ' Each icon is read from an embedded resource by its full manifest name; if the name does
        ' not match, GetManifestResourceStream returns Nothing and building the Icon fails. The
        ' icons must be loaded before the tray icon is set up, because that setup shows
        ' m_PausedIcon.
        m_PausedIcon = New Icon(a.GetManifestResourceStream("GarviTec.eldalia.ICO"))
        m_WorkingIcon = New Icon(a.GetManifestResourceStream("GarviTec.355Working.ICO"))
        m_ErrIcon = New Icon(a.GetManifestResourceStream("GarviTec.355Err.ICO"))

        ' Initialize the system tray icon.
        InitializeSysTrayIcon()

    End Sub

#End Region

#Region "Menu & Sys Tray Events"

    ''' <summary>
    ''' The existing comment explains the Mono branch; the keyword lookup only opens the index when
    ''' the help file defines a "Response Codes" entry.
    ''' </summary>
    Private Sub mnuCommonResp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCommonResp.Click
        ' Mono's ShowHelp with a HelpNavigator does nothing, so there the help file is opened
        ' plainly; its index holds "Response Codes".
        If Type.GetType("Mono.Runtime") Is Nothing Then
            Help.ShowHelp(Me, "355Mon.chm", HelpNavigator.KeywordIndex, "Response Codes")
        Else
            Help.ShowHelp(Me, "355Mon.chm")
        End If
    End Sub

    ''' <summary>
    ''' SiteAdd receives dvSites and adds the row itself, so this handler only has to repaint the
    ''' grid after an OK result.
    ''' </summary>
    Private Sub mnuEditAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditAdd.Click
        Dim dlgSiteAdd As New SiteAdd(dvSites)
        Dim MyLocation As Point
        ' Centers the dialog over this form, a pattern used by every dialog below. For example,
        ' with the form at X 100 and width 520 and a dialog of width 301: (520 - 301) / 2 = 109.5,
        ' CInt rounds to the even 110, and X becomes 210.
        MyLocation.X = Me.Location.X + CInt((Me.Width - dlgSiteAdd.Width) / 2)
        MyLocation.Y = Me.Location.Y + CInt((Me.Height - dlgSiteAdd.Height) / 2)
        dlgSiteAdd.Location = MyLocation
        If dlgSiteAdd.ShowDialog(Me) = DialogResult.OK Then
            dgSiteView.Invalidate()
        End If
        dlgSiteAdd.Dispose()
    End Sub

    ''' <summary>
    ''' Blanks LastStatus and LastFailure on every row the site view exposes, which resets the site
    ''' grid's status columns without touching the result rows.
    ''' </summary>
    Private Sub mnuEditClearErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditClearErrors.Click
        Dim I As Integer
        For I = 0 To dvSites.Count - 1
            dvSites(I)("LastStatus") = ""
            dvSites(I)("LastFailure") = ""
        Next
        ' The error icon is replaced by the icon for the current state, because no recorded
        ' failure remains to show.
        If mnuMonitorStart.Checked = True Then
            SysTrayIcon.Icon = m_WorkingIcon
        Else
            SysTrayIcon.Icon = m_PausedIcon
        End If
        dgSiteView.Invalidate()
    End Sub

    Private Sub mnuEditClearResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditClearResults.Click
        Dim Confirmation As DialogResult

        ' Button2 is the default, so pressing Enter answers No and keeps the results.
        Confirmation = MessageBox.Show(Me, "You Are About To Permanently" & vbCrLf & _
            "Delete All Results" & vbCrLf & "Are You Sure?", "Delete Confirmation", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

        If Confirmation = DialogResult.Yes Then
            dsWUData.Tables(1).Clear()
            ' Clear empties the shared table, but the grid was bound to the old view. A new view
            ' with the old view's sort is created and the grid is rebound to it.
            Dim strResultSort As String = dvResults.Sort
            dvResults = dsWUData.DefaultViewManager.CreateDataView(dsWUData.Tables(1))
            dvResults.Sort = strResultSort
            BindResultsGrid()
        End If
        dgResultView.Invalidate()
    End Sub

    ''' <summary>
    ''' SiteDelete receives dvSites and removes the row itself; this form only repaints after an OK
    ''' result.
    ''' </summary>
    Private Sub mnuEditDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditDelete.Click
        Dim dlgSiteDel As New SiteDelete(dvSites)
        Dim MyLocation As Point
        MyLocation.X = Me.Location.X + CInt((Me.Width - dlgSiteDel.Width) / 2)
        MyLocation.Y = Me.Location.Y + CInt((Me.Height - dlgSiteDel.Height) / 2)
        dlgSiteDel.Location = MyLocation
        If dlgSiteDel.ShowDialog(Me) = DialogResult.OK Then
            dgSiteView.Invalidate()
        End If
        dlgSiteDel.Dispose()

    End Sub

    ''' <summary>
    ''' Lets the user change the check interval. IntervalTimer.Interval is in milliseconds, and the
    ''' dialog's Interval is read and written in the same unit.
    ''' </summary>
    Private Sub mnuEditTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditTimer.Click
        Dim MyLocation As Point
        ' The old value is captured so the timers are touched only when the interval really
        ' changed.
        Dim dblOldInterval As Double = IntervalTimer.Interval
        Dim dlgWUTimer As New TimerDialog
        dlgWUTimer.Interval = IntervalTimer.Interval
        dlgWUTimer.Owner = Me
        MyLocation.X = Me.Location.X + CInt((Me.Width - dlgWUTimer.Width) / 2)
        MyLocation.Y = Me.Location.Y + CInt((Me.Height - dlgWUTimer.Height) / 2)
        dlgWUTimer.Location = MyLocation

        dlgWUTimer.ShowDialog(Me)
        ' The value is written whichever way the dialog closed, so the key always matches what the
        ' dialog held.
        RegFunctions.SetKey("Interval", dlgWUTimer.Interval.ToString)
        ' While paused, only the interval is stored. While running, the timers are stopped and
        ' started again so the countdown restarts from the new value; for example, changing 600000
        ' to 300000 resets the countdown to 300 seconds.
        If dblOldInterval <> dlgWUTimer.Interval Then
            If mnuMonitorPause.Checked Then
                IntervalTimer.Interval = dlgWUTimer.Interval
            Else
                IntervalTimerStop()
                IntervalTimer.Interval = dlgWUTimer.Interval
                IntervalTimerStart()
            End If
        End If
        dlgWUTimer.Dispose()

    End Sub
    ''' <summary>
    ''' Toggles auto save. Turning it on requires choosing a base file name and format; turning it
    ''' off only clears the flag and the check mark.
    ''' </summary>
    Private Sub mnuFileAutoSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileAutoSave.Click
        Dim dlgSaveFile As SaveFileDialog
        Dim intLogExt As Integer
        Dim strLogName As String
        If m_bAutoSaveEnabled = False Then
            dlgSaveFile = New SaveFileDialog
            ' Missing keys are written with defaults (index 1, the CSV filter, and the name
            ' "Results") so the dialog and the Elapsed handler read the same values.
            If Not RegFunctions.GetKey("AutoLogExt", intLogExt) Then
                intLogExt = 1
                RegFunctions.SetKey("AutoLogExt", intLogExt)
            End If
            dlgSaveFile.FilterIndex = intLogExt
            If Not RegFunctions.GetKey("AutoLogName", strLogName) Then
                strLogName = "Results"
                RegFunctions.SetKey("AutoLogName", strLogName)
            End If
            dlgSaveFile.FileName = strLogName
            dlgSaveFile.AddExtension = False
            dlgSaveFile.CreatePrompt = False
            dlgSaveFile.CheckPathExists = True
            dlgSaveFile.Filter = "Comma Separated Values (*.csv)|*.csv|" & _
                "Html Files (*.htm)|*.htm|" & _
                "Text Files (*.txt)|*.txt|" & _
                "Extensible Markup Language Files (*.xml)|*.xml"
            dlgSaveFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            dlgSaveFile.OverwritePrompt = True
            dlgSaveFile.RestoreDirectory = True
            dlgSaveFile.Title = "Auto Save Results"
            dlgSaveFile.ValidateNames = True
            ' The While with Exit While runs its body at most once, so it acts as an If.
            ' Cancelling leaves auto save off and the stored name unchanged.
            While dlgSaveFile.ShowDialog = DialogResult.OK
                strLogName = Trim(dlgSaveFile.FileName)
                ' InStrRev gives the 1-based position of the last match, ignoring case; it equals
                ' Length - 3 only when the extension ends the name. For "C:\Logs\r.CSV" (length
                ' 13) the match is at 10, so the filter index becomes 1 and the name becomes
                ' "C:\Logs\r".
                If InStrRev(strLogName, ".csv", -1, CompareMethod.Text) = strLogName.Length - 3 Then
                    dlgSaveFile.FilterIndex = 1
                    strLogName = Strings.Left(strLogName, strLogName.Length - 4)
                End If
                If InStrRev(strLogName, ".htm", -1, CompareMethod.Text) = strLogName.Length - 3 Then
                    dlgSaveFile.FilterIndex = 2
                    strLogName = Strings.Left(strLogName, strLogName.Length - 4)
                End If
                If InStrRev(strLogName, ".txt", -1, CompareMethod.Text) = strLogName.Length - 3 Then
                    dlgSaveFile.FilterIndex = 3
                    strLogName = Strings.Left(strLogName, strLogName.Length - 4)
                End If
                If InStrRev(strLogName, ".xml", -1, CompareMethod.Text) = strLogName.Length - 3 Then
                    dlgSaveFile.FilterIndex = 4
                    strLogName = Strings.Left(strLogName, strLogName.Length - 4)
                End If
                ' Only the base name is stored; the writer chosen by the stored index adds the
                ' extension at write time.
                RegFunctions.SetKey("AutoLogName", strLogName)
                RegFunctions.SetKey("AutoLogExt", dlgSaveFile.FilterIndex)
                mnuFileAutoSave.Checked = True
                m_bAutoSaveEnabled = True
                Exit While
            End While

        Else
            ' The stored name and format are left alone, so turning auto save on again offers the
            ' same choice.
            mnuFileAutoSave.Checked = False
            m_bAutoSaveEnabled = False
        End If
    End Sub
    Private Sub mnuFileExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileExit.Click
        Close()
    End Sub
    ''' <summary>
    ''' Writes the current results once, in the chosen format, to a file picked by the user; the
    ''' last name and format are remembered in LogName and LogExt.
    ''' </summary>
    Private Sub mnuFileSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileSaveAs.Click
        Dim dlgSaveFile As New SaveFileDialog
        Dim intLogExt As Integer
        Dim strLogName As String
        If Not RegFunctions.GetKey("LogExt", intLogExt) Then
            intLogExt = 1
            RegFunctions.SetKey("LogExt", intLogExt)
        End If
        dlgSaveFile.FilterIndex = intLogExt
        If Not RegFunctions.GetKey("LogName", strLogName) Then
            strLogName = "Results"
            RegFunctions.SetKey("LogName", strLogName)
        End If
        dlgSaveFile.FileName = strLogName
        dlgSaveFile.AddExtension = False
        dlgSaveFile.CreatePrompt = False
        dlgSaveFile.CheckPathExists = True
        dlgSaveFile.Filter = "Comma Separated Values (*.csv)|*.csv|" & _
            "Html Files (*.htm)|*.htm|" & _
            "Text Files (*.txt)|*.txt|" & _
            "Extensible Markup Language Files (*.xml)|*.xml"
        dlgSaveFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        dlgSaveFile.OverwritePrompt = True
        dlgSaveFile.RestoreDirectory = True
        dlgSaveFile.Title = "Save Results"
        dlgSaveFile.ValidateNames = True
        ' The loop runs at most once, as in the auto save handler; Cancel writes nothing and keeps
        ' the remembered name.
        While dlgSaveFile.ShowDialog = DialogResult.OK
            strLogName = Trim(dlgSaveFile.FileName)
            ' A typed extension overrides the selected filter and is stripped here, because each
            ' writer appends its own extension.
            If InStrRev(strLogName, ".csv", -1, CompareMethod.Text) = strLogName.Length - 3 Then
                dlgSaveFile.FilterIndex = 1
                strLogName = Strings.Left(strLogName, strLogName.Length - 4)
            End If
            If InStrRev(strLogName, ".htm", -1, CompareMethod.Text) = strLogName.Length - 3 Then
                dlgSaveFile.FilterIndex = 2
                strLogName = Strings.Left(strLogName, strLogName.Length - 4)
            End If
            If InStrRev(strLogName, ".txt", -1, CompareMethod.Text) = strLogName.Length - 3 Then
                dlgSaveFile.FilterIndex = 3
                strLogName = Strings.Left(strLogName, strLogName.Length - 4)
            End If
            If InStrRev(strLogName, ".xml", -1, CompareMethod.Text) = strLogName.Length - 3 Then
                dlgSaveFile.FilterIndex = 4
                strLogName = Strings.Left(strLogName, strLogName.Length - 4)
            End If
            ' Filter order maps to writers: 1 CSV, 2 HTML, 3 tab text, 4 XML. The same numbers
            ' drive the auto save branch in IntervalTimer_Elapsed.
            Select Case dlgSaveFile.FilterIndex
                Case 1
                    WriteCSV(strLogName)
                Case 2
                    WriteHTM(strLogName)
                Case 3
                    WriteTXT(strLogName)
                Case 4
                    WriteXML(strLogName)
            End Select
            ' The name and format are remembered only after a write was attempted.
            RegFunctions.SetKey("LogName", strLogName)
            RegFunctions.SetKey("LogExt", dlgSaveFile.FilterIndex)
            Exit While
        End While
    End Sub
    ''' <summary>
    ''' The About box is shown modally without an owner and is disposed once it closes.
    ''' </summary>
    Private Sub mnuHelpAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpAbout.Click
        Dim about As New AboutForm
        Dim MyLocation As Point
        MyLocation.X = Me.Location.X + CInt((Me.Width - about.Width) / 2)
        MyLocation.Y = Me.Location.Y + CInt((Me.Height - about.Height) / 2)
        about.Location = MyLocation
        about.ShowDialog()
        about.Dispose()
    End Sub

    Private Sub mnuHelpContents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpContents.Click
        Help.ShowHelp(Me, "355Mon.chm")
    End Sub

    ''' <summary>
    ''' Opens the registration dialog on demand. The reminder timer is stopped while the dialog is
    ''' open so RegistrationTimer_Elapsed cannot open a second one.
    ''' </summary>
    Private Sub mnuHelpRegistration_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpRegistration.Click
        Dim dlgRegister As New RegistrationDialog
        Dim MyLocation As Point
        MyLocation.X = Me.Location.X + CInt((Me.Width - dlgRegister.Width) / 2)
        MyLocation.Y = Me.Location.Y + CInt((Me.Height - dlgRegister.Height) / 2)
        dlgRegister.Location = MyLocation
        RegistrationTimer.Stop()
        dlgRegister.ShowDialog(Me)
        ' A code the dialog accepts is stored through AppRegistration, where LoadUserSettings
        ' checks it on the next start.
        If dlgRegister.IsValidCode Then
            RegistrationTimer.Stop()
            AppRegistration.SetKey("Registration", dlgRegister.RegistrationCode.ToString)
        Else
            RegistrationTimer.Start()
        End If
        RegistrationTimer.Start()
        dlgRegister.Dispose()
    End Sub

    Private Sub mnuHelpSupport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpSupport.Click
        Dim dlgSupport As New support
        Dim MyLocation As Point
        MyLocation.X = Me.Location.X + CInt((Me.Width - dlgSupport.Width) / 2)
        MyLocation.Y = Me.Location.Y + CInt((Me.Height - dlgSupport.Height) / 2)
        dlgSupport.Location = MyLocation
        dlgSupport.ShowDialog(Me)
        dlgSupport.Dispose()
    End Sub

    ''' <summary>
    ''' Pause mirrors Start: it clears the Start check mark, stops both timers together and shows
    ''' the paused icon. LoadUserSettings also calls it directly to apply the saved state.
    ''' </summary>
    Private Sub mnuMonitorPause_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMonitorPause.Click
        mnuMonitorStart.Checked = False
        mnuMonitorStart.Text = "&Start"
        mnuMonitorPause.Checked = True
        IntervalTimerStop()
        WUStatusBar.Text = "Status: Monitor Paused"
        SysTrayIcon.Icon = m_PausedIcon
    End Sub
    ''' <summary>
    ''' Starting resets the countdown to the full interval through IntervalTimerStart, so the first
    ''' check waits one whole interval.
    ''' </summary>
    Private Sub mnuMonitorStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMonitorStart.Click
        mnuMonitorStart.Checked = True
        mnuMonitorStart.Text = "Running"
        mnuMonitorPause.Checked = False
        IntervalTimerStart()
        WUStatusBar.Text = "Status: Monitoring Sites"
        SysTrayIcon.Icon = m_WorkingIcon
    End Sub

    ''' <summary>
    ''' Copies the current mail settings into the dialog, then reads them back, trims them and
    ''' persists them.
    ''' </summary>
    Private Sub mnuNotifyEmail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNotifyEmail.Click
        Dim dlgMailOptions As New MailDialog
        Dim MyLocation As Point
        With dlgMailOptions
            .MailEnabled = m_bMailEnabled
            .MailServer = m_strMailServer
            .MailFrom = m_strMailFrom
            .SendTo = m_strMailTo
            .Port = m_strMailPort
            .Timeout = m_strMailTimeout
            .AuthorizationType = m_intMailAuthorizationType
            .UserName = m_strMailUserName
            .Password = m_strMailPassword
            .POPServer = m_strMailPOPServer
            .POPPort = m_strMailPOPPort
            .Owner = Me
        End With

        ' Same centering as the other dialogs, starting from a copy of the form's location.
        MyLocation = Me.Location
        MyLocation.X = MyLocation.X + CInt((Me.Width - dlgMailOptions.Width) / 2)
        MyLocation.Y = MyLocation.Y + CInt((Me.Height - dlgMailOptions.Height) / 2)
        dlgMailOptions.Location = MyLocation

        ' The dialog result is not checked; the values are read back from its properties whichever
        ' way it closed.
        dlgMailOptions.ShowDialog(Me)
        m_bMailEnabled = dlgMailOptions.MailEnabled
        m_strMailServer = Trim(dlgMailOptions.MailServer)
        m_strMailFrom = Trim(dlgMailOptions.MailFrom)
        m_strMailTo = Trim(dlgMailOptions.SendTo)
        m_strMailPort = Trim(dlgMailOptions.Port)
        m_strMailTimeout = Trim(dlgMailOptions.Timeout)
        m_intMailAuthorizationType = dlgMailOptions.AuthorizationType
        m_strMailUserName = Trim(dlgMailOptions.UserName)
        m_strMailPassword = Trim(dlgMailOptions.Password)
        m_strMailPOPServer = Trim(dlgMailOptions.POPServer)
        m_strMailPOPPort = Trim(dlgMailOptions.POPPort)

        ' Every value is written to its key. MailUser and MailPwd pass a third argument True, and
        ' LoadUserSettings passes True when reading them back, so the two calls must stay matched.
        RegFunctions.SetKey("MailEnabled", m_bMailEnabled.ToString)
        RegFunctions.SetKey("MailServer", m_strMailServer)
        RegFunctions.SetKey("MailTo", m_strMailTo)
        RegFunctions.SetKey("MailFrom", m_strMailFrom)
        RegFunctions.SetKey("MailPort", m_strMailPort)
        RegFunctions.SetKey("MailTimeout", m_strMailTimeout)
        RegFunctions.SetKey("MailAuthType", m_intMailAuthorizationType.ToString)
        RegFunctions.SetKey("MailUser", m_strMailUserName, True)
        RegFunctions.SetKey("MailPwd", m_strMailPassword, True)
        RegFunctions.SetKey("POPServer", m_strMailPOPServer)
        RegFunctions.SetKey("POPPort", m_strMailPOPPort)

        ' The menu check mark mirrors the enabled flag, as LoadUserSettings sets it at start.
        If m_bMailEnabled = True Then
            mnuNotifyEmail.Checked = True
        Else
            mnuNotifyEmail.Checked = False
        End If

        dlgMailOptions.Dispose()
    End Sub
    ''' <summary>
    ''' Error log settings. The dialog returns a file name that may include an extension, which is
    ''' turned into a base name plus a format number.
    ''' </summary>
    Private Sub mnuNotifyFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNotifyFile.Click
        Dim dlgErrLog As New FileDialog
        Dim MyLocation As Point
        dlgErrLog.ErrLogFileName = m_strErrLogFile
        dlgErrLog.IsErrFileEnabled = m_bErrLogEnabled
        dlgErrLog.ErrLogExt = m_intErrLogExt
        dlgErrLog.Owner = Me

        MyLocation.X = Me.Location.X + CInt((Me.Width - dlgErrLog.Width) / 2)
        MyLocation.Y = Me.Location.Y + CInt((Me.Height - dlgErrLog.Height) / 2)
        dlgErrLog.Location = MyLocation

        dlgErrLog.ShowDialog(Me)
        m_strErrLogFile = Trim(dlgErrLog.ErrLogFileName)
        ' A trailing ".csv" selects format 1 and a trailing ".txt" selects format 2, ignoring
        ' case, and the extension is removed. For example, "C:\Logs\err.TXT" gives format 2 and
        ' the base "C:\Logs\err"; WriteError adds the extension back when appending.
        If InStrRev(m_strErrLogFile, ".csv", -1, CompareMethod.Text) = m_strErrLogFile.Length - 3 Then
            m_intErrLogExt = 1
            m_strErrLogFile = Strings.Left(m_strErrLogFile, m_strErrLogFile.Length - 4)
        ElseIf InStrRev(m_strErrLogFile, ".txt", -1, CompareMethod.Text) = m_strErrLogFile.Length - 3 Then
            m_intErrLogExt = 2
            m_strErrLogFile = Strings.Left(m_strErrLogFile, m_strErrLogFile.Length - 4)
        Else
            ' Without a known extension, the dialog's untrimmed name and its own format value are
            ' kept as they are.
            m_strErrLogFile = dlgErrLog.ErrLogFileName
            m_intErrLogExt = dlgErrLog.ErrLogExt
        End If
        m_bErrLogEnabled = dlgErrLog.IsErrFileEnabled
        RegFunctions.SetKey("ErrLogEnabled", m_bErrLogEnabled.ToString)
        RegFunctions.SetKey("ErrLogFile", m_strErrLogFile)
        RegFunctions.SetKey("ErrLogExt", m_intErrLogExt)
        If m_bErrLogEnabled = True Then
            mnuNotifyFile.Checked = True
        Else
            mnuNotifyFile.Checked = False
        End If
        dlgErrLog.Dispose()
    End Sub
    ''' <summary>
    ''' Sound alert settings; the file is played by PlaySound after each failed check when sound is
    ''' enabled and a file name is set.
    ''' </summary>
    Private Sub mnuNotifySound_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNotifySound.Click
        Dim MyLocation As Point
        Dim dlgPlaySound As New SoundDialog

        dlgPlaySound.SoundFileName = m_strSoundFile
        dlgPlaySound.IsSoundEnabled = m_bSoundEnabled
        dlgPlaySound.Owner = Me

        MyLocation.X = Me.Location.X + CInt((Me.Width - dlgPlaySound.Width) / 2)
        MyLocation.Y = Me.Location.Y + CInt((Me.Height - dlgPlaySound.Height) / 2)
        dlgPlaySound.Location = MyLocation

        dlgPlaySound.ShowDialog(Me)

        m_strSoundFile = dlgPlaySound.SoundFileName
        m_bSoundEnabled = dlgPlaySound.IsSoundEnabled
        RegFunctions.SetKey("SoundEnabled", m_bSoundEnabled.ToString)
        RegFunctions.SetKey("SoundFile", m_strSoundFile)
        If m_bSoundEnabled = True Then
            mnuNotifySound.Checked = True
        Else
            mnuNotifySound.Checked = False
        End If
        dlgPlaySound.Dispose()

    End Sub

    ''' <summary>
    ''' Switches to the results grid. The guard makes a repeat click do nothing, and
    ''' LoadUserSettings calls this directly to open the saved view.
    ''' </summary>
    Private Sub ShowResults(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewResults.Click
        If mnuViewResults.Checked = False Then
            mnuViewSites.Checked = False
            mnuViewResults.Checked = True
            dgResultView.Visible = True
            dgSiteView.Visible = False
            ' The response-codes help item is shown only with the results grid, whose Status
            ' column it explains.
            mnuCommonResp.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Switches to the sites grid, the counterpart of ShowResults, and hides the response-codes
    ''' help item.
    ''' </summary>
    Private Sub ShowSites(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewSites.Click
        If mnuViewSites.Checked = False Then
            mnuViewResults.Checked = False
            mnuViewSites.Checked = True
            dgSiteView.Visible = True
            dgResultView.Visible = False
            mnuCommonResp.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Brings the window back from the tray (the tray menu's open item and a double-click). When
    ''' Resize has hidden the form, the last Normal bounds are applied before it is shown.
    ''' </summary>
    Private Sub ShowMainWin(ByVal sender As Object, ByVal e As EventArgs)
        Dim MySavePoint As Point
        If m_bWasHidden = True Then
            MySavePoint.X = m_intNormalOrigX
            MySavePoint.Y = m_intNormalOrigY
            Me.DesktopLocation = MySavePoint
            Me.Width = m_intNormalWidth
            Me.Height = m_intNormalHeight
            Me.Visible = True
            m_bWasHidden = False
            ' Normal is set after Visible so the form leaves the minimized state it was hidden in;
            ' m_bWasHidden is already False by then, so the Resize raised here records the bounds
            ' instead of hiding the form again.
            Me.WindowState = FormWindowState.Normal
        End If

        ' Activate runs even when the form was not hidden, so an open window is brought to the
        ' front.
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Double-clicking the tray icon behaves like the default Open menu item.
    ''' </summary>
    Private Sub SysTrayIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SysTrayIcon.DoubleClick
        ShowMainWin(Nothing, Nothing)
    End Sub


#End Region

#Region "Form Method Code"

    ''' <summary>
    ''' Binds the results grid to dvResults with a read-only style. It runs at start and again after
    ''' results are cleared, and it clears old styles first so rebinding does not add a second
    ''' style.
    ''' </summary>
    Private Sub BindResultsGrid()
        Dim tsResultsTableStyle As DataGridTableStyle
        Dim intCol0W, intCol1W, intCol2W, intCol3W As Integer
        Dim tsCol0, tsCol1, tsCol2, tsCol3, tsCol4 As DataGridTextBoxColumn
        With dgResultView
            .CaptionText = "Site Results"
            .DataSource = dvResults
            .AllowNavigation = False
        End With
        dgResultView.TableStyles.Clear()

        tsResultsTableStyle = New DataGridTableStyle
        With tsResultsTableStyle
            ' A table style applies only when its MappingName equals the bound table's name, so it
            ' is taken from the view's table.
            .MappingName = dvResults.Table.TableName
            .RowHeadersVisible = False
            .ReadOnly = True
            .AlternatingBackColor = Color.WhiteSmoke
            .BackColor = Color.White
            .ForeColor = Color.Black
            .GridLineColor = Color.White
            .HeaderBackColor = Color.SteelBlue
            .HeaderForeColor = Color.White
            .SelectionBackColor = Color.MistyRose
            .SelectionForeColor = Color.Black
            .HeaderFont = New Font("Microsoft Sans Serif", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

        End With
        ' Column widths come from the registry with defaults of 150, 150, 150 and 75, and
        ' SaveUserSettings writes them back on close.
        If Not RegFunctions.GetKey("ResultsCol0Width", intCol0W) Then
            intCol0W = 150
            RegFunctions.SetKey("ResultsCol0Width", intCol0W)
        End If
        tsCol0 = New DataGridTextBoxColumn
        With tsCol0
            .MappingName = "SiteName"
            .HeaderText = "Site Name"
            .NullText = ""
            .Width = intCol0W
        End With
        If Not RegFunctions.GetKey("ResultsCol1Width", intCol1W) Then
            intCol1W = 150
            RegFunctions.SetKey("ResultsCol1Width", intCol1W)
        End If
        tsCol1 = New DataGridTextBoxColumn
        With tsCol1
            .MappingName = "SiteURL"
            .HeaderText = "URL"
            .NullText = ""
            .Width = intCol1W
        End With
        If Not RegFunctions.GetKey("ResultsCol2Width", intCol2W) Then
            intCol2W = 150
            RegFunctions.SetKey("ResultsCol2Width", intCol2W)
        End If
        tsCol2 = New DataGridTextBoxColumn
        With tsCol2
            .MappingName = "ReqTime"
            .HeaderText = "Request Time"
            .Format = "G"
            .NullText = ""
            .Width = intCol2W
        End With
        If Not RegFunctions.GetKey("ResultsCol3Width", intCol3W) Then
            intCol3W = 75
            RegFunctions.SetKey("ResultsCol3Width", intCol3W)
        End If
        tsCol3 = New DataGridTextBoxColumn
        With tsCol3
            .MappingName = "Status"
            .HeaderText = "Status"
            .NullText = ""
            .Width = intCol3W
        End With
        ' The Response column gets a placeholder width of 50; dgResultView_Layout resizes it to
        ' fill the remaining space, which is why its width is never saved.
        tsCol4 = New DataGridTextBoxColumn
        With tsCol4
            .MappingName = "Response"
            .HeaderText = "Response"
            .NullText = ""
            .Width = 50
        End With
        tsResultsTableStyle.GridColumnStyles.AddRange(New DataGridColumnStyle() {tsCol0, tsCol1, tsCol2, tsCol3, tsCol4})
        dgResultView.TableStyles.Add(tsResultsTableStyle)
    End Sub
    ''' <summary>
    ''' Binds the sites grid the same way as the results grid; the first three widths are stored and
    ''' the last column fills the rest.
    ''' </summary>
    Private Sub BindSitesGrid()
        Dim tsWebsitesTableStyle As DataGridTableStyle
        Dim intCol0W, intCol1W, intCol2W As Integer
        Dim tsCol0, tsCol1, tsCol2, tsCol3 As DataGridTextBoxColumn
        With dgSiteView
            .CaptionText = "Monitored Sites"
            .DataSource = dvSites
            .AllowNavigation = False
        End With
        dgSiteView.TableStyles.Clear()

        tsWebsitesTableStyle = New DataGridTableStyle
        With tsWebsitesTableStyle
            .MappingName = dvSites.Table.TableName
            .RowHeadersVisible = False
            .ReadOnly = True
            .AlternatingBackColor = Color.WhiteSmoke
            .BackColor = Color.White
            .ForeColor = Color.Black
            .GridLineColor = Color.White
            .HeaderBackColor = Color.SteelBlue
            .HeaderForeColor = Color.White
            .SelectionBackColor = Color.MistyRose
            .SelectionForeColor = Color.Black
            .HeaderFont = New Font("Microsoft Sans Serif", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

        End With
        If Not RegFunctions.GetKey("SitesCol0Width", intCol0W) Then
            intCol0W = 200
            RegFunctions.SetKey("SitesCol0Width", intCol0W)
        End If
        tsCol0 = New DataGridTextBoxColumn
        With tsCol0
            .MappingName = "SiteName"
            .HeaderText = "Site Name"
            .NullText = ""
            .Width = intCol0W
        End With
        If Not RegFunctions.GetKey("SitesCol1Width", intCol1W) Then
            intCol1W = 200
            RegFunctions.SetKey("SitesCol1Width", intCol1W)
        End If
        tsCol1 = New DataGridTextBoxColumn
        With tsCol1
            .MappingName = "SiteURL"
            .HeaderText = "Site Address (URL)"
            .NullText = ""
            .Width = intCol1W
        End With
        If Not RegFunctions.GetKey("SitesCol2Width", intCol2W) Then
            intCol2W = 200
            RegFunctions.SetKey("SitesCol2Width", intCol2W)
        End If
        tsCol2 = New DataGridTextBoxColumn
        With tsCol2
            .MappingName = "LastStatus"
            .HeaderText = "Last Status"
            .NullText = ""
            .Width = intCol2W
            .ReadOnly = True

        End With
        ' LastFailure starts at 100 pixels and is then resized by dgSiteView_Layout; "G" shows a
        ' full date and time.
        tsCol3 = New DataGridTextBoxColumn
        With tsCol3
            .MappingName = "LastFailure"
            .HeaderText = "Last Failure"
            .NullText = ""
            .Format = "G"
            .Width = 100
            .ReadOnly = True
            .TextBox.TabStop = False
        End With
        tsWebsitesTableStyle.GridColumnStyles.AddRange(New DataGridColumnStyle() {tsCol0, tsCol1, tsCol2, tsCol3})
        dgSiteView.TableStyles.Add(tsWebsitesTableStyle)
    End Sub
    ''' <summary>
    ''' Handler for the tray's Exit item. Close raises Closing, so the data file and settings are
    ''' saved on this path too.
    ''' </summary>
    Private Sub CloseAll(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stretches the last results column to fill the grid width. It acts only when a style named
    ''' "Results" exists, which requires the results table to have that name.
    ''' </summary>
    Private Sub dgResultView_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles dgResultView.Layout
        If dgResultView.TableStyles.Contains("Results") Then
            dgResultView.TabStop = False
            Dim ts As DataGridTableStyle = dgResultView.TableStyles.Item(0)
            If Not ts Is Nothing Then
                Dim vwCliRect As Integer = dgResultView.ClientRectangle.Width
                ' Sum of the four columns whose widths are kept.
                Dim gridW As Integer = (dgResultView.TableStyles.Item(0).GridColumnStyles.Item(0).Width + dgResultView.TableStyles.Item(0).GridColumnStyles.Item(1).Width + dgResultView.TableStyles.Item(0).GridColumnStyles.Item(2).Width + dgResultView.TableStyles.Item(0).GridColumnStyles.Item(3).Width)
                Dim usedW As Integer
                usedW = vwCliRect - gridW
                If ts.RowHeadersVisible Then usedW = usedW - ts.RowHeaderWidth
                usedW = usedW - (SystemInformation.Border3DSize.Width * 2)
                ' Estimates whether rows overflow and a vertical scrollbar will appear, allowing
                ' 40 pixels plus one per row. For example, 30 rows at 16 pixels give 30 * 16 + 40
                ' + 30 = 550, which exceeds a 500-pixel grid, so the scrollbar width is also
                ' subtracted.
                If ((dvResults.Count * dgResultView.PreferredRowHeight) + 40 + dvResults.Count) > dgResultView.Height Then
                    usedW = usedW - SystemInformation.VerticalScrollBarWidth
                End If

                ' Example: a client width of 600, columns of 525 and borders of 2 each side leave
                ' 600 - 525 - 4 = 71 for Response. A negative result is not guarded against here.
                dgResultView.TableStyles.Item(0).GridColumnStyles.Item(4).Width = usedW
            End If
        End If
    End Sub
    ''' <summary>
    ''' The same fill logic as the results grid, keyed on a style named "Website", with LastFailure
    ''' as the column that fills the space.
    ''' </summary>
    Private Sub dgSiteView_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles dgSiteView.Layout
        If dgSiteView.TableStyles.Contains("Website") Then
            Dim i As Integer
            ' Child controls such as the scrollbars and the cell edit box lose their tab stop, so
            ' tabbing skips the grid's internals.
            For i = 0 To dgSiteView.Controls.Count - 1
                dgSiteView.Controls(i).TabStop = False
                dgSiteView.AllowNavigation = False
            Next
            Dim ts As DataGridTableStyle = dgSiteView.TableStyles.Item(0)
            If Not ts Is Nothing Then
                Dim vwCliRect As Integer = dgSiteView.ClientRectangle.Width
                Dim gridW As Integer = (dgSiteView.TableStyles.Item(0).GridColumnStyles.Item(0).Width + dgSiteView.TableStyles.Item(0).GridColumnStyles.Item(1).Width + dgSiteView.TableStyles.Item(0).GridColumnStyles.Item(2).Width)
                Dim usedW As Integer
                usedW = vwCliRect - gridW
                If ts.RowHeadersVisible Then usedW = usedW - ts.RowHeaderWidth
                usedW = usedW - (SystemInformation.Border3DSize.Width * 2)
                If ((dvSites.Count * dgSiteView.PreferredRowHeight) + 40 + dvSites.Count) > dgSiteView.Height Then
                    usedW = usedW - SystemInformation.VerticalScrollBarWidth
                End If

                dgSiteView.TableStyles.Item(0).GridColumnStyles.Item(3).Width = usedW

            End If
        End If
    End Sub
    ''' <summary>
    ''' Both grids need the views created in LoadData and the sorts set in LoadUserSettings, so this
    ''' runs last in MainWin_Load.
    ''' </summary>
    Private Sub InitializeBindings()
        BindSitesGrid()
        BindResultsGrid()
    End Sub

    ''' <summary>
    ''' Builds the tray icon and its context menu. It is called from the constructor, so the tray is
    ''' visible before Load has run.
    ''' </summary>
    Private Sub InitializeSysTrayIcon()
        '
        ' Initialize the user interface.
        '
        SysTrayIcon = New NotifyIcon()

        SysTrayIcon.Icon = m_PausedIcon
        SysTrayIcon.Text = "Right Click for the menu"
        SysTrayIcon.Visible = True

        '
        ' Initialize the context menu.
        '
        m_SysTrayMenuItems(0) = New MenuItem("Open eldalia Monitor", _
                                         New EventHandler(AddressOf ShowMainWin))
        ' DefaultItem shows Open in bold. Double-click is handled separately in
        ' SysTrayIcon_DoubleClick.
        m_SysTrayMenuItems(0).DefaultItem = True

        ' The "-" caption makes this item a separator line.
        m_SysTrayMenuItems(1) = New MenuItem("-")
        ' Create the Exit item.
        m_SysTrayMenuItems(2) = New MenuItem("Exit", _
                                         New EventHandler(AddressOf CloseAll))

        ' The menu takes all three items in array order: Open, separator, Exit.
        Dim contextMenu1 As New ContextMenu(m_SysTrayMenuItems)
        SysTrayIcon.ContextMenu = contextMenu1

    End Sub

    ''' <summary>
    ''' Loads the site and result tables from WUData.xml in the data folder, first creating the
    ''' folder and an initial file when they are missing, then builds the two views.
    ''' </summary>
    Private Sub LoadData()
        Dim foiXMLfile As System.IO.FileInfo
        Dim dniXMLPath As System.IO.DirectoryInfo
        ' With no stored path, the default is a folder under the user's local application data,
        ' and that path is stored so later runs use the same place.
        If Not RegFunctions.GetKey("DataPath", strDataPath) Then
            'If the key doesn't exist, create one.  
            strDataPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\355Monitor"
            RegFunctions.SetKey("DataPath", strDataPath)
        End If

        foiXMLfile = New System.IO.FileInfo(strDataPath & "\WUData.xml")
        If Not foiXMLfile.Exists Then
            'The W/U data file does not exist.  Check to see if the path 
            'exists and if not create the path and the file. 
            dniXMLPath = New System.IO.DirectoryInfo(strDataPath)
            If Not dniXMLPath.Exists Then System.IO.Directory.CreateDirectory(strDataPath)
            ' Writes dsWUData's current contents before anything is read, so the ReadXml below
            ' always finds a file.
            dsWUData.WriteXml(strDataPath & "\WUData.xml")
        End If

        dsWUData.ReadXml(strDataPath & "\WUData.xml")
        ' Views made by DefaultViewManager.CreateDataView are separate from each table's
        ' DefaultView. Table 0 is used as the site list and table 1 as the result list throughout
        ' this form.
        dvSites = dsWUData.DefaultViewManager.CreateDataView(dsWUData.Tables(0))
        dvResults = dsWUData.DefaultViewManager.CreateDataView(dsWUData.Tables(1))

    End Sub
    ''' <summary>
    ''' Applies every stored setting to the form. Each key follows one pattern: when GetKey fails, a
    ''' default is chosen and written back so the key exists from then on. It needs dvSites and
    ''' dvResults from LoadData.
    ''' </summary>
    Private Sub LoadUserSettings()
        'Local variable definitions
        Dim strTimerEnabledValue As String
        Dim strIntervalValue As String
        Dim strOpenResultsValue As String
        Dim strSiteSort As String
        Dim strResultSort As String
        Dim strSaveValue As String
        Dim strSoundValue As String
        Dim strErrLogEnableValue As String
        Dim strErrLogFileValue As String
        Dim intErrLogExtValue As Integer
        Dim strMailEnabledValue As String
        Dim strMailServerValue As String
        Dim strMailToValue As String
        Dim strMailFromValue As String
        Dim strMailPortValue As String
        Dim strMailTimeoutValue As String
        Dim strMailAuthTypeValue As String
        Dim strMailUserValue As String
        Dim strMailPwdValue As String
        Dim strPOPServerValue As String
        Dim strPOPPortValue As String
        Dim strProgID As String

        ' A new GUID is stored only when the ProgID key is missing, so the value stays fixed after
        ' the first run.
        If Not AppRegistration.GetKey("ProgID", strProgID) Then
            AppRegistration.SetKey("ProgID", Guid.NewGuid.ToString)
        End If

        'Register Key check
        Dim strRegister As String
        Dim strRegCode As String
        Dim intRegCode As Integer
        Dim dblDivisor As Double
        Dim lngRegister As Long
        ' With no stored registration the reminder timer starts. A stored value must parse as a
        ' Long and pass the range and divisibility test to stop it, and a value that is not a
        ' number lands in the Catch.
        If Not AppRegistration.GetKey("Registration", strRegister) Then
            RegistrationTimer.Start()
        Else
            Try
                lngRegister = CLng(strRegister)
                dblDivisor = CLng(strRegister) / 1237
                If lngRegister > 1000000000000000 _
                        AndAlso lngRegister < 9999999999999999 _
                        AndAlso CLng(dblDivisor) * 1237 = lngRegister Then
                    ' The key is a valid key, do not turn the timer on
                    RegistrationTimer.Stop()
                End If

            Catch
                ' For some reason a non number is stored in the registry,
                ' start the timer to request a valid registration code
                RegistrationTimer.Start()
            End Try
        End If
        RegistrationTimer.Start()
        ' The last view used is reopened; on a first run the sites grid is shown.
        If Not RegFunctions.GetKey("OpenResults", strOpenResultsValue) Then
            strOpenResultsValue = "False"
            RegFunctions.SetKey("OpenResults", strOpenResultsValue)
        End If
        If strOpenResultsValue = "True" Then
            ShowResults(Nothing, Nothing)
        Else
            ShowSites(Nothing, Nothing)
        End If
        If Not RegFunctions.GetKey("SiteSort", strSiteSort) Then
            strSiteSort = "SiteName"
            RegFunctions.SetKey("SiteSort", strSiteSort)
        End If
        ' dvSites.Sort is set before the grid is bound, so the grid opens with this order.
        ' SaveUserSettings stores whatever form the view holds on close.
        dvSites.Sort = strSiteSort
        If Not RegFunctions.GetKey("ResultSort", strResultSort) Then
            strResultSort = "ReqTime DESC"
            RegFunctions.SetKey("ResultSort", strResultSort)
        End If
        dvResults.Sort = strResultSort
        If Not RegFunctions.GetKey("AutoSave", strSaveValue) Then
            strSaveValue = "False"
            RegFunctions.SetKey("AutoSave", strSaveValue)
        End If
        If strSaveValue = "True" Then
            m_bAutoSaveEnabled = True
            mnuFileAutoSave.Checked = True
        Else
            m_bAutoSaveEnabled = False
            mnuFileAutoSave.Checked = False
        End If
        ' The interval is stored in milliseconds; the default 600000 gives a 600-second countdown,
        ' ten minutes.
        If Not RegFunctions.GetKey("Interval", strIntervalValue) Then
            strIntervalValue = "600000"
            RegFunctions.SetKey("Interval", strIntervalValue)
        End If
        IntervalTimer.Interval = CDbl(strIntervalValue)
        If Not RegFunctions.GetKey("TimerEnabled", strTimerEnabledValue) Then
            strTimerEnabledValue = "False"
            RegFunctions.SetKey("TimerEnabled", strTimerEnabledValue)
        End If
        ' The menu handlers are called directly so menu checks, timers, status text and tray icon
        ' are set in one place. Start begins the countdown at once.
        If strTimerEnabledValue = "True" Then
            mnuMonitorStart_Click(Nothing, Nothing)
        Else
            mnuMonitorPause_Click(Nothing, Nothing)
        End If
        If Not RegFunctions.GetKey("SoundEnabled", strSoundValue) Then
            strSoundValue = "False"
            RegFunctions.SetKey("SoundEnabled", strSoundValue)
        End If
        If strSoundValue = "True" Then
            m_bSoundEnabled = True
            mnuNotifySound.Checked = True
        Else
            m_bSoundEnabled = False
            mnuNotifySound.Checked = False
        End If
        ' strSoundValue is reused here for the file name after holding the enabled flag above.
        If Not RegFunctions.GetKey("SoundFile", strSoundValue) Then
            strSoundValue = ""
            RegFunctions.SetKey("SoundFile", strSoundValue)
        End If
        m_strSoundFile = strSoundValue
        If Not RegFunctions.GetKey("ErrLogEnabled", strErrLogEnableValue) Then
            strErrLogEnableValue = "False"
            RegFunctions.SetKey("ErrLogEnabled", strErrLogEnableValue)
        End If
        If strErrLogEnableValue = "True" Then
            m_bErrLogEnabled = True
            mnuNotifyFile.Checked = True
        Else
            m_bErrLogEnabled = False
            mnuNotifyFile.Checked = False
        End If
        If Not RegFunctions.GetKey("ErrLogFile", strErrLogFileValue) Then
            ' The default error log is a base name in the user's documents folder; WriteError adds
            ' ".csv" or ".txt".
            strErrLogFileValue = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\ErrorLog"
            RegFunctions.SetKey("ErrLogFile", strErrLogFileValue)
        End If
        m_strErrLogFile = strErrLogFileValue
        If Not RegFunctions.GetKey("ErrLogExt", intErrLogExtValue) Then
            intErrLogExtValue = 1
            RegFunctions.SetKey("ErrLogExt", intErrLogExtValue)
        End If
        m_intErrLogExt = intErrLogExtValue

        If Not RegFunctions.GetKey("MailEnabled", strMailEnabledValue) Then
            strMailEnabledValue = "False"
            RegFunctions.SetKey("MailEnabled", strMailEnabledValue)
        End If
        If strMailEnabledValue = "True" Then
            m_bMailEnabled = True
            mnuNotifyEmail.Checked = True
        Else
            m_bMailEnabled = False
            mnuNotifyEmail.Checked = False
        End If

        ' Each value starts empty before GetKey, so a failed lookup cannot leave it as Nothing.
        strMailServerValue = ""
        If Not RegFunctions.GetKey("MailServer", strMailServerValue) Then
            strMailServerValue = ""
            RegFunctions.SetKey("MailServer", strMailServerValue)
        End If
        m_strMailServer = strMailServerValue
        strMailToValue = ""
        If Not RegFunctions.GetKey("MailTo", strMailToValue) Then
            strMailToValue = ""
            RegFunctions.SetKey("MailTo", strMailToValue)
        End If
        m_strMailTo = strMailToValue
        strMailFromValue = ""
        If Not RegFunctions.GetKey("MailFrom", strMailFromValue) Then
            strMailFromValue = ""
            RegFunctions.SetKey("MailFrom", strMailFromValue)
        End If
        m_strMailFrom = strMailFromValue
        strMailPortValue = ""
        If Not RegFunctions.GetKey("MailPort", strMailPortValue) Then
            strMailPortValue = "25"
            RegFunctions.SetKey("MailPort", strMailPortValue)
        End If
        m_strMailPort = strMailPortValue

        strMailTimeoutValue = ""
        If Not RegFunctions.GetKey("MailTimeout", strMailTimeoutValue) Then
            strMailTimeoutValue = "60"
            RegFunctions.SetKey("MailTimeout", strMailTimeoutValue)
        End If
        m_strMailTimeout = strMailTimeoutValue

        strMailAuthTypeValue = "0"
        If Not RegFunctions.GetKey("MailAuthType", strMailAuthTypeValue) Then
            strMailAuthTypeValue = "0"
            RegFunctions.SetKey("MailAuthType", strMailAuthTypeValue)
        End If
        ' An auth type that is not a number falls back to 0 instead of stopping the load.
        Try
            m_intMailAuthorizationType = CInt(strMailAuthTypeValue)
        Catch
            m_intMailAuthorizationType = 0
        End Try

        strMailUserValue = ""
        ' The True argument matches the one used when mnuNotifyEmail writes these two keys.
        If Not RegFunctions.GetKey("MailUser", strMailUserValue, True) Then
            strMailUserValue = ""
            RegFunctions.SetKey("MailUser", strMailUserValue, True)
        End If
        m_strMailUserName = strMailUserValue
        strMailPwdValue = ""
        If Not RegFunctions.GetKey("MailPwd", strMailPwdValue, True) Then
            strMailPwdValue = ""
            RegFunctions.SetKey("MailPwd", strMailPwdValue, True)
        End If
        m_strMailPassword = strMailPwdValue
        strPOPServerValue = ""
        If Not RegFunctions.GetKey("POPServer", strPOPServerValue) Then
            strPOPServerValue = ""
            RegFunctions.SetKey("POPServer", strPOPServerValue)
        End If
        m_strMailPOPServer = strPOPServerValue
        strPOPPortValue = ""
        If Not RegFunctions.GetKey("POPPort", strPOPPortValue) Then
            strPOPPortValue = ""
            RegFunctions.SetKey("POPPort", strPOPPortValue)
        End If
        m_strMailPOPPort = strPOPPortValue
        Dim intLocationValue As Integer
        ' Window placement defaults to the desktop origin at 520 by 520. The Normal-bounds fields
        ' are filled here so a close before any resize still saves valid values.
        If Not RegFunctions.GetKey("WindowOrigX", intLocationValue) Then
            intLocationValue = 0
            RegFunctions.SetKey("WindowOrigX", intLocationValue)
        End If
        m_intNormalOrigX = intLocationValue
        If Not RegFunctions.GetKey("WindowOrigY", intLocationValue) Then
            intLocationValue = 0
            RegFunctions.SetKey("WindowOrigY", intLocationValue)
        End If
        m_intNormalOrigY = intLocationValue
        Dim MyLocation As Point
        MyLocation.X = m_intNormalOrigX
        MyLocation.Y = m_intNormalOrigY
        ' DesktopLocation is relative to the working area, matching the values Resize records.
        Me.DesktopLocation = MyLocation

        Dim intWindowSize As Integer
        If Not RegFunctions.GetKey("WindowHeight", intWindowSize) Then
            intWindowSize = 520
            RegFunctions.SetKey("WindowHeight", intWindowSize)
        End If
        m_intNormalHeight = intWindowSize
        Me.Height = m_intNormalHeight

        If Not RegFunctions.GetKey("WindowWidth", intWindowSize) Then
            intWindowSize = 520
            RegFunctions.SetKey("WindowWidth", intWindowSize)
        End If
        m_intNormalWidth = intWindowSize
        Me.Width = m_intNormalWidth
    End Sub


#End Region

#Region "Form and Control Events"
    ''' <summary>
    ''' Saving happens on every close path: the menu, the tray Exit item and the window's close box.
    ''' </summary>
    Private Sub MainWin_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' AcceptChanges marks every row unchanged before WriteXml writes the current values.
        dsWUData.AcceptChanges()
        dsWUData.WriteXml(strDataPath & "\WUData.xml")
        ' SaveUserSettings reads the first table style of each grid, so it depends on
        ' InitializeBindings having run.
        SaveUserSettings()
        ' The tray icon is hidden explicitly so it does not stay in the tray after the process
        ' ends.
        SysTrayIcon.Visible = False
        dlgMailError.Dispose()
    End Sub
    ''' <summary>
    ''' Data first (views), then settings (sorts, view, timers, window), then bindings (which read
    ''' the sorted views and the stored widths).
    ''' </summary>
    Private Sub MainWin_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadData()
        LoadUserSettings()
        InitializeBindings()
    End Sub
    Private Sub MainWin_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Only Normal-state bounds are kept, so restoring from the tray returns to the last
        ' ordinary size instead of a minimized or maximized one.
        If Me.WindowState = FormWindowState.Normal Then
            m_intNormalOrigX = Me.DesktopLocation.X
            m_intNormalOrigY = Me.DesktopLocation.Y
            m_intNormalWidth = Me.Width
            m_intNormalHeight = Me.Height
        End If
        ' Minimizing hides the form. Because ShowInTaskbar is False, the tray icon is then the
        ' only way back, through ShowMainWin. A hidden form is not hidden again: showing it raises
        ' Resize while it still reads as minimized.
        If Me.WindowState = FormWindowState.Minimized And Not m_bWasHidden Then
            m_bWasHidden = True
            Me.Visible = False
        End If
    End Sub
#End Region

#Region "Timer Events"
    ''' <summary>
    ''' One check round: requests each site URL, appends a result row, updates the site's status,
    ''' fires alerts on failure, then optionally auto saves, rewrites the data file and restarts the
    ''' countdown. StatusTimer_Tick also calls it directly.
    ''' </summary>
    Private Sub IntervalTimer_Elapsed(ByVal sender As Object, _
            ByVal e As System.Timers.ElapsedEventArgs) Handles IntervalTimer.Elapsed
        Dim I As Integer = 0
        Dim Results As DataRowView
        Dim MyLocation As Point
        ' The progress dialog is shown only when the form is visible; Refresh paints it at once
        ' because the round blocks until it ends.
        Dim dlgTesting As New TestingDialog
        If Me.Visible = True Then
            MyLocation.X = Me.Location.X + CInt((Me.Width - dlgTesting.Width) / 2)
            MyLocation.Y = Me.Location.Y + CInt((Me.Height - dlgTesting.Height) / 2)
            dlgTesting.Location = MyLocation
            dlgTesting.Show()
            dlgTesting.Refresh()
        End If
        ' Both timers stop for the whole round so a slow round is not counted against the interval
        ' and no second round can begin before this one ends.
        IntervalTimerStop()
        ' The loop reads Count on each pass and uses an index into the site view.
        Do While I < dvSites.Count
            ' Rows with an empty URL are skipped and get no result row.
            If dvSites.Item(I).Row("SiteURL").ToString <> "" Then
                Try
                    WUStatusBar.Text = "Checking URL: " & dvSites.Item(I).Row("SiteURL").ToString
                    Dim myHttpWebRequest As HttpWebRequest = CType(WebRequest.Create(dvSites.Item(I).Row("SiteURL").ToString), HttpWebRequest)
                    myHttpWebRequest.UserAgent = "eldalia Monitor - eldalia Data Systems"
                    ' Redirects are not followed, so a redirect status is recorded as a failure
                    ' instead of the page it points to.
                    myHttpWebRequest.AllowAutoRedirect = False
                    Dim Response As HttpWebResponse = CType(myHttpWebRequest.GetResponse(), HttpWebResponse)
                    ' Any status other than 200 that comes back without an exception counts as a
                    ' failure: it is recorded with its code and description and the alerts fire.
                    If Response.StatusCode <> HttpStatusCode.OK Then
                        Results = dvResults.AddNew
                        Results.Item("SiteName") = dvSites.Item(I).Row("SiteName")
                        Results.Item("SiteURL") = dvSites.Item(I).Row("SiteURL")
                        Results.Item("ReqTime") = Now
                        Results.Item("Status") = CInt(Response.StatusCode).ToString
                        Results.Item("Response") = Response.StatusDescription
                        Results.EndEdit()
                        dvSites.Item(I).Row("LastStatus") = "Failure"
                        dvSites.Item(I).Row("LastFailure") = Now
                        ' The sound plays only with a file name set, and the error log is written
                        ' only with a file name set; mail depends only on its enabled flag.
                        If m_bSoundEnabled = True And Not m_strSoundFile = "" Then PlaySound()
                        If m_bErrLogEnabled = True And Not m_strErrLogFile = "" Then WriteError(Results)
                        If m_bMailEnabled = True Then
                            WUStatusBar.Text = "Status: Sending Alert Email"
                            SendErrMail(CInt(Response.StatusCode).ToString & " " & Response.StatusDescription, dvSites.Item(I).Row("SiteName").ToString)
                            WUStatusBar.Text = "Status: "
                        End If
                        SysTrayIcon.Icon = m_ErrIcon

                        ' The response is closed so its connection is released before the next
                        ' site is requested.
                        Response.Close()
                    Else
                        ' Successes are recorded too, so the results table gains one row per site
                        ' with a URL on every round.
                        Results = dvResults.AddNew
                        Results.Item("SiteName") = dvSites.Item(I).Row("SiteName")
                        Results.Item("SiteURL") = dvSites.Item(I).Row("SiteURL")
                        Results.Item("ReqTime") = Now
                        Results.Item("Status") = CInt(Response.StatusCode).ToString
                        Results.Item("Response") = Response.StatusCode
                        Results.EndEdit()
                        ' Only LastStatus changes on success; LastFailure keeps the time of the
                        ' most recent failure.
                        dvSites.Item(I).Row("LastStatus") = "Success"
                        Response.Close()
                    End If

                Catch myWebExcp As WebException
                    ' A WebException comes either with a response (the server answered with an
                    ' error status) or without one (for example a DNS failure or a timeout); both
                    ' produce a failure row.
                    Dim Results2 As DataRowView = dvResults.AddNew
                    Dim myWebResponse As HttpWebResponse
                    Results2.Item("SiteName") = dvSites.Item(I).Row("SiteName")
                    Results2.Item("SiteURL") = dvSites.Item(I).Row("SiteURL")
                    Results2.Item("ReqTime") = Now
                    If Not myWebExcp.Response Is Nothing Then
                        myWebResponse = CType(myWebExcp.Response, HttpWebResponse)
                        ' The numeric HTTP status is stored when a response exists, and that
                        ' response is closed to release the connection.
                        Results2.Item("Status") = CInt(myWebResponse.StatusCode)
                        myWebResponse.Close()
                    Else
                        ' Without a response, the WebExceptionStatus value is stored instead of an
                        ' HTTP code.
                        Results2.Item("Status") = myWebExcp.Status
                    End If
                    Results2.Item("Response") = myWebExcp.Message
                    Results2.EndEdit()

                    dvSites.Item(I).Row("LastStatus") = "Failure"
                    dvSites.Item(I).Row("LastFailure") = Now
                    If m_bSoundEnabled = True And Not m_strSoundFile = "" Then PlaySound()
                    If m_bErrLogEnabled = True And Not m_strErrLogFile = "" Then WriteError(Results2)
                    If m_bMailEnabled = True Then
                        WUStatusBar.Text = "Status: Sending Alert Email"
                        SendErrMail(myWebExcp.Message, dvSites.Item(I).Row("SiteName").ToString)
                        WUStatusBar.Text = "Status: "
                    End If
                    SysTrayIcon.Icon = m_ErrIcon
                End Try
            End If
            I += 1
        Loop
        ' Auto save reads the same two keys that mnuFileAutoSave wrote, with the same defaults.
        If m_bAutoSaveEnabled = True Then
            WUStatusBar.Text = "Status: AutoSaving Results"
            Dim intLogExt As Integer
            Dim strLogName As String
            If Not RegFunctions.GetKey("AutoLogExt", intLogExt) Then
                intLogExt = 1
                RegFunctions.SetKey("AutoLogExt", intLogExt)
            End If
            If Not RegFunctions.GetKey("AutoLogName", strLogName) Then
                strLogName = "Results"
                RegFunctions.SetKey("AutoLogName", strLogName)
            End If
            ' The format number maps to writers as in Save As: 1 CSV, 2 HTML, 3 text, 4 XML. Any
            ' other number writes nothing.
            Select Case intLogExt
                Case 1
                    WriteCSV(strLogName)
                Case 2
                    WriteHTM(strLogName)
                Case 3
                    WriteTXT(strLogName)
                Case 4
                    WriteXML(strLogName)
            End Select
            WUStatusBar.Text = "Status: "
        End If
        ' The data file is rewritten after every round, so recorded results are kept even if the
        ' program does not close normally.
        dsWUData.WriteXml(strDataPath & "\WUData.xml")
        WUStatusBar.Text = "Status: Monitoring Sites"
        If dlgTesting.Visible = True Then dlgTesting.Close()
        dlgTesting.Dispose()
        dgSiteView.Invalidate()
        dgResultView.Invalidate()
        ' Restarting resets the countdown to the full interval, so the next round follows this one
        ' by one whole interval.
        IntervalTimerStart()
    End Sub
    ''' <summary>
    ''' Sets the countdown from the interval in milliseconds (600000 gives 600 seconds) and starts
    ''' both timers, keeping them in step.
    ''' </summary>
    Private Sub IntervalTimerStart()
        m_ElapsedSeconds = (IntervalTimer.Interval / 1000)
        StatusTimer.Start()
        IntervalTimer.Start()
    End Sub
    ''' <summary>
    ''' Stops both timers together; every pause or check round goes through here.
    ''' </summary>
    Private Sub IntervalTimerStop()
        StatusTimer.Stop()
        IntervalTimer.Stop()
    End Sub
    ''' <summary>
    ''' The registration reminder restores the window, pauses monitoring and stops itself so no
    ''' second dialog can open while this one is modal.
    ''' </summary>
    Private Sub RegistrationTimer_Elapsed(ByVal sender As Object, _
            ByVal e As System.Timers.ElapsedEventArgs) Handles RegistrationTimer.Elapsed
        ShowMainWin(Nothing, Nothing)
        mnuMonitorPause_Click(Nothing, Nothing)
        RegistrationTimer.Stop()

        Dim dlgRegister As New RegistrationDialog
        dlgRegister.Owner = Me

        Dim MyLocation As Point
        MyLocation.X = Me.Location.X + CInt((Me.Width - dlgRegister.Width) / 2)
        MyLocation.Y = Me.Location.Y + CInt((Me.Height - dlgRegister.Height) / 2)
        dlgRegister.Location = MyLocation

        dlgRegister.ShowDialog(Me)

        ' A code the dialog accepts is stored for the check in LoadUserSettings.
        If dlgRegister.IsValidCode Then
            RegistrationTimer.Stop()
            AppRegistration.SetKey("Registration", dlgRegister.RegistrationCode.ToString)
        Else
            RegistrationTimer.Start()
        End If
        RegistrationTimer.Start()
        dlgRegister.Dispose()
    End Sub

    ''' <summary>
    ''' Counts down one second per tick and shows the time left on the status bar.
    ''' </summary>
    Private Sub StatusTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles StatusTimer.Tick
        Dim srNextCheck As String
        Dim srStartSec As Integer
        Dim srNextCheckHrs As Integer
        Dim srNextCheckMin As Integer
        m_ElapsedSeconds -= 1
        ' Below zero the check round runs directly from here, and because it restarts both timers
        ' the countdown is reset.
        If m_ElapsedSeconds < 0 Then
            IntervalTimer_Elapsed(Nothing, Nothing)
            Exit Sub
        End If
        srStartSec = CInt(m_ElapsedSeconds)

        'Calculate HH:MM:SS Format on Status Bar
        srNextCheckHrs = CInt(Int(srStartSec / 3600))
        ' Splits the seconds into hours, minutes and seconds. For 3725: 1 hour leaves 125, 2
        ' minutes leave 5 seconds, and the text becomes "01:02:05".
        srStartSec = srStartSec - (srNextCheckHrs * 3600)
        srNextCheckMin = CInt(Int(srStartSec / 60))
        srStartSec = srStartSec - (srNextCheckMin * 60)
        ' Single-digit parts get a leading zero; hours above 99 are shown with all their digits.
        If srNextCheckHrs.ToString.Length = 1 Then srNextCheck = "0" & srNextCheckHrs.ToString Else srNextCheck = srNextCheckHrs.ToString
        If srNextCheckMin.ToString.Length = 1 Then srNextCheck = srNextCheck & ":0" & srNextCheckMin.ToString Else srNextCheck = srNextCheck & ":" & srNextCheckMin.ToString
        If srStartSec.ToString.Length = 1 Then srNextCheck = srNextCheck & ":0" & srStartSec.ToString Else srNextCheck = srNextCheck & ":" & srStartSec.ToString

        WUStatusBar.Text = "Monitoring Sites (Next Check " & srNextCheck & ")"
    End Sub
#End Region

#Region "File Sub Routines"
    ''' <summary>
    ''' Writes every result in view order, so the file follows the grid's current sort, as quoted
    ''' comma-separated lines with a header row.
    ''' </summary>
    Private Sub WriteCSV(ByVal LogName As String)
        Dim Results As DataRowView
        Dim ResultsAsString As New StringBuilder
        ResultsAsString.Append("""Site Name"",""URL"",""Request Time"",""Status"",""Response""," & vbCrLf)
        For Each Results In dvResults
            With Results.Row
                ResultsAsString.Append("""" & _
                    .Item("SiteName").ToString & """" & "," & _
                    """" & .Item("SiteURL").ToString & """" & "," & _
                    """" & .Item("ReqTime").ToString & """" & "," & _
                    """" & .Item("Status").ToString & """" & "," & _
                    """" & .Item("Response").ToString & """" & vbCr & vbLf)
            End With
        Next
        Try
            ' False overwrites an existing file. ASCII encoding replaces any character outside
            ' ASCII with "?".
            Dim txtWriter As New StreamWriter(LogName & ".csv", False, System.Text.Encoding.ASCII)
            txtWriter.Write(ResultsAsString.ToString)
            txtWriter.Close()
        Catch
            MessageBox.Show("An error occurred while attempting to write the file." & vbCrLf & _
                "Please make sure you have the appropriate permission to write the file or that" & _
                " the file is not opened with another application.", "File Write Error", _
                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Appends a single failure row to the error log, in the format chosen by m_intErrLogExt, at
    ''' the base name m_strErrLogFile plus its extension.
    ''' </summary>
    Private Sub WriteError(ByVal Result As DataRowView)
        Dim ResultsAsString As String = ""
        Dim strExt As String = ""
        ' Format 1 writes quoted CSV, and every other value writes tab-separated text; both end
        ' each line with a trailing separator.
        Select Case m_intErrLogExt
            Case 1
                ResultsAsString = ResultsAsString & """" & _
                    Result.Item("SiteName").ToString & """" & "," & _
                    """" & Result.Item("SiteURL").ToString & """" & "," & _
                    """" & Result.Item("ReqTime").ToString & """" & "," & _
                    """" & Result.Item("Status").ToString & """" & "," & _
                    """" & Result.Item("Response").ToString & """" & "," & vbCr & vbLf
                strExt = ".csv"
            Case Else
                ResultsAsString = ResultsAsString & Result.Item("SiteName").ToString & vbTab & _
                    Result.Item("SiteURL").ToString & vbTab & _
                    Result.Item("ReqTime").ToString & vbTab & _
                    Result.Item("Status").ToString & vbTab & _
                    Result.Item("Response").ToString & vbTab & vbCr & vbLf
                strExt = ".txt"
        End Select
        Try
            ' True appends, so the log grows across rounds and runs; the file is created when it
            ' does not exist.
            Dim errWriter As New StreamWriter(m_strErrLogFile & strExt, True, System.Text.Encoding.ASCII)
            errWriter.Write(ResultsAsString)
            errWriter.Close()
        Catch
            MessageBox.Show("An error occurred while attempting to write the file." & vbCrLf & _
                "Please make sure you have the appropriate permission to write the file or that" & _
                " the file is not opened with another application.", "File Write Error", _
                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Builds an HTML report of the results in view order, marking the column the view is sorted on
    ''' in its header.
    ''' </summary>
    Private Sub WriteHTM(ByVal LogName As String)
        Dim Results As DataRowView
        Dim ResultsAsString As New StringBuilder
        ' The stylesheet is linked by a relative name, so it is looked up beside the saved report.
        ResultsAsString.Append("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & _
            "<html>" & vbCrLf & _
            vbTab & "<head>" & vbCrLf & _
            vbTab & vbTab & "<title>eldalia Monitor Results Report</title>" & vbCrLf & _
            vbTab & vbTab & "<meta name='GENERATOR' content='eldalia Monitor - eldalia Data Systems LLC'>" & vbCrLf & _
            vbTab & vbTab & "<link rel='stylesheet' type='text/css' href='NORBEDORMon.css'>" & vbCrLf & _
            vbTab & "</head>" & vbCrLf & _
            vbTab & "<body class='NORBEDORBody'>" & vbCrLf & _
            vbTab & vbTab & "<div class='TFFheading'>eldalia Monitor - Results Report</div>" & vbCrLf & _
            vbTab & vbTab & "<div class='NORBEDORTablePosition'>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<table class='NORBEDORTable' id='Table1'>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<tr class='NORBEDORHeaderRow'>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Site Name ")
        ' A marker appears only when Sort holds exactly the bracketed form, such as "[SiteName]"
        ' for ">>" or "[SiteName] DESC" for "<<". A plain value like the default "ReqTime DESC"
        ' produces no marker.
        If dvResults.Sort = "[SiteName]" Then
            ResultsAsString.Append(">>")
        Else
            If dvResults.Sort = "[SiteName] DESC" Then
                ResultsAsString.Append("<<")
            End If
        End If
        ResultsAsString.Append("</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td>URL ")
        If dvResults.Sort = "[SiteURL]" Then
            ResultsAsString.Append(">>")
        Else
            If dvResults.Sort = "[SiteURL] DESC" Then
                ResultsAsString.Append("<<")
            End If
        End If
        ResultsAsString.Append("</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Request Time ")
        If dvResults.Sort = "[ReqTime]" Then
            ResultsAsString.Append(">>")
        Else
            If dvResults.Sort = "[ReqTime] DESC" Then
                ResultsAsString.Append("<<")
            End If
        End If
        ResultsAsString.Append("</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Status ")
        If dvResults.Sort = "[Status]" Then
            ResultsAsString.Append(">>")
        Else
            If dvResults.Sort = "[Status] DESC" Then
                ResultsAsString.Append("<<")
            End If
        End If
        ResultsAsString.Append("</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Response ")
        If dvResults.Sort = "[Response]" Then
            ResultsAsString.Append(">>")
        Else
            If dvResults.Sort = "[Response] DESC" Then
                ResultsAsString.Append("<<")
            End If
        End If
        ResultsAsString.Append("</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf)


        ' The first data row uses the even-row class, and the classes then alternate.
        Dim bEvenRow As Boolean = True
        For Each Results In dvResults
            With Results.Row
                If bEvenRow Then
                    ResultsAsString.Append(vbTab & vbTab & vbTab & vbTab & "<tr class='NORBEDOREvenRow' valign='top'>" & vbCrLf)
                    bEvenRow = False
                Else
                    ResultsAsString.Append(vbTab & vbTab & vbTab & vbTab & "<tr class='NORBEDOROddRow' valign='top'>" & vbCrLf)
                    bEvenRow = True
                End If
                ResultsAsString.Append(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & _
                    .Item("SiteName").ToString & "</TD>" & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & _
                    .Item("SiteURL").ToString & "</TD>" & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & _
                    .Item("ReqTime").ToString & "</TD>" & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & _
                    .Item("Status").ToString & "</TD>" & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & _
                    .Item("Response").ToString & "</TD>" & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf)
            End With
        Next
        ResultsAsString.Append(vbTab & vbTab & vbTab & "</table>" & vbCrLf & _
            vbTab & vbTab & "</div>" & vbCrLf & _
            vbTab & "</body>" & vbCrLf & _
            "</html>")
        Try
            ' Write receives the StringBuilder itself, and its ToString text is what gets written;
            ' ASCII encoding and overwriting match WriteCSV.
            Dim htmlWriter As New StreamWriter(LogName & ".htm", False, System.Text.Encoding.ASCII)
            htmlWriter.Write(ResultsAsString)
            htmlWriter.Close()
        Catch
            MessageBox.Show("An error occurred while attempting to write the file." & vbCrLf & _
                "Please make sure you have the appropriate permission to write the file or that the" & _
                " file is not opened with another application.", "File Write Error", _
                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    Private Sub WriteTXT(ByVal LogName As String)
        Dim Results As DataRowView
        Dim ResultsAsString As New StringBuilder
        ResultsAsString.Append("Site Name" & vbTab & _
            "URL" & vbTab & _
            "Request Time" & vbTab & _
            "Status" & vbTab & _
            "Response" & vbTab & vbCr & vbLf)
        For Each Results In dvResults
            With Results.Row
                ResultsAsString.Append(.Item("SiteName").ToString & vbTab & _
                    .Item("SiteURL").ToString & vbTab & _
                    .Item("ReqTime").ToString & vbTab & _
                    .Item("Status").ToString & vbTab & _
                    .Item("Response").ToString & vbCr & vbLf)
            End With
        Next
        Try
            Dim txtWriter As New StreamWriter(LogName & ".txt", False, System.Text.Encoding.ASCII)
            txtWriter.Write(ResultsAsString.ToString)
            txtWriter.Close()
        Catch
            MessageBox.Show("An error occurred while attempting to write the file." & vbCrLf & _
                "Please make sure you have the appropriate permission to write the file or that" & _
                " the file is not opened with another application.", "File Write Error", _
                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the results as an XML file that includes its schema, in the view's sort order.
    ''' </summary>
    Private Sub WriteXML(ByVal LogName As String)
        Dim Results As DataRowView
        Dim dsResults As New DataSet
        ' Clone copies the table's columns and constraints but none of its rows.
        dsResults.Tables.Add(dsWUData.Tables(1).Clone)
        For Each Results In dvResults
            ' Each row's values are copied in view order, so the file follows the grid's current
            ' sort.
            dsResults.Tables(0).Rows.Add(Results.Row.ItemArray)
        Next
        Try
            ' WriteSchema embeds the table definition, so the file can be read back into a DataSet
            ' with the same column types.
            dsResults.WriteXml(LogName & ".xml", XmlWriteMode.WriteSchema)
        Catch
            MessageBox.Show("An error occurred while attempting to write the file." & vbCrLf & _
                "Please make sure you have the appropriate permission to write the file or that" & _
                " the file is not opened with another application.", "File Write Error", _
                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
#End Region

#Region "Mail Sub Routines"
    ''' <summary>
    ''' Sends one alert mail with the stored settings. The second parameter receives the site name
    ''' from both callers and appears in the subject and the body.
    ''' </summary>
    Private Sub SendErrMail(ByVal strErrMessage As String, ByVal strAddress As String)
        Dim strMailReturn As String
        Dim newMailer As New NORBEDOR_SendMail
        Dim MyLocation As Point
        With newMailer
            .Server = m_strMailServer
            .MailFrom = m_strMailFrom
            .SendTo = m_strMailTo
            .CC = " "
            .BCC = " "
            ' Timeout, port and POP port are stored as strings and converted here. An empty or
            ' non-numeric timeout or port makes the conversion throw before any mail is sent; an
            ' empty POP port, as in the mail dialog's test, leaves the mailer's default.
            .TimeOut = CDbl(m_strMailTimeout)
            .Port = CInt(m_strMailPort)
            .AuthenticationType = CShort(m_intMailAuthorizationType)
            .Username = m_strMailUserName
            .Password = m_strMailPassword
            .POPServer = m_strMailPOPServer
            If m_strMailPOPPort <> "" Then .POPPort = CInt(m_strMailPOPPort)
            ' The message is built both as plain text and as HTML, each holding the error text and
            ' the local time of sending.
            .MessageSubject = "Website error - '" & strAddress & "'."
            .MessageText = "Website error on " & strAddress & "." & vbCrLf & vbCrLf & _
                    "The following error was returned:" & vbCrLf & strErrMessage & vbCrLf & vbCrLf & _
                    "The error occurred: " & FormatDateTime(Now)
            .MessageHTML = "<h3>An error occurred with web address """ & strAddress & """.</h3>" & vbCrLf & _
                    "<table align=""left"" border=""0"" cellpadding=""5""" & vbCrLf & _
                    "cellspacing=""0"">" & vbCrLf & _
                    "   <tr>" & vbCrLf & "       <td align=""right"">The following error was returned:" & vbCrLf & _
                    "       </td>" & vbCrLf & _
                    "       <td align=""left"">" & vbCrLf & strErrMessage & vbCrLf & _
                    "       </td>" & vbCrLf & _
                    "   </tr>" & vbCrLf & _
                    "   <tr>" & vbCrLf & "       <td align=""right"">The error occurred:</td>" & vbCrLf & _
                    "       <td align=""left"">" & FormatDateTime(Now) & "</td>" & vbCrLf & _
                    "   </tr>" & vbCrLf & "</table>" & vbCrLf
        End With
        ' A False return means the mail failed, and strMailReturn then holds the text shown to the
        ' user.
        If Not newMailer.SendEMail(strMailReturn) Then
            'Inform the user that there was a problem sending the mail message. Closing the
            'dialog disposes it, so a new one takes its place.
            If dlgMailError.IsDisposed Then dlgMailError = New ErrorDialog
            ' Only one error dialog is shown at a time; failures reported while it is open are not
            ' displayed.
            If Not dlgMailError.Visible Then
                dlgMailError.Message = "An error was detected while sending the Email Alert:" & vbCrLf & _
                    strMailReturn
                dlgMailError.Owner = Me
                MyLocation.X = Me.Location.X + CInt((Me.Width - dlgMailError.Width) / 2)
                MyLocation.Y = Me.Location.Y + CInt((Me.Height - dlgMailError.Height) / 2)
                dlgMailError.Location = MyLocation
                ' Show is modeless, so the check round goes on while the message is open.
                dlgMailError.Show()
            End If
        End If
        newMailer = Nothing
    End Sub
#End Region

#Region "Sound Sub Routines"
    ''' <summary>
    ''' A new Sound object plays the stored file on each failure; the callers check the file name
    ''' first.
    ''' </summary>
    Private Sub PlaySound()
        Dim SoundEngine As New Sound
        SoundEngine.PlaySoundFile(m_strSoundFile)
    End Sub

#End Region

#Region "Save User Settings"
    ''' <summary>
    ''' Writes the form state back to the registry on close; it is the counterpart of
    ''' LoadUserSettings.
    ''' </summary>
    Private Sub SaveUserSettings()
        ' Save values to registry
        RegFunctions.SetKey("OpenResults", mnuViewResults.Checked.ToString)
        ' Sort is stored exactly as the view reports it, and LoadUserSettings sets it back
        ' unchanged.
        RegFunctions.SetKey("SiteSort", dvSites.Sort)
        RegFunctions.SetKey("ResultSort", dvResults.Sort)
        RegFunctions.SetKey("TimerEnabled", mnuMonitorStart.Checked.ToString)
        RegFunctions.SetKey("AutoSave", m_bAutoSaveEnabled.ToString)
        RegFunctions.SetKey("WindowOrigX", m_intNormalOrigX)
        RegFunctions.SetKey("WindowOrigY", m_intNormalOrigY)
        RegFunctions.SetKey("WindowHeight", m_intNormalHeight)
        RegFunctions.SetKey("WindowWidth", m_intNormalWidth)
        ' Only the widths of the non-filling columns are stored; the last column of each grid is
        ' always recomputed by its Layout handler.
        RegFunctions.SetKey("SitesCol0Width", dgSiteView.TableStyles.Item(0).GridColumnStyles.Item(0).Width)
        RegFunctions.SetKey("SitesCol1Width", dgSiteView.TableStyles.Item(0).GridColumnStyles.Item(1).Width)
        RegFunctions.SetKey("SitesCol2Width", dgSiteView.TableStyles.Item(0).GridColumnStyles.Item(2).Width)
        RegFunctions.SetKey("ResultsCol0Width", dgResultView.TableStyles.Item(0).GridColumnStyles.Item(0).Width)
        RegFunctions.SetKey("ResultsCol1Width", dgResultView.TableStyles.Item(0).GridColumnStyles.Item(1).Width)
        RegFunctions.SetKey("ResultsCol2Width", dgResultView.TableStyles.Item(0).GridColumnStyles.Item(2).Width)
        RegFunctions.SetKey("ResultsCol3Width", dgResultView.TableStyles.Item(0).GridColumnStyles.Item(3).Width)
    End Sub
#End Region

End Class
