' Defines an abstract data source whose raw input limits, scaling and example value drive a
' collection of display ranges (Bereiche), plus a derived source that selects an output number and
' a signal kind on its parent's device. Subclasses supply the scaled example value and its
' neighbours, the request string, a match code and the list of allowed display kinds.
' CheckBereiche uses these to pad or trim the ranges, pin their outer bounds to the scaled input
' limits, and then either spread the ranges evenly or separate them. In the derived class, setting
' Signalart or a different Parent recomputes the input limits, and FillAnzeigeartList reruns
' CheckBereiche unless the object is in the loading state. Parent links are late bound; they carry
' a changed status upward and let GetToplevelParent walk to the top of the hierarchy.
Option Explicit On
Imports System.ComponentModel
Imports System.Xml
Imports BE_Attribute


''' <summary>
''' Base for all sources. The DefaultMember attribute makes BeispielwertSkaliert the member reached
''' when an instance is indexed, and the TypeConverter governs how the object appears in property
''' grids.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverter(GetType(clsTC_Custom)), System.Reflection.DefaultMember("BeispielwertSkaliert")> Public MustInherit Class clsQuelle
    Implements ICloneable, Interfaces.IBEXMLDocumentable, Interfaces.IBEConvertToGTMCEXML, Interfaces.iBEvalidateable, Interfaces.IBEupdateable, Interfaces.IBEhierarchical

    '----- Felder

    Protected Friend myVisibleProps As New ArrayList
    ''' <summary>
    ''' Display kinds a range may use. FillAnzeigeartList rebuilds it, and CheckBereiche resets any
    ''' range whose kind is missing from it.
    ''' </summary>
    Protected Friend myAnzeigeartList As New ArrayList
    ''' <summary>
    ''' Raw input limits, held as Object and compared late bound. Subclasses overwrite them, for
    ''' example in SetInputMinMax.
    ''' </summary>
    Protected Friend myInputMin As Object = 0
    Protected Friend myInputMax As Object = 100
    Protected Friend myBeispielwert As Object = 50
    Protected Friend myEinheit As String = ""
    ''' <summary>
    ''' Faktor and Offset are read by NearestBeispielwertSkaliert and GetFaktormultiplikator.
    ''' </summary>
    Protected Friend myFaktor As Single = 1
    Protected Friend myOffset As Integer = 0
    Protected Friend myParent As Object
    Protected Friend myVersion As Single = 0   'Version des Objekts (Prüfung beim Unmarshalling)
    Protected Friend myStatus As GlobalKonstsVars.eStatus
    Protected Friend myRequeststring As String
    Protected Friend myIntervall As Integer
    <Xml.Serialization.XmlIgnore()> Public Devicetyp As clsDevicelist.eDevicetype '=> kann für die einzelnen Quellen erweitert werden
    <Xml.Serialization.XmlIgnore()> Public SimpleToString As Boolean
    <Xml.Serialization.XmlIgnore()> Public minBereiche As Integer
    <Xml.Serialization.XmlIgnore()> Public maxBereiche As Integer
    ''' <summary>
    ''' Display ranges that CheckBereiche keeps between minBereiche and maxBereiche entries. Padding
    ''' clones entry 0, so the collection must hold at least one entry whenever padding is needed.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Bereiche As clsLCNStatusCollection
    ''' <summary>
    ''' When set, CheckBereiche pins the ranges to the raw limits instead of distributing them.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public isBoolean As Boolean

    '----- Properties

    <System.ComponentModel.Description("Aktualisierungsintervall, 0 = keine Aktualisierung"), PropertyOrder("C"), Contextdepending()> _
    Property Intervall() As Integer
        Get
            Return myIntervall
        End Get
        Set(ByVal Value As Integer)
            myIntervall = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), Xml.Serialization.XmlIgnore(), UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
        Overridable ReadOnly Property InputMin() As Object
        Get
            Return myInputMin
        End Get
    End Property
    <System.ComponentModel.Browsable(False), Xml.Serialization.XmlIgnore(), UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
        Overridable ReadOnly Property InputMax() As Object
        Get
            Return myInputMax
        End Get
    End Property
    <Contextdepending()> Overridable Property Einheit() As String
        Get
            Return myEinheit
        End Get
        Set(ByVal Value As String)
            myEinheit = Value
        End Set
    End Property
    <System.ComponentModel.Category("Skalierung"), PropertyOrder("S2"), Contextdepending()> Overridable Property Faktor() As Single
        'Multiplikationsfaktor für den Datenwert
        Get
            Return myFaktor
        End Get
        Set(ByVal Value As Single)
            myFaktor = Value
        End Set
    End Property
    <System.ComponentModel.Category("Skalierung"), PropertyOrder("S3"), Contextdepending()> Property Offset() As Integer
        'Additionsoffset für den Datenwert
        Get
            Return myOffset
        End Get
        Set(ByVal Value As Integer)
            myOffset = Value
        End Set
    End Property
    <Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False), UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
    Property VisibleProps() As ArrayList
        Get
            Return myVisibleProps
        End Get
        Set(ByVal Value As ArrayList)
            myVisibleProps = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Overridable Property Beispielwert() As Object
        Get
            ' The getter writes the clamped value back, so reading has a side effect. With limits
            ' 0..100 and a stored 150, it returns 100 and stores 100.
            If myBeispielwert > myInputMax Then myBeispielwert = myInputMax
            If myBeispielwert < myInputMin Then myBeispielwert = myInputMin
            Return myBeispielwert
        End Get
        Set(ByVal Value As Object)
            myBeispielwert = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts the scaled example value to Single and compares it with both bounds after CInt
    ''' rounding, inclusively. A value that cannot be converted, such as a Boolean, raises
    ''' InvalidCastException, which is caught, so the result stays False.
    ''' </summary>
    Overridable Function MatchBeispielwert(ByVal Min As Object, ByVal max As Object) As Boolean
        'Liegt der Beispielwert innerhalb der Bereichsgrenzen
        Dim aktwert As Single
        MatchBeispielwert = False

        Try
            aktwert = CSng(Me.BeispielwertSkaliert)
            If aktwert >= CInt(Min) And aktwert <= CInt(max) Then MatchBeispielwert = True
        Catch e As System.InvalidCastException
            'Cannot compare Booleans
        End Try

    End Function
    ''' <summary>
    ''' Fixed step of 1 in the base class.
    ''' </summary>
    Overridable Function BeispielwertDeltaskaliert() As Object
        Return 1
    End Function

    ''' <summary>
    ''' Divides the scaled value by Faktor, rounds it to Integer, subtracts Offset and passes the
    ''' result to BeispielwertSkaliert. With Faktor 0.5, Offset 0 and input 7, it calls
    ''' BeispielwertSkaliert(14).
    ''' </summary>
    Overridable Function NearestBeispielwertSkaliert(ByVal aktWert As Object) As Object
        'Input: Skalierter Wert
        Return BeispielwertSkaliert((CInt(aktWert / myFaktor)) - myOffset)
    End Function
    ''' <summary>
    ''' The base class returns its input unchanged.
    ''' </summary>
    Overridable Function BeispielwertUnskaliert(ByVal aktWert As Object) As Object
        Return aktWert
    End Function

    <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
    MustOverride ReadOnly Property Requeststring() As String

    <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
    MustOverride ReadOnly Property Matchcode() As Long

    '----- Methoden

    Sub New()
        ' New objects start as isnew with no update interval and allow 1 to 9 ranges. Derived
        ' constructors run after this.
        Me.myStatus = GlobalKonstsVars.eStatus.isnew
        Me.myRequeststring = ""

        Me.myIntervall = 0
        Me.Devicetyp = clsDevicelist.eDevicetype.alle
        Me.SimpleToString = False
        Me.minBereiche = 1
        Me.maxBereiche = 9
        Me.isBoolean = False

    End Sub
    Overridable Function GetTeststring() As String
        ' Goes through Beispielwert, so the text shows the clamped value in the base class.
        GetTeststring = CStr(Beispielwert)
    End Function

    ''' <summary>
    ''' Returns the smallest power of ten that brings Faktor within 0.01 of an integer. For 0.25:
    ''' 0.25 is off by 0.25, then 2.5 rounds to 2 (off by 0.5), then 25 fits, so the result is 100.
    ''' A Faktor of 1 gives 1.
    ''' </summary>
    Function GetFaktormultiplikator() As Integer
        'Multiplikationsfaktor für den Datenwert
        Dim i As Integer = 1
        Dim aktFaktor As Single = Me.myFaktor

        While System.Math.Abs(aktFaktor - CInt(aktFaktor)) > 0.01
            i *= 10
            aktFaktor = Me.myFaktor * i
        End While
        Return i
    End Function

    <Xml.Serialization.XmlIgnore()> _
    MustOverride Overloads ReadOnly Property BeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object

    MustOverride Overloads ReadOnly Property PrevBeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
    MustOverride Overloads ReadOnly Property NextBeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object

    MustOverride Overloads Sub FillVisiblePropsListe()

    MustOverride Protected Sub FillAnzeigeartList()

    ''' <summary>
    ''' Exposes the same ArrayList instance as myAnzeigeartList, not a copy.
    ''' </summary>
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin), Xml.Serialization.XmlIgnore()> Property AnzeigeArtList() As ArrayList
        Get
            AnzeigeArtList = myAnzeigeartList

        End Get
        Set(ByVal Value As ArrayList)
            myAnzeigeartList = Value
        End Set
    End Property
    ''' <summary>
    ''' The order of steps matters. The count is fixed first, so that Bereiche(0) and Bereiche(Count
    ''' - 1) name the final first and last ranges before their bounds are rewritten.
    ''' </summary>
    Overridable Sub CheckBereiche()
        Dim aktBereich As clsLCNBaseStatusbereich

        If Not Bereiche Is Nothing Then
            'Sicherstellung des richtigen min. Bereiche
            While Bereiche.Count < minBereiche
                Bereiche.Add(Bereiche(0).clone)
            End While

            'Sicherstellung des richtigen max. Bereiche
            While Bereiche.Count > maxBereiche
                Bereiche.RemoveAt(Bereiche.Count - 1)
            End While

            ' The kind of scaling is chosen from the runtime type name of the scaled minimum. Only
            ' those names listed below are processed; for any other type, only the range count and
            ' the display kinds are adjusted.
            Dim Datentyp As String = BeispielwertSkaliert(myInputMin).GetType.Name
            Select Case Datentyp
                Case "Integer", "Single", "Int32"
                    Dim Anzahl As Single
                    Dim istAusserhalb As Boolean
                    Dim betragsmindThreshold As Single, betragsmaxThreshold As Single
                    ' For on/off sources with several ranges, the first range covers only the
                    ' minimum and the last only the maximum, and any middle ranges keep their
                    ' bounds. A single range spans the whole input.
                    If isBoolean Then
                        If Bereiche.Count > 1 Then
                            With CType(Bereiche(0), clsLCNBaseStatusbereich)
                                .Untergrenze = CSng(myInputMin)
                                .Obergrenze = CSng(myInputMin)
                            End With
                            With CType(Bereiche(Bereiche.Count - 1), clsLCNBaseStatusbereich)
                                .Untergrenze = CSng(myInputMax)
                                .Obergrenze = CSng(myInputMax)
                            End With
                        Else
                            With CType(Bereiche(0), clsLCNBaseStatusbereich)
                                .Untergrenze = CSng(myInputMin)
                                .Obergrenze = CSng(myInputMax)
                            End With
                        End If
                    Else
                        betragsmindThreshold = CSng(BeispielwertSkaliert(myInputMin))
                        betragsmaxThreshold = CSng(BeispielwertSkaliert(myInputMax))

                        'Sicherstellung des original inputMin und inputMax
                        Bereiche.Sort()
                        istAusserhalb = False
                        For Each aktBereich In Bereiche
                            ' Int(x - 0.5) and Int(x + 0.5) give half a unit of tolerance around
                            ' the thresholds. With a lower threshold of 10.3, Int(9.8) = 9, so
                            ' lower bounds down to 9 count as inside.
                            If aktBereich.Untergrenze < Int(betragsmindThreshold - 0.5) Then
                                istAusserhalb = True
                                Exit For
                            End If
                            If aktBereich.Obergrenze > Int(betragsmaxThreshold + 0.5) Then
                                istAusserhalb = True
                                Exit For
                            End If
                        Next

                        'Anpassung der ersten und letzten Bereichsgrenze
                        With CType(Bereiche(0), clsLCNBaseStatusbereich)
                            .Untergrenze = betragsmindThreshold
                        End With
                        With CType(Bereiche(Bereiche.Count - 1), clsLCNBaseStatusbereich)
                            .Obergrenze = betragsmaxThreshold
                        End With

                        'Aufteilung der Bereiche gleichmäßig von min bis max
                        Anzahl = CSng(myInputMax - myInputMin)
                        If istAusserhalb Then
                            Anzahl = CSng(BeispielwertSkaliert(Anzahl / Bereiche.Count))

                            Dim delta As Integer
                            delta = CInt(Anzahl)
                            For index As Integer = 0 To Bereiche.Count - 2
                                Bereiche(index).Obergrenze = delta
                                Bereiche(index + 1).Untergrenze = NextBeispielwertSkaliert(delta)
                                delta = CInt(NearestBeispielwertSkaliert(delta + Anzahl))
                            Next
                        Else
                            'Anpassung des Folgemin
                            For index3 As Integer = 0 To Bereiche.Count - 2
                                If Bereiche(index3 + 1).Untergrenze <= Bereiche(index3).obergrenze Then
                                    Bereiche(index3 + 1).Untergrenze = NextBeispielwertSkaliert(Bereiche(index3).obergrenze)
                                End If
                            Next
                        End If

                    End If

                Case Else
            End Select
            ' Any range whose display kind is no longer allowed gets the first allowed kind and
            ' rebuilds its visible properties. If the list is empty, the range is left as it is.
            For Each aktBereich In Bereiche
                'Existiert die letzte Anzeigeart noch?
                If Not myAnzeigeartList.Contains(aktBereich.Anzeigeart) Then
                    'Setzen der neuen Anzeigeart, falls nötig
                    If myAnzeigeartList.Count > 0 Then
                        aktBereich.Anzeigeart = CType(myAnzeigeartList.Item(0), GlobalKonstsVars.eSTAAnzeigeart)
                        aktBereich.FillVisiblePropsListe()
                    End If

                End If

            Next
        End If
    End Sub


#Region "Clone-Funktion"

    Overridable Function Clone() As Object Implements System.ICloneable.Clone
        'Deep Cloning

        Dim TempClone As Object = MemberwiseClone() '=> Die reinen Referenztypen werden gleichgesetzt
        If myAnzeigeartList IsNot Nothing Then
            'Arraylist clonen, ansonsten referenzierte Arraylist unerwünscht geändert
            TempClone.AnzeigeartList = myAnzeigeartList.Clone
            ' VisibleProps is copied under the same check as the display-kind list.
            TempClone.VisibleProps = myVisibleProps.Clone
        End If

        Clone = TempClone

    End Function

#End Region

#Region "ValidateFunktion"
    Overridable Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements Interfaces.iBEvalidateable.validate
        'Default return
        Dim validateResult As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        ' Every call reports ok in the base class.
        Return GlobalKonstsVars.eValidateResult.ok

    End Function
#End Region

    '----- Memberfunktionen

#Region "XML-Funktionen"

    Overridable Function toXMLDoc(ByRef XMLDoc As XmlDocument, ByRef Knoten As System.Xml.XmlNode) As Xml.XmlNode Implements Interfaces.IBEXMLDocumentable.toXMLDoc

        ' Knoten is ByRef, so a caller that passes Nothing gets back the newly created Quelle
        ' element.
        If Knoten Is Nothing Then Knoten = XMLDoc.CreateElement("Quelle")
        Knoten.InnerText = "(Quelle)"

        Return Knoten


    End Function

    Overridable Function toXML(ByRef aktKnoten As Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As Xml.XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML
        ' The base class adds nothing to the export.
        Return Nothing
    End Function
#End Region

#Region "Serializationfunktionen"

    Overridable Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        ' Marks the object as saved once deserialization has finished.
        myStatus = GlobalKonstsVars.eStatus.issaved
    End Sub

#End Region

    Function Update(ByRef Quelle As Xml.XmlNode) As Boolean Implements Interfaces.IBEupdateable.Update

    End Function


#Region "Eigenschaften"
    <Category("Allgemein"), UserLevelAttribute(UserLevelAttribute.eUserLevel.admin), System.ComponentModel.Description("Objektversion")> _
    Property Version() As Single Implements Interfaces.IBEupdateable.Version
        Get
            ' The reported version comes from the VersionAttribute on the runtime type, including
            ' inherited ones. Exactly one attribute gives its Version; none gives 0. The setter
            ' stores to myVersion, which this getter does not read.
            Dim attributes As VersionAttribute() = _
                DirectCast(Me.GetType().GetCustomAttributes(GetType(VersionAttribute), True), _
                           VersionAttribute())
            If attributes.Length = 1 Then
                Return attributes(0).Version
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Single)
            myVersion = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), Xml.Serialization.XmlIgnore()> _
    Overridable Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            Parent = myParent
        End Get
        Set(ByVal Value As Object)
            myParent = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore(), UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
        Property Status() As GlobalKonstsVars.eStatus Implements Interfaces.IBEhierarchical.Status
        'Flag, ob Änderungen vorliegen
        Get
            Return myStatus
        End Get
        Set(ByVal Value As GlobalKonstsVars.eStatus)
            myStatus = Value
            ' Only the ischanged state is passed on, through a late-bound assignment to the
            ' parent's status. Other states stay local.
            If Not myParent Is Nothing And myStatus = GlobalKonstsVars.eStatus.ischanged Then
                myParent.status = myStatus
            End If
        End Set
    End Property

    ''' <summary>
    ''' Walks the late-bound parent chain. It stops at the first ancestor whose type name equals
    ''' ZielObjekt, or at the top. The default empty name matches no type, so it reaches the top. An
    ''' object without a parent member raises MissingMemberException, and the object reached so far
    ''' is returned.
    ''' </summary>
    Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
        Dim aktObjekt As Object
        Dim mmex As MissingMemberException

        aktObjekt = Me

        Try
            While aktObjekt.parent IsNot Nothing
                aktObjekt = aktObjekt.parent
                If aktObjekt.GetType.Name = ZielObjekt Then Exit While
            End While
        Catch mmex
        End Try

        Return aktObjekt
    End Function


