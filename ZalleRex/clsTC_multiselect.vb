' A type converter that offers every value of the edited property's enum type as a standard value
' and passes any incoming value through unconverted.
Option Strict On
Imports System
Imports System.ComponentModel

Public Class clsTC_multiselect
    Inherits TypeConverter

    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overloads Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, _
                                                    ByVal culture As System.Globalization.CultureInfo, _
                                                    ByVal value As Object) As Object
        Return value
    End Function

    ''' <summary>
    ''' Shadows the base method by signature. Through a TypeConverter reference the base version
    ''' runs instead, which goes to ConvertFrom above and also returns the string unchanged.
    ''' </summary>
    Public Overloads Function ConvertFromString(ByVal value As String) As String
        Return value
    End Function

    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        ' Needs a context with a PropertyDescriptor whose type is an enum, because Enum.GetValues
        ' throws ArgumentException for any other type.
        Dim propertyType As System.Type = context.PropertyDescriptor.PropertyType
        Return New StandardValuesCollection(System.Enum.GetValues(propertyType))
    End Function
End Class
