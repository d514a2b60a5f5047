' Converts enum values to and from localized text for the property grid, while the XML keeps the
' plain enum name. Text is looked up under "EnumName.ValueName" in the localizer for the enum's
' namespace. At admin level the code name follows in brackets. ConvertFrom first tries the plain
' name, then ConvertFromLocalString, which undoes both the bracket suffix and the localization.
' GetStandardValues gives the grid every value of the property's enum type.
Imports System.ComponentModel
''' <summary>
''' Custom Typeconverter um Enum lokalisieren zu können,
''' ohne den Text zu verändern, der in die XML Datei
''' geschreiben wird
''' </summary>
''' <remarks></remarks>
Public Class clsTC_Enum
  Inherits TypeConverter

  Private mylocalizer As clsLocalizer
  Private myEnumType As Type
  Public Sub New(ByVal aktEnum As Type)
    myEnumType = aktEnum
    mylocalizer = Divers.GetLocalizer(myEnumType.Namespace)
  End Sub
  Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
    If destinationType Is GetType(String) Then
      Return ToLocalString(value)
    End If

    Return MyBase.ConvertTo(context, culture, value, destinationType)
  End Function

  Public Function ToLocalString(ByVal value As Object, Optional ByVal addAdminsuffix As Boolean = True) As String
    Dim str As String = mylocalizer.localize(myEnumType.Name & "." & value.ToString, value.ToString)
    ' A localized text starting with "<" loses its first three characters and gets "*" in front;
    ' "<xyabc", for example, becomes "*abc".
    If str.Substring(0, 1) = "<" Then
      str = "*" & str.Substring(3)
    End If
    ' For admins, "Alle" for value alle becomes "Alle(alle)"; ConvertFromLocalString reads the
    ' name back from these brackets.
    If GlobalKonstsVars.aktUserlevel = GlobalKonstsVars.eUserLevel.admin And addAdminsuffix Then
      Return str & "(" & value.ToString & ")"
    End If
    Return str
  End Function
  Public Function ConvertFromString(ByVal value As String) As Object

    Return [Enum].Parse(myEnumType, value)
  End Function
  Public Function ConvertFromLocalString(ByVal value As String) As Object

    Dim p As Integer = -1
    Dim checktemp As String = value
    ' Strips one enclosing pair of angle brackets before matching.
    If Left(checktemp, 1) = "<" And Right(checktemp, 1) = ">" Then
      checktemp = Mid(checktemp, 2, Len(checktemp) - 2)
    End If

    If Right(checktemp, 1) = ")" Then
      Dim tmpPos As Integer
      tmpPos = InStrRev(checktemp, "(")
      ' Takes the text between the last "(" and the closing ")", so "Alle(alle)" yields "alle",
      ' which is then parsed as a plain enum name.
      checktemp = Mid(checktemp, tmpPos + 1, checktemp.Length - tmpPos - 1)
      Try
        p = [Enum].Parse(myEnumType, checktemp)
      Catch ex1 As ArgumentException
        p = -1
      End Try
    Else
      Dim aktName As String
      Dim CheckstringLocal As String
      For Each aktName In [Enum].GetNames(myEnumType)
        ' The suffix is turned off so the comparison matches the text a non-admin sees.
        CheckstringLocal = ToLocalString(aktName, False)
        If checktemp = CheckstringLocal Then
          p = CInt([Enum].Parse(myEnumType, aktName))
          Exit For
        End If
      Next
    End If
    ' -1 means no name or localized text matched.
    Return p
  End Function
  Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
    Try
      ' Parses the value name, ignoring case, else the localized text. Anything that cannot be
      ' parsed is rejected.
      Return [Enum].Parse(myEnumType, CType(value, String), True)
    Catch ex As Exception
      Dim p As Integer = CInt(ConvertFromLocalString(CType(value, String)))
      ' When neither way matches, the original parse exception is thrown again.
      If p = -1 Then Throw
      Return [Enum].ToObject(myEnumType, p)
    End Try

  End Function
  Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean

    If sourceType Is GetType(String) Then
      Return True
    End If

    Return MyBase.CanConvertFrom(context, sourceType)
  End Function
  Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean

    If destinationType Is GetType(String) Then
      Return True
    End If

    Return MyBase.CanConvertTo(context, destinationType)
  End Function
  Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
    Return True
  End Function
  Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection     'implemented because of strange XMLink Error by enumconverter
    ' The enum type comes from the grid's property descriptor, not from the type given to the
    ' constructor.
    Return New TypeConverter.StandardValuesCollection(System.Enum.GetValues(context.PropertyDescriptor.PropertyType))
  End Function

End Class
