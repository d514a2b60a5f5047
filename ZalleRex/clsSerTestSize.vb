' Holds a Size, an enum value and two public fields, plus a Typname property that reports the
' runtime type's full name.
Option Strict On
Imports System.Drawing

Public Class clsSerTestSize

    Private mysize As Size
    Public nurStringMember As String
    Public nurIntMember As Integer
    Private mytestenum As GlobalKonstsVars.eDALRETROQuelleButtonDarstellung
    ''' <summary>
    ''' The setter discards its value, so Typname always reflects the actual runtime type, even for
    ''' a subclass instance or when a serializer assigns it.
    ''' </summary>
    Public Property Typname() As String
        Get
            Return Me.GetType().FullName
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property Testenum() As GlobalKonstsVars.eDALRETROQuelleButtonDarstellung
        Get
            Return mytestenum
        End Get
        Set(ByVal Value As GlobalKonstsVars.eDALRETROQuelleButtonDarstellung)
            mytestenum = Value
        End Set

    End Property


	Public Property Testsize() As Size

		Get
			Return mysize
		End Get

		Set(ByVal Value As Size)
            mysize = Value
		End Set

	End Property

End Class
