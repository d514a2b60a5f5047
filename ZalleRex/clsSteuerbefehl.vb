' Pairs a command (clsKommando) with a command type (clsBefehlsart) and finds the device of the
' owning top-level clsGeraet that the pair targets. Reads depend on each other: Kommando draws its
' default from KommandoList, which comes from Device, which FindMyDevice resolves by matching the
' Befehlsart. Depending on QuelleBefehlsart, Befehlsart is either held by this object or taken
' from the graphic container or page above it. Setting Befehlsart clears the cached device, so the
' next Device read searches again. clsUDPKommando is one command kind; it holds a target IP, a
' port and a text and renders them as a "U:" string.
Option Explicit On

Imports System.Xml.Serialization
Imports BE_Attribute
''' <summary>
''' The XmlInclude list lets XmlSerializer write and read these derived types where a member typed
''' as a base class holds one of them.
''' </summary>
<Serializable(), VersionAttribute(1.1F)> _
<XmlInclude(GetType(clsDALRETROMedienwiedergabe)), XmlInclude(GetType(clsGTMinterneFunktion)), XmlInclude(GetType(clsDALRETROSendEmail)), XmlInclude(GetType(clsDALRETROSendSerKommando)), XmlInclude(GetType(clsGTMsendSMS)), XmlInclude(GetType(clsGTMsonstigeFunktion)), XmlInclude(GetType(clsDALRETROTimersteuern)), XmlInclude(GetType(clsLCNAusgang)), XmlInclude(GetType(clsLCNRelais)), XmlInclude(GetType(clsLCNInfrarotSenden))> _
<XmlInclude(GetType(clsLCNLaempchen)), XmlInclude(GetType(clsLCNRolladen)), XmlInclude(GetType(clsLCNSchwellwerte)), XmlInclude(GetType(clsBefehlsartNiles)), XmlInclude(GetType(clsGTMinterneFunktion)), XmlInclude(GetType(clsUDPKommando)), XmlInclude(GetType(clsLCNkeineAktion)), XmlInclude(GetType(clsLCNTasten)), XmlInclude(GetType(clsDALRETROSeitenwechsel)), XmlInclude(GetType(clsGALDEVIKVariablesetzen)), XmlInclude(GetType(clsGALDEVIKPortsetzen)), XmlInclude(GetType(clsMonitorsteuerungNational)), XmlInclude(GetType(clsDALRETROBrowsersteuerung)), XmlInclude(GetType(clsNilessteuerung)), XmlInclude(GetType(clsXantechsteuerung)), XmlInclude(GetType(clsBefehlsartMonitorNational))> _
<XmlInclude(GetType(clsBefehlsartExtron)), XmlInclude(GetType(clsBefehlsartXantech)), XmlInclude(GetType(clsExtronsteuerung)), XmlInclude(GetType(clsDALRETROShorttimersteuern)), XmlInclude(GetType(clsLCNRegler))> _
<XmlInclude(GetType(clsLCNfreierBefehl)), XmlInclude(GetType(clsLCNLichtszenen)), XmlInclude(GetType(clsLCNStatusabfrage)), XmlInclude(GetType(clsBefehlsartNetzwerk)), XmlInclude(GetType(clsBefehlsartSeriell)), XmlInclude(GetType(clsBefehlsartIR)), XmlInclude(GetType(clsBefehlsartSMS)), XmlInclude(GetType(clsBefehlsartLCN))> _
Public Class clsSteuerbefehl
    Inherits clsTEObjekt

    ''' <summary>
    ''' The current command. ToString, validate and CopyDependingFiles use this field directly, so
    ''' they do not trigger the lazy default of the Kommando property.
    ''' </summary>
    Protected Friend myKommando As clsKommando
    ''' <summary>
    ''' Used only when QuelleBefehlsart is individuell; with geerbt the Befehlsart getter ignores
    ''' it.
    ''' </summary>
    Protected Friend myBefehlsart As clsBefehlsart
    ''' <summary>
    ''' Overwritten on every BefehlsartList read; it keeps its previous value if the lookup throws.
    ''' </summary>
    Protected Friend myBefehlsartList As ArrayList
    ''' <summary>
    ''' Cache filled by FindMyDevice and cleared by the Befehlsart setter.
    ''' </summary>
    Protected Friend myDevice As clsDevice
    Protected Friend myQuelleBefehlsart As GlobalKonstsVars.eDatenQuelle = GlobalKonstsVars.eDatenQuelle.individuell
    Sub New(ByVal Typname As String)
        MyBase.New(Typname)
        ' The "<auto>" marker makes Bezeichnung build the name from the type and command instead
        ' of returning stored text.
        myBezeichnung = "<auto>"
    End Sub
    Public Overrides Function ToString() As String
        ' Reads the field rather than the Kommando property, so a missing command raises
        ' NullReferenceException here instead of being created.
        ToString = myKommando.ToString
    End Function
    ''' <summary>
    ''' Has an empty body, so it returns False, the Boolean default.
    ''' </summary>
    Public Overrides Function Save() As Boolean
    End Function
    Public Overrides Property Bezeichnung() As String
        Get
            If myBezeichnung = "<auto>" Then
                ' String.Concat turns each object into its ToString text, with Nothing as empty;
                ' for example a type "LCN" and a command "Ein" give "LCN Ein".
                Return String.Concat(Befehlsart, " ", myKommando)
            Else
                Return myBezeichnung
            End If

        End Get
        Set(ByVal Value As String)
            myBezeichnung = Value
        End Set
    End Property
    Public Overrides Function Clone() As Object
        Dim b As New Object

        ' MemberwiseClone copies every field by reference, so the next two lines replace type and
        ' command with their own copies. The device cache and the type list stay shared.
        b = MemberwiseClone()
        ' Goes late-bound through the Befehlsart setter, which also clears the copy's myDevice, so
        ' the copy searches for its own device. It reads the field, so an inherited type is not
        ' copied.
        If Not myBefehlsart Is Nothing Then b.Befehlsart = myBefehlsart.Clone
        If Not myKommando Is Nothing Then b.Kommando = myKommando.Clone

        Return b
    End Function
    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Dim aktBefehlsart As clsBefehlsart

        ' Result flags are combined with Or, so one warning anywhere marks the whole result.
        validate = myKommando.validate(aktlog)
        aktBefehlsart = Befehlsart
        If aktBefehlsart Is Nothing Then
            aktlog.log("/" & myKommando.ToString, "M_1073", 2, Me)
            ' Returns early because FindMyDevice needs a type to match against.
            Return validate Or GlobalKonstsVars.eValidateResult.Warnung
        End If
        validate = validate Or aktBefehlsart.validate(aktlog)

        ' FindMyDevice also sets myDevice, so validating refreshes the cached device as a side
        ' effect.
        If FindMyDevice() = False Then
            aktlog.log(aktBefehlsart.ToString & "/" & myKommando.ToString, "M_1073", 2, Me)
            validate = validate Or GlobalKonstsVars.eValidateResult.Warnung
        End If
    End Function
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        Dim xmlB As System.Xml.XmlNode
        Dim ex As Exception
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Steuerbefehl")
        End If

        ' The description element carries a localized "local" attribute alongside its text.
        xmlB = XMLDoc.CreateElement("Beschreibung")
        Divers.AddAttribute2XMLNode(xmlB, "local", myLocalizer.localize("Beschreibung", ""))
        xmlB.InnerText = myBeschreibung
        Knoten.AppendChild(xmlB)
        ' If writing the type or command fails, the error is shown and the node is returned
        ' with only the description.
        Try
            ' Uses the Befehlsart property, so an inherited type is written as well.
            Knoten.AppendChild(Befehlsart.toXMLDoc(XMLDoc, Nothing))
            Knoten.AppendChild(myKommando.toXMLDoc(XMLDoc, Nothing))
        Catch ex
            Debug.WriteLine("fehler")
            GlobalKonstsVars.Info.ShowFehler(ex)
        End Try
        Return Knoten
    End Function
    ''' <summary>
    ''' The base version yields an empty string; BefehlsSequenz shows whatever an override builds.
    ''' </summary>
    Protected Overridable Function CreateHardwarebefehl() As String
        CreateHardwarebefehl = ""
    End Function
    Public Overrides Sub CopyDependingFiles(ByVal SrcPfad As String, ByVal DestPfad As String)
        ' The parent is set first so the command can reach this owner while copying its files.
        myKommando.Parent = Me
        myKommando.CopyDependingFiles(SrcPfad, DestPfad)
    End Sub
    ''' <summary>
    ''' Walks the devices of the top-level clsGeraet, looking for one whose Devicetyp equals this
    ''' Befehlsart's. For System and Netzwerk the first such device wins. Any other type is treated
    ''' as serial and must also match the COM port. If no port matches, the last same-type device is
    ''' used, and the type's ComPort is rewritten to that device's port. Example: the type wants
    ''' port 3 and the devices sit on ports 1 and 2, so the port-2 device is chosen and ComPort
    ''' becomes 2.
    ''' </summary>
    Protected Function FindMyDevice() As Boolean
        Dim aktGeraet As clsGeraet
        Dim aktdev As clsDevice
        Dim found As Boolean
        Dim akt_ComPort As Integer = -1
        Dim oDevice As clsDevice
        Dim oBefehlsart As clsBefehlsart

        aktGeraet = DirectCast(GetToplevelParent(""), clsGeraet)
        found = False
        oDevice = Nothing
        If Not aktGeraet Is Nothing Then
            ' Sets the filter to every device type so the loop sees all devices; the filter stays
            ' set on the list afterwards.
            aktGeraet.Devices.Filter = clsDevicelist.eDevicetype.alle

            oBefehlsart = Befehlsart
            For Each aktdev In aktGeraet.Devices
                If Not aktdev.Befehlsart Is Nothing Then
                    Try
                        ' A missing Befehlsart or a device that is not clsDeviceSerial throws
                        ' inside the Try. The error is shown and the loop goes on to the next
                        ' device.
                        If aktdev.Befehlsart.Devicetyp = oBefehlsart.Devicetyp Then
                            Select Case oBefehlsart.Devicetyp
                                Case clsDevicelist.eDevicetype.System
                                    found = True
                                    myDevice = aktdev
                                    Exit For
                                Case clsDevicelist.eDevicetype.Netzwerk
                                    found = True
                                    myDevice = aktdev
                                    Exit For
                                Case Else
                                    akt_ComPort = DirectCast(aktdev, clsDeviceSerial).ComSettings.Port
                                    If akt_ComPort = DirectCast(oBefehlsart, clsBefehlsartSeriell).ComPort Then
                                        found = True
                                        myDevice = aktdev
                                        DirectCast(oBefehlsart, clsBefehlsartSeriell).ComPort = akt_ComPort
                                        Exit For
                                    Else
                                        oDevice = aktdev
                                    End If
                            End Select
                        End If
                    Catch ex As Exception
                        GlobalKonstsVars.Info.ShowFehler(ex)
                    End Try
                End If
            Next
            ' Runs only after no exact match, and only when at least one serial device of the same
            ' type was seen.
            If found = False And Not oDevice Is Nothing Then
                found = True
                myDevice = oDevice
                DirectCast(oBefehlsart, clsBefehlsartSeriell).ComPort = akt_ComPort
            End If
        End If
        oDevice = Nothing
        Return found
    End Function
    ''' <summary>
    ''' Steps myVersion up until it reaches Version. From 1 or lower, a stored QuelleBefehlsart text
    ''' "Seite" becomes geerbt and any other text leaves the default. Then the version becomes 1.1
    ''' and the object is marked changed. Any other older version jumps straight to the target.
    ''' Example: 1.0 to 1.1 takes a single pass.
    ''' </summary>
    Public Overrides Function Update(ByRef Quelle As System.Xml.XmlNode) As Boolean
        Dim elem As Xml.XmlElement
        Dim zielVersion As Single = Version

        While myVersion < zielVersion
            Select Case myVersion
                Case Is <= 1
                    elem = DirectCast(Quelle.SelectSingleNode("QuelleBefehlsart"), System.Xml.XmlElement)
                    If Not elem Is Nothing Then
                        If elem.InnerText = "Seite" Then
                            myQuelleBefehlsart = GlobalKonstsVars.eDatenQuelle.geerbt
                        End If
                    End If
                    myVersion = 1.1
                    myStatus = GlobalKonstsVars.eStatus.ischanged
                Case Else
                    If myVersion < zielVersion Then
                        myVersion = zielVersion
                    End If
            End Select
        End While
    End Function

