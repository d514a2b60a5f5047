''' <summary>
''' Describes a network device whose addressing mode decides which address fields are shown in the
''' property grid, which ones are written to XML and which ones are checked. The myNetzwerkbetrieb
''' field drives all three of these. The Netzwerkbetrieb setter rebuilds the list of visible
''' property names. toXML writes either a single DHCP marker or all four addresses. validate parses
''' the addresses only in manual mode and then always adds the mail server's own result. The
''' constructor sets the device type, the command kind and three commands, and builds the visible
''' list from the default mode.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverterAttribute(GetType(clsTC_Custom))> _
Public Class clsDeviceNetzwerk
    Inherits clsDevice

    Implements Interfaces.IBEConvertToGTMCEXML

    'eigenschaften
    Private myIP As String = "192.168.0.178"
    Private myNetMask As String = "255.255.255.0"
    Private myGateway As String = "192.168.0.1"
    Private myDNS As String = "192.168.0.1"

    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.TypeConverterAttribute(GetType(clsTC_Enum))> _
    Public Enum eNetzwerkbetrieb
        ''' <summary>
        ''' By declaration order, manuell has the value 0 and DHCP has the value 1.
        ''' </summary>
        manuell
        DHCP
    End Enum

    ''' <summary>
    ''' FillVisiblePropsListe in the constructor reads this field, so the field initializer must run
    ''' before it. It does, because initializers run before the constructor body.
    ''' </summary>
    Private myNetzwerkbetrieb As eNetzwerkbetrieb = eNetzwerkbetrieb.DHCP
    Private myMailServer As clsMailserver
    ''' <summary>
    ''' The VisibleProps setter can replace this list. The next FillVisiblePropsListe call then
    ''' clears and refills the replacement.
    ''' </summary>
    Private myVisibleProps As New ArrayList
    ''' <summary>
    ''' Devicetyp Netzwerk lets the list filter Netzwerk find this device.
    ''' </summary>
    Sub New()
        Devicetyp = clsDevicelist.eDevicetype.Netzwerk
        myMailServer = New clsMailserver
        myBefehlsart = New clsBefehlsartNetzwerk
        myDatenquelle = Nothing
        ' These three commands are added to the command list inherited from clsDevice.
        With myKommandoliste
            .Add(New clsDALRETROSendEmail)
            .Add(New clsDALRETROBrowsersteuerung)
            .Add(New clsUDPKommando)
        End With
        ' Field initializers have already set DHCP here, so a new device starts with no address
        ' fields visible.
        FillVisiblePropsListe()
    End Sub
    <BE_Attribute.PropertyOrderAttribute("IP1")> _
    <BE_Attribute.ContextdependingAttribute()> _
    <System.ComponentModel.Editor(GetType(clsIPEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property IP() As String
        Get
            Return myIP
        End Get
        Set(ByVal Value As String)
            myIP = Value
        End Set
    End Property
    <BE_Attribute.PropertyOrderAttribute("IP2")> _
    <BE_Attribute.ContextdependingAttribute()> _
    <System.ComponentModel.Editor(GetType(clsIPEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property SubNetzmaske() As String
        Get
            Return myNetMask
        End Get
        Set(ByVal Value As String)
            myNetMask = Value
        End Set
    End Property
    <BE_Attribute.PropertyOrderAttribute("IP3")> _
    <System.ComponentModel.Editor(GetType(clsIPEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Gateway() As String
        Get
            Return myGateway
        End Get
        Set(ByVal Value As String)
            myGateway = Value
        End Set
    End Property
    <BE_Attribute.PropertyOrderAttribute("IP4")> _
    <BE_Attribute.ContextdependingAttribute()> _
        <System.ComponentModel.Editor(GetType(clsIPEditor), GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property DNS() As String
        Get
            Return myDNS
        End Get
        Set(ByVal Value As String)
            myDNS = Value
        End Set
    End Property
    ''' <summary>
    ''' RefreshProperties.All, together with the refill in the setter, makes the grid re-read which
    ''' fields show after a mode change.
    ''' </summary>
    <BE_Attribute.PropertyOrderAttribute("IP0")> _
    <ComponentModel.RefreshPropertiesAttribute(ComponentModel.RefreshProperties.All)> _
    Public Property Netzwerkbetrieb() As eNetzwerkbetrieb
        Get
            Return myNetzwerkbetrieb
        End Get
        Set(ByVal Value As eNetzwerkbetrieb)
            ' The field must be stored before the refill, because FillVisiblePropsListe decides
            ' which names to add by reading it.
            myNetzwerkbetrieb = Value
            Me.FillVisiblePropsListe()
        End Set
    End Property
    <BE_Attribute.PropertyOrderAttribute("IP6")> _
    Public Property Mailserver() As clsMailserver
        Get
            Return myMailServer
        End Get
        Set(ByVal Value As clsMailserver)
            myMailServer = Value
        End Set
    End Property
    ''' <summary>
    ''' Children are appended to aktKnoten, whose OwnerDocument creates them, so it must sit inside
    ''' a document. The return value is the last element written: IPAddress in DHCP mode, DNS in
    ''' manual mode. Values are written as entered; only validate checks them.
    ''' </summary>
    Public Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML
        Dim aktElement As Xml.XmlElement
        Dim aktXMLDOC As Xml.XmlDocument = aktKnoten.OwnerDocument
        ' If the mode matches neither case, for example an integer cast to the enum, nothing is
        ' appended and Nothing is returned.
        aktElement = Nothing
        Select Case myNetzwerkbetrieb
            Case eNetzwerkbetrieb.DHCP
                aktElement = aktXMLDOC.CreateElement("IPAddress")
                aktElement.InnerText = "DHCP"
                aktKnoten.AppendChild(aktElement)
            Case eNetzwerkbetrieb.manuell
                aktElement = aktXMLDOC.CreateElement("IPAddress")
                ' ToString is called on each address field, so a field set to Nothing throws here.
                ' Each field must hold a string before toXML runs in manual mode.
                aktElement.InnerText = myIP.ToString
                aktKnoten.AppendChild(aktElement)
                ' The manual-mode elements are appended in the fixed order IPAddress, NetMask,
                ' Gateway, DNS.
                aktElement = aktXMLDOC.CreateElement("NetMask")
                aktElement.InnerText = myNetMask.ToString
                aktKnoten.AppendChild(aktElement)
                aktElement = aktXMLDOC.CreateElement("Gateway")
                aktElement.InnerText = myGateway.ToString
                aktKnoten.AppendChild(aktElement)
                aktElement = aktXMLDOC.CreateElement("DNS")
                aktElement.InnerText = myDNS.ToString
                aktKnoten.AppendChild(aktElement)
        End Select
        Return aktElement
    End Function
    ''' <summary>
    ''' Entries are property names as strings and must match them exactly.
    ''' </summary>
    Public Sub FillVisiblePropsListe()
        With myVisibleProps
            ' The list is cleared first, so switching from manuell to DHCP leaves it empty instead
            ' of keeping the old three names.
            .Clear()
            Select Case myNetzwerkbetrieb
                Case eNetzwerkbetrieb.DHCP
                Case eNetzwerkbetrieb.manuell
                    ' These three names match the properties that carry ContextdependingAttribute.
                    .Add("IP")
                    .Add("SubNetzmaske")
                    .Add("DNS")
            End Select
        End With
    End Sub
    ''' <summary>
    ''' XmlIgnore keeps the list out of XML. It is rebuilt only by the constructor and the
    ''' Netzwerkbetrieb setter.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
        <System.ComponentModel.Browsable(False)> _
        <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
        Public Overloads Property VisibleProps() As ArrayList
        Get
            Return myVisibleProps
        End Get
        Set(ByVal Value As ArrayList)
            myVisibleProps = Value
        End Set
    End Property
    ''' <summary>
    ''' Only manual mode checks addresses. A field that fails IPAddress.TryParse logs a warning
    ''' under the property's display name and adds Warnung, and checking continues. TryParse also
    ''' accepts IPv6 and abbreviated numeric forms.
    ''' </summary>
    Public Overrides Function validate(ByRef aktlog As ZalleRex.clsLog) As ZalleRex.GlobalKonstsVars.eValidateResult
        ' The result starts at ok and each failure is combined into it with Or. If both IP and DNS
        ' fail, the result is still a single Warnung flag, but two log entries are written.
        Dim akt As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        Dim aktIP As Net.IPAddress
        Dim aktPDC As ComponentModel.PropertyDescriptorCollection
        Dim aktCustoprops As clsTC_Custom
        Select Case myNetzwerkbetrieb
            Case eNetzwerkbetrieb.DHCP
            Case eNetzwerkbetrieb.manuell
                aktCustoprops = New clsTC_Custom
                ' This descriptor collection is used only to look up display names. The names
                ' passed to Item must match the property names exactly, or Item yields Nothing and
                ' reading DisplayName throws.
                aktPDC = aktCustoprops.GetProperties(Nothing, Me, Nothing)
                ' aktIP is only the scratch target for TryParse, and its parsed value is discarded
                ' each time. TryParse returns False for Nothing, so an empty field logs a warning
                ' instead of throwing.
                aktIP = Nothing
                If Not Net.IPAddress.TryParse(myIP, aktIP) Then
                    aktlog.log(aktPDC.Item("IP").DisplayName, "M_1129", clsLog.eLogEintragsTyp.Warnung, Me)
                    akt = akt Or GlobalKonstsVars.eValidateResult.Warnung
                End If
                If Not Net.IPAddress.TryParse(myNetMask, aktIP) Then
                    aktlog.log(aktPDC.Item("SubNetzmaske").DisplayName, "M_1129", clsLog.eLogEintragsTyp.Warnung, Me)
                    akt = akt Or GlobalKonstsVars.eValidateResult.Warnung
                End If
                ' Gateway is checked here, even though it is not in the visible-property list.
                If Not Net.IPAddress.TryParse(myGateway, aktIP) Then
                    aktlog.log(aktPDC.Item("Gateway").DisplayName, "M_1129", clsLog.eLogEintragsTyp.Warnung, Me)
                    akt = akt Or GlobalKonstsVars.eValidateResult.Warnung
                End If
                If Not Net.IPAddress.TryParse(myDNS, aktIP) Then
                    aktlog.log(aktPDC.Item("DNS").DisplayName, "M_1129", clsLog.eLogEintragsTyp.Warnung, Me)
                    akt = akt Or GlobalKonstsVars.eValidateResult.Warnung
                End If
                ' Releasing these two references has no effect on the returned result.
                aktCustoprops = Nothing
                aktPDC = Nothing
        End Select
        ' Checked in both modes. The Mailserver setter accepts Nothing, but validate needs a
        ' non-Nothing Mailserver.
        akt = akt Or myMailServer.validate(aktlog)
        ' The returned value combines the address checks and the mail server result. It is ok only
        ' when both are ok.
        Return akt
    End Function
End Class
