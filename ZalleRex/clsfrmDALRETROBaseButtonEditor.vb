' Edits a clsDALRETROBaseTouchbutton through the ctlStBEdit control. ShowProperties binds that
' control first and then calls ShowPropertiesDetail. ReadProperties makes the control read back
' first and then calls ReadPropertiesDetail. Subclasses override these hooks for their extra
' fields.
Imports System.Drawing.Design

Public Class clsfrmDALRETROBaseButtonEditor
    Inherits clsfrmBaseEditor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Friend Overridable Sub ClearPropertiesDetail()
        ctlStBEdit.SelectedObject = Nothing

    End Sub

    Public Overrides Sub ReadProperties()
        ctlStBEdit.ReadProperties()
        Me.ReadPropertiesDetail()

    End Sub

    Friend Overridable Sub ReadPropertiesDetail()

    End Sub

    Public Overrides Sub ShowProperties()
        ' CType throws if Editvalue is not a clsDALRETROBaseTouchbutton.
        ctlStBEdit.SelectedObject = CType(Editvalue, clsDALRETROBaseTouchbutton)
        Me.ShowPropertiesDetail()
    End Sub

    Friend Overridable Sub ShowPropertiesDetail()

    End Sub

End Class
