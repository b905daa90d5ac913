Imports GarviTec
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts MainWin as Main does, on fresh settings and data, and answers the modal dialogs that
''' the code under test opens.
''' </summary>
Module UI

    Public DataPath As String

    ''' <summary>
    ''' Clears the program's settings, points DataPath at a new folder, sets the given values
    ''' (name, value pairs), then shows MainWin so that its Load runs.
    ''' </summary>
    Public Function Start(ByVal ParamArray settings As String()) As MainWin
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\355Monitor", False)
        DataPath = Path.Combine(Path.GetTempPath(), "GarviTec.Tests", Path.GetRandomFileName())
        RegFunctions.SetKey("DataPath", DataPath)
        For i As Integer = 0 To settings.Length - 1 Step 2
            RegFunctions.SetKey(settings(i), settings(i + 1))
        Next
        Return Restart()
    End Function

    ''' <summary>Shows a new MainWin on the settings and data that are there now.</summary>
    Public Function Restart() As MainWin
        Dim win As New MainWin
        win.Show()
        Application.DoEvents()
        Return win
    End Function

    Public Sub AddSite(ByVal win As MainWin, ByVal name As String, ByVal url As String)
        Dim row As DataRow = win.dsWUData.Tables("Website").NewRow()
        row("SiteName") = name
        row("SiteURL") = url
        win.dsWUData.Tables("Website").Rows.Add(row)
    End Sub

    ''' <summary>Monitor > Start, then waits until the pass has given count results and pauses.</summary>
    Public Function RunPass(ByVal win As MainWin, ByVal count As Integer) As DataTable
        Dim results As DataTable = win.dsWUData.Tables("Results")
        win.mnuMonitorStart.PerformClick()
        WaitFor(Function() results.Rows.Count >= count)
        win.mnuMonitorPause.PerformClick()
        Return results
    End Function

    ''' <summary>
    ''' Runs body; meanwhile each step acts on the next new form that comes to the top (a
    ''' dialog, or a message box over it). Fails unless every step ran. Each step runs after the
    ''' tick, so that a message box it opens gets ticks of its own; a step that fails cancels its form.
    ''' </summary>
    Public Sub Answer(ByVal body As Action, ByVal ParamArray steps As Action(Of Form)())
        Dim done As Integer = 0
        Dim last As Form = Nothing
        Dim failure As Exception = Nothing
        Dim tick As New Timer With {.Interval = 150}
        AddHandler tick.Tick, Sub()
                                  Dim top As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                  If done < steps.Length AndAlso top IsNot last AndAlso Not TypeOf top Is MainWin AndAlso Not TypeOf top Is TestingDialog Then
                                      last = top
                                      done += 1
                                      Dim stepNow As Action(Of Form) = steps(done - 1)
                                      top.BeginInvoke(Sub()
                                                          Try
                                                              stepNow(top)
                                                          Catch ex As Exception
                                                              failure = If(failure, ex)
                                                              top.DialogResult = DialogResult.Cancel
                                                          End Try
                                                      End Sub)
                                  End If
                              End Sub
        tick.Start()
        body()
        tick.Dispose()
        If failure IsNot Nothing Then Throw New Exception("Step failed", failure)
        Assert.Equal(steps.Length, done)
    End Sub

    ''' <summary>A step that types a name into a save dialog, picks a file type and saves.</summary>
    Public Function SaveAs(ByVal name As String, ByVal filterIndex As Integer) As Action(Of Form)
        Return Sub(f)
                   Dim boxes As List(Of ComboBox) = f.Controls.OfType(Of ComboBox).ToList()
                   boxes(0).SelectedIndex = filterIndex - 1
                   boxes(1).Text = name
                   Press(f, "Save")
               End Sub
    End Function

    ''' <summary>A step that checks a message box's caption and presses its button.</summary>
    Public Function Box(ByVal caption As String, Optional ByVal button As String = "OK") As Action(Of Form)
        Return Sub(f)
                   Assert.Equal(caption, f.Text)
                   Press(f, button)
               End Sub
    End Function

    ''' <summary>Clicks a control that has no PerformClick, such as a check box.</summary>
    Public Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Public Sub Press(ByVal f As Form, ByVal text As String)
        For Each c As Control In f.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then
                CType(c, Button).PerformClick()
                Return
            End If
        Next
        Throw New Exception("No button " & text & " on " & f.Text)
    End Sub

    ''' <summary>Pumps the message loop until the condition holds, at most 30 seconds.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim limit As Date = Now.AddSeconds(30)
        While Not condition() AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(condition())
    End Sub

End Module