#Region "Properties"
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.advanced)> _
    Public Overridable Property QuelleBefehlsart() As GlobalKonstsVars.eDatenQuelle
        Get
            QuelleBefehlsart = myQuelleBefehlsart
        End Get
        Set(ByVal Value As GlobalKonstsVars.eDatenQuelle)
            myQuelleBefehlsart = Value
        End Set
    End Property
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin), System.Xml.Serialization.XmlIgnore()> _
    Public Overridable ReadOnly Property BefehlsSequenz() As String
        Get
            ' Built freshly on every read and excluded from XML.
            BefehlsSequenz = CreateHardwarebefehl()
        End Get
    End Property
    <System.ComponentModel.TypeConverterAttribute(GetType(clsTC_Custom)), DropDownSourceCollectionAttribute("KommandoList"), System.ComponentModel.Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.RefreshPropertiesAttribute(System.ComponentModel.RefreshProperties.All)> _
    Public Property Kommando() As clsKommando
        Get
            ' The default is a copy of the first entry in KommandoList, so at least one command
            ' must be available; indexing an empty ArrayList throws ArgumentOutOfRangeException.
            If myKommando Is Nothing Then
                myKommando = DirectCast(KommandoList.Item(0).clone, clsKommando)
            End If
            Return myKommando
        End Get
        Set(ByVal Value As clsKommando)
            myKommando = Value
            myKommando.Parent = Me
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property KommandoList() As ArrayList
        Get
            ' Device is an Object, so the kommandolist accesses are resolved late-bound at run
            ' time.
            Dim devKomList As Object = Device

            If Not devKomList Is Nothing Then
                Dim tmpk As clsKommando
                For Each tmpk In devKomList.kommandolist
                    ' Points every listed command at this object before the list is offered for
                    ' selection.
                    tmpk.Parent = Me
                Next
                Return devKomList.KommandoList
            Else
                ' Without a device an empty list is returned, so the Kommando default then fails
                ' on Item(0).
                Return New ArrayList
            End If
        End Get
    End Property
    <System.ComponentModel.Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), DropDownSourceCollectionAttribute("BefehlsartList"), System.ComponentModel.TypeConverterAttribute(GetType(clsTC_Custom)), System.ComponentModel.RefreshPropertiesAttribute(System.ComponentModel.RefreshProperties.All)> _
    Public Overridable Property Befehlsart() As clsBefehlsart
        Get
            Dim toplevelp As Object

            ' With individuell the type is stored here and created lazily from the first list
            ' entry, if a list is available. With geerbt the graphic container's type is used, then the page's. If neither
            ' is found the result is Nothing.
            Select Case myQuelleBefehlsart
                Case GlobalKonstsVars.eDatenQuelle.individuell
                    If myBefehlsart Is Nothing AndAlso Not BefehlsartList Is Nothing Then
                        ' Like Kommando, the default is a copy of the first entry and needs a
                        ' non-empty list.
                        myBefehlsart = DirectCast(BefehlsartList.Item(0).clone, clsBefehlsart)
                    End If
                    If Not myBefehlsart Is Nothing Then myBefehlsart.Parent = Me
                Case GlobalKonstsVars.eDatenQuelle.geerbt
                    ' The nearest graphic container's type takes priority over the page's; it is
                    ' read late-bound.
                    toplevelp = GetToplevelParent("clsGrafikObjektContainer")
                    If Not toplevelp Is Nothing Then
                        Return DirectCast(toplevelp.Befehlsart, clsBefehlsart)
                    End If

                    Dim seite As clsDALRETROBaseSeite

                    seite = DirectCast(GetToplevelParent("clsSeite"), clsDALRETROBaseSeite)
                    If Not seite Is Nothing Then
                        Return seite.Befehlsart
                    End If
                    Return Nothing
                Case Else
                    ' Any other source value shows a message and yields no type.
                    MsgBox("QuelleBefehlsart nicht implementiert in Befehlsart.get")
                    Return Nothing
            End Select
            Return myBefehlsart
        End Get
        Set(ByVal Value As clsBefehlsart)
            ' Clearing myDevice makes the next Device read search again for a device matching the
            ' new type. With geerbt the stored value is not used by the getter.
            myBefehlsart = Value
            myDevice = Nothing
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property BefehlsartList() As ArrayList
        Get
            Try
                ' If there is no clsGeraet above this object, DirectCast yields Nothing or throws.
                ' The exception is swallowed and the old list, possibly Nothing, is returned.
                myBefehlsartList = DirectCast(GetToplevelParent(""), clsGeraet).BefehlsartList
            Catch ex As Exception

            End Try
            Return myBefehlsartList
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Device() As Object
        Get
            If myDevice Is Nothing Then
                ' If nothing is found, myDevice stays Nothing and every later read searches again.
                FindMyDevice()
            End If
            Return myDevice
        End Get
    End Property
