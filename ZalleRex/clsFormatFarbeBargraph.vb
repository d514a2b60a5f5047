' Bar-graph colour format that shows the foreground colour as Balken, while Vordergrund is hidden
' from the property grid but still bound to the same stored colour.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports BE_Attribute

<Serializable(), TypeConverter(GetType(clsTC_Custom))> Public Class clsFormatFarbeBargraph
    Inherits clsFormatFarbe

#Region " Klassenvariablen "
    <Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor)), AllowTransparent(False), TypeConverter(GetType(clsTC_Color)), XmlIgnore()> Public Property Balken() As Color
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

    ''' <summary>
    ''' Runs after the base constructor and replaces its three colour objects with new ones, so a
    ''' bar defaults to blue on a transparent background with a black frame.
    ''' </summary>
    Sub New()
        myFramecolor = New clsColorlight(Color.Black)
        myBackcolor = New clsColorlight(Color.Transparent)
        myForecolor = New clsColorlight(Color.Blue)
    End Sub

    Public Overrides Function tostring() As String
        Return "(Bargraphfarbe)"
    End Function
End Class
