' Base object for a parent/child hierarchy: it holds a name, description, localized type label,
' file name and terminal ID, and exposes them to a property grid through category and user-level
' attributes. Status moves upward: setting ischanged is passed to the parent, and Save saves the
' parent before marking this object saved. The rename and save events fire only after
' Resumelayout, because the event flag starts False and SuspendLayout clears it again. CreateNew,
' Update, CopyDependingFiles and FillVisiblePropsListe have empty or minimal bodies here and are
' overridable.
Option Explicit On 

Imports BE_Attribute
Imports System.Reflection

<Serializable()> _
<System.ComponentModel.TypeConverter(GetType(clsTC_Custom))> _
Public Class clsTEObjekt
    Implements ICloneable
    Implements IComparable
    Implements Interfaces.IBEXMLDocumentable
    Implements Interfaces.IBEupdateable
    Implements Interfaces.iBEvalidateable
    Implements Interfaces.IBEhierarchical


    Protected Friend myBezeichnung As String
    Protected Friend myBeschreibung As String

    ''' <summary>
    ''' New objects start as isnew; AfterDeserialize sets issaved for objects read back from XML.
    ''' </summary>
    Protected Friend myStatus As GlobalKonstsVars.eStatus = eStatus.isnew

    <System.Xml.Serialization.XmlIgnore()> _
    Public myLog As clsLog

    Public Event SaveComplete(ByVal Objektbezeichnung As String)
    ''' <summary>
    ''' NewBezeichnung is ByRef, so a handler can replace the new name before the Bezeichnung setter
    ''' stores it.
    ''' </summary>
    Public Event BezeichnungChanged(ByVal OldBezeichnung As String, ByRef NewBezeichnung As String)

    <System.Xml.Serialization.XmlIgnore()> _
    Public Tag As String

    <System.Xml.Serialization.XmlIgnore()> _
    Public ObjektGruppe As clsTEBaseObjektliste.eObjektGruppe

    Protected Friend myObjekttyp As String
    Protected Friend myObjektvariante As String
    ''' <summary>
    ''' Typed as Object, so calls such as NextObjektNummer, save and status bind late, and the
    ''' parent only needs members with those names at run time.
    ''' </summary>
    Protected Friend myParent As Object
    ''' <summary>
    ''' Written by the Version setter, but the Version getter ignores it and reads the
    ''' VersionAttribute of the runtime type.
    ''' </summary>
    Protected Friend myVersion As Single = 0
    Public Typname As String = "TEObjekt"
    ''' <summary>
    ''' Stays -1 until TerminalID is set.
    ''' </summary>
    Protected Friend myTerminalID As Int32 = -1

    Protected Friend myLocalizer As clsLocalizer

    Protected Friend myDateiname As String = ""

    ''' <summary>
    ''' Starts False, so no BezeichnungChanged or SaveComplete is raised until Resumelayout is
    ''' called.
    ''' </summary>
    Private myEventsenabled As Boolean = False
    Protected Friend myVisibleProps As New ArrayList

    <System.ComponentModel.Category("Allgemein")> _
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
Public Overridable ReadOnly Property Objekttyp() As String
        Get
            Return myObjekttyp
        End Get
    End Property

    <System.ComponentModel.Category("Allgemein")> _
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public Property Objektvariante() As String
        Get
            Return myObjektvariante
        End Get
        Set(ByVal Value As String)
            myObjektvariante = Value
        End Set
    End Property

    <System.ComponentModel.Description("Basispfad für untergeordnete Elemente")> _
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public ReadOnly Property Basispfad() As String
        Get
            Dim SlashPos As Integer
            ' For "C:\Daten\obj.xml", InStrRev returns 9 and Left takes 8 characters, giving
            ' "C:\Daten". A name without a backslash gives "".
            SlashPos = InStrRev(myDateiname, "\")
            If SlashPos > 0 Then Return Left(myDateiname, SlashPos - 1)
            Return ""
        End Get
    End Property

    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    <System.ComponentModel.Description("Dateiname des Objektes ")> _
        Public Overridable Property Dateiname() As String
        Get
            Return myDateiname
        End Get
        Set(ByVal Value As String)
            ' der erste Backslash wird entfernt, allerdings dürfen noch
            ' Backslashes im Dateinamen vorhanden sein
            If Left(Value, 1) = "\" Then Value = Mid(Value, 2)
            ' Only one character is stripped, so "\\a.xml" is stored as "\a.xml".
            myDateiname = Value
        End Set
    End Property

    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    <System.ComponentModel.Description("ObjektID im Terminal")> _
    <System.ComponentModel.Category("Allgemein")> Public Overridable Property TerminalID() As Int32
        Get
            Return myTerminalID
        End Get
        Set(ByVal Value As Int32)
            myTerminalID = Value
        End Set
    End Property

    <System.ComponentModel.Description("Bezeichnung")> _
    <System.ComponentModel.RefreshProperties(ComponentModel.RefreshProperties.All)> _
    <System.ComponentModel.Category("Allgemein")> _
    Public Overridable Property Bezeichnung() As String
        Get
            Return myBezeichnung
        End Get
        Set(ByVal Value As String)
            Dim OldBZ As String

            ' When events are disabled, the value is stored directly with no notification.
            If myEventsenabled Then
                OldBZ = myBezeichnung
                ' Value is passed ByRef, so any change a handler makes is what gets assigned
                ' below.
                RaiseEvent BezeichnungChanged(OldBZ, Value)
            End If
            myBezeichnung = Value
        End Set
    End Property

    <System.ComponentModel.Category("Allgemein")> _
    <System.ComponentModel.Editor(GetType(System.ComponentModel.Design.MultilineStringEditor), _
        GetType(System.Drawing.Design.UITypeEditor))> _
    Public Overridable Property Beschreibung() As String
        Get
            Return myBeschreibung
        End Get
        Set(ByVal Value As String)
            myBeschreibung = Value
        End Set
    End Property

    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Browsable(False)> _
    Public Property VisibleProps() As ArrayList
        Get
            Return myVisibleProps
        End Get
        Set(ByVal Value As ArrayList)
            myVisibleProps = Value
        End Set
    End Property

    Public Sub New(ByVal aktTypname As String)
        MyBase.New()
        Typname = aktTypname
        ' The localizer is chosen by the namespace of the runtime type, so subclasses in other
        ' namespaces get their own localizer.
        myLocalizer = GetLocalizer(Me.GetType.Namespace)

        ' Objekttyp is the localized Typname, and Objektvariante starts as the same text.
        myObjekttyp = myLocalizer.localize(Typname, "")
        myObjektvariante = myObjekttyp
    End Sub

    ''' <summary>
    ''' Despite the name, this only turns off the events; Resumelayout turns them back on.
    ''' </summary>
    Public Sub SuspendLayout()
        myEventsenabled = False
    End Sub

    Public Sub Resumelayout()
        myEventsenabled = True
    End Sub

    ' erzeugen eines neuen Objektes entsprechend seiner Beschreibung
    Public Overridable Function CreateNew(ByVal Bezeichnung As String, _
            ByVal Speicherort As String) As Boolean
    End Function

    Public Overridable Sub SetNewBezeichnung()
        ' With type "Taste" and a parent that returns 3, the name becomes "Taste_3". A Nothing
        ' parent fails here, and no BezeichnungChanged event is raised.
        myBezeichnung = myObjekttyp & "_" & myParent.NextObjektNummer
    End Sub

    Protected Sub SetBezeichnung(ByVal oldBezeichnung As String, _
                ByVal newBezeichnung As String)
        ' Raises the event whatever the event flag is, and does not store the new name.
        RaiseEvent BezeichnungChanged(oldBezeichnung, newBezeichnung)
    End Sub

    'abspeichern des (Grund-)Objektes
    Public Overridable Function Save() As Boolean
        ' An object that is already saved returns True without contacting its parent.
        Dim retvalue As Boolean = True

        If Not myStatus = eStatus.issaved Then
            ' The parent is saved before this object is marked saved. The parent's result is
            ' returned, and the status becomes issaved only when that result is True.
            If Not myParent Is Nothing Then retvalue = myParent.save()
            If retvalue Then Status = eStatus.issaved
            ' Raised even when the parent save returned False, as long as events are enabled.
            If myEventsenabled Then
                RaiseEvent SaveComplete(myBezeichnung)
            End If
        End If

        Return retvalue
    End Function

    'sicherung von Objektabhängingen Dateien
    Public Overridable Sub CopyDependingFiles(ByVal SrcPfad As String, ByVal DestPfad As String)
    End Sub

    ' Überschreibung der ToString-Funktion
    Public Overrides Function ToString() As String
        ' Returns the type label, not the Bezeichnung; toXMLDoc uses this text as the node
        ' content.
        Return myObjekttyp
    End Function

    Public Overridable Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            ' genaueres hier soll erst einmal noch keinen Inhalt haben
        End With
    End Sub

    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
        ' Returns a new clsInfoObjekt built with noClone, not a copy of this object's fields.
        Return New clsInfoObjekt(clsInfoObjekt.eInfoObjektTyp.noClone)
    End Function

    Public Overridable Function Update(ByRef Quelle As System.Xml.XmlNode) As Boolean Implements Interfaces.IBEupdateable.Update
    End Function

    '------------------------
    ' Versionierung der Objekte
    '------------------------
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    <System.ComponentModel.Description("Objektversion")> _
    <System.ComponentModel.Category("Allgemein")> _
    Public Property Version() As Single Implements Interfaces.IBEupdateable.Version

        Get
            Dim ObjektVersion As BE_Attribute.VersionAttribute()

            ' Inherited attributes count too; exactly one is required, and zero or several give
            ' 0.0.
            ObjektVersion = Me.GetType.GetCustomAttributes(GetType(BE_Attribute.VersionAttribute), True)

            If ObjektVersion.Length = 1 Then
                Return ObjektVersion(0).Version
            End If

            Return 0.0 ' kein Eintrag -> Fehler
        End Get
        Set(ByVal Value As Single)
            myVersion = Value
        End Set
    End Property

    Public Overridable Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        myStatus = eStatus.issaved
    End Sub

    Public Enum eEbenen
        Hintergrund = 0
        Steuerung = 1
    End Enum

    Public Enum eSichtbarkeit
        PC = 1
        Terminal = 2
    End Enum

#Region "Objektstatus"
    <Xml.Serialization.XmlIgnore(), BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin), System.ComponentModel.RefreshPropertiesAttribute(System.ComponentModel.RefreshProperties.All)> _
    Public Property Status() As eStatus Implements Interfaces.IBEhierarchical.Status
        Get
            Return myStatus
        End Get
        Set(ByVal Value As eStatus)
            myStatus = Value
            ' Only ischanged reaches the parent; issaved and isnew stay local to this object.
            If Not myParent Is Nothing And myStatus = eStatus.ischanged Then myParent.status = myStatus
        End Set
    End Property

    <Xml.Serialization.XmlIgnore(), BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public Overridable Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            Return myParent
        End Get
        Set(ByVal Value As Object)
            myParent = Value
        End Set
    End Property

    Public Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
        ' Walks up the Parent chain, comparing each ancestor's type name case-insensitively with
        ' ZielObjekt and stopping at the first match.
        Dim aktParent As Object = Me
        Dim retParent As Object
        Try
            Do While Not aktParent.parent Is Nothing
                aktParent = aktParent.parent
                If aktParent.GetType().Name.ToLower = ZielObjekt.ToLower Then
                    retParent = aktParent
                    Exit Do
                End If
            Loop
        Catch exp As MissingMemberException

        Catch ex As StackOverflowException
            Info.ShowFehler(ex)

        End Try
        ' With an empty target nothing matches, so the last ancestor reached is returned. For Me →
        ' A → B with B having no parent, "" returns B and "a" returns A; an unmatched name returns
        ' Nothing.
        If ZielObjekt = "" Then retParent = aktParent

        Return retParent
    End Function

#End Region

    Public Overridable Function validate(ByRef aktlog As clsLog) As eValidateResult Implements Interfaces.iBEvalidateable.validate

        ' A caller passing Nothing receives this object's log through the ByRef parameter, created
        ' once on first use. Otherwise this object adopts the caller's log so that entries are
        ' collected in one place.
        If aktlog Is Nothing Then
            If myLog Is Nothing Then myLog = New clsLog
            aktlog = myLog
        Else
            ' eigenes Log auf gemeinsames Log setzen
            myLog = aktlog
        End If

        ' The base check always passes; subclasses are expected to add their own rules.
        Return eValidateResult.ok

    End Function

#Region "Sortierbar machen"
    Public Overridable Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Orders by Bezeichnung; obj is bound late and must expose a bezeichnung member.
        If myBezeichnung < obj.bezeichnung Then
            Return -1
        ElseIf myBezeichnung > obj.bezeichnung Then
            Return 1
        Else
            Return 0
        End If
    End Function
#End Region

#Region "XML-Dokumentation"
    ' summary siehe im Interface-Deklaration 
    Public Overridable Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode Implements Interfaces.IBEXMLDocumentable.toXMLDoc
        ' zurückgegeben wird der Knoten (ELEMENT !), der für die Informationen des 
        '   BasisObjektes steht
        ' der Aufrufende kann dann eigene Informationen in das Objekt einbauen 
        ' bzw. auslesen ....

        Dim NewNode As System.Xml.XmlNode
        ' Without a document (Dokumentation erstellen passes Nothing) the object starts its own.
        If XMLDoc Is Nothing Then XMLDoc = New System.Xml.XmlDocument
        ' CreateElement does not attach the node to the document, so the caller must append the
        ' returned element.
        If Knoten Is Nothing Then
            ' hier werden die Informationen des BasisObjektes eingespeichert
            NewNode = XMLDoc.CreateElement("TEObjekt")
        Else
            NewNode = Knoten
        End If

        ' When a node is passed in, its existing inner text and children are replaced by the type
        ' label.
        NewNode.InnerText = Me.ToString

        Return NewNode
    End Function

#End Region

End Class
