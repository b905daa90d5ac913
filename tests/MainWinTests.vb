Imports GarviTec

''' <summary>Issue 3's jobs: sites, monitoring, results and saved settings.</summary>
Public Class MainWinTests

    <Fact>
    Public Sub StartCreatesTheDataFileAndShowsTheSites()
        ' The first start writes WUData.xml into the data folder, shows the site grid rather than
        ' the results, and begins with monitoring paused.
        Dim win As MainWin = Start()
        Assert.True(File.Exists(Path.Combine(DataPath, "WUData.xml")))
        Assert.True(win.dgSiteView.Visible)
        Assert.False(win.dgResultView.Visible)
        Assert.True(win.mnuMonitorPause.Checked)
        win.mnuFileExit.PerformClick()
    End Sub

    <Fact>
    Public Sub ExitSavesDataAndSettingsThatTheNextStartRestores()
        ' An interval of an hour keeps any pass from running while the test changes the window.
        Dim win As MainWin = Start("Interval", "3600000")
        AddSite(win, "Local", "http://127.0.0.1/")
        win.mnuViewResults.PerformClick()
        win.mnuMonitorStart.PerformClick()
        ' The column width, both sort orders, the results view, the started monitor and auto-save
        ' are all changed here. Each must come back after the restart.
        win.dgSiteView.TableStyles(0).GridColumnStyles(0).Width = 123
        CType(win.dgSiteView.DataSource, DataView).Sort = "SiteURL DESC"
        CType(win.dgResultView.DataSource, DataView).Sort = "Status"
        Answer(Sub() win.mnuFileAutoSave.PerformClick(), SaveAs(Path.Combine(DataPath, "auto"), 1))
        win.Bounds = New Rectangle(40, 50, 600, 400)
        ' The tray menu's third item ends the program. The restart below finds everything
        ' restored, so this path saves data and settings just as File > Exit does.
        win.SysTrayIcon.ContextMenu.MenuItems(2).PerformClick()

        win = Restart()
        Assert.Equal("Local", win.dsWUData.Tables("Website").Rows(0)("SiteName"))
        Assert.True(win.dgResultView.Visible)
        Assert.True(win.mnuMonitorStart.Checked)
        Assert.True(win.mnuFileAutoSave.Checked)
        Assert.Equal("SiteURL DESC", CType(win.dgSiteView.DataSource, DataView).Sort)
        Assert.Equal("Status", CType(win.dgResultView.DataSource, DataView).Sort)
        Assert.Equal(123, win.dgSiteView.TableStyles(0).GridColumnStyles(0).Width)
        Assert.Equal(New Size(600, 400), win.Size)
        Dim y As Integer
        ' The window origin is checked in the registry through the Integer overload. The 50 comes
        ' from the top of the bounds set before exit.
        RegFunctions.GetKey("WindowOrigY", y)
        Assert.Equal(50, y)
        win.mnuFileExit.PerformClick()
    End Sub

    <Fact>
    Public Sub AddSiteAddsTheTrimmedSiteAndRefusesBadOrRepeatedOnes()
        Dim win As MainWin = Start()
        AddSite(win, "First", "http://first.example/")
        ' Builds an answer that types a name and an address into the add dialog and presses OK.
        Dim fill As Func(Of String, String, Action(Of Form)) =
            Function(name, url) Sub(f)
                                    CType(f, SiteAdd).txtbxSiteName.Text = name
                                    CType(f, SiteAdd).txtbxSiteURL.Text = url
                                    CType(f, SiteAdd).btnOK.PerformClick()
                                End Sub
        ' Each refusal is expected in order. The ftp scheme and an https address with no host are
        ' invalid. Name and address matches ignore case and surrounding spaces. The last try is
        ' accepted.
        Answer(Sub() win.mnuEditAdd.PerformClick(),
               fill("Second", "ftp://second.example/"), Box("Invalid Site Address"),
               fill("Second", "https://"), Box("Invalid Site Address"),
               fill(" FIRST ", "http://second.example/"), Box("Site Name Already Exists"),
               fill("Second", " http://FIRST.example/"), Box("Site Address Already Exists"),
               fill("  Second ", " http://second.example/ "))
        Dim sites As DataTable = win.dsWUData.Tables("Website")
        Assert.Equal(2, sites.Rows.Count)
        Assert.Equal("Second", sites.Rows(1)("SiteName"))
        ' Both the name and the address are stored trimmed.
        Assert.Equal("http://second.example/", sites.Rows(1)("SiteURL"))
        win.Close()
    End Sub

    <Fact>
    Public Sub DeleteSiteKeepsDeletionsOnOkAndUndoesThemOnCancel()
        Dim win As MainWin = Start()
        AddSite(win, "B", "http://a.example/")
        AddSite(win, "A", "http://b.example/")
        ' Ticking the address box lists the sites by address; otherwise they are listed by name.
        ' Each listing sorts on its own field, so the first item is site A by name but site B's
        ' address by address. The string is the button to press, and an empty string closes the
        ' dialog instead.
        Dim delete As Func(Of Boolean, String, Action(Of Form)) =
            Function(byAddress, button) Sub(f)
                                            Dim dlg As SiteDelete = CType(f, SiteDelete)
                                            If byAddress Then Click(dlg.chkbxAddress)
                                            Assert.Equal(If(byAddress, "http://a.example/", "A"), dlg.lstbxSelect.GetItemText(dlg.lstbxSelect.Items(0)))
                                            dlg.lstbxSelect.SelectedIndex = 0
                                            dlg.btnDelete.PerformClick()
                                            If button = "" Then dlg.Close() Else Press(dlg, button)
                                        End Sub
        Answer(Sub() win.mnuEditDelete.PerformClick(), delete(False, "Cancel"))
        ' Cancel undoes the deletion made in the dialog.
        Assert.Equal(2, win.dsWUData.Tables("Website").Rows.Count)
        Answer(Sub() win.mnuEditDelete.PerformClick(), delete(True, "OK"))
        Dim sites As DataTable = win.dsWUData.Tables("Website")
        Assert.Equal(1, sites.Rows.Count)
        Assert.Equal("A", sites.Rows(0)("SiteName"))
        Answer(Sub() win.mnuEditDelete.PerformClick(), delete(False, ""))
        ' Closing the dialog without a button also undoes the deletion, just as Cancel does.
        Assert.Equal(1, sites.Rows.Count)
        win.Close()
    End Sub

    <Fact>
    Public Sub ClearResultsAsksFirstAndClearLastErrorResetsTheSites()
        Dim site As New WebSite
        Dim win As MainWin = Start("Interval", "300")
        AddSite(win, "Missing", site.Url & "missing")
        Dim results As DataTable = RunPass(win, 1)
        Dim sites As DataTable = win.dsWUData.Tables("Website")
        ' The missing page fails the pass, which marks the site's LastStatus as Failure.
        Assert.Equal("Failure", sites.Rows(0)("LastStatus"))

        win.mnuEditClearErrors.PerformClick()
        ' Clear Last Error resets both LastStatus and LastFailure to empty strings and asks
        ' nothing.
        Assert.Equal("", sites.Rows(0)("LastStatus"))
        Assert.Equal("", sites.Rows(0)("LastFailure"))

        Answer(Sub() win.mnuEditClearResults.PerformClick(), Box("Delete Confirmation", "No"))
        ' Answering No to the confirmation leaves the results in place.
        Assert.NotEqual(0, results.Rows.Count)
        Answer(Sub() win.mnuEditClearResults.PerformClick(), Box("Delete Confirmation", "Yes"))
        Assert.Equal(0, results.Rows.Count)
        ' Answering Yes empties both the table and the grid's view of it.
        Assert.Equal(0, CType(win.dgResultView.DataSource, DataView).Count)
        win.Close()
    End Sub

    <Fact>
    Public Sub TimerTakesOneToFourteenFortyMinutesAndSavesTheInterval()
        Dim win As MainWin = Start()
        win.mnuMonitorStart.PerformClick()
        Dim enter As Func(Of String, Action(Of Form)) =
            Function(text) Sub(f)
                               CType(f, TimerDialog).txtbxInterval.Text = text
                               CType(f, TimerDialog).btnOK.PerformClick()
                           End Sub
        ' The dialog shows the interval in minutes, 10 here. Text that is not a number and 1441
        ' are both refused with "Interval Error". 2 minutes is accepted, stored as 120000 ms and
        ' applied to the timer.
        Answer(Sub() win.mnuEditTimer.PerformClick(),
               Sub(f)
                   Assert.Equal("10", CType(f, TimerDialog).txtbxInterval.Text)
                   enter("ten")(f)
               End Sub, Box("Interval Error"),
               enter("1441"), Box("Interval Error"),
               enter("2"))
        Dim saved As String = ""
        RegFunctions.GetKey("Interval", saved)
        Assert.Equal("120000", saved)
        Assert.Equal(120000.0, win.IntervalTimer.Interval)
        ' With monitoring started, the countdown begins at 00:02:00, so within a few seconds it
        ' reads 00:01:5x.
        WaitFor(Function() win.WUStatusBar.Text.StartsWith("Monitoring Sites (Next Check 00:01:5"))
        win.Close()
    End Sub

    <Fact>
    Public Sub ViewSwitchesTheGridAndOffersResponseCodesOnlyWithResults()
        Dim win As MainWin = Start()
        win.mnuViewResults.PerformClick()
        ' The results view offers Common Response Codes, and switching back to sites hides it
        ' again.
        Assert.True(win.dgResultView.Visible And Not win.dgSiteView.Visible And win.mnuCommonResp.Visible)
        win.mnuViewSites.PerformClick()
        Assert.True(win.dgSiteView.Visible And Not win.dgResultView.Visible And Not win.mnuCommonResp.Visible)
        win.Close()
    End Sub

    <Fact>
    Public Sub APassRecordsEachSiteAndMarksFailures()
        Dim site As New WebSite
        Dim win As MainWin = Start("Interval", "300")
        AddSite(win, "Up", site.Url & "ok")
        AddSite(win, "Moved", site.Url & "moved")
        AddSite(win, "Missing", site.Url & "missing")
        ' FreePort gives a port that was free a moment ago, and nothing listens on it, so the
        ' connection fails.
        AddSite(win, "Down", "http://127.0.0.1:" & WebSite.FreePort() & "/")
        AddSite(win, "Blank", "")
        ' Only the four sites with an address are checked. The blank one gets no result row.
        Dim results As DataTable = RunPass(win, 4)
        ' Looks up the status of the first result row for the given site name.
        Dim status As Func(Of String, String) = Function(name) results.Select("SiteName = '" & name & "'")(0)("Status").ToString
        Assert.Equal("200", status("Up"))
        ' The 301 is recorded as it is, without following the redirect, and the site counts as a
        ' Failure.
        Assert.Equal("301", status("Moved"))
        Assert.Equal("404", status("Missing"))
        Assert.Equal("ConnectFailure", status("Down"))
        Assert.Empty(results.Select("SiteName = 'Blank'"))
        Dim sites As DataTable = win.dsWUData.Tables("Website")
        Assert.Equal("Success", sites.Select("SiteName = 'Up'")(0)("LastStatus"))
        Assert.Equal("Failure", sites.Select("SiteName = 'Moved'")(0)("LastStatus"))
        Assert.NotEqual("", sites.Select("SiteName = 'Down'")(0)("LastFailure").ToString)
        ' The pass also writes the results into WUData.xml.
        Assert.Contains("Missing", File.ReadAllText(Path.Combine(DataPath, "WUData.xml")))
        win.Close()
    End Sub

    <Fact>
    Public Sub SaveResultsWritesTheChosenFormatOrTheTypedExtension()
        Dim win As MainWin = Start()
        Dim results As DataTable = win.dsWUData.Tables("Results")
        results.Rows.Add("Old", #1/2/2020#, "404", "Not Found", "http://old.example/")
        results.Rows.Add("New", #1/3/2020#, "200", "OK", "http://new.example/")
        Dim name As String = Path.Combine(DataPath, "saved")
        ' Type 3 writes tab-separated text. Two rows give three lines, with the newer row on the
        ' second line. Each line begins with the name and then the URL, not in the table's column
        ' order.
        Answer(Sub() win.mnuFileSaveAs.PerformClick(), SaveAs(name, 3))
        Dim lines As String() = File.ReadAllLines(name & ".txt")
        Assert.Equal(3, lines.Length)
        Assert.StartsWith("New" & vbTab & "http://new.example/" & vbTab, lines(1))
        ' The typed .XML extension decides the format over the chosen type 1. An XML file appears,
        ' with the rows in stored order, and no .csv file is written.
        Answer(Sub() win.mnuFileSaveAs.PerformClick(), SaveAs(name & ".XML", 1))
        Dim copy As New DataSet
        copy.ReadXml(name & ".xml")
        Assert.Equal("Old", copy.Tables(0).Rows(1)("SiteName"))
        Assert.False(File.Exists(name & ".csv"))
        win.Close()
    End Sub

    <Fact>
    Public Sub AutoSaveRewritesItsFileAfterEachPassUntilTurnedOff()
        Dim site As New WebSite
        Dim win As MainWin = Start("Interval", "300")
        AddSite(win, "Up", site.Url & "ok")
        Dim name As String = Path.Combine(DataPath, "auto")
        ' Turning auto-save on first asks for the file. Here the .htm name makes the file HTML.
        Answer(Sub() win.mnuFileAutoSave.PerformClick(), SaveAs(name & ".htm", 1))
        Assert.True(win.mnuFileAutoSave.Checked)
        RunPass(win, 1)
        ' After one pass the file already holds the site's cell, with its tags written in mixed
        ' case.
        Assert.Contains("<td>Up</TD>", File.ReadAllText(name & ".htm"))
        win.mnuFileAutoSave.PerformClick()
        Assert.False(win.mnuFileAutoSave.Checked)
        File.Delete(name & ".htm")
        ' After auto-save is turned off, a pass no longer writes the deleted file.
        RunPass(win, 2)
        Assert.False(File.Exists(name & ".htm"))
        win.Close()
    End Sub

    <Fact>
    Public Sub TheStatusBarCountsDownToTheNextPass()
        ' 3725000 ms is 1 h 2 min 5 s, so in its first seconds the countdown reads 01:02:0x.
        Dim win As MainWin = Start("Interval", "3725000")
        win.mnuMonitorStart.PerformClick()
        WaitFor(Function() win.WUStatusBar.Text.StartsWith("Monitoring Sites (Next Check 01:02:0"))
        win.Close()
    End Sub

    <Fact>
    Public Sub MinimizingHidesTheWindowAndTheTrayMenuBringsItBack()
        Dim win As MainWin = Start()
        win.Size = New Size(500, 300)
        Application.DoEvents()
        ' Only a window manager minimizes a window; openbox runs the startup command once it is up.
        Dim ready As String = Path.Combine(DataPath, "wm-ready")
        ' Openbox runs the startup command only once it is up. Waiting for the file it touches
        ' keeps the window from being minimized before a window manager exists.
        Dim manager As Process = Process.Start("openbox", "--startup ""touch " & ready & """")
        Try
            WaitFor(Function() File.Exists(ready))
            win.WindowState = FormWindowState.Minimized
            WaitFor(Function() Not win.Visible)
            Assert.False(win.ShowInTaskbar)
            ' The first tray item restores the window to Normal, shown again at its earlier size.
            win.SysTrayIcon.ContextMenu.MenuItems(0).PerformClick()
            WaitFor(Function() win.Visible AndAlso win.WindowState = FormWindowState.Normal)
            Assert.Equal(New Size(500, 300), win.Size)
        Finally
            ' Killing openbox in Finally keeps it from outliving a failed assert.
            manager.Kill()
        End Try
        win.Close()
    End Sub

End Class
