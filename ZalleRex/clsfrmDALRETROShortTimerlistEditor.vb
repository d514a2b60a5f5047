Imports System.Drawing.Design

Public Class clsfrmDALRETROShortTimerlistEditor
    Inherits clsfrmBaseEditor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Overrides Sub ShowProperties()
        ' CType throws if Editvalue is not a clsDALRETROBaseShortTimerList.
        CtlShortTimerliste.SelectedObject = CType(Editvalue, clsDALRETROBaseShortTimerList)
    End Sub

End Class
