''' <summary>
''' Plays the alert sound that MainWin.PlaySound asks for when a site fails and sound is enabled.
''' </summary>
Public Class Sound

    ''' <summary>
    ''' Plays the WAV file on a background thread, so the check pass goes on while it sounds.
    ''' </summary>
    Public Sub PlaySoundFile(ByVal SoundFile As String)
        Dim Player As New System.Media.SoundPlayer(SoundFile)
        Player.Play()
    End Sub

End Class
