' Opens a modal device-list editor form for a property in the designer. EditValue falls back to
' the base editor when the context, instance, provider or editor service is missing. Otherwise it
' creates a clsfrmDevicelistEditor and returns whatever its Edit call returns.
Imports System.Drawing.Design
Imports ZalleRex.BE_Attribute
Imports System.Windows.Forms.Design

Public Class clsDevicelistEditor
    Inherits UITypeEditor

    Private edSvc As IWindowsFormsEditorService

    ''' <summary>
    ''' Editorform anzeigen
    ''' </summary>
    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        If Not context Is Nothing AndAlso Not context.Instance Is Nothing Then
            Return System.Drawing.Design.UITypeEditorEditStyle.Modal
        Else
            Return System.Drawing.Design.UITypeEditorEditStyle.None
        End If
    End Function

    <System.ComponentModel.RefreshPropertiesAttribute(System.ComponentModel.RefreshProperties.All)> _
        Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        If context Is Nothing OrElse provider Is Nothing OrElse context.Instance Is Nothing Then
            Return MyBase.EditValue(provider, value)
        Else
            'Editorfenst. starten
            edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
            ' The service is fetched only to test that it exists; the form is shown by its own
            ' Edit method, not through edSvc.
            If edSvc Is Nothing Then
                Return MyBase.EditValue(provider, value)
            Else

                Dim f As New clsfrmDevicelistEditor


                Return f.Edit(value)

            End If
        End If
    End Function

End Class
