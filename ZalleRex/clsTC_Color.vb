' Shows a Color in the property grid as a single text value and never as sub-properties. ConvertTo
' sends any conversion to String through ConvertToString; other target types go to the base
' converter.
Imports System.ComponentModel
Imports System.Drawing

Public Class clsTC_Color

  Inherits ExpandableObjectConverter

  Public Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
    ' Returning False stops the grid from expanding the color into its sub-properties.
    Return False
  End Function 'GetPropertiesSupported 

  Public Function ConvertToString(ByVal context As ITypeDescriptorContext, ByVal value As Object) As String
    Dim aktColor As Color
    Try
      aktColor = CType(value, Color)
      ' Comparing ARGB values means any color with the same ARGB as Transparent shows as
      ' "transparent". Other colors show only their channels, without alpha; pure red, for
      ' example, gives "R=255;G=0;B=0".
      If aktColor.ToArgb = Color.Transparent.ToArgb Then
        Return "transparent"
      Else
        Return "R=" & aktColor.R & ";G=" & aktColor.G & ";B=" & aktColor.B
      End If
    Catch ex As Exception
      ' A value that cannot be cast to Color falls back to the base converter's text.
      Return MyBase.ConvertToString(context, value)
    End Try
  End Function

  Public Overloads Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
    Return MyBase.CanConvertTo(context, destinationType)
  End Function

  Public Overloads Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
    If destinationType Is GetType(String) Then
      Return Me.ConvertToString(context, value)
    Else
      Return MyBase.ConvertTo(context, culture, value, destinationType)
    End If
  End Function

End Class
