' Button colour format that shows the background colour as Invertierung, hides Hintergrund, and
' adds a separate text colour with its own XML property.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports BE_Attribute

<Serializable(), TypeConverter(GetType(clsTC_Custom))> Public Class clsFormatFarbeSimpleButton
    Inherits clsFormatFarbe

#Region " Klassenvariablen "
    ''' <summary>
    ''' The base Clone copies this reference; setting Text replaces the object, so a clone's text colour stays its own.
    ''' </summary>
    Private myTextcolor As New clsColorlight(Color.Black)

    ''' <summary>
    ''' Reads and writes the same stored colour as Hintergrund, and this is the name
    ''' FillVisiblePropsListe lists.
    ''' </summary>
    <XmlIgnore(), TypeConverter(GetType(clsTC_Color)), AllowTransparent(True), Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor)), ContextdependingAttribute()> Public Property Invertierung() As Color
        Get
            Return myBackcolor.toColor()
        End Get
        Set(ByVal Value As Color)
            myBackcolor.fromColor(Value)
        End Set
    End Property
    <XmlIgnore(), Browsable(False)> Public Overrides Property Hintergrund() As Color
        Get
            ' Every read shows a modal message box first and then returns the same colour as
            ' Invertierung.
            MsgBox("Hintergrundfarbe für diese Klasse nicht verwenden!")
            Return myBackcolor.toColor()
        End Get
        Set(ByVal Value As Color)
            myBackcolor.fromColor(Value)
        End Set
    End Property
#End Region

#Region " Properties "
    <XmlIgnore(), TypeConverter(GetType(clsTC_Color)), Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor))> Overridable Property Text() As Color
        Get
            Return myTextcolor.toColor
        End Get
        Set(ByVal Value As Color)
            myTextcolor = New clsColorlight(Value)
        End Set
    End Property
    <Browsable(False)> Property XMLText() As clsColorlight
        Get
            Return myTextcolor
        End Get
        Set(ByVal value As clsColorlight)
            myTextcolor = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The base constructor has already created the colour objects, so they are recoloured in
    ''' place: white inversion, black frame and blue foreground.
    ''' </summary>
    Sub New()
        myBackcolor.fromColor(Color.White)
        myFramecolor.fromColor(Color.Black)
        myForecolor.fromColor(Color.Blue)
    End Sub

    Public Overrides Function tostring() As String
        Return "(Farbe)"
    End Function
    ''' <summary>
    ''' Lists the frame, inversion and foreground for full, drops the frame for noBordercolor, and
    ''' leaves the list empty for onlyForecolor. Text is never listed.
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            Select Case mySubColorformat
                Case eSubColorformat.full
                    .Add("Rahmen")
                    .Add("Invertierung")
                    .Add("Vordergrund")
                Case eSubColorformat.noBordercolor
                    .Add("Invertierung")
                    .Add("Vordergrund")
                Case eSubColorformat.onlyForecolor
            End Select
        End With
    End Sub

End Class
