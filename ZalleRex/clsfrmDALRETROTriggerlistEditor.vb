' Editor form that passes Editvalue to the embedded trigger list edit control as its selected
' object.
Imports ZalleRex.Element


Public Class clsfrmDALRETROTriggerlisteditor
    Inherits clsfrmBaseEditor

    Public Overrides Sub ShowProperties()
        Me.CtlDALRETROTriggerlistEdit1.SelectedObject = Editvalue
    End Sub

End Class
