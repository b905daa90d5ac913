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
        DataPath = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        RegFunctions.SetKey("DataPath", DataPath)
        For i As Integer = 0 To settings.Length - 1 Step 2
            RegFunctions.SetKey(settings(i), settings(i + 1))
        Next
        Dim win As New MainWin
        win.Show()
        Application.DoEvents()
        Return win
    End Function

    ''' <summary>
    ''' Runs body; meanwhile each step acts on the next new form that comes to the top (a
    ''' dialog, or a message box over it). Fails unless every step ran.
    ''' </summary>
    Public Sub Answer(ByVal body As Action, ByVal ParamArray steps As Action(Of Form)())
        Dim done As Integer = 0
        Dim last As Form = Nothing
        Dim tick As New Timer With {.Interval = 150}
        AddHandler tick.Tick, Sub()
                                  Dim top As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                  If done < steps.Length AndAlso top IsNot last AndAlso Not TypeOf top Is MainWin Then
                                      last = top
                                      done += 1
                                      steps(done - 1)(top)
                                  End If
                              End Sub
        tick.Start()
        body()
        tick.Dispose()
        Assert.Equal(steps.Length, done)
    End Sub

    ''' <summary>A step that checks a message box's caption and presses its button.</summary>
    Public Function Box(ByVal caption As String, Optional ByVal button As String = "OK") As Action(Of Form)
        Return Sub(f)
                   Assert.Equal(caption, f.Text)
                   Press(f, button)
               End Sub
    End Function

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
