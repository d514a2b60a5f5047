''' <summary>
''' Models a lamp command: an action and a lamp number, edited through the Funktion and Laempchen
''' properties. CreateBefehl turns them into three bus bytes, toXMLDoc exports them as text, and
''' validate range-checks the lamp number. The inherited ButtonDefinition-free display label comes
''' from the base constructor.
''' </summary>
<Serializable()> Public Class clsLCNLaempchen : Inherits clsKommando

    ''' <summary>
    ''' With these defaults, a new command for lamp 1 sends 22, 2, 1.
    ''' </summary>
    Private myAktion As eLaempchenAktion = eLaempchenAktion.an
    Private myLaempchenNr As Integer = 1

    Public Sub New()
        ' The base constructor has already set the display label before the visible list is
        ' emptied here.
        FillVisiblePropsListe()
    End Sub

    Public Overrides Function CreateBefehl() As String
        ' Three bytes: 22, the action value and the lamp number, so lamp 4 blinking gives 22, 1,
        ' 4. The lamp number is sent as is; validate only warns outside 1..12.
        Return Chr(22) & Chr(myAktion) & Chr(myLaempchenNr)
    End Function


    Public Overrides Sub FillVisiblePropsListe()
        ' The list is cleared in place and no names are added, so it stays empty. Setting the
        ' local to Nothing leaves myVisibleProps holding the cleared list.
        Dim tmpVisibleListe As ArrayList
        tmpVisibleListe = myVisibleProps
        tmpVisibleListe.Clear()
        tmpVisibleListe = Nothing
    End Sub

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        ' For example lamp 3 switched on exports as the label followed by ": L3:an".
        Knoten.InnerText = myBezeichnung & ": L" & myLaempchenNr.ToString & ":" & CType(myAktion, System.Enum).ToString
        Return Knoten
    End Function

    Public Overrides Function validate(ByRef aktlog As clsLog) As eValidateResult
        validate = eValidateResult.ok
        ' Passes aktlog and Me so CheckWert can log a warning against this command.
        validate = validate Or CheckWert(myLaempchenNr, 1, 12, "Laempchen", eValidateResult.Warnung, aktlog, Me, True)
    End Function

    <BE_Attribute.PropertyOrder("A")> _
    Public Property Funktion() As eLaempchenAktion
        Get
            Funktion = myAktion
        End Get
        Set(ByVal Value As eLaempchenAktion)
            myAktion = Value
        End Set
    End Property

    <BE_Attribute.PropertyOrder("B")> _
    Public Property Laempchen() As Integer
        Get
            Laempchen = myLaempchenNr
        End Get
        Set(ByVal Value As Integer)
            myLaempchenNr = Value
        End Set
    End Property

#Region "enums"
    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
       <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eLaempchenAktion
        ''' <summary>
        ''' CreateBefehl sends these values as the second byte, so renumbering them changes what
        ''' goes on the bus.
        ''' </summary>
        aus = 0
        blinken = 1
        an = 2
        flackern = 3
    End Enum
#End Region
End Class