#End Region

End Class
''' <summary>
''' Device-backed source that picks an output by number and a signal kind. Its input range and match
''' code follow from these two values and from the parent's device.
''' </summary>
<System.Reflection.DefaultMember("BeispielwertSkaliert")> Public Class clsQuelleExtron
    Inherits clsQuelle

#Region "AusgangNr"
    Private myAusgangNr As Integer = 1

    <PropertyOrder("B2"), Xml.Serialization.XmlIgnore(), _
    DropDownSourceCollection("Ausgangsliste"), Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor))> Property Ausgang() As clsTerminalElement

        Get
            ' Builds a fresh element on each read, taking its text from the output list entry
            ' whose data matches myAusgangNr as a string. Only the number is stored; the setter
            ' keeps CInt(Value.Data).
            Dim derAusgang As New clsTerminalElement
            Dim derText As String
            If Not Ausgangsliste Is Nothing Then
                derText = Ausgangsliste.FindFromData(myAusgangNr.ToString).Text
            Else
                derText = "Sourcelist not found"
            End If
            derAusgang.Text = derText
            Ausgang = derAusgang
        End Get
        Set(ByVal Value As clsTerminalElement)
            myAusgangNr = CInt(Value.Data)
        End Set
    End Property

    ''' <summary>
    ''' Hidden in the grid but not marked XmlIgnore, unlike Ausgang, so the number is the form that
    ''' gets serialized.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Property AusgangNr() As Integer
        Get
            Return myAusgangNr
        End Get
        Set(ByVal Value As Integer)
            myAusgangNr = Value
        End Set
    End Property

#End Region

    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    Enum eExtronQuellsignalart
        Audio = 0
        Video = 1
        Volume = 2
    End Enum

#Region "Signalart"
    Private mySignalart As eExtronQuellsignalart = eExtronQuellsignalart.Video

    ''' <summary>
    ''' Changing the signal kind rebuilds the display kinds, which also resets the input limits and
    ''' the range count.
    ''' </summary>
    <PropertyOrder("B5")> Property Signalart() As eExtronQuellsignalart
        Get
            Return mySignalart
        End Get
        Set(ByVal Value As eExtronQuellsignalart)
            mySignalart = Value
            FillAnzeigeartList()
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The base constructor has already set the status to isnew. FillAnzeigeartList therefore runs
    ''' CheckBereiche here, although Bereiche is still Nothing, and SetInputMinMax sees no parent.
    ''' </summary>
    Sub New()
        myBeispielwert = 1
        Devicetyp = clsDevicelist.eDevicetype.EXTRON
        FillAnzeigeartList()
        myIntervall = 0
    End Sub

#Region "Eingangsliste"
    'Nur lesend
    <Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> _
    ReadOnly Property Eingangsliste() As clsSimpleTerminalelementList
        Get
            ' Returns Nothing when there is no parent, when the parent has no Device member, or
            ' when the device is not a clsDeviceBaseExtron.
            Dim derDevice As clsDeviceBaseExtron
            Try
                derDevice = CType(myParent.Device, clsDeviceBaseExtron)
                Eingangsliste = derDevice.Eingangsliste
            Catch CastException As System.InvalidCastException
                Return Nothing
            Catch NullException As System.NullReferenceException
                Return Nothing
            Catch MissingException As System.MissingMemberException
                Return Nothing
            End Try
        End Get
    End Property

#End Region

#Region "Ausgangsliste"

    'Nur lesend
    <Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> _
    ReadOnly Property Ausgangsliste() As clsSimpleTerminalelementList
        Get
            Dim derDevice As clsDeviceBaseExtron
            Try
                ' Same lookup as Eingangsliste, but any exception yields Nothing.
                derDevice = CType(myParent.Device, clsDeviceBaseExtron)
                Ausgangsliste = derDevice.Ausgangsliste
            Catch CastException As System.InvalidCastException
                Return Nothing
            Catch ExeptException As Exception
                Return Nothing
            End Try
        End Get

    End Property

#End Region

#Region "Beispielwert"

    Overrides ReadOnly Property BeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get
            ' No Faktor or Offset is applied. The argument is returned as given, or the stored
            ' example value when no argument is passed.
            If aktWert Is Nothing Then aktWert = myBeispielwert
            Return aktWert

        End Get
    End Property

    ''' <summary>
    ''' Neighbour values are not provided for this source. Both return a text instead of a number.
    ''' </summary>
    Overloads Overrides ReadOnly Property PrevBeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get
            Return "not available"
        End Get
    End Property

    Overloads Overrides ReadOnly Property NextBeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get
            Return "not available"
        End Get
    End Property
