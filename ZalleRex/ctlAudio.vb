' User control with play and stop buttons that plays a sound file through a clsSound player;
' setting the file through the default property can also start playback immediately.
Imports System.Math

Public Class ctlAudio
    Inherits System.Windows.Forms.UserControl

    Private myPlayer As New clsSound
    Private mySoundfile As String


    Private Sub cmdPlaySound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlaySound.Click
        ' abspielen der zugewiesenen Datei
        myPlayer.Play(mySoundfile)

    End Sub
    ''' <summary>
    ''' Parameterized default property: ctl(True) = path stores and plays the file, ctl(False) =
    ''' path only stores it, and the argument is ignored on read.
    ''' </summary>
    Default Public Property Soundfile(ByVal autoplay As Boolean) As String
        Get
            Return mySoundfile
        End Get
        Set(ByVal Value As String)
            mySoundfile = Value
            If autoplay Then
                myPlayer.Play(Value)
            End If
        End Set
    End Property

    Public Sub StopSound()
        myPlayer.StopSound()
    End Sub


    Private Sub cmdStopSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStopSound.Click
        myPlayer.StopSound()
    End Sub
End Class
