' Passes Editvalue, cast to clsBaseGrafikObjektContainer, to
' CtlGrafikContainerEdit1.ShowContainer.
Imports System.Drawing.Design


Public Class clsfrmGrafikContainerEditor
    Inherits clsfrmBaseEditor

    Public Overrides Sub ShowProperties()
        CtlGrafikContainerEdit1.ShowContainer(CType(Editvalue, clsBaseGrafikObjektContainer))

    End Sub
End Class
