' Modal property editor for serial commands that hands the editing to the clsfrmSerKommando
' dialog. The dialog is offered only when a context with an instance exists. The result of the
' dialog's Edit becomes the new value, and the base editor is used when the context, provider,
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
Public Class clsSerKommandoEditor
    Inherits UITypeEditor

    '' Verwendung: im Property ist folgender Code notwendig:
    ''
    '' <EditorAttribute(GetType(UITypeEditor), GetType(clsSerKommandoEditor)) _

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
                ' The editor service serves only as a presence check; Edit opens the dialog
                ' itself.
                Return MyBase.EditValue(provider, value)
            Else
                Dim editkom As clsfrmSerKommando = New clsfrmSerKommando
                ' Set before Edit so the dialog works on serial commands, with Auswahlonly
                ' enabled.
                editkom.Kommandotyp = clsfrmSerKommando.eKommandotyp.seriell
                editkom.Auswahlonly = True
                Return editkom.Edit(value)
            End If
        Else
            Return MyBase.EditValue(provider, value)
        End If
    End Function


End Class
