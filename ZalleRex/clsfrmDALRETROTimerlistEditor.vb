' Editor form that shows the value being edited by handing Editvalue to the CtlTimerliste control
' as its selected object.
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design


Partial Public Class clsfrmDALRETROTimerlistEditor

    Inherits clsfrmBaseEditor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Overrides Sub ShowProperties()
        CtlTimerliste.SelectedObject = Editvalue
    End Sub

End Class