#End Region

    Protected Overrides Sub FillAnzeigeartList()

        ' Video and Audio allow only the selection table and exactly one range. Volume allows
        ' number or bargraph with 1 to 9 ranges.
        With myAnzeigeartList
            .Clear()
            Select Case mySignalart
                Case eExtronQuellsignalart.Video, eExtronQuellsignalart.Audio

                    .Add(GlobalKonstsVars.eSTAAnzeigeart.Textauswahltabelle)
                    minBereiche = 1
                    maxBereiche = 1

                Case eExtronQuellsignalart.Volume

                    .Add(GlobalKonstsVars.eSTAAnzeigeart.Zahl)
                    .Add(GlobalKonstsVars.eSTAAnzeigeart.Bargraph)

                    minBereiche = 1
                    maxBereiche = 9


                Case Else
            End Select
        End With
        SetInputMinMax()

        ' Ranges read during loading are left as stored. Otherwise CheckBereiche applies the new
        ' count limits and display kinds.
        If myStatus <> GlobalKonstsVars.eStatus.loading Then
            CheckBereiche() '=> Anpassen der min. und max. Anzahl der Zustände und der Min. max.-Werte
        End If
    End Sub

    ''' <summary>
    ''' This source adds no extra visible properties.
    ''' </summary>
    Overrides Sub FillVisiblePropsListe()

        With myVisibleProps
            .Clear()
        End With
    End Sub

    Private Sub SetInputMinMax()

        ' Audio and Video inputs are indexed from 0, so a device with 8 inputs gives limits 0..7.
        ' Without a parent, the late-bound call raises NullReferenceException and 64 is used. A
        ' parent without Device is asked for its own Eingangsliste. Volume is always 0..64.
        Select Case mySignalart
            Case eExtronQuellsignalart.Audio, eExtronQuellsignalart.Video

                myInputMin = 0
                Try
                    myInputMax = myParent.Device.Eingangsliste.Count - 1
                Catch NullException As System.NullReferenceException
                    myInputMax = 64
                Catch MissingException As System.MissingMemberException
                    myInputMax = myParent.Eingangsliste.Count - 1
                End Try
            Case eExtronQuellsignalart.Volume

                myInputMin = 0
                myInputMax = 64

            Case Else
        End Select

    End Sub


#Region "Requeststring"

    Overrides ReadOnly Property Requeststring() As String
        Get
            '----- Holen der Requeststring vom Parentgerät
            Dim derDevice As clsDevice
            ' Requires myParent to be set; the late-bound device access is not guarded. A Nothing
            ' device yields an empty string.
            derDevice = CType(myParent.device, clsDevice)
            If Not derDevice Is Nothing Then
                Return CType(myParent.device, clsDeviceBaseExtron).Requeststring
            Else
                Return ""
            End If
        End Get
    End Property

#End Region

    <DropDownSourceCollection("Eingangsliste"), Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), Xml.Serialization.XmlIgnore()> _
    Overrides Overloads Property Beispielwert() As Object
        Get
            Return myBeispielwert
        End Get
        Set(ByVal Value As Object)
            myBeispielwert = Value
        End Set
    End Property

    Overrides Function ToString() As String
        Return ("MediaMux")
    End Function

#Region "Matchcode"

    ''' <summary>
    ''' Combines a fixed value per signal kind with the output number: the value is multiplied by
    ''' 65536 and AusgangNr is added. With output 2, the result is the kind's value × 65536 + 2, and
    ''' a kind outside the three cases gives just the output number.
    ''' </summary>
    Overrides ReadOnly Property Matchcode() As Long
        Get
            Dim derMatchcode As Long
            Select Case mySignalart
                Case eExtronQuellsignalart.Volume
                    derMatchcode = 22604

                Case eExtronQuellsignalart.Audio
                    derMatchcode = 22593

                Case eExtronQuellsignalart.Video
                    derMatchcode = 22614
            End Select

            derMatchcode *= 256
            derMatchcode = derMatchcode * 256 + myAusgangNr

            Matchcode = derMatchcode

        End Get
    End Property

