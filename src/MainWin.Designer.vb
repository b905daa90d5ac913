Partial Class MainWin
    Inherits System.Windows.Forms.Form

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainWin))
        Me.WUStatusBar = New System.Windows.Forms.StatusBar()
        Me.IntervalTimer = New System.Timers.Timer()
        Me.WUMainMenu = New System.Windows.Forms.MainMenu()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuFileSaveAs = New System.Windows.Forms.MenuItem()
        Me.mnuFileAutoSave = New System.Windows.Forms.MenuItem()
        Me.mnuFileExit = New System.Windows.Forms.MenuItem()
        Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuEditAdd = New System.Windows.Forms.MenuItem()
        Me.mnuEditDelete = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuEditClearResults = New System.Windows.Forms.MenuItem()
        Me.mnuEditClearErrors = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuEditTimer = New System.Windows.Forms.MenuItem()
        Me.mnuView = New System.Windows.Forms.MenuItem()
        Me.mnuViewSites = New System.Windows.Forms.MenuItem()
        Me.mnuViewResults = New System.Windows.Forms.MenuItem()
        Me.mnuMonitor = New System.Windows.Forms.MenuItem()
        Me.mnuMonitorStart = New System.Windows.Forms.MenuItem()
        Me.mnuMonitorPause = New System.Windows.Forms.MenuItem()
        Me.mnuNotify = New System.Windows.Forms.MenuItem()
        Me.mnuNotifySound = New System.Windows.Forms.MenuItem()
        Me.mnuNotifyFile = New System.Windows.Forms.MenuItem()
        Me.mnuNotifyEmail = New System.Windows.Forms.MenuItem()
        Me.mnuCommonResp = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuHelpContents = New System.Windows.Forms.MenuItem()
        Me.mnuHelpRegistration = New System.Windows.Forms.MenuItem()
        Me.mnuHelpSupport = New System.Windows.Forms.MenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem()
        Me.dgSiteView = New System.Windows.Forms.DataGrid()
        Me.dsWUData = New System.Data.DataSet()
        Me.Website = New System.Data.DataTable()
        Me.SiteID = New System.Data.DataColumn()
        Me.SiteName = New System.Data.DataColumn()
        Me.SiteURL = New System.Data.DataColumn()
        Me.LastStatus = New System.Data.DataColumn()
        Me.LastFailure = New System.Data.DataColumn()
        Me.Results = New System.Data.DataTable()
        Me.ResultName = New System.Data.DataColumn()
        Me.ReqTime = New System.Data.DataColumn()
        Me.ResultStatus = New System.Data.DataColumn()
        Me.RespCode = New System.Data.DataColumn()
        Me.ResultURL = New System.Data.DataColumn()
        Me.dgResultView = New System.Windows.Forms.DataGrid()
        Me.SysTrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.RegistrationTimer = New System.Timers.Timer()
        Me.MonitorHelp = New System.Windows.Forms.HelpProvider()
        Me.StatusTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.IntervalTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgSiteView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsWUData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Website, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Results, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResultView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RegistrationTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WUStatusBar
        '
        Me.WUStatusBar.Location = New System.Drawing.Point(0, 451)
        Me.WUStatusBar.Name = "WUStatusBar"
        Me.WUStatusBar.Size = New System.Drawing.Size(642, 22)
        Me.WUStatusBar.TabIndex = 2
        Me.WUStatusBar.Text = "Status"
        '
        'IntervalTimer
        '
        Me.IntervalTimer.Enabled = True
        Me.IntervalTimer.Interval = 600000
        Me.IntervalTimer.SynchronizingObject = Me
        '
        'WUMainMenu
        '
        Me.WUMainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuMonitor, Me.mnuNotify, Me.mnuCommonResp, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileSaveAs, Me.mnuFileAutoSave, Me.mnuFileExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Index = 0
        Me.mnuFileSaveAs.Text = "&Save Results"
        '
        'mnuFileAutoSave
        '
        Me.mnuFileAutoSave.Index = 1
        Me.mnuFileAutoSave.Text = "&AutoSave"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 2
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditAdd, Me.mnuEditDelete, Me.MenuItem2, Me.mnuEditClearResults, Me.mnuEditClearErrors, Me.MenuItem1, Me.mnuEditTimer})
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditAdd
        '
        Me.mnuEditAdd.Index = 0
        Me.mnuEditAdd.Text = "&Add Site"
        '
        'mnuEditDelete
        '
        Me.mnuEditDelete.Index = 1
        Me.mnuEditDelete.Text = "&Delete Site"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "-"
        '
        'mnuEditClearResults
        '
        Me.mnuEditClearResults.Index = 3
        Me.mnuEditClearResults.Text = "Clear &Results"
        '
        'mnuEditClearErrors
        '
        Me.mnuEditClearErrors.Index = 4
        Me.mnuEditClearErrors.Text = "Clear &Last Error"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 5
        Me.MenuItem1.Text = "-"
        '
        'mnuEditTimer
        '
        Me.mnuEditTimer.Index = 6
        Me.mnuEditTimer.Text = "&Timer"
        '
        'mnuView
        '
        Me.mnuView.Index = 2
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewSites, Me.mnuViewResults})
        Me.mnuView.Text = "&View"
        '
        'mnuViewSites
        '
        Me.mnuViewSites.Index = 0
        Me.mnuViewSites.Text = "&Sites"
        '
        'mnuViewResults
        '
        Me.mnuViewResults.Index = 1
        Me.mnuViewResults.Text = "&Results"
        '
        'mnuMonitor
        '
        Me.mnuMonitor.Index = 3
        Me.mnuMonitor.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMonitorStart, Me.mnuMonitorPause})
        Me.mnuMonitor.Text = "&Monitor"
        '
        'mnuMonitorStart
        '
        Me.mnuMonitorStart.Index = 0
        Me.mnuMonitorStart.Text = "&Start"
        '
        'mnuMonitorPause
        '
        Me.mnuMonitorPause.Checked = True
        Me.mnuMonitorPause.Index = 1
        Me.mnuMonitorPause.Text = "&Pause"
        '
        'mnuNotify
        '
        Me.mnuNotify.Index = 4
        Me.mnuNotify.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNotifySound, Me.mnuNotifyFile, Me.mnuNotifyEmail})
        Me.mnuNotify.Text = "&Notify"
        '
        'mnuNotifySound
        '
        Me.mnuNotifySound.Index = 0
        Me.mnuNotifySound.Text = "&Sound"
        '
        'mnuNotifyFile
        '
        Me.mnuNotifyFile.Index = 1
        Me.mnuNotifyFile.Text = "&File"
        '
        'mnuNotifyEmail
        '
        Me.mnuNotifyEmail.Index = 2
        Me.mnuNotifyEmail.Text = "&Email"
        '
        'mnuCommonResp
        '
        Me.mnuCommonResp.Index = 5
        Me.mnuCommonResp.Text = "&Common Response Codes"
        Me.mnuCommonResp.Visible = False
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 6
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpContents, Me.mnuHelpRegistration, Me.mnuHelpSupport, Me.mnuHelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpContents
        '
        Me.mnuHelpContents.Index = 0
        Me.mnuHelpContents.Text = "&Contents"
        '
        'mnuHelpRegistration
        '
        Me.mnuHelpRegistration.Index = 1
        Me.mnuHelpRegistration.Text = "&Registration"
        '
        'mnuHelpSupport
        '
        Me.mnuHelpSupport.Index = 2
        Me.mnuHelpSupport.Text = "&Support"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Index = 3
        Me.mnuHelpAbout.Text = "&About"
        '
        'dgSiteView
        '
        Me.dgSiteView.AllowDrop = True
        Me.dgSiteView.AllowNavigation = False
        Me.dgSiteView.AlternatingBackColor = System.Drawing.Color.AliceBlue
        Me.dgSiteView.BackColor = System.Drawing.Color.White
        Me.dgSiteView.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgSiteView.CaptionBackColor = System.Drawing.Color.MidnightBlue
        Me.dgSiteView.CaptionForeColor = System.Drawing.Color.White
        Me.dgSiteView.DataMember = ""
        Me.dgSiteView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgSiteView.ForeColor = System.Drawing.Color.Black
        Me.dgSiteView.GridLineColor = System.Drawing.Color.Azure
        Me.dgSiteView.HeaderBackColor = System.Drawing.Color.Navy
        Me.dgSiteView.HeaderForeColor = System.Drawing.Color.White
        Me.MonitorHelp.SetHelpKeyword(Me.dgSiteView, "Site View")
        Me.MonitorHelp.SetHelpNavigator(Me.dgSiteView, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.dgSiteView.Location = New System.Drawing.Point(0, 0)
        Me.dgSiteView.Name = "dgSiteView"
        Me.dgSiteView.SelectionBackColor = System.Drawing.Color.MistyRose
        Me.dgSiteView.SelectionForeColor = System.Drawing.Color.Black
        Me.MonitorHelp.SetShowHelp(Me.dgSiteView, True)
        Me.dgSiteView.Size = New System.Drawing.Size(642, 451)
        Me.dgSiteView.TabIndex = 0
        Me.dgSiteView.TabStop = False
        Me.dgSiteView.Visible = False
        '
        'dsWUData
        '
        Me.dsWUData.DataSetName = "WUData"
        Me.dsWUData.Locale = New System.Globalization.CultureInfo("en-US")
        Me.dsWUData.Tables.AddRange(New System.Data.DataTable() {Me.Website, Me.Results})
        '
        'Website
        '
        Me.Website.Columns.AddRange(New System.Data.DataColumn() {Me.SiteID, Me.SiteName, Me.SiteURL, Me.LastStatus, Me.LastFailure})
        Me.Website.Constraints.AddRange(New System.Data.Constraint() {New System.Data.UniqueConstraint("Constraint1", New String() {"SiteID"}, True)})
        Me.Website.PrimaryKey = New System.Data.DataColumn() {Me.SiteID}
        Me.Website.TableName = "Website"
        '
        'SiteID
        '
        Me.SiteID.AllowDBNull = False
        Me.SiteID.AutoIncrement = True
        Me.SiteID.Caption = "Site ID"
        Me.SiteID.ColumnName = "SiteID"
        Me.SiteID.DataType = GetType(Integer)
        Me.SiteID.ReadOnly = True
        '
        'SiteName
        '
        Me.SiteName.AllowDBNull = False
        Me.SiteName.Caption = "Site Name"
        Me.SiteName.ColumnName = "SiteName"
        '
        'SiteURL
        '
        Me.SiteURL.AllowDBNull = False
        Me.SiteURL.Caption = "Site URL"
        Me.SiteURL.ColumnName = "SiteURL"
        '
        'LastStatus
        '
        Me.LastStatus.Caption = "Last Status"
        Me.LastStatus.ColumnName = "LastStatus"
        '
        'LastFailure
        '
        Me.LastFailure.Caption = "Last Failure"
        Me.LastFailure.ColumnName = "LastFailure"
        '
        'Results
        '
        Me.Results.Columns.AddRange(New System.Data.DataColumn() {Me.ResultName, Me.ReqTime, Me.ResultStatus, Me.RespCode, Me.ResultURL})
        Me.Results.TableName = "Results"
        '
        'ResultName
        '
        Me.ResultName.AllowDBNull = False
        Me.ResultName.Caption = "Site Name"
        Me.ResultName.ColumnName = "SiteName"
        '
        'ReqTime
        '
        Me.ReqTime.AllowDBNull = False
        Me.ReqTime.Caption = "Time of Requst"
        Me.ReqTime.ColumnName = "ReqTime"
        Me.ReqTime.DataType = GetType(Date)
        '
        'ResultStatus
        '
        Me.ResultStatus.AllowDBNull = False
        Me.ResultStatus.Caption = "Status"
        Me.ResultStatus.ColumnName = "Status"
        '
        'RespCode
        '
        Me.RespCode.AllowDBNull = False
        Me.RespCode.Caption = "Response"
        Me.RespCode.ColumnName = "Response"
        '
        'ResultURL
        '
        Me.ResultURL.Caption = "Site URL"
        Me.ResultURL.ColumnName = "SiteURL"
        '
        'dgResultView
        '
        Me.dgResultView.AlternatingBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.dgResultView.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.dgResultView.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgResultView.CaptionBackColor = System.Drawing.Color.MidnightBlue
        Me.dgResultView.CaptionForeColor = System.Drawing.Color.AliceBlue
        Me.dgResultView.DataMember = ""
        Me.dgResultView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgResultView.ForeColor = System.Drawing.Color.Black
        Me.dgResultView.GridLineColor = System.Drawing.Color.DeepSkyBlue
        Me.dgResultView.HeaderBackColor = System.Drawing.Color.LightCyan
        Me.dgResultView.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgResultView.HeaderForeColor = System.Drawing.Color.Black
        Me.MonitorHelp.SetHelpKeyword(Me.dgResultView, "Results")
        Me.MonitorHelp.SetHelpNavigator(Me.dgResultView, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.dgResultView.LinkColor = System.Drawing.SystemColors.ControlLight
        Me.dgResultView.Location = New System.Drawing.Point(0, 0)
        Me.dgResultView.Name = "dgResultView"
        Me.dgResultView.ReadOnly = True
        Me.dgResultView.SelectionBackColor = System.Drawing.Color.MistyRose
        Me.dgResultView.SelectionForeColor = System.Drawing.Color.Black
        Me.MonitorHelp.SetShowHelp(Me.dgResultView, True)
        Me.dgResultView.Size = New System.Drawing.Size(642, 451)
        Me.dgResultView.TabIndex = 0
        Me.dgResultView.TabStop = False
        Me.dgResultView.Visible = False
        '
        'SysTrayIcon
        '
        Me.SysTrayIcon.Text = "NotifyIcon1"
        Me.SysTrayIcon.Visible = True
        '
        'RegistrationTimer
        '
        Me.RegistrationTimer.Interval = 5400000
        Me.RegistrationTimer.SynchronizingObject = Me
        '
        'MonitorHelp
        '
        Me.MonitorHelp.HelpNamespace = "355Mon.chm"
        '
        'StatusTimer
        '
        Me.StatusTimer.Interval = 1000
        '
        'MainWin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(642, 473)
        Me.Controls.Add(Me.dgResultView)
        Me.Controls.Add(Me.dgSiteView)
        Me.Controls.Add(Me.WUStatusBar)
        Me.MonitorHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TableOfContents)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.WUMainMenu
        Me.Name = "MainWin"
        Me.MonitorHelp.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.Text = "eldalia Monitor DEMO"
        CType(Me.IntervalTimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgSiteView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsWUData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Website, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Results, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResultView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RegistrationTimer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dsWUData As System.Data.DataSet
    Friend WithEvents Website As System.Data.DataTable
    Friend WithEvents SiteID As System.Data.DataColumn
    Friend WithEvents SiteName As System.Data.DataColumn
    Friend WithEvents SiteURL As System.Data.DataColumn
    Friend WithEvents Results As System.Data.DataTable
    Friend WithEvents WUStatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents dgSiteView As System.Windows.Forms.DataGrid
    Friend WithEvents RespCode As System.Data.DataColumn
    Friend WithEvents ResultStatus As System.Data.DataColumn
    Friend WithEvents ReqTime As System.Data.DataColumn
    Friend WithEvents WUMainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mnuNotify As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNotifySound As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMonitor As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMonitorStart As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMonitorPause As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents IntervalTimer As System.Timers.Timer
    Friend WithEvents LastStatus As System.Data.DataColumn
    Friend WithEvents ResultName As System.Data.DataColumn
    Friend WithEvents LastFailure As System.Data.DataColumn
    Friend WithEvents mnuViewResults As System.Windows.Forms.MenuItem
    Friend WithEvents dgResultView As System.Windows.Forms.DataGrid
    Friend WithEvents mnuViewSites As System.Windows.Forms.MenuItem
    Friend WithEvents ResultURL As System.Data.DataColumn
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents SysTrayIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents RegistrationTimer As System.Timers.Timer
    Friend WithEvents mnuHelpRegistration As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpContents As System.Windows.Forms.MenuItem
    Friend WithEvents MonitorHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents mnuHelpSupport As System.Windows.Forms.MenuItem
    Friend WithEvents StatusTimer As System.Windows.Forms.Timer
    Friend WithEvents mnuEditAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditClearResults As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditClearErrors As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditTimer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNotifyFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNotifyEmail As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCommonResp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileAutoSave As System.Windows.Forms.MenuItem

End Class
