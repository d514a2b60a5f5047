''' <summary>
''' Plays WAV files through one SoundPlayer shared by all instances. Each call to PlaySound stops
''' the sound still playing before it starts the next one, and a name of Nothing only stops it.
''' Play(String) sets the async bit, so it returns while the sound plays. Play(eSounds) appends a
''' fixed file name directly to the application directory, with no separator added between them.
''' Load or play errors make PlaySound return 0 and are not reported further.
''' </summary>
Public Class clsSound
    ' Dieser Code spielt WAV-Dateien ab.

    Private Shared myPlayer As System.Media.SoundPlayer

    ''' <summary>
    ''' Plays a WAV file, returning at once when flags hold SND_ASYNC; Nothing stops the sound
    ''' playing. Returns 0 when the file cannot be played.
    ''' </summary>
    Friend Shared Function PlaySound(ByVal name As String, ByVal hmod As Integer, ByVal flags As Integer) As Integer
        Try
            If myPlayer IsNot Nothing Then myPlayer.Stop()
            If name Is Nothing Then Return 1
            myPlayer = New System.Media.SoundPlayer(name)
            If (flags And SND_ASYNC) <> 0 Then myPlayer.Play() Else myPlayer.PlaySync()
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    'Verschiedene Konstanten
    Private Const SND_SYNC As Byte = &H0S
    Private Const SND_ASYNC As Byte = &H1S
    Private Const SND_FILENAME As Integer = &H20000
    Private Const SND_RESOURCE As Integer = &H40004
    Private Const SND_PURGE As Byte = &H40S

    Public Enum eSounds
        Hinweis = 0
        Warnung = 1
        Fehler = 2
    End Enum
    Overloads Sub StopSound()
        PlaySound(Nothing, SND_PURGE, SND_SYNC)
    End Sub
    Overloads Sub Play(ByVal Soundfile As String)
        Try

            PlaySound(Soundfile, SND_SYNC, SND_FILENAME Or SND_ASYNC)

        Catch ex As Exception

        End Try
    End Sub
    Overloads Sub Play(ByVal Sound As eSounds)
        Dim SoundFile As String = ""
        Select Case Sound
            Case eSounds.Hinweis
                SoundFile = "Hinweis.wav"
            Case eSounds.Warnung
                SoundFile = "warnung.wav"
            Case eSounds.Fehler
                SoundFile = "Fehler.wav"
        End Select
        SoundFile = KonfigLokal.Anwendungsverzeichnis & SoundFile
        Play(SoundFile)

    End Sub

End Class  ' clsSound
