' Plays the alarm and status wave files; a missing file plays nothing.
<Serializable()> Friend Class Sound
    Public Shared Sub PlayWaveFile(ByVal path As String)
        If Not IO.File.Exists(path) Then Return
        Using player As New Media.SoundPlayer(path)
            player.Play()
        End Using
    End Sub
End Class
