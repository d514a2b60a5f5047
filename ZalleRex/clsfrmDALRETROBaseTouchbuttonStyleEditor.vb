' Shows a clsDALRETROBaseTouchbuttonStyle in CtlTouchbuttonStyle, and ReadProperties takes the
' control's selected object back as Editvalue. Before binding, ShowProperties removes the
' "Funktion" tab and keeps the "Full" tab only for admin users.
Imports System.Drawing.Design

Public Class clsfrmDALRETROBaseTouchbuttonStyleEditor
    Inherits clsfrmBaseEditor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Overrides Sub ShowProperties()
        Dim aktTab As TabPage
        For Each aktTab In ctlMainRegister.TabPages
            If aktTab.Name = "Funktion" Then
                ctlMainRegister.TabPages.Remove(aktTab)
            End If
            If aktTab.Name = "Full" Then
                ' Admins see the whole Editvalue in ctlCompleteObject; for other users the tab is
                ' removed and that control is cleared.
                If aktUserlevel = eUserLevel.admin Then
                    'das "full-Tab enthält das ctlcompleteobject, das zur einfacheren Fehlersuche eingeführt wurde
                    Me.ctlCompleteObject.SelectedObject = Me.Editvalue
                Else
                    ctlMainRegister.TabPages.Remove(aktTab)
                    Me.ctlCompleteObject.SelectedObject = Nothing
                End If
                Exit For
            End If
        Next
        CtlTouchbuttonStyle.SelectedObject = CType(Editvalue, clsDALRETROBaseTouchbuttonStyle)
    End Sub

    Public Overrides Sub ReadProperties()
        Editvalue = CtlTouchbuttonStyle.SelectedObject
    End Sub
End Class
