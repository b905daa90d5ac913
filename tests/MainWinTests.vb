Imports GarviTec

Public Class MainWinTests

    <Fact>
    Public Sub StartCreatesTheDataFileAndShowsTheSites()
        Dim win As MainWin = Start()
        Assert.True(File.Exists(Path.Combine(DataPath, "WUData.xml")))
        Assert.True(win.dgSiteView.Visible)
        Assert.False(win.dgResultView.Visible)
        win.mnuFileExit.PerformClick()
    End Sub

End Class