#End Region

    Overrides Function GetTeststring() As String
        Dim i As Integer
        GetTeststring = ""
        ' Builds two-digit numbers for every output before the selected one. With AusgangNr 3 and
        ' example value 5, the text is "01 02 05 Vid 01 02 05 Aud" followed by a line break.
        For i = 1 To myAusgangNr - 1
            GetTeststring = GetTeststring & Format(i, "00") & " "
        Next
        GetTeststring = GetTeststring & Format(myBeispielwert, "00") & " Vid " & GetTeststring & Format(myBeispielwert, "00") & " Aud" & vbNewLine

    End Function

    Overrides Function toXML(ByRef aktKnoten As Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As Xml.XmlNode
        ' Appends a Matchcode element with the decimal match code to the given node and returns
        ' that same node.
        Dim XMLDoc As Xml.XmlDocument = aktKnoten.OwnerDocument
        Dim matchknoten As Xml.XmlNode

        matchknoten = XMLDoc.CreateElement("Matchcode")

        matchknoten.InnerText = CStr(Matchcode)

        'MC-Knoten anhängen
        aktKnoten.AppendChild(matchknoten)
        toXML = aktKnoten
    End Function
    <System.Xml.Serialization.XmlIgnore()> Overrides Property Parent() As Object
        Get
            Return myParent
        End Get
        Set(ByVal Value As Object)
            ' Input limits are recomputed only when the parent actually changes, because the Audio
            ' and Video maximum depends on the parent's device.
            If Not Object.Equals(Value, myParent) Then
                myParent = Value
                SetInputMinMax()
            End If
        End Set
    End Property

End Class
