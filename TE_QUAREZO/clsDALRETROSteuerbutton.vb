' Models a touch button that carries three command collections (Kurz, Lang and Los), each bound to
' its own key event. The constructor and the property setters configure each collection, and the
' Parent setter re-points them to this button. Clone, validation, file copying, XML export and
' GALDEVIK macro generation each handle the three collections in turn. Option Strict Off is
' required here because Clone and the macro code call members on Object-typed values through late
' binding.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports ZalleRex

<Serializable(), _
XmlInclude(GetType(clsLCNStatusbereich)), _
XmlInclude(GetType(clsSteuerbefehlDALRETRO))> _
Public Class clsDALRETROSteuerbutton
    Inherits clsDALRETROTouchbutton

    ''' <summary>
    ''' Each collection holds the commands for one key event; its Tastenereignis is set by the
    ''' constructor and by the property setter.
    ''' </summary>
    Protected Friend myBefehleKurz As clsDALRETROSteuerbefehlCollection
    Protected Friend myBefehleLang As clsDALRETROSteuerbefehlCollection
    Protected Friend myBefehleLos As clsDALRETROSteuerbefehlCollection
    ''' <summary>
    ''' The constructor overwrites the initial 10 with 3 before it creates any collection, so new
    ''' collections get a limit of 3.
    ''' </summary>
    Protected Friend myMaxSteuerbefehlziele As Integer = 10

#Region "Constructors, Destructors"
    Sub New()
        MyBase.New(GetType(clsDALRETROSteuerbutton).FullName)

        ' This must run before the three collections are built, because each collection copies the
        ' value into maxexterneBefehle when it is created.
        myMaxSteuerbefehlziele = 3 ' SbStellmöglichkeiten.Max_SB_Stellm_Geraeteklasse '3 'wg. Kaskadierung

        myEbene = clsTEObjekt.eEbenen.Steuerung

        ' Parent is not set on the new collections here; it is set later through the Parent
        ' property or the collection setters.
        myBefehleKurz = New clsDALRETROSteuerbefehlCollection
        With myBefehleKurz
            .Tastenereignis = GlobalKonstsVars.eSTBTastenereignis.eKurz
            .maxexterneBefehle = myMaxSteuerbefehlziele
        End With

        myBefehleLang = New clsDALRETROSteuerbefehlCollection
        With myBefehleLang
            .Tastenereignis = GlobalKonstsVars.eSTBTastenereignis.eLang
            .maxexterneBefehle = myMaxSteuerbefehlziele
        End With

        myBefehleLos = New clsDALRETROSteuerbefehlCollection
        With myBefehleLos
            .Tastenereignis = GlobalKonstsVars.eSTBTastenereignis.eLos
            .maxexterneBefehle = myMaxSteuerbefehlziele
        End With

    End Sub
#End Region

#Region "Properties"
    <System.ComponentModel.Category("Funktion")> Public Property BefehleKurz() As clsDALRETROSteuerbefehlCollection
        Get
            Return Me.myBefehleKurz
        End Get
        Set(ByVal Value As clsDALRETROSteuerbefehlCollection)
            ' Reapplying Parent, event type and limit means any collection assigned here, for
            ' example by deserialization or by Clone, ends up bound to this button and its event.
            myBefehleKurz = Value
            With myBefehleKurz
                .Parent = Me
                .Tastenereignis = GlobalKonstsVars.eSTBTastenereignis.eKurz
                .maxexterneBefehle = myMaxSteuerbefehlziele
            End With
        End Set
    End Property

    <System.ComponentModel.Category("Funktion")> Public Property BefehleLang() As clsDALRETROSteuerbefehlCollection
        Get
            Return Me.myBefehleLang
        End Get
        Set(ByVal Value As clsDALRETROSteuerbefehlCollection)
            myBefehleLang = Value
            With myBefehleLang
                .Parent = Me
                .Tastenereignis = GlobalKonstsVars.eSTBTastenereignis.eLang
                .maxexterneBefehle = myMaxSteuerbefehlziele
            End With
        End Set
    End Property

    <System.ComponentModel.Category("Funktion")> Public Property BefehleLos() As clsDALRETROSteuerbefehlCollection
        Get
            Return Me.myBefehleLos
        End Get
        Set(ByVal Value As clsDALRETROSteuerbefehlCollection)
            myBefehleLos = Value
            With myBefehleLos
                .Parent = Me
                .Tastenereignis = GlobalKonstsVars.eSTBTastenereignis.eLos
                .maxexterneBefehle = myMaxSteuerbefehlziele
            End With
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Overrides Property Parent() As Object
        Get
            Return Me.myParent
        End Get
        Set(ByVal Value As Object)
            ' All three collections must already exist, otherwise the lines below fail on Nothing.
            MyBase.Parent = Value

            Me.myBefehleKurz.Parent = Me
            Me.myBefehleLang.Parent = Me
            Me.myBefehleLos.Parent = Me
        End Set
    End Property
