Imports System.Drawing.Design
Imports BE_Attribute
Imports System.Windows.Forms.Design
Imports System.ComponentModel

''' <summary>
''' Editor zum Editieren der StepB-Bereiche
''' </summary>
''' <remarks></remarks>
Public Class clsStBCollectionEditor
    Inherits System.Drawing.Design.UITypeEditor

    Private edSvc As IWindowsFormsEditorService

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        If context Is Nothing OrElse context.Instance Is Nothing Then
            Return UITypeEditorEditStyle.None
        End If
        ' Instance is late bound. Several selected objects (length above 1) get no editor. An
        ' object without a length member raises MissingMemberException and falls back to the
        ' modal dialog.
        Try
            'alle Zellen außer der oberen linke dürfen nicht bearbeitet werden
            If context.Instance.length > 1 Then
                Return UITypeEditorEditStyle.None
            Else
                Return UITypeEditorEditStyle.Modal
            End If
        Catch ex As MissingMemberException
            Return UITypeEditorEditStyle.Modal
        End Try

    End Function

    <RefreshProperties(RefreshProperties.All)> _
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim CollEditor As clsfrmBefehlslisteneditor
        Dim provInfos As Object

        If context Is Nothing OrElse provider Is Nothing OrElse context.Instance Is Nothing Then
            Return value
        End If
        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        If edSvc Is Nothing Then
            Return value
        End If

        ' The grid entry is collapsed late bound; it is the context (Mono's grid passes a service
        ' container as the provider).
        provInfos = context
        provInfos.expanded = False

        CollEditor = New clsfrmBefehlslisteneditor()

        ' The dialog opens on its second tab.
        CollEditor.ctlMainRegister.SelectedIndex = 1
        ' Unlike the StepA editor, this edits the value itself and returns the dialog's result
        ' unchanged.
        Return CollEditor.Edit(value)
    End Function

End Class
