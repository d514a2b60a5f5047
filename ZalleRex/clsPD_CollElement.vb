' Exposes one held object as a read-only grid property named "Element", for example so a
' collection item can be shown as a row. The component argument is ignored throughout: GetValue
' returns the stored object and SetValue replaces it. Both ComponentType and PropertyType report
' the element's runtime type.
Imports System.ComponentModel


Public Class clsPD_CollElement
  Inherits PropertyDescriptor

  Private myElement As Object

  Sub New(ByVal Element As Object)
    MyBase.New("Element", Nothing)
    myElement = Element
  End Sub

  Public Overloads Overrides Function CanResetValue(ByVal component As Object) As Boolean
    Return True
  End Function
  Public Overloads Overrides ReadOnly Property ComponentType() As System.Type
    Get
      Return myElement.GetType
    End Get
  End Property
  Public Overloads Overrides Function GetValue(ByVal component As Object) As Object
    Return myElement
  End Function
  Public Overloads Overrides ReadOnly Property IsReadOnly() As Boolean
    Get
      Return True
    End Get
  End Property
  Public Overloads Overrides ReadOnly Property PropertyType() As System.Type
    Get
      Return myElement.GetType
    End Get
  End Property
  Public Overloads Overrides Sub ResetValue(ByVal component As Object)
    ' – do nothing
  End Sub
  Public Overloads Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
    myElement = value
  End Sub
  Public Overloads Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
    Return True
  End Function
  Public Overloads Overrides ReadOnly Property DisplayName() As String
    Get
      Try
        ' Reads objekttyp late-bound; for an element without that member, the row shows an empty
        ' name.
        Return myElement.objekttyp
      Catch ex As MissingMemberException
        Return ""
      End Try
    End Get
  End Property
  Public Overloads Overrides ReadOnly Property Description() As String
    Get
      ' The element's own ToString becomes the help text shown for the row.
      Return myElement.ToString
    End Get
  End Property
End Class
