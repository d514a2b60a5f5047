' Modal property editor that lets the user choose a string from the collection supplied by the
' property's DropDownSourceCollectionAttribute, using clsfrmStringlistEditor. A missing attribute
' is reported in a message box, and a missing editor service falls back to the base editor. In
' both cases the old value stays.
Imports System.Drawing.Design
Imports BE_Attribute
Imports System.Windows.Forms.Design
Imports System.Security.Permissions


''' <summary>
''' Editor zur Editierung von Stringlisten 
''' </summary>
''' <remarks></remarks>
Public Class clsStringlistEditor
	Inherits UITypeEditor

	Private retValue As Object

	<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
	Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
		Return UITypeEditorEditStyle.Modal
	End Function

	<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
	Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
		Dim attrib As DropDownSourceCollectionAttribute = directcast((context.PropertyDescriptor.Attributes(GetType(DropDownSourceCollectionAttribute))), DropDownSourceCollectionAttribute)

        If attrib Is Nothing Then
            MsgBox("DropDownSourceCollectionAttribute missing")
            Return value
        End If

        Dim WindowsFormsEditorService As IWindowsFormsEditorService
        WindowsFormsEditorService = CType(provider.GetService( _
           GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

        If WindowsFormsEditorService Is Nothing Then
            Return MyBase.EditValue(provider, value)
        End If

        Dim SourceCollection As ICollection = _
            attrib(context.Instance)


        Dim ed As New clsfrmStringlistEditor(SourceCollection)
        Try
            ' If SelectString throws, or returns Nothing so that reading Text throws, the old
            ' value is kept. Otherwise the selected item's text becomes the new value.
            retValue = ed.SelectString(value).Text()
        Catch ex As Exception
            retValue = value
        End Try


        Return retValue
    End Function
End Class
