Option Explicit On 

Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design

''' <summary>
''' Use the UITypeEditor to allow you to create your own custom editors.
''' </summary>
''' <remarks>This editor is used for IP address properties.</remarks>
Public Class clsIPEditor
    Inherits UITypeEditor

    Private edSvc As IWindowsFormsEditorService
    Private DTPicker As DateTimePicker

    ''' <summary>
    ''' Get the style of editor that is being used.
    ''' </summary>
    ''' <param name="context"></param>
    ''' <returns>drop down editor</returns>
    ''' <remarks>Here I am choosing to display a drop down editor. The other choice is Modal.</remarks>
    Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Dim a As Integer = (Not context Is Nothing AndAlso Not context.Instance Is Nothing)
        If a Then
            Return UITypeEditorEditStyle.DropDown
        Else
            Return UITypeEditorEditStyle.None
        End If
    End Function
    ''' <summary>
    ''' Edit the value here.
    ''' </summary>
    ''' <param name="context"></param>
    ''' <param name="provider"></param>
    ''' <param name="value"></param>
    ''' <returns>the new value</returns>
    ''' <remarks>
    ''' The RefreshProperties attribute is important if updating this property refreshes
    ''' other properties. The property grid will inquire for this if you don't specify
    ''' it. Specifying All will tell it that it needs to update all properties for the
    ''' grid.
    ''' </remarks>
    <RefreshProperties(RefreshProperties.All)> _
    Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        ' Without a context, provider or instance, the base editor returns the value unchanged.
        Dim a As Integer = (Not context Is Nothing AndAlso Not provider Is Nothing AndAlso Not context.Instance Is Nothing)

        If a Then
            edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
            If edSvc Is Nothing Then
                Return MyBase.EditValue(provider, value)

            Else
                ' A new ctlIPTextBox is created for each edit and seeded with the current value,
                ' so editing starts from the address as it stands.
                Dim editControl As New ctlIPTextBox
                With editControl
                    .IPaddress = CType(value, String)
                End With
                ' DropDownControl blocks until the dropdown closes. Whatever the control holds
                ' then is returned, so closing without typing returns the seeded address.
                edSvc.DropDownControl(editControl)
                Return editControl.IPaddress
            End If
        Else
            Return MyBase.EditValue(provider, value)
        End If
    End Function


End Class
