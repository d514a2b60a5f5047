' Holds an integer width and height, shown in property grids through the clsTC_Custom converter
' and convertible to a System.Drawing.Size.
Option Strict On
Option Explicit On

Imports System.Drawing.Design
Imports System.ComponentModel

<TypeConverter(GetType(clsTC_Custom))> Public Class clsTESize
    Private myWidth As Integer = 0
    Private myHeight As Integer = 0

    Sub New()
        'nix
    End Sub

    ''' <summary>
    ''' The arguments come width first, then height, in the same order as System.Drawing.Size.
    ''' </summary>
    Sub New(ByVal width As Integer, ByVal height As Integer)
        myHeight = height
        myWidth = width
    End Sub

    Property Height() As Integer
        Get
            Return Me.myHeight
        End Get
        Set(ByVal Value As Integer)
            myHeight = Value
        End Set
    End Property

    Property Width() As Integer
        Get
            Return Me.myWidth
        End Get
        Set(ByVal Value As Integer)
            myWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property grid, and a new Size is built on each read, so changing the
    ''' returned value does not alter this object.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property Size() As System.Drawing.Size
        Get
            Return New System.Drawing.Size(myWidth, myHeight)
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Produces, for example, "640x480" for width 640 and height 480.
        Return CStr(myWidth) & "x" & CStr(myHeight)
    End Function

End Class
