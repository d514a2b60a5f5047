' Offers a property's values in the grid as a drop-down list, filled from a
' DropDownSourceCollectionAttribute on that property. GetStandardValuesExclusive reads the
' attribute and stores it in a field that GetStandardValues later uses. If the exclusive check has
' not run first, the list holds only the placeholder "no source".
Imports System.ComponentModel
Imports System.Collections.Generic
Imports BE_Attribute

Public Class clsTC_DropDown
  Inherits StringConverter
  Private SourceAttribute As DropDownSourceCollectionAttribute

  Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
    Return True
  End Function
  Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
    SourceAttribute = context.PropertyDescriptor.Attributes(GetType(DropDownSourceCollectionAttribute))
    If SourceAttribute Is Nothing Then Return False
    ' When DropDownOnly is set, the user can only pick from the list and cannot type free text.
    If SourceAttribute.DropDownOnly Then Return True
    Return False
  End Function 'GetStandardValuesExclusive
  Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
    If SourceAttribute Is Nothing Then Return New TypeConverter.StandardValuesCollection(New String() {"no source"})
    ' The attribute builds the collection from the instance being edited, so the entries can
    ' depend on that object's state.
    Dim vals As ICollection = SourceAttribute.Collection(context.Instance)
    Dim Eintraege As New ArrayList
    If Not vals Is Nothing Then
      For Each item As Object In vals
        ' Every entry is offered as text, through its ToString.
        Eintraege.Add(item.ToString)
      Next
    End If
    ' Return the collection.
    If SourceAttribute.Sorted Then
      If Not vals Is Nothing Then
        Return New TypeConverter.StandardValuesCollection(Eintraege)
      Else
        ' Only when Sorted is set and the source gives Nothing does the list show the placeholder;
        ' otherwise an empty source gives an empty list.
        Return New TypeConverter.StandardValuesCollection(New String() {"no source"})
      End If
    Else
      Return New TypeConverter.StandardValuesCollection(Eintraege)
    End If
  End Function
End Class
