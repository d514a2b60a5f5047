' Opens a modal selection form for properties whose DropDownSourceCollectionAttribute yields a
' clsTerminalElementList. EditValue asks the attribute for that list using the edited instance,
' passes it to the form and returns the form's SelectEntry result. The retValue field only carries
' that result to the return.
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.ComponentModel
Imports ZalleRex.BE_Attribute

''' <summary>
''' UITypeEditor für generische Dictionary-Auswahl mit DropDownSourceCollectionattribute ausgestattetten factory-Attribute
''' </summary>
''' <remarks>ACHTUNG: Nur in diesen Fällen nutzen! Sonst clsDropDownEditor verwenden!</remarks>
Public Class clsDictionaryEditor
    Inherits UITypeEditor

    Private retValue As Object

    ' wird z.Zt. am Typ des factory-Attributes orientiert!

    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        ' Modal is returned unconditionally, even without a context or instance.
        Return UITypeEditorEditStyle.Modal
    End Function

    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim att As DropDownSourceCollectionAttribute
        att = CType(context.PropertyDescriptor.Attributes(GetType(DropDownSourceCollectionAttribute)), DropDownSourceCollectionAttribute)

        Dim frm As clsfrmDictionaryEditor
        If att Is Nothing Then
            frm = New clsfrmDictionaryEditor(Nothing)
        Else
            ' The attribute's default indexer is called with the edited instance to obtain the
            ' source list.
            Dim tel As Object = att(context.Instance)
            frm = New clsfrmDictionaryEditor(CType(tel, clsTerminalElementList))
        End If

        Dim edSvc As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        If edSvc Is Nothing Then
            retValue = MyBase.EditValue(provider, value)
        Else
            ' Any exception, including a value that is not an ArrayList, makes the edit return the
            ' original value unchanged.
            Try
                retValue = frm.SelectEntry(CType(value, ArrayList))
            Catch ex As Exception
                retValue = value
            End Try

        End If

        Return retValue
    End Function

End Class
