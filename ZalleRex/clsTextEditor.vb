' Modal property editor that edits a property as text in a clsfrmTextEditor form and returns that
' form's result as the new value. GetEditStyle offers the button only when an instance is being
' edited. EditValue falls back to the base editor, which leaves the value unchanged, when the
' context, provider or editor service is missing.
Imports System.Drawing.Design
Imports BE_Attribute
Imports System.Windows.Forms.Design

''' <summary>
''' Editor zur Editierung von Texten
''' </summary>
''' <remarks></remarks>
Public Class clsTextEditor

    Inherits System.Drawing.Design.UITypeEditor

    Private edSvc As IWindowsFormsEditorService

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        If context Is Nothing OrElse context.Instance Is Nothing Then
            Return UITypeEditorEditStyle.None
        End If

        Return UITypeEditorEditStyle.Modal
    End Function

    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        If context Is Nothing OrElse provider Is Nothing OrElse context.Instance Is Nothing Then
            Return MyBase.EditValue(provider, value)
        End If

        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        If edSvc Is Nothing Then
            Return MyBase.EditValue(provider, value)
        End If

        Dim ctlTextEd As New clsfrmTextEditor()

        ' CStr turns Nothing into an empty string, so an unset property opens with empty text.
        Return ctlTextEd.Edit(CStr(value))
    End Function


End Class
