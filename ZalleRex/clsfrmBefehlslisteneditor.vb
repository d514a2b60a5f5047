' Shows the edited object in CtlBefehlsliste and takes it back from there. The Funktion tab is
' removed for every user, and the Full tab is removed for users who are not admin.
Imports ZalleRex.Interfaces
Public Class clsfrmBefehlslisteneditor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Overrides Sub ShowProperties()
        For Each page As TabPage In Me.ctlMainRegister.TabPages
            If page.Name = "Funktion" Then
                ctlMainRegister.TabPages.Remove(page)
            End If
            If page.Name = "Full" Then
                If aktUserlevel = eUserLevel.admin Then
                    ctlCompleteObject.SelectedObject = Editvalue   '  compl Objekt Editieren
                Else
                    ctlMainRegister.TabPages.Remove(page)
                    ctlCompleteObject.SelectedObject = Nothing
                End If
                Exit For
            End If
        Next page

        Me.CtlBefehlsliste.SelectedObject = Editvalue
    End Sub

    Public Overrides Sub ReadProperties()
        ' Whatever object the control holds at read time replaces Editvalue, so the control's
        ' object, not a copy, becomes the result.
        Editvalue = Me.CtlBefehlsliste.SelectedObject
    End Sub
End Class
