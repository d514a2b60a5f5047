' Wraps an existing PropertyDescriptor, replacing its display name, description, category and
' read-only flag with the values clsTC_Custom computes for it. Value access and reset are
' forwarded to the original descriptor. Name also stays the original, because clsTC_Custom sorts
' the returned collection by those names.
Imports System.ComponentModel


Public Class clsPD_Localized
  Inherits PropertyDescriptor

  Private myorigPD As PropertyDescriptor
  Private mylocalDisplayname As String = ""
  Private mylocalDescription As String = ""
  Private mylocalCategory As String = ""
  Private myisReadonly As Boolean = False

  Sub New(ByVal origPD As PropertyDescriptor, ByVal isReadonly As Boolean, ByVal LocalDisplayname As String, ByVal LocalDescrption As String, ByVal LocalCategory As String)
    MyBase.New(origPD)
    myorigPD = origPD
    ' This flag, not the original descriptor's, decides whether the grid allows editing, so
    ' user-level and attribute rules apply.
    myisReadonly = isReadonly
    mylocalDisplayname = LocalDisplayname
    mylocalDescription = LocalDescrption
    mylocalCategory = LocalCategory
  End Sub

  Public Overloads Overrides ReadOnly Property Name() As String
    Get
      Return myorigPD.Name
    End Get
  End Property
  Public Overloads Overrides ReadOnly Property DisplayName() As String
    Get
      Return mylocalDisplayname
    End Get
  End Property
  Public Overloads Overrides ReadOnly Property Description() As String
    Get
      Return mylocalDescription
    End Get
  End Property
  Public Overloads Overrides Function CanResetValue(ByVal component As Object) As Boolean

    Return myorigPD.CanResetValue(component)
  End Function
  Public Overloads Overrides ReadOnly Property ComponentType() As System.Type
    Get
      Return myorigPD.ComponentType
    End Get
  End Property
  Public Overloads Overrides Function GetValue(ByVal component As Object) As Object
    Return myorigPD.GetValue(component)
  End Function
  Public Overloads Overrides ReadOnly Property IsReadOnly() As Boolean
    Get
      Return myisReadonly
    End Get
  End Property
  Public Overloads Overrides ReadOnly Property PropertyType() As System.Type
    Get
      Return myorigPD.PropertyType
    End Get
  End Property
  Public Overloads Overrides Sub ResetValue(ByVal component As Object)
    myorigPD.ResetValue(component)
  End Sub
  Public Overloads Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
    Try
      myorigPD.SetValue(component, value)
      ' After a successful write, the component is marked ischanged through a late-bound Status
      ' call; for clsBefehlsart this also marks its parents. A component without a Status member
      ' raises MissingMemberException, which is swallowed, so the value is still written.
      component.Status = GlobalKonstsVars.eStatus.ischanged
    Catch ex As MissingMemberException
    End Try
  End Sub
  Public Overloads Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
    Return myorigPD.ShouldSerializeValue(component)
  End Function


  Public Overloads Overrides ReadOnly Property Category() As String
    Get
      Return mylocalCategory
    End Get
  End Property
End Class
