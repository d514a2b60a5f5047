' Supplies a modal property-grid editor for user macros with two modes. A clsTerminalElementList
' value is handed whole to clsfrmGALDEVIKMakroEditor with no preselected number, and the result of
' Edit becomes the new value. An Integer value is taken as a macro number. In that case the list
' comes from UserMakros of the instance's top-level parent, and the form starts on that number. On
' success the edited list is written back there and the chosen number is returned.
Imports ZalleRex

Public Class clsGALDEVIKMakroEditor

    Inherits System.Drawing.Design.UITypeEditor

    Dim retValue As Object

    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return System.Drawing.Design.UITypeEditorEditStyle.Modal
    End Function

    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

        Try
            Dim frmEditor As New clsfrmGALDEVIKMakroEditor

            Dim bUniversell As Boolean = True
            Dim aktDALRETRO As clsQUAREZO = Nothing

            ' Only an Integer switches to number mode; any other value type is cast to the list
            ' below.
            If value.GetType Is GetType(Integer) Then
                bUniversell = False
            End If

            Dim tlml As clsTerminalElementList

            If bUniversell Then
                'NR nicht f. Editierung drin
                'upcast
                tlml = CType(value, clsTerminalElementList)
                frmEditor.aktTerminalID = -1
            Else
                aktDALRETRO = context.Instance.GetToplevelParent
                tlml = aktDALRETRO.UserMakros
                frmEditor.aktTerminalID = CType(value, Integer)
            End If

            If bUniversell Then
                Return frmEditor.Edit(tlml)
            Else
                tlml = CType(frmEditor.Edit(tlml), clsTerminalElementList)

                ' On cancel the original number is returned and UserMakros is left untouched.
                If frmEditor.canceled Then
                    Return value
                Else
                    If aktDALRETRO IsNot Nothing Then
                        aktDALRETRO.UserMakros = tlml
                    End If
                    Return (frmEditor.aktTerminalID)
                End If
            End If

        Catch ex As Exception
            ' Any failure is reported and the incoming value is returned, so the property keeps
            ' its old value.
            Info.ShowFehler(ex)
            Return (value)
        End Try

    End Function


End Class
