Imports System.Drawing.Design

''' <summary>
''' Opens clsfrmDALRETROShortTimerlistEditor for any context and provider. The grid gets back whatever
''' its Edit returns.
''' </summary>
Public Class clsDALRETROShortTimerListEditor
    Inherits UITypeEditor
    ' Indicate that we'll be popping up a modal window
    <Security.Permissions.PermissionSet(Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Public Overloads Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As UITypeEditorEditStyle
        ' Modal even without a context, so the editor button always shows.
        Return UITypeEditorEditStyle.Modal
    End Function

    ' Display the UI when EditValue is called
    <Security.Permissions.PermissionSet(Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Public Overloads Overrides Function EditValue(ByVal context As _
                System.ComponentModel.ITypeDescriptorContext, _
                ByVal provider As System.IServiceProvider, _
                ByVal value As Object) As Object
        ' Instance a new instance of my form
        Dim frmTimerList As New clsfrmDALRETROShortTimerlistEditor
        ' Show the form as a modal dialog box

        ' Return the value to the Grid
        Return frmTimerList.Edit(value)

    End Function
End Class
