' Text colour format that shows the foreground colour as Text and hides Vordergrund from the
' property grid, and both read and write the same stored colour.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports BE_Attribute

<Serializable(), TypeConverter(GetType(clsTC_Custom))> Public Class clsFormatFarbeText
    Inherits clsFormatFarbe
#Region " Klassenvariablen "
    ''' <summary>
    ''' Allows transparency and recolours the foreground object in place, so XMLVordergrund
    ''' serializes the new colour.
    ''' </summary>
    <XmlIgnore(), Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor)), TypeConverter(GetType(clsTC_Color)), AllowTransparent(True)> Public Property Text() As Color
        Get
            Return myForecolor.toColor()
        End Get
        Set(ByVal Value As Color)
            myForecolor.fromColor(Value)
        End Set
    End Property
    <Browsable(False), XmlIgnore()> Public Overrides Property Vordergrund() As Color
        Get
            Return myForecolor.toColor()
        End Get
        Set(ByVal Value As Color)
            myForecolor.fromColor(Value)
        End Set
    End Property
#End Region

    Public Overrides Function tostring() As String
        Return "(Farbe)"
    End Function

End Class