#End Region
End Class
''' <summary>
''' A command sent over UDP, built from a target IP, a port and a command text.
''' </summary>
Public Class clsUDPKommando
    Inherits clsKommando

    Private myZielIP As String
    ''' <summary>
    ''' The port starts at 0 and is not range-checked by validate.
    ''' </summary>
    Private myUDPPort As Integer = 0
    Private myUDPKommando As String

    Public Sub New()
    End Sub
    Public Overrides Sub FillVisiblePropsListe()

    End Sub
    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Dim result As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        Dim ip As System.Net.IPAddress = Nothing
        Dim aktProp As System.ComponentModel.PropertyDescriptorCollection

        Dim x As clsTC_Custom

        x = New clsTC_Custom
        ' The property descriptors are fetched only so the log message can use ZielIP's display
        ' name.
        aktProp = x.GetProperties(Nothing, Me, Nothing)

        ' TryParse accepts only literal IPv4 or IPv6 addresses, so Nothing, an empty string or a
        ' host name produces warning M_1129.
        If System.Net.IPAddress.TryParse(myZielIP, ip) = False Then
            aktlog.log(aktProp.Item("ZielIP").DisplayName, "M_1129", 2, Me)
            result = result Or GlobalKonstsVars.eValidateResult.Warnung
        End If
        Return result Or MyBase.validate(aktlog)
    End Function
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        Knoten.InnerText = myBezeichnung & ": " & myZielIP & " / " & myUDPPort.ToString & "/" & myUDPKommando
        Return Knoten
    End Function

    <System.ComponentModel.Editor(GetType(clsIPEditor), GetType(System.Drawing.Design.UITypeEditor)), PropertyOrderAttribute("IP1")> _
    Public Property ZielIP() As String
        Get
            ZielIP = myZielIP
        End Get
        Set(ByVal Value As String)
            myZielIP = Value
        End Set
    End Property
    <PropertyOrderAttribute("IP2")> _
    Public Property UDPPort() As Integer
        Get
            UDPPort = myUDPPort
        End Get
        Set(ByVal Value As Integer)
            myUDPPort = Value
        End Set
    End Property
    <PropertyOrderAttribute("IP3")> _
    Public Property Kommando() As String
        Get
            Kommando = myUDPKommando
        End Get
        Set(ByVal Value As String)
            myUDPKommando = Value
        End Set
    End Property
    Public Overrides Function CreateBefehl() As String
        Dim tmp As String = "U:"

        tmp &= myZielIP & ":" & myUDPPort.ToString & ":" & myUDPKommando
        Return tmp
    End Function
End Class
