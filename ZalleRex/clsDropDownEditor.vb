' Shows a ListBox drop-down whose items come from the property's
' DropDownSourceCollectionAttribute. DropDownValueMemberAttribute optionally maps between list
' items and stored values, and DropDownDisplayMemberAttribute sets their labels. EditValue reads
' the attributes and stores the editor service in edSvc. PrepareListBox then sizes, fills and
' configures the list, the current value is preselected, and the call blocks in DropDownControl.
' The SelectedIndexChanged handler closes the drop-down through edSvc, after which the selected
' item, or its mapped value, is returned.
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports ZalleRex.BE_Attribute
Imports System.Collections
Imports System.ComponentModel

Public Class clsDropDownEditor
    Inherits UITypeEditor

    Private edSvc As IWindowsFormsEditorService
    ''' <summary>
    ''' Set by both EditValue and AssignValueMember from the same property's attributes, and used to
    ''' preselect and convert values.
    ''' </summary>
    Private valMemb As DropDownValueMemberAttribute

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
            ' Unlike the other editors here, a missing context yields Nothing rather than the
            ' unchanged value.
            Return Nothing
        End If

        'Hole die Attribute die sagen woher die Werte und ("SelectedObjekt-")Member
        'dieses Editors kommen

        Dim att As DropDownSourceCollectionAttribute
        att = CType(context.PropertyDescriptor.Attributes(GetType(DropDownSourceCollectionAttribute)), DropDownSourceCollectionAttribute)
        valMemb = CType(context.PropertyDescriptor.Attributes(GetType(DropDownValueMemberAttribute)), DropDownValueMemberAttribute)

        If att Is Nothing Then
            Return value
        End If

        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        If edSvc Is Nothing Then
            Return value
        End If


        'DropdownListbox aufbauen
        Dim lst As New ListBox
        PrepareListBox(lst, att, context)

        'vorhandener Eintrag und markieren der entspr. Zeile
        If valMemb Is Nothing Then
            lst.SelectedItem = value
        Else
            valMemb.SelectByValue(lst, value)
        End If


        edSvc.DropDownControl(lst)

        ' When no row is selected after closing, the incoming value is returned unchanged.
        If Not lst.SelectedItem Is Nothing Then
            If valMemb Is Nothing Then
                value = lst.SelectedItem
            Else
                value = valMemb.GetValue(lst.SelectedItem)
            End If
        End If

        Return value

    End Function
    Private Sub PrepareListBox(ByVal lst As ListBox, ByVal att As DropDownSourceCollectionAttribute, ByVal context As ITypeDescriptorContext)
        Dim i As Integer
        lst.IntegralHeight = True
        Dim enu As ICollection = att(context.Instance)
        ' Row height is the service's Font height plus 3, read late-bound. Example: Font height 13
        ' gives 16 per row, so 10 items give 160 pixels and 25 items would give 400, capped at
        ' 300. The list only grows when its current height holds fewer rows than there are items.
        i = CObj(edSvc).Font.Height + 3
        If i > 0 Then
            If Not enu Is Nothing AndAlso lst.Height / i < enu.Count Then
                i = enu.Count * i
                If i > 300 Then
                    i = 300
                End If
                lst.Height = i
            End If
        Else
            lst.Height = 300
        End If
        FillListBoxFromCollection(lst, enu)
        ' Sorting is switched on after filling, so items added in collection order are reordered
        ' by the list.
        lst.Sorted = att.Sorted
        AssignValueMember(lst, context.PropertyDescriptor)
        AssignDisplayMember(lst, context.PropertyDescriptor)
        ' Any change of selection closes the drop-down, so a single click commits the choice.
        AddHandler lst.SelectedIndexChanged, AddressOf handleSelection

    End Sub
    ''' <summary>
    ''' Clears the list and re-adds every element of coll between BeginUpdate and EndUpdate, so the
    ''' list is not repainted per item. A Nothing collection leaves the list empty.
    ''' </summary>
    Public Shared Sub FillListBoxFromCollection(ByVal lb As ListBox, ByVal coll As ICollection)

        lb.BeginUpdate()
        lb.Items.Clear()
        If Not coll Is Nothing Then
            Dim aktObj As Object
            For Each aktObj In coll
                lb.Items.Add(aktObj)
            Next
        End If
        lb.EndUpdate()
        lb.Invalidate()
    End Sub
    Private Sub AssignValueMember(ByVal lc As ListControl, ByVal pd As PropertyDescriptor)
        valMemb = CType(pd.Attributes(GetType(DropDownValueMemberAttribute)), DropDownValueMemberAttribute)
        If valMemb Is Nothing Then
            Exit Sub
        End If
        lc.ValueMember = valMemb.ValuePropertyName
    End Sub
    Private Sub AssignDisplayMember(ByVal lc As ListControl, ByVal pd As PropertyDescriptor)
        Dim attr As DropDownDisplayMemberAttribute
        attr = CType(pd.Attributes(GetType(DropDownDisplayMemberAttribute)), DropDownDisplayMemberAttribute)
        If attr Is Nothing Then
            Exit Sub
        End If
        lc.DisplayMember = attr.DisplayPropertyName
    End Sub
    Private Sub handleSelection(ByVal sender As Object, ByVal e As System.EventArgs)
        If edSvc Is Nothing Then Exit Sub

        edSvc.CloseDropDown()

    End Sub
End Class
