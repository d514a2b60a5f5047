' Defines a status-control trigger: a data source, a lower and upper bound, and a command
' collection as its action. It exports these to XML with localized labels and deep-copies them on
' Clone. The list of possible sources is read from the top parent's DatenQuellenList. When no
' source is set, the first list entry is cloned as the default. While the trigger is loading,
' assigned sources are kept as given. After loading they are cloned and re-parented.
Imports System.ComponentModel
Public Class clsDALRETROBaseTrigger
    Inherits clsTEObjekt



    Protected Friend myTriggerQuelle As clsQuelle
    ''' <summary>
    ''' Starts empty and is replaced each time TriggerQuellelist can read the top parent's list.
    ''' </summary>
    Protected Friend myTriggerQuellelist As ArrayList
    Protected Friend myDevice As clsDevice
    Protected Friend myUntergrenze As Single = 0
    Protected Friend myObergrenze As Single = 0
    Protected Friend myAktion As clsDALRETROSteuerbefehlCollection

    Public Sub New(ByVal Typname As String)
        MyBase.New(Typname)
        ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.StatusControl
        Status = GlobalKonstsVars.eStatus.loading
        myTriggerQuellelist = New ArrayList
        myAktion = New clsDALRETROSteuerbefehlCollection
    End Sub
    Public Sub New()
        ' Uses the full type name as the Typname that the other constructor takes from the caller.
        ' Both start in loading status.
        MyBase.New(GetType(clsDALRETROBaseTrigger).FullName)
        ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.StatusControl
        Status = GlobalKonstsVars.eStatus.loading
        myTriggerQuellelist = New ArrayList
        myAktion = New clsDALRETROSteuerbefehlCollection

    End Sub

    ''' <summary>
    ''' Knoten is ByRef, so a Trigger element created here reaches the caller. Each child gets a
    ''' "local" attribute. Some label keys are prefixed with the runtime type name, so derived
    ''' triggers look up their own labels.
    ''' </summary>
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode

        Dim xmlFirstNode As System.Xml.XmlNode
        Dim mytyp As String = Me.GetType.Name

        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Trigger")
        End If

        xmlFirstNode = XMLDoc.CreateElement("Bezeichnung")
        Divers.AddAttribute2XMLNode(xmlFirstNode, "local", myLocalizer.localize(mytyp & ".Bezeichnung", ""))
        xmlFirstNode.InnerText = myBezeichnung
        Knoten.AppendChild(xmlFirstNode)

        xmlFirstNode = XMLDoc.CreateElement("Beschreibung")
        Divers.AddAttribute2XMLNode(xmlFirstNode, "local", myLocalizer.localize("Beschreibung", ""))
        xmlFirstNode.InnerText = myBeschreibung
        Knoten.AppendChild(xmlFirstNode)

        xmlFirstNode = XMLDoc.CreateElement("TriggerQuelle")
        Divers.AddAttribute2XMLNode(xmlFirstNode, "local", myLocalizer.localize(mytyp & ".AnzeigeQuelle", ""))
        ' Reads through the property, which may create the default source first. If no source can
        ' be found, ToString is called on Nothing.
        xmlFirstNode.InnerText = TriggerQuelle.ToString
        Knoten.AppendChild(xmlFirstNode)

        xmlFirstNode = XMLDoc.CreateElement("Untergrenze")
        Divers.AddAttribute2XMLNode(xmlFirstNode, "local", myLocalizer.localize(mytyp & ".Untergrenze", ""))
        ' Single.ToString uses the current culture, so the decimal separator follows the machine
        ' settings.
        xmlFirstNode.InnerText = myUntergrenze.ToString
        Knoten.AppendChild(xmlFirstNode)

        xmlFirstNode = XMLDoc.CreateElement("Obergrenze")
        Divers.AddAttribute2XMLNode(xmlFirstNode, "local", myLocalizer.localize(mytyp & ".Obergrenze", ""))
        xmlFirstNode.InnerText = myObergrenze.ToString
        Knoten.AppendChild(xmlFirstNode)

        xmlFirstNode = XMLDoc.CreateElement("Aktion")
        Divers.AddAttribute2XMLNode(xmlFirstNode, "local", myLocalizer.localize("Aktion", ""))
        myAktion.toXMLDoc(XMLDoc, xmlFirstNode)
        Knoten.AppendChild(xmlFirstNode)


        Return Knoten
    End Function

    Public Overrides Function Clone() As Object

        Dim clsErgebnis As Object


        ' MemberwiseClone shares every reference, including the source list. Action and source are
        ' then replaced with copies through the setters. This re-parents them to the clone, resets
        ' the action's Tastenereignis, and clones the source again if the clone is not loading.
        clsErgebnis = Me.MemberwiseClone
        With CType(clsErgebnis, clsDALRETROBaseTrigger)
            If myAktion IsNot Nothing Then .Aktion = CType(myAktion.Clone, clsDALRETROSteuerbefehlCollection)
            If myTriggerQuelle IsNot Nothing Then .TriggerQuelle = CType(myTriggerQuelle.Clone, clsQuelle)
        End With


        Return clsErgebnis
    End Function


    Public Property Aktion() As clsDALRETROSteuerbefehlCollection
        Get
            myAktion.Parent = Me
            Return myAktion
        End Get
        Set(ByVal Value As clsDALRETROSteuerbefehlCollection)
            myAktion = Value
            myAktion.Parent = Me
            ' Every assigned action is reset to no key event, because triggers fire on value
            ' ranges rather than keys.
            myAktion.Tastenereignis = GlobalKonstsVars.eSTBTastenereignis.ohne
        End Set
    End Property

    <BE_Attribute.PropertyOrder("A1"), Category("Bereich")> Public Overridable Property Untergrenze() As Single
        Get
            Return myUntergrenze
        End Get
        Set(ByVal Value As Single)
            myUntergrenze = Value
        End Set
    End Property

    <BE_Attribute.PropertyOrder("A2"), Category("Bereich")> Public Overridable Property Obergrenze() As Single
        Get
            Return myObergrenze
        End Get
        Set(ByVal Value As Single)
            myObergrenze = Value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All), BE_Attribute.DropDownSourceCollection("TriggerQuellelist"), BE_Attribute.PropertyOrder("A"), Editor(GetType(clsDropDownEditor), GetType(Drawing.Design.UITypeEditor))> Public Overridable Property TriggerQuelle() As clsQuelle
        Get
            If myTriggerQuelle Is Nothing Then
                Try
                    ' Late-bound clone of the first list entry. An empty or missing list raises an
                    ' exception that is swallowed, leaving the source as Nothing.
                    myTriggerQuelle = CType(TriggerQuellelist.Item(0).clone, clsQuelle)
                Catch ex As Exception

                End Try

            End If
            If Not myTriggerQuelle Is Nothing Then
                myTriggerQuelle.Parent = Me
            End If

            Return myTriggerQuelle
        End Get
        Set(ByVal Value As clsQuelle)
            ' While loading, the deserialized object is kept as it is. Afterwards a copy is stored
            ' so the list entry is not shared, and the cached device is cleared. Passing Nothing
            ' here fails on Clone.
            If myStatus = GlobalKonstsVars.eStatus.loading Then
                myTriggerQuelle = Value
            Else
                myTriggerQuelle = CType(Value.Clone, clsQuelle)
                myTriggerQuelle.Parent = Me
                myTriggerQuelle.FillVisiblePropsListe()
                myDevice = Nothing

            End If
        End Set
    End Property


    <System.Xml.Serialization.XmlIgnore, Browsable(False)> Public ReadOnly Property TriggerQuellelist() As ArrayList
        Get
            Try
                ' Any failure, such as a top parent that is not a clsGeraet, is swallowed and the
                ' previously stored list is returned.
                myTriggerQuellelist = CType(GetToplevelParent(""), clsGeraet).DatenQuellenList
            Catch ex As Exception

            End Try
            Return myTriggerQuellelist
        End Get
    End Property

End Class
