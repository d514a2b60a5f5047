' A property-grid type editor for a touch-button style value that opens a modal dialog. It offers
' the modal button only when the grid supplies a context with an instance. Otherwise, and whenever
' the provider or the editor service is missing, it falls back to the base editor. When the value
' is null, it takes a default from the first edited instance and passes it to the dialog's Edit,
' whose result goes back to the grid.
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design

Public Class clsDALRETROBaseTouchbuttonStyleEditor
    Inherits UITypeEditor
    Private edSvc As IWindowsFormsEditorService

    Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        ' Returning None hides the ellipsis button, so EditValue is only reached from the grid
        ' when both are present.
        If Not (context Is Nothing) AndAlso Not (context.Instance Is Nothing) Then
            Return UITypeEditorEditStyle.Modal
        Else
            Return UITypeEditorEditStyle.None
        End If
    End Function

    <RefreshProperties(RefreshProperties.All)> _
    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        ' Es wird kein IWindowsFormsEditorService bereitgestellt.
        If context Is Nothing OrElse provider Is Nothing OrElse context.Instance Is Nothing Then
            Return MyBase.EditValue(provider, value)
        End If

        ' edSvc is only tested for Nothing here; the dialog is opened through the form's own Edit,
        ' not through the service.
        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

        If edSvc Is Nothing Then 'or else nothing editable
            Return MyBase.EditValue(provider, value)
        End If

        If value Is Nothing Then
            ' context.Instance is indexed at 0 and Buttondarstellung is resolved late-bound at run
            ' time.
            value = context.Instance(0).Buttondarstellung
        End If
        Dim frmBaseEditor As New clsfrmDALRETROBaseTouchbuttonStyleEditor
        Return frmBaseEditor.Edit(value)


    End Function

End Class
