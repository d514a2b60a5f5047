Imports ZalleRex.Interfaces
''' <summary>
''' Edits the object in the ctlObjectEdit property grid, which writes changes into Editvalue
''' directly. Admin users keep the Funktion tab with ctlCompleteObject on the same object. For other
''' users that tab is removed and ctlCompleteObject is cleared.
''' </summary>
Public Class clsfrmDefaultEditor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Overrides Sub ShowProperties()
        For Each page As TabPage In Me.ctlMainRegister.TabPages
            If page.Name = "Funktion" Then
                If aktUserlevel = eUserLevel.admin Then
                    ctlMainRegister.TabPages.Item(2).Visible = True  ' can't figure out the real name of the tabpage. sorry
                    ctlCompleteObject.SelectedObject = Editvalue   '  compl Objekt Editieren
                Else
                    ctlMainRegister.TabPages.Remove(page)
                    ctlCompleteObject.SelectedObject = Nothing
                End If
                Exit For
            End If
        Next page
        ctlObjectEdit.SelectedObject = Editvalue
    End Sub

    Private Sub ctlObjectEdit_PropertyValueChanged( _
        ByVal s As Object, _
        ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ctlObjectEdit.PropertyValueChanged
        ' Re-reads and redraws the grid after each change, so other shown values that the change
        ' affected are updated.
        ctlObjectEdit.Refresh()
    End Sub
End Class
