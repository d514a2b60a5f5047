' Edits a flags enum through a CheckedListBox drop-down. FillListbox creates a new list with one
' entry per member name and pre-checks those whose bits are set in the current value. After
' DropDownControl returns, EditValue joins the checked names with commas and parses them back into
' the enum type. No handler here calls CloseDropDown, so the drop-down stays open for several
' checks until the user leaves it.
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.ComponentModel


Public Class clsFlaggedEnumEditor
    Inherits UITypeEditor

    Private edSvc As IWindowsFormsEditorService
    Private Listbox As CheckedListBox
    Private SpareChar As Char = ","c

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        If Not context Is Nothing AndAlso Not context.Instance Is Nothing Then
            Return UITypeEditorEditStyle.DropDown
        Else
            Return UITypeEditorEditStyle.None
        End If
    End Function
    <RefreshProperties(RefreshProperties.All)> _
    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        If context Is Nothing OrElse provider Is Nothing OrElse context.Instance Is Nothing Then
            Return MyBase.EditValue(provider, value)
        End If

        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        If edSvc Is Nothing Then
            Return MyBase.EditValue(provider, value)
        End If

        'DropdownListbox aufbauen
        FillListbox(value)
        ' Pop open the dropdown. This method will not return until the dropdown is closed
        edSvc.DropDownControl(Listbox)

        Dim reString As String = ""

        For Each s As String In Listbox.CheckedItems
            If reString = "" Then
                reString = s
            Else
                reString = reString & "," & s
            End If
        Next

        ' With nothing checked, the result is the enum's zero value; otherwise Enum.Parse combines
        ' the comma-separated names. Example: checked members with values 1 and 4 parse to 5.
        If reString = "" Then
            value = System.Enum.ToObject(value.GetType, 0)
        Else
            value = System.Enum.Parse(value.GetType, reString)
        End If
        Return value


    End Function

    Private Sub FillListbox(ByVal value As Object)
        Dim aktEnum As String

        Listbox = New CheckedListBox

        With Listbox
            .IntegralHeight = True
            ' CheckOnClick toggles a box with one click instead of select-then-click.
            .CheckOnClick = True
            .BeginUpdate()

            For Each aktEnum In System.Enum.GetNames(value.GetType)
                Try
                    ' Late-bound And of the value with each member. A member whose value is 0 is
                    ' never pre-checked because the result is 0, and a member whose test throws is
                    ' added unchecked.
                    If (value And System.Enum.Parse(value.GetType, aktEnum)) > 0 Then
                        .Items.Add(aktEnum, True)
                    Else
                        .Items.Add(aktEnum, False)
                    End If
                Catch ex As Exception
                    .Items.Add(aktEnum, False)

                End Try
            Next
            .EndUpdate()


            'Specifies the height for dropdowns.
            .Height = 120
            ' Place the new value into the edit control.
            .Invalidate()
        End With

    End Sub
End Class
