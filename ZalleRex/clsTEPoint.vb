''' <summary>
''' Mutable integer X/Y pair that starts at 0;0 and is edited through a custom type converter. Its
''' Point property is hidden from property grids and builds a new System.Drawing.Point on each read,
''' so changing that result leaves this object unchanged. ToString gives, for example, "10;20".
''' </summary>
<System.ComponentModel.TypeConverter(GetType(clsTC_Custom))> Public Class clsTEPoint
    Private myX As Integer = 0, myY As Integer = 0


    Public Sub New()

    End Sub
    Public Sub New(ByVal X As Integer, ByVal Y As Integer)
        myX = X
        myY = Y
    End Sub
    Public Sub New(ByVal P As Point)
        myX = P.X
        myY = P.Y
    End Sub
    Public Property X() As Integer
        Get
            Return myX
        End Get
        Set(ByVal value As Integer)
            myX = value
        End Set
    End Property
    Public Property Y() As Integer
        Get
            Return myY
        End Get
        Set(ByVal value As Integer)
            myY = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property Point() As System.Drawing.Point
        Get
            Return New Point(myX, myY)
        End Get
    End Property
    Public Overrides Function tostring() As String
        Return myX & ";" & myY
    End Function

End Class