#End Region

#Region "Functions"
    Public Overrides Function Clone() As Object
        Dim ClonedVar As Object

        ' The base clone shares the same collection objects, so they are replaced below. Assigning
        ' through the property setters points each cloned collection's Parent at the clone rather
        ' than at this button.
        ClonedVar = MyBase.Clone
        With ClonedVar
            .BefehleKurz = Me.myBefehleKurz.Clone
            .BefehleLang = Me.myBefehleLang.Clone
            .BefehleLos = Me.myBefehleLos.Clone
        End With

        Return ClonedVar
    End Function

    Public Overrides Function validate(ByRef aktlog As ZalleRex.clsLog) As GlobalKonstsVars.eValidateResult
        Dim anz As Integer
        Dim myValidateRslt As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.OK

        ' The base result is combined by Or with the flags below, so a base warning or error is
        ' kept.
        myValidateRslt = MyBase.validate(aktlog)

        ' Counts the commands of all three events together. The warning below fires only when all
        ' three are empty; for example, counts of 0, 2 and 0 give 2 and no warning.
        anz = CType(Me.BefehleKurz, ArrayList).Count
        anz += CType(Me.BefehleLang, ArrayList).Count
        anz += CType(Me.BefehleLos, ArrayList).Count

        If anz = 0 Then
            myLog.log("M_1041", ZalleRex.clsLog.eLogEintragsTyp.Warnung, Me)
            myValidateRslt = myValidateRslt Or GlobalKonstsVars.eValidateResult.Warnung
        End If


        ' Each collection's own result is combined by Or, so the returned value carries every flag
        ' raised by any of them.
        myValidateRslt = myValidateRslt Or Me.BefehleKurz.validate(Me.myLog)
        myValidateRslt = myValidateRslt Or Me.BefehleLang.validate(Me.myLog)
        myValidateRslt = myValidateRslt Or Me.BefehleLos.validate(Me.myLog)

        Return myValidateRslt
    End Function

    Public Overrides Sub CopyDependingFiles(ByVal SrcPfad As String, ByVal DestPfad As String)

        For Each myObj As clsSteuerbefehl In Me.myBefehleKurz
            ' Each command is re-attached to this button before it copies its own files.
            myObj.Parent = Me
            myObj.CopyDependingFiles(SrcPfad, DestPfad)
        Next

        For Each myObj As clsSteuerbefehl In Me.myBefehleLang
            myObj.Parent = Me
            myObj.CopyDependingFiles(SrcPfad, DestPfad)
        Next

        For Each myObj As clsSteuerbefehl In Me.myBefehleLos
            myObj.Parent = Me
            myObj.CopyDependingFiles(SrcPfad, DestPfad)
        Next

    End Sub

    Public Overrides Function toXMLDoc(ByRef XMLDoc As Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        Dim ThisNode As System.Xml.XmlNode
        Dim mytypenname = Me.GetType().Name

        ' Knoten is passed ByRef, so a caller that passes Nothing gets the newly created "StB"
        ' element back through the argument as well as through the return value.
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("StB")
        End If

        '--- PhysObjekt -------------
        '-- Bezeichnung
        ThisNode = XMLDoc.CreateElement("Bezeichnung")
        ' The localization key uses the runtime type name, so a derived class looks up its own
        ' label texts.
        Divers.AddAttribute2XMLNode(ThisNode, "local", myLocalizer.localize(mytypenname & ".Bezeichnung"))
        ThisNode.InnerText = Me.myBezeichnung
        Knoten.AppendChild(ThisNode)

        '-- Beschreibung
        ThisNode = XMLDoc.CreateElement("Beschreibung")
        Divers.AddAttribute2XMLNode(ThisNode, "local", myLocalizer.localize("Beschreibung"))
        ThisNode.InnerText = Me.myBeschreibung
        Knoten.AppendChild(ThisNode)

        '-- Beschriftung
        ThisNode = XMLDoc.CreateElement("Beschriftung")
        Divers.AddAttribute2XMLNode(ThisNode, "local", myLocalizer.localize(mytypenname & ".Beschriftung"))
        ThisNode.InnerText = Me.myBeschriftung
        Knoten.AppendChild(ThisNode)

        '--- Tasterbefehle
        'Knoten zwischenrein hängen
        ThisNode = XMLDoc.CreateElement("BefehleKurz")
        Divers.AddAttribute2XMLNode(ThisNode, "local", myLocalizer.localize(mytypenname & ".BefehleKurz"))
        ' The collection writes its commands into this intermediate element, which is then
        ' appended under Knoten.
        Me.myBefehleKurz.toXMLDoc(XMLDoc, ThisNode)
        Knoten.AppendChild(ThisNode)

        ThisNode = XMLDoc.CreateElement("BefehleLang")
        Divers.AddAttribute2XMLNode(ThisNode, "local", myLocalizer.localize(mytypenname & ".BefehleLang"))
        Me.myBefehleLang.toXMLDoc(XMLDoc, ThisNode)
        Knoten.AppendChild(ThisNode)

        ThisNode = XMLDoc.CreateElement("BefehleLos")
        Divers.AddAttribute2XMLNode(ThisNode, "local", myLocalizer.localize(mytypenname & ".BefehleLos"))
        Me.myBefehleLos.toXMLDoc(XMLDoc, ThisNode)
        Knoten.AppendChild(ThisNode)

        Return Knoten
    End Function

    Public Overrides Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String
        Dim Res As String
        Dim myMakroName As String
        Dim myterMak As ZalleRex.clsTerminalElement

        ' The base string can contain the placeholders <MakroID_lang> and <MakroID_los>, which are
        ' resolved below.
        Res = MyBase.toGALDEVIKMacro(ObjektID, Geraet)

        ' For a parent named Raum1 and a button named T1, this gives Raum1_T1, so the lookups use
        ' Raum1_T1_Kurz, Raum1_T1_lang and Raum1_T1_los.
        myMakroName = Me.myParent.bezeichnung & "_" & Me.myBezeichnung

        myterMak = CType(Geraet, clsQUAREZO).TerminalMakros.item(myMakroName & "_Kurz")
        ' The Kurz macro is always extended, even when it has no commands. Because &= appends,
        ' calling this method again adds the commands a second time.
        myterMak.Data &= Me.BefehleKurz.CollectBefehleGALDEVIK
        If CType(Me.BefehleLang, ArrayList).Count > 0 Then
            myterMak = CType(Geraet, clsQUAREZO).TerminalMakros.item(myMakroName & "_lang")
            myterMak.Data &= Me.BefehleLang.CollectBefehleGALDEVIK
            ' The placeholder is replaced with the terminal ID of the long-press macro, or with an
            ' empty string when there are no Lang commands.
            Res = Res.Replace("<MakroID_lang>", myterMak.TerminalID)
        Else
            Res = Res.Replace("<MakroID_lang>", "")
        End If

        If CType(Me.BefehleLos, ArrayList).Count > 0 Then
            myterMak = CType(Geraet, clsQUAREZO).TerminalMakros.item(myMakroName & "_los")
            myterMak.Data &= Me.BefehleLos.CollectBefehleGALDEVIK
            Res = Res.Replace("<MakroID_los>", myterMak.TerminalID)
        Else
            Res = Res.Replace("<MakroID_los>", "")
        End If

        Return Res
    End Function
#End Region

End Class
