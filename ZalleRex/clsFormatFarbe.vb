' Colour format with a foreground, a background and a frame colour, each stored as a
' clsColorlight. Each colour has two properties over the same field: one typed as Color for the
' property grid and kept out of XML, and a hidden XML one that exposes the clsColorlight itself.
' SubColorformat decides which colour properties FillVisiblePropsListe lists as visible, and
' changing it rebuilds that list at once. Clone copies the colour objects, and toXML writes them
' as Back, Fore and Frame child elements.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports BE_Attribute

<Serializable(), TypeConverter(GetType(clsTC_Custom))> Public Class clsFormatFarbe
    Inherits clsFormat

#Region " Klassenvariablen "
    '**** Standard Klassenvariablen *****
    Public Enum eSubColorformat
        full = 1 'vordergrund, hintergrund, rahmen
        noBordercolor = 2 'vordergrund und hintergrund
        onlyForecolor = 3 'nur vordergrund
    End Enum

    Protected Friend myForecolor As New clsColorlight(Color.Black)
    Protected Friend myBackcolor As New clsColorlight(Color.Transparent)
    Protected Friend myFramecolor As New clsColorlight(Color.Black)
    Protected Friend mySubColorformat As eSubColorformat = eSubColorformat.full
    Protected Friend myallowBackcolortransparent As Boolean = True

#End Region

    Sub New()
        ' The call is virtual, so a subclass override runs here before its own constructor body;
        ' the shown overrides only touch base fields that are already set.
        FillVisiblePropsListe()
    End Sub

    <Browsable(False)> Public Property SubColorformat() As eSubColorformat
        Get
            Return mySubColorformat
        End Get
        Set(ByVal Value As eSubColorformat)
            mySubColorformat = Value
            FillVisiblePropsListe()
        End Set
    End Property

    ''' <summary>
    ''' The setter recolours the existing clsColorlight in place, so an object already fetched
    ''' through XMLVordergrund sees the change, while the XML setters swap in a new object.
    ''' </summary>
    <TypeConverter(GetType(clsTC_Color)), Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor))> <XmlIgnore()> <ContextdependingAttribute()> Overridable Property Vordergrund() As Color
        Get
            Return myForecolor.toColor
        End Get
        Set(ByVal Value As Color)
            myForecolor.fromColor(Value)
        End Set
    End Property
    <Browsable(False)> Public Property XMLVordergrund() As clsColorlight
        Get
            Return myForecolor
        End Get
        Set(ByVal Value As clsColorlight)
            myForecolor = Value
        End Set
    End Property

    <TypeConverter(GetType(clsTC_Color)), AllowTransparent("allowBackcolortransparent"), Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor))> <XmlIgnore()> <ContextdependingAttribute()> Overridable Property Hintergrund() As Color
        Get
            Return myBackcolor.toColor
        End Get
        Set(ByVal Value As Color)
            myBackcolor.fromColor(Value)
        End Set
    End Property
    ''' <summary>
    ''' The AllowTransparent attribute on Hintergrund names this property by string, so a rename
    ''' must change that string as well.
    ''' </summary>
    <Browsable(False)> _
    Property allowBackcolortransparent As Boolean
        Get
            Return myallowBackcolortransparent
        End Get
        Set(value As Boolean)
            myallowBackcolortransparent = value
        End Set
    End Property
    <Browsable(False)> Public Property XMLHintergrund() As clsColorlight
        Get
            Return myBackcolor
        End Get
        Set(ByVal Value As clsColorlight)
            myBackcolor = Value
        End Set
    End Property
    <Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor)), TypeConverter(GetType(clsTC_Color)), AllowTransparent(False)> <XmlIgnore()> <ContextdependingAttribute()> Overridable Property Rahmen() As Color
        Get
            Return myFramecolor.toColor
        End Get
        Set(ByVal Value As Color)
            myFramecolor.fromColor(Value)
        End Set
    End Property
    <Browsable(False)> Public Property XMLRahmen() As clsColorlight
        Get
            Return myFramecolor
        End Get
        Set(ByVal Value As clsColorlight)
            myFramecolor = Value
        End Set
    End Property

    Public Overrides Function tostring() As String
        Return "(Farbe)"
    End Function

    Public Overrides Function Clone() As Object
        ' MemberwiseClone keeps the runtime type, so a subclass gets a copy of its own class. The
        ' three colours are then cloned so that recolouring the copy in place leaves the original
        ' alone, while the VisibleProps list stays shared.
        Dim ret As New clsFormatFarbe()
        ret = Me.MemberwiseClone()
        With ret
            .myBackcolor = DirectCast(Me.myBackcolor.Clone(), clsColorlight)
            .myForecolor = DirectCast(Me.myForecolor.Clone(), clsColorlight)
            .myFramecolor = DirectCast(Me.myFramecolor.Clone(), clsColorlight)
        End With
        Return ret
    End Function
    ''' <summary>
    ''' full lists three names, noBordercolor two and onlyForecolor one, and each name matches one
    ''' of this class's Color properties.
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            Select Case mySubColorformat
                Case eSubColorformat.full
                    .Add("Vordergrund")
                    .Add("Hintergrund")
                    .Add("Rahmen")
                Case eSubColorformat.noBordercolor
                    .Add("Vordergrund")
                    .Add("Hintergrund")
                Case eSubColorformat.onlyForecolor
                    .Add("Vordergrund")
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Appends three children to aktKnoten in the order Back, Fore, Frame, each built by the
    ''' matching colour's toXML from a fresh element with ID 0. It returns aktKnoten itself and
    ''' leaves the ID argument as it was passed.
    ''' </summary>
    Public Overrides Function toXML(ByRef aktKnoten As System.Xml.XmlNode, _
                                    ByRef ID As Integer, _
                                    ByVal Geraet As Object) As System.Xml.XmlNode
        ' aktKnoten must sit inside a document, because the new elements are created through its
        ' OwnerDocument.
        Dim xmlDokument As System.Xml.XmlDocument = aktKnoten.OwnerDocument
        Dim newKnoten As System.Xml.XmlNode = xmlDokument.CreateElement("Back")
        aktKnoten.AppendChild(myBackcolor.toXML(newKnoten, 0, Geraet))

        newKnoten = xmlDokument.CreateElement("Fore")
        aktKnoten.AppendChild(myForecolor.toXML(newKnoten, 0, Geraet))

        newKnoten = xmlDokument.CreateElement("Frame")
        aktKnoten.AppendChild(myFramecolor.toXML(newKnoten, 0, Geraet))

        Return aktKnoten
    End Function

End Class
