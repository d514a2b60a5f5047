' Builds the property list the grid shows for an object, filtering, localizing and ordering each
' property. GetProperties gets the object's descriptors, removes hidden ones and works out
' read-only per property. It then asks Localize for texts and wraps each property in
' clsPD_Localized. Last, it sorts by PropertyOrderAttribute. Localize writes its results into
' instance fields that GetProperties reads right away, so the two must run in that order for each
' property.
Imports System.ComponentModel
Imports BE_Attribute
Imports System.ComponentModel.Design
Imports System.Reflection


Public Class clsTC_Custom
  Inherits ExpandableObjectConverter

  Private myclassname As String = ""
  ''' <summary>
  ''' Per-property scratch values: Localize sets these three, and the next clsPD_Localized
  ''' constructor reads them.
  ''' </summary>
  Private mylocalPropDisplayname As String = ""
  Private mylocalPropDescription As String = ""
  Private mylocalPropCategory As String = ""
  Private myRM As clsLocalizer

  Public Overloads Overrides Function GetPropertiesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
    Return True
  End Function

  Public Function ConvertToString(ByVal context As ITypeDescriptorContext, ByVal value As Object) As String
    Try
      Dim myObj As clsTEObjekt = CType(value, clsTEObjekt)
      ' Shows a clsTEObjekt by its object type text; any other value falls back to the base text.
      Return myObj.myObjekttyp
    Catch ex As Exception
      Return MyBase.ConvertToString(context, value)
    End Try
  End Function

  Public Overloads Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destType As System.Type) As Object
    Return MyBase.ConvertTo(context, culture, value, destType)
  End Function

  Public Overloads Function ConvertTo(ByVal value As Object, ByVal destType As System.Type) As Object
    Return MyBase.ConvertTo(value, destType)
  End Function

  Public Overloads Function CanConvertTo(ByVal desttype As System.Type) As Boolean

    Return MyBase.CanConvertTo(desttype)
  End Function

  Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal Attribute() As Attribute) As PropertyDescriptorCollection
    'http://msdn.microsoft.com/library/default.asp?url=/library/en-us/cpguide/html/cpcontypeconverter.asp
    Dim aktPropDesc As PropertyDescriptor
    Dim PropDescCol As New PropertyDescriptorCollection(Nothing)
    Dim retPropDescCol As New PropertyDescriptorCollection(Nothing)
    Dim aktUserlevelAttr As UserLevelAttribute
    Dim myUserlevelAttr As UserLevelAttribute
    Dim ContextAttr As ContextdependingAttribute
    Dim aktBrowsable As Boolean
    Dim aktReadonly As Boolean
    Dim aktBrowsableAttribute As BrowsableAttribute
    Dim aktlocalizedPD As PropertyDescriptor
    Dim aktReadOnlyAttribute As System.ComponentModel.ReadOnlyAttribute
    Dim aktNamespace As String
    Dim aktPropertyOrderAttribute As PropertyOrderAttribute
    Dim propOrder As SortedList
    Dim sortArray() As String
    Dim sortedPDC As PropertyDescriptorCollection
    Dim myVisibleProps As New ArrayList
    aktBrowsable = True
    aktReadonly = False
    propOrder = New SortedList
    ' The True argument takes the descriptors without custom type descriptors, so this converter
    ' does not recurse into itself.
    PropDescCol = TypeDescriptor.GetProperties(value, True)
    aktNamespace = value.GetType.Namespace
    myRM = Divers.GetLocalizer(aktNamespace)
    Dim aktProp As PropertyInfo
    ' VisibleProps is read by reflection, so any type with such a property, such as clsBefehlsart,
    ' can restrict its context-dependent properties.
    aktProp = value.GetType.GetProperty("VisibleProps")
    If Not aktProp Is Nothing Then
      myVisibleProps = CType(aktProp.GetValue(value, Nothing), ArrayList)
    End If
    For Each aktPropDesc In PropDescCol
      aktBrowsable = True
      aktReadonly = False
      ' A property with ContextdependingAttribute is shown only when its name is in the
      ' VisibleProps list. When the type has no VisibleProps property, the list stays empty and
      ' every such property is hidden; when the property returns Nothing, they all stay visible.
      ContextAttr = aktPropDesc.Attributes(GetType(ContextdependingAttribute))
      If Not ContextAttr Is Nothing Then
        If Not myVisibleProps Is Nothing Then
          If myVisibleProps.IndexOf(aktPropDesc.Name) < 0 Then
            aktBrowsable = False
          End If
        End If
      End If
      aktBrowsableAttribute = aktPropDesc.Attributes(GetType(BrowsableAttribute))
      If Not aktBrowsableAttribute Is Nothing Then
        If aktBrowsableAttribute.Browsable = False Then
          aktBrowsable = False
        End If
      End If
      aktReadOnlyAttribute = aktPropDesc.Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))
      If Not aktReadOnlyAttribute Is Nothing Then
        If aktReadOnlyAttribute.IsReadOnly Then
          aktReadonly = True
        End If
      End If
      If aktBrowsable Then
        aktUserlevelAttr = aktPropDesc.Attributes(GetType(UserLevelAttribute))
        If Not aktUserlevelAttr Is Nothing Then
          ' Properties are hidden when the current user level is below isvisibleLevel. Otherwise
          ' they become read-only when it is below isreadonlyLevel.
          If GlobalKonstsVars.aktUserlevel < CType(aktUserlevelAttr.isvisibleLevel, GlobalKonstsVars.eUserLevel) Then
            aktBrowsable = False
          ElseIf GlobalKonstsVars.aktUserlevel < CType(aktUserlevelAttr.isreadonlyLevel, GlobalKonstsVars.eUserLevel) Then
            aktReadonly = True
          End If
        End If
      End If
      If aktBrowsable Then
        If Not context Is Nothing Then
          If Not context.PropertyDescriptor Is Nothing Then
            ' The attribute on the parent property in the grid also applies, so a nested object
            ' edited through a restricted property becomes read-only in every sub-property.
            myUserlevelAttr = context.PropertyDescriptor.Attributes(GetType(UserLevelAttribute))
            If Not myUserlevelAttr Is Nothing Then
              If GlobalKonstsVars.aktUserlevel < CType(myUserlevelAttr.isreadonlyLevel, GlobalKonstsVars.eUserLevel) Then
                aktReadonly = True
              End If
            End If
          End If
        End If
        ' Localize must run before the wrapper is built, because the wrapper copies the fields
        ' Localize has just set.
        Localize(aktPropDesc)
        aktlocalizedPD = New clsPD_Localized(aktPropDesc, aktReadonly, mylocalPropDisplayname, mylocalPropDescription, mylocalPropCategory)
        retPropDescCol.Add(aktlocalizedPD)
        aktPropertyOrderAttribute = CType(aktPropDesc.Attributes(GetType(PropertyOrderAttribute)), PropertyOrderAttribute)
        Try
          If Not aktPropertyOrderAttribute Is Nothing Then
            propOrder.Add(aktPropertyOrderAttribute.PropertyOrder, aktlocalizedPD.Name)
          Else
            ' A property without an order attribute is keyed by "Z" plus its name, so unordered
            ' properties sort by name among themselves.
            propOrder.Add("Z" & aktlocalizedPD.Name, aktlocalizedPD.Name)
          End If
        Catch ex As ArgumentException
          ' A duplicate order key raises ArgumentException and shows a message. The property is
          ' already in retPropDescCol but is missing from the order list.
          MsgBox("Propertyorder doppelt : " & aktlocalizedPD.Name & " / " & propOrder(aktPropertyOrderAttribute.PropertyOrder))
        End Try
      End If
    Next
    ReDim sortArray(propOrder.Count - 1)
    propOrder.GetValueList.CopyTo(sortArray, 0)
    ' Sort puts the names from sortArray first, in the order the SortedList's keys give.
    sortedPDC = retPropDescCol.Sort(sortArray)
    PropDescCol = Nothing
    retPropDescCol = Nothing
    propOrder = Nothing
    aktUserlevelAttr = Nothing
    myUserlevelAttr = Nothing
    aktBrowsableAttribute = Nothing
    aktPropertyOrderAttribute = Nothing
    ContextAttr = Nothing
    Return sortedPDC
  End Function
  ''' <summary>
  ''' Lookup keys combine the component type name and the display name; for a type clsX with
  ''' property Port, they are "clsX.Port", "clsX.Port_Desc" and "clsX.Port_Category". The display
  ''' name falls back to an empty string, while description and category fall back to the original
  ''' texts.
  ''' </summary>
  Private Sub Localize(ByRef aktPD As PropertyDescriptor)
    mylocalPropDisplayname = myRM.localize(aktPD.ComponentType.Name & "." & aktPD.DisplayName, "")
    If GlobalKonstsVars.aktUserlevel > 4 Then
      ' Above level 4 the original property name follows in brackets, so the localized label can
      ' be matched to the code name.
      mylocalPropDisplayname &= " (" & aktPD.DisplayName & ")"
    End If
    mylocalPropDescription = myRM.localize(aktPD.ComponentType.Name & "." & aktPD.DisplayName & "_Desc", aktPD.Description)
    mylocalPropCategory = myRM.localize(aktPD.ComponentType.Name & "." & aktPD.DisplayName & "_Category", aktPD.Category)
  End Sub
End Class
