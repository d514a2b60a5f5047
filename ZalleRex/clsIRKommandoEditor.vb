' Modal property editor for IR commands that hands the editing to the clsfrmSerKommando dialog.
' GetEditStyle offers the dialog only when a context with an instance exists. EditValue returns
' whatever the dialog's Edit yields, falling back to the base editor when the context, provider,
' instance or editor service is missing.
Option Explicit On 

Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design


''' <summary>
''' Editor für SerielleKommandos
''' 
''' </summary>
''' <remarks></remarks>
Public Class clsIRKommandoEditor
    Inherits UITypeEditor

    '' Verwendung: im Property ist folgender Code notwendig:
    ''
    '' <EditorAttribute(GetType(UITypeEditor), GetType(clsIRKommandoEditor)) _

    Private edSvc As IWindowsFormsEditorService

    Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Dim a As Integer = (Not context Is Nothing AndAlso Not context.Instance Is Nothing)
        If a Then
            Return UITypeEditorEditStyle.Modal
        Else
            Return UITypeEditorEditStyle.None
        End If
    End Function

    <RefreshProperties(RefreshProperties.All)> _
    Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Dim a As Integer = (Not context Is Nothing AndAlso Not provider Is Nothing AndAlso Not context.Instance Is Nothing)

        If a Then
            edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
            If edSvc Is Nothing Then
                ' The service is only checked for presence; the dialog is opened by Edit, not
                ' through the service.
                Return MyBase.EditValue(provider, value)
            Else
                Dim editkom As clsfrmSerKommando = New clsfrmSerKommando
                ' Both settings are made before Edit, so the dialog opens for IRTrans commands
                ' with Auswahlonly enabled.
                editkom.Kommandotyp = clsfrmSerKommando.eKommandotyp.IRTrans
                editkom.Auswahlonly = True
                Return editkom.Edit(value)
            End If
        Else
            Return MyBase.EditValue(provider, value)
        End If
    End Function


End Class
