' Holds shared instances of clsfrmSeiten and clsfrmObjekte, the status-info, add-form,
' layout-loading, remove-form and activate-form delegates, and the ESC constant used by the
' command classes.
Imports ZalleRex

Public Class KonstsVars
    Public Shared frmSeiten As clsfrmSeiten
    Public Shared frmObjekte As clsfrmObjekte
    Public Shared ShowStatusinfo As Divers.dShowStatusinfo
    Public Shared AddForm2Main As Divers.dAddForm2Main
    Public Shared ProgLayoutladen As Divers.dStringparameterDelegate
    Public Shared RemoveForm As Divers.dStringparameterDelegate
    Public Shared ActivateForm As Divers.dStringparameterDelegate
    ' Escape, the lead character of every terminal command.
    Public Const ESC As String = Chr(27)

End Class
