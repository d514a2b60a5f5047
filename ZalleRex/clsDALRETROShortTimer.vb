' Models a short timer that waits a switching time in milliseconds, seconds or minutes and then
' runs its attached control commands. The timer sits in an object hierarchy: it keeps a parent
' link, passes an "ischanged" status up that chain, and acts as parent of its own command
' collection. toXML builds the device command string "D:<time>,<commands>" from the time and the
' commands, registers it with the device and keeps the returned terminal ID. validate checks the
' command count and the time range for the chosen unit, and combines the results as flags.
Imports System.ComponentModel
Imports BE_Attribute
Imports BE_Attribute.UserLevelAttribute
Imports BE_Attribute.PropertyOrderAttribute
<TypeConverter(GetType(clsTC_Custom))>
<BE_Attribute.VersionAttribute(1.0)>
Public Class clsDALRETROShortTimer
    Implements ICloneable
    Implements Interfaces.iBEvalidateable
    Implements Interfaces.IBEConvertToGTMCEXML
    Implements Interfaces.IBEConvertToGALDEVIKMacro
    Implements Interfaces.IBEhierarchical

    ''' <summary>
    ''' New objects start as isnew, and AfterDeserialize sets issaved.
    ''' </summary>
    Protected Friend myStatus As GlobalKonstsVars.eStatus = ZalleRex.GlobalKonstsVars.eStatus.isnew
    Protected Friend myparent As Object
    ''' <summary>
    ''' Any value other than nein makes toXML emit the time with a negative sign.
    ''' </summary>
    Protected Friend myRepeat As GlobalKonstsVars.eJaNein = ZalleRex.GlobalKonstsVars.eJaNein.nein
    ''' <summary>
    ''' Read in the unit held in myZeitbereich, so the default means 1000 seconds.
    ''' </summary>
    Dim mySchaltzeit As Integer = 1000
    Private myZeitbereich As eShortTimerBereich = eShortTimerBereich.sec
    Dim myBefehle As clsDALRETROSteuerbefehlCollection
    ''' <summary>
    ''' Stays 0 until toXML stores the terminal ID from the device.
    ''' </summary>
    Dim myID As Integer = 0
    Dim myBezeichnung As String = "Timer"


    Public Event BezeichnungChanged(ByVal OldBezeichnung As String, ByRef NewBezeichnung As String)

    Sub New()
        MyBase.New()
        myBefehle = New clsDALRETROSteuerbefehlCollection
        ' The Ziele setter sets up the same parent link and Tastenereignis, so collections set
        ' through it match the one built here.
        myBefehle.parent = Me
        myBefehle.Tastenereignis = GlobalKonstsVars.eSTBTastenereignis.ohne
    End Sub

    Public Overrides Function toString() As String
        Return myBezeichnung
    End Function

    ''' <summary>
    ''' Knoten is ByRef, so when it is Nothing the caller gets back the new "Timer" element.
    ''' </summary>
    Function toXMLDoc(ByRef XMLDoc As Xml.XmlDocument, ByRef Knoten As Xml.XmlNode) As Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Timer")
        End If
        Dim lc As clsLocalizer = GetLocalizer(Me.GetType.Namespace)

        'Daten(Bezeichnung, Schaltzeit,) eintragen
        Dim bez As Xml.XmlNode = XMLDoc.CreateElement("Bezeichnung")
        AddAttribute2XMLNode(bez, "local", lc.localize("Bezeichnung"))
        ' Gives the name, time and unit, e.g. "Timer, 1000sec" for the defaults.
        bez.InnerText = myBezeichnung & ", " & mySchaltzeit & myZeitbereich.ToString
        Knoten.AppendChild(bez)
        With Knoten
            'Befehle einsammeln
            .AppendChild(myBefehle.toXMLDoc(XMLDoc, Nothing))
        End With
        Return Knoten
    End Function

    Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML
        Dim XML As Xml.XmlElement
        Dim command As String = ""
        Dim sz As Integer
        Dim schreibXML As New Xml.XmlDocument

        ' Converts to milliseconds, e.g. 2 min gives 2*1000*60 = 120000, and with Repeat the
        ' command starts "D:-120000".
        Select Case myZeitbereich
            Case eShortTimerBereich.ms
                sz = mySchaltzeit
            Case eShortTimerBereich.sec
                sz = mySchaltzeit * 1000
            Case eShortTimerBereich.min
                sz = mySchaltzeit * 1000 * 60
        End Select

        ' <Execute Command="Dummy">D:8000,Befehl</Execute>
        XML = schreibXML.CreateElement("Dummy")
        command = "D:"
        If Not myRepeat = GlobalKonstsVars.eJaNein.nein Then
            sz = -sz 'bei Repeat = true Zeitwert Vorzeichen undrehen...
        End If
        command &= sz.ToString()
        ' While the commands are collected, the command collection's parent is the timer's parent;
        ' afterwards it is the timer again.
        myBefehle.parent = myparent
        ' Finally puts the collection's parent back to the timer even if CollectBefehle throws.
        Try
            command &= "," & myBefehle.CollectBefehle(Geraet)
        Finally
            myBefehle.parent = Me
        End Try

        ' Geraet is late bound, so it must expose TerminalStrings.Add returning an object with
        ' TerminalID; the ID changes each time toXML runs.
        myID = Geraet.TerminalStrings.Add(command).TerminalID

        XML.InnerText = command
        Return XML
    End Function

    Function Clone() As Object Implements System.ICloneable.Clone
        Dim kopie As New clsDALRETROShortTimer
        ' MemberwiseClone copies the fields, including parent, ID and the command collection
        ' reference.
        kopie = CType(Me.MemberwiseClone, clsDALRETROShortTimer)
        With kopie
            ' Going through the Ziele setter gives the copy its own cloned collection, whose
            ' parent is the copy and whose Tastenereignis is ohne.
            .Ziele = CType(myBefehle.Clone, clsDALRETROSteuerbefehlCollection)
        End With
        Return kopie
    End Function

    Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String Implements Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro
        ' Always returns an empty string, so a timer adds no macro text.
        Return ""
    End Function

#Region "Versioning Serialisierung"
    Public Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        myStatus = GlobalKonstsVars.eStatus.issaved
    End Sub

#End Region

    ''' <summary>
    ''' Walks the late-bound parent chain and stops at the first ancestor whose type name equals
    ''' ZielObjekt, or at the top when parent is Nothing. With the empty default no type name
    ''' matches, so the top ancestor is returned. If an ancestor has no parent member, the
    ''' MissingMemberException is swallowed and that ancestor is returned.
    ''' </summary>
    Public Function GetToplevelParent(Optional ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
        Dim actParent As Object = Me
        Try
            Do While Not actParent.parent Is Nothing
                actParent = actParent.parent
                If actParent.GetType.Name = ZielObjekt Then
                    Exit Do
                End If
            Loop
        Catch exptn As MissingMemberException
        End Try
        Return actParent
    End Function
    ''' <summary>
    ''' Excluded from XML serialization, so the link is not stored with the timer.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
<UserLevel(eUserLevel.admin)> _
    Public Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            Return myparent
        End Get
        Set(ByVal value As Object)
            myparent = value
        End Set
    End Property


    <UserLevel(eUserLevel.admin)> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Status() As GlobalKonstsVars.eStatus Implements Interfaces.IBEhierarchical.Status
        Get
            Return myStatus
        End Get
        Set(ByVal value As GlobalKonstsVars.eStatus)
            myStatus = value
            ' Only ischanged goes up to the parent; setting isnew or issaved stays local.
            If Not myparent Is Nothing And myStatus = GlobalKonstsVars.eStatus.ischanged Then
                myparent.status = myStatus
            End If
        End Set
    End Property

    Public Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements Interfaces.iBEvalidateable.validate
        Dim result As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok

        ' The lower bound for ms times. It becomes 1000 when the only target is an LCN command.
        Dim minSchaltzeit As Integer = 200

        ' No targets only gets an Info log entry and a Warnung. Exactly one target is allowed, and
        ' more than one is a Fehler.
        Select Case myBefehle.Count
            Case 0
                aktlog.log("M_1041", clsLog.eLogEintragsTyp.Info, Me)
                result = result Or GlobalKonstsVars.eValidateResult.Warnung
            Case 1
                If myBefehle.Item(0).GetType().Name.StartsWith("clsLCN") Then
                    minSchaltzeit = 1000  ' LCN limit
                End If
                result = result Or myBefehle.validate(aktlog)
            Case Else
                aktlog.log("1 KurztimerZiel", "M_1060", clsLog.eLogEintragsTyp.Fehler, Me)
                result = result Or GlobalKonstsVars.eValidateResult.Fehler
        End Select

        ' Ranges per unit: ms from minSchaltzeit to 10000, sec from 1 to 3600, min from 1 to 60.
        ' For example, 600 ms with an LCN target falls below 1000 and is reported with severity
        ' Warnung.
        Select Case myZeitbereich
            Case eShortTimerBereich.ms
                result = result Or Divers.CheckWert(mySchaltzeit, minSchaltzeit, 10000, "Schaltzeit", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
            Case eShortTimerBereich.sec
                result = result Or Divers.CheckWert(mySchaltzeit, 1, 3600, "Schaltzeit", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
            Case eShortTimerBereich.min
                result = result Or Divers.CheckWert(mySchaltzeit, 1, 60, "Schaltzeit", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
        End Select

        Return result
    End Function

#Region "Interfaces"

    'Bezeichnung wird zum Identifizieren hergenommen....
    <Category("Allgemein"), Description("Bezeichnung")> Public Overridable Property Bezeichnung() As String
        Get
            Return myBezeichnung
        End Get
        Set(ByVal value As String)
            Dim oldBeze As String = myBezeichnung
            myBezeichnung = value
            ' The new name is passed ByRef with the field itself, so a handler can replace the
            ' name that is stored.
            RaiseEvent BezeichnungChanged(oldBeze, myBezeichnung)
        End Set
    End Property

#End Region

    <UserLevel(eUserLevel.admin), _
   PropertyOrder("D")> Public Property Ziele() As clsDALRETROSteuerbefehlCollection
        Get
            Return myBefehle
        End Get
        Set(ByVal value As clsDALRETROSteuerbefehlCollection)
            ' Every assigned collection is re-parented to this timer and set to Tastenereignis
            ' ohne.
            myBefehle = value
            myBefehle.Parent = Me
            myBefehle.Tastenereignis = GlobalKonstsVars.eSTBTastenereignis.ohne
        End Set
    End Property

    <PropertyOrder("A")> _
    Public Property Zeitbereich() As eShortTimerBereich
        Get
            Return myZeitbereich
        End Get
        Set(ByVal value As eShortTimerBereich)
            ' Changing the unit does not convert or re-round the existing Schaltzeit. Set
            ' Zeitbereich before Schaltzeit so the ms rounding applies.
            myZeitbereich = value
        End Set
    End Property

    <PropertyOrder("B")> _
    Public Property Schaltzeit() As Integer
        Get
            Return mySchaltzeit
        End Get
        Set(ByVal value As Integer)
            mySchaltzeit = value
            Select Case Me.myZeitbereich
                Case eShortTimerBereich.ms
                    ' Math.Round uses banker's rounding. For example, 450 gives 2.25 and so 400,
                    ' 500 gives 2.5 and so 400, and 700 gives 3.5 and so 800.
                    mySchaltzeit = CInt(Math.Round(mySchaltzeit / 200) * 200)
                    ' Values that round to 0, such as 0 to 100, become 200.
                    If mySchaltzeit = 0 Then
                        mySchaltzeit = 200
                    End If
            End Select
        End Set
    End Property

    <PropertyOrder("C")> _
    Public Property Repeat() As GlobalKonstsVars.eJaNein
        Get
            Return myRepeat
        End Get
        Set(ByVal value As GlobalKonstsVars.eJaNein)
            myRepeat = value
        End Set
    End Property


    ''' <summary>
    ''' Read-only, and set only by toXML.
    ''' </summary>
    <UserLevel(eUserLevel.admin)> _
        Public ReadOnly Property ID() As Integer
        Get
            Return myID
        End Get
    End Property

    ''' <summary>
    ''' The unit for Schaltzeit. toXML multiplies by 1, 1000 or 60000 to get milliseconds.
    ''' </summary>
    Public Enum eShortTimerBereich
        ms
        sec
        min
    End Enum

End Class
