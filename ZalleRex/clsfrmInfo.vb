' Shows an info dialog that closes when OK is clicked or on the first timer tick. On load, the
' localizer for the form's namespace captions only the show-again checkbox.
Option Explicit On 

Public Class clsfrmInfo
    Inherits System.Windows.Forms.Form

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub ctlTimer_Tick( _
                    ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) _
                    Handles ctlTimer.Tick
        Me.Close()
    End Sub

    Private Sub clsfrmInfo_Load( _
                            ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
                            Handles MyBase.Load
        Dim lclLocalizer As clsLocalizer = GetLocalizer(Me.GetType.Namespace)
        SetControlsBeschriftung(Me.ctlShowMessageagain, lclLocalizer, "")
    End Sub

End Class
