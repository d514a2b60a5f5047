' Property-grid editor that opens a modal status-display editor form for a StepA area collection
' and returns the edited areas. GetEditStyle enables the button only for a single instance.
' EditValue first needs the Windows Forms editor service, then collapses the grid entry, opens the
' form on its second tab and returns the Bereiche of the object the form hands back.
Imports System.Drawing.Design
Imports BE_Attribute
Imports System.Windows.Forms.Design
Imports System.ComponentModel

''' <summary>
''' Editor zum Editieren der StepA-Bereiche
''' </summary>
''' <remarks></remarks>
Public Class clsStACollectionEditor
    Inherits System.Drawing.Design.UITypeEditor

    Private edSvc As IWindowsFormsEditorService
    Private WithEvents Listbox As ListBox

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        If context Is Nothing OrElse context.Instance Is Nothing Then
            Return UITypeEditorEditStyle.None
        End If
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
        Dim CollEditor As clsfrmDALRETROStatusanzeigeEditor
        Dim CollectionObj As Object
        Dim provInfos As Object

        If context Is Nothing OrElse provider Is Nothing OrElse context.Instance Is Nothing Then
            Return MyBase.EditValue(context, provider, value)
        End If
        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        If edSvc Is Nothing Then
            Return MyBase.EditValue(context, provider, value)
        End If
        ' The grid entry is collapsed late bound; it is the context (Mono's grid passes a service
        ' container as the provider).
        provInfos = context
        provInfos.expanded = False

        CollEditor = New clsfrmDALRETROStatusanzeigeEditor()

        CollEditor.ctlMainRegister.SelectedIndex = 1
        ' The form edits the grid's instance itself, not value. The Bereiche member of whatever it
        ' returns is read late bound and becomes the new property value.
        CollectionObj = CollEditor.Edit(context.Instance)
        Return CollectionObj.Bereiche
    End Function



End Class
