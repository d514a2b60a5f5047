' Drop-down property editor that lets the user pick one entry from a list supplied by the
' property's DropDownSourceCollectionAttribute. EditValue stores the editor service in edSvc,
' fills a new ctlStringselector with the choices and the current value, and opens it as a
' drop-down. The control's endEdit event reaches handleSelection, which closes the drop-down
' through that same edSvc, and the control's Editvalue is then returned.
Imports System.Drawing.Design
Imports BE_Attribute
Imports System.Windows.Forms.Design

''' <summary>
''' einfacher Editor zum erstellen von 1-seitigen Auswahllisten
''' </summary>
''' <remarks></remarks>
Public Class clsStringSelector
    Inherits System.Drawing.Design.UITypeEditor

    Private edSvc As IWindowsFormsEditorService

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        If context Is Nothing OrElse context.Instance Is Nothing Then Return UITypeEditorEditStyle.None

        Return UITypeEditorEditStyle.DropDown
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

        Dim ctlSSelector As New ctlStringselector()

        Dim attrib As DropDownSourceCollectionAttribute = directcast((context.PropertyDescriptor.Attributes(GetType(DropDownSourceCollectionAttribute))), DropDownSourceCollectionAttribute)
        ' Without the attribute the property is left at its old value.
        If attrib Is Nothing Then Return value
        ' The attribute's default member receives the edited component and yields the choice list,
        ' so the choices can depend on the instance.
        ctlSSelector.Auswahlliste = attrib(context.Instance)
        ctlSSelector.Editvalue = value
        AddHandler ctlSSelector.endEdit, AddressOf handleSelection
        ' DropDownControl blocks until the drop-down closes, so Editvalue read afterwards holds
        ' either the user's pick or the value it was given.
        edsvc.DropDownControl(ctlSSelector)

        Return ctlSSelector.Editvalue
    End Function

    Private Sub handleSelection()
        If edSvc Is Nothing Then Exit Sub
        edSvc.CloseDropDown()
    End Sub

End Class
