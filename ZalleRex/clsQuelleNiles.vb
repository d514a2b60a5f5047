' Describes a Niles source signal as a zone number plus a signal type; together these decide which
' display modes are offered, which input range applies, what query text is sent and which match
' code identifies the signal. Setting Signalart refills the display mode list, and that refill
' also recomputes the input range. Assigning a different Parent recomputes the range as well,
' because the Zone and activeZone limits are read from the parent device's input and zone lists.
' Those lists are reached through the parent's Device cast to clsDeviceBaseNiles, and they come
' back as Nothing when that lookup fails.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Xml
Imports System.Xml.Serialization
Imports ZalleRex.GlobalKonstsVars

Public Class clsQuelleNiles
    Inherits clsQuelle


#Region " Variablen "
    ''' <summary>
    ''' Zone number used in the query text and added to most match codes; it starts at 1.
    ''' </summary>
    Private myZoneNr As Integer = 1
    ''' <summary>
    ''' Volume is the default type, so the constructor's first FillAnzeigeartList call builds Volume
    ''' display modes and the fixed 0 to 38 input range.
    ''' </summary>
    Private mySignalart As eNilesQuellsignalart = eNilesQuellsignalart.Volume
#End Region

#Region " Enumerationen "
    ''' <summary>
    ''' The members have explicit values 2, 3, 5 and 6, so each keeps its number even if the members
    ''' are reordered.
    ''' </summary>
    <TypeConverter(GetType(clsTC_Enum)), _
    Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eNilesQuellsignalart
        Volume = 2
        Zone = 3
        Mute = 5
        activeZone = 6
    End Enum
#End Region

#Region " Grunstruktur "
    ''' <summary>
    ''' With no parent assigned yet, the default Volume branch of SetInputMinMax needs no device
    ''' lookup, so the display list can be filled safely here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        myBeispielwert = 1
        Devicetyp = clsDevicelist.eDevicetype.Niles
        FillAnzeigeartList()
        myIntervall = 0
    End Sub

#Region " Eigenschaften "
    <Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    BE_Attribute.DropDownSourceCollection("Zonenliste"), _
    BE_Attribute.PropertyOrder("B2"), XmlIgnore()> _
    Public Property Zone() As clsTerminalElement
        Get
            ' Builds a new element that carries only the display text of the zone whose Data
            ' equals myZoneNr as a string, e.g. zone 3 is looked up by "3"; the caller never
            ' receives the list entry itself.
            Dim newElement As New clsTerminalElement
            Dim strZone As String
            If Not Me.Zonenliste Is Nothing Then
                strZone = Me.Zonenliste.FindFromData(myZoneNr.ToString).Text
            Else
                strZone = "Sourcelist not found"
            End If
            newElement.Text = strZone
            Return newElement
        End Get
        Set(ByVal Value As clsTerminalElement)
            ' Only the chosen element's Data is kept, converted to Integer, so an element with
            ' Data "4" selects zone 4.
            myZoneNr = CType(Value.Data, Integer)
        End Set
    End Property
    ''' <summary>
    ''' Hidden from the property grid; this gives raw access to the same number that the Zone
    ''' drop-down edits.
    ''' </summary>
    <Browsable(False)> _
    Public Property ZoneNr() As Integer
        Get
            Return myZoneNr
        End Get
        Set(ByVal Value As Integer)
            myZoneNr = value
        End Set
    End Property

    <BE_Attribute.PropertyOrder("B5")> _
    Public Property Signalart() As eNilesQuellsignalart
        Get
            Return mySignalart
        End Get
        Set(ByVal Value As eNilesQuellsignalart)
            mySignalart = Value
            ' Refilling right after the assignment keeps the display modes, range limits and input
            ' range consistent with the new type.
            FillAnzeigeartList()
        End Set
    End Property

#End Region
#End Region

#Region " Listen/Collections "
    <XmlIgnore(), Browsable(False)> _
    Public ReadOnly Property Eingangsliste() As clsSimpleTerminalelementList
        Get
            Try
                ' myParent.Device is resolved at run time, so a missing parent or device, a device
                ' of another type or a device without this member all return Nothing instead of
                ' throwing.
                Dim d As clsDeviceBaseNiles = CType(myParent.Device, clsDeviceBaseNiles)
                Return d.Eingangsliste
            Catch ex As InvalidCastException
                Return Nothing
            Catch ex2 As NullReferenceException
                Return Nothing
            Catch ex3 As MissingMemberException
                Return Nothing
            End Try
        End Get
    End Property
    <Browsable(False), XmlIgnore()> _
    Public ReadOnly Property Zonenliste() As clsSimpleTerminalelementList
        Get
            Try
                ' Unlike Eingangsliste, any exception here returns Nothing, and the Zone getter
                ' then shows a fixed text instead of a zone name.
                Dim d As clsDeviceBaseNiles = CType(myParent.Device, clsDeviceBaseNiles)
                Return d.Zonenliste
            Catch ex As InvalidCastException
                Return Nothing
            Catch ex2 As Exception
                Return Nothing
            End Try
        End Get
    End Property
#End Region

#Region " Values/Scalling etc "
    'returns the scalled beispielwert
    Public Overrides ReadOnly Property BeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get
            ' No scaling is applied: the passed value is returned unchanged, and the stored
            ' example value is used when no value is passed.
            If aktWert Is Nothing Then aktWert = myBeispielwert
            Return aktWert
        End Get
    End Property
    Public Overrides ReadOnly Property PrevBeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get
            ' Neighbouring example values are not computed for this source; a fixed text is
            ' returned instead.
            Return "not available"
        End Get
    End Property
    Public Overrides ReadOnly Property NextBeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get
            Return "not available"
        End Get
    End Property

#End Region

#Region " Display "
    Protected Overrides Sub FillAnzeigeartList()
        With myAnzeigeartList
            ' isBoolean is reset before the Select, so only the Mute branch leaves it True.
            .Clear()
            isBoolean = False
            ' Zone offers only a text table with exactly one range, and activeZone adds a number
            ' display with one to three ranges. Volume offers number, bargraph and symbol with one
            ' to nine ranges. Mute offers the same modes but exactly two ranges.
            Select Case mySignalart
                Case eNilesQuellsignalart.Zone
                    .Add(eSTAAnzeigeart.Textauswahltabelle)
                    minBereiche = 1
                    maxBereiche = 1
                Case eNilesQuellsignalart.activeZone
                    .Add(eSTAAnzeigeart.Textauswahltabelle)
                    .Add(eSTAAnzeigeart.Zahl)
                    minBereiche = 1
                    maxBereiche = 3
                Case eNilesQuellsignalart.Volume 'Volume
                    .Add(eSTAAnzeigeart.Zahl)
                    .Add(eSTAAnzeigeart.Bargraph)
                    .Add(eSTAAnzeigeart.Symbol)
                    minBereiche = 1
                    maxBereiche = 9
                Case eNilesQuellsignalart.Mute
                    .Add(eSTAAnzeigeart.Zahl)
                    .Add(eSTAAnzeigeart.Bargraph)
                    .Add(eSTAAnzeigeart.Symbol)
                    minBereiche = 2
                    maxBereiche = 2
                    isBoolean = True
            End Select
        End With
        'neue scalllänge
        SetInputMinMax()
        ' The input range is set first, so it already matches the new type when CheckBereiche
        ' runs; while the object is still loading, the check is skipped.
        If MyBase.myStatus <> eStatus.loading Then CheckBereiche()
    End Sub

    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            ' Intervall is the only property this source marks as visible.
            .Add("Intervall")
        End With
    End Sub

    ''' <summary>
    ''' Zone spans the indices of the device's input list, e.g. 8 inputs give 0 to 7, and activeZone
    ''' spans the zone list. A missing parent or device falls back to 64, and a device without that
    ''' member falls back to the parent's own list.
    ''' </summary>
    Private Sub SetInputMinMax()
        Select Case mySignalart
            Case eNilesQuellsignalart.Zone
                myInputMin = 0
                Try
                    myInputMax = myParent.Device.Eingangsliste.Count - 1
                Catch ex As NullReferenceException
                    myInputMax = 64
                Catch ex As MissingMemberException
                    myInputMax = myParent.Eingangsliste.Count - 1
                End Try
            Case eNilesQuellsignalart.activeZone
                myInputMin = 0
                Try
                    myInputMax = myParent.Device.zonenliste.Count - 1
                Catch ex As NullReferenceException
                    myInputMax = 64
                Catch ex As MissingMemberException
                    myInputMax = myParent.zonenliste.Count - 1
                End Try
            Case eNilesQuellsignalart.Mute
                myInputMin = 0
                myInputMax = 1
            Case eNilesQuellsignalart.Volume
                myInputMin = 0
                myInputMax = 38
        End Select
    End Sub
#End Region

#Region " Requeststring "
    Public Overrides ReadOnly Property Requeststring() As String
        Get
            Dim strSend As String = ""
            Select Case mySignalart
                Case eNilesQuellsignalart.Zone
                    ' Zone, Volume and Mute all send the same two commands, each ending in a
                    ' carriage return. The first carries the zone number, e.g. zone 2 gives
                    ' "znc,4,2" followed by "znc,5". activeZone sends an empty string.
                    strSend = "znc,4," + myZoneNr.ToString + vbCr + "znc,5" + vbCr
                Case eNilesQuellsignalart.Volume 'Volume
                    strSend = "znc,4," + myZoneNr.ToString + vbCr + "znc,5" + vbCr
                Case eNilesQuellsignalart.Mute
                    strSend = "znc,4," + myZoneNr.ToString + vbCr + "znc,5" + vbCr
                Case eNilesQuellsignalart.activeZone
            End Select
            Return strSend
        End Get
    End Property
#End Region


#Region " Beispielwert "
    ''' <summary>
    ''' The example value is picked from the input list drop-down, is not written by XmlSerializer
    ''' and is returned unscaled by BeispielwertSkaliert.
    ''' </summary>
    <XmlIgnore()> _
    <Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    BE_Attribute.DropDownSourceCollection("Eingangsliste")> _
    Public Overrides Property Beispielwert() As Object
        Get
            Return myBeispielwert
        End Get
        Set(ByVal Value As Object)
            myBeispielwert = Value
        End Set
    End Property
#End Region

#Region " allgemein"
    Public Overrides Function ToString() As String
        ' The display name is the fixed prefix plus the enum member name, e.g. "MediaMux Niles
        ' Volume".
        Dim strReturn As String = "MediaMux Niles "
        strReturn &= mySignalart.ToString
        Return strReturn
    End Function
    Public Overrides ReadOnly Property Matchcode() As Long
        Get
            ' Each type has its own base constant. Zone, Volume and Mute add the zone number, e.g.
            ' Volume in zone 2 gives 1314258946, while activeZone returns its constant whatever
            ' the zone.
            Select Case mySignalart
                Case eNilesQuellsignalart.Zone
                    Return 1314062336L + myZoneNr
                Case eNilesQuellsignalart.activeZone
                    Return 1314521088L
                Case eNilesQuellsignalart.Volume
                    Return 1314258944L + myZoneNr
                Case eNilesQuellsignalart.Mute
                    Return 1313669120L + myZoneNr
            End Select
        End Get
    End Property
    Public Overrides Function GetTeststring() As String
        Return "to be done"
    End Function
    ''' <summary>
    ''' Writes only a Matchcode child into the given node and returns that same node, so the stored
    ''' code reflects Signalart and ZoneNr at the moment of the call.
    ''' </summary>
    Public Overrides Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode
        Dim objAktNode As System.Xml.XmlNode
        Dim objAktDocument As System.Xml.XmlDocument
        objAktDocument = aktKnoten.OwnerDocument

        'Schreiben von Matchcode
        objAktNode = objAktDocument.CreateElement("Matchcode")
        objAktNode.InnerText = CStr(Matchcode)
        aktKnoten.AppendChild(objAktNode)

        Return aktKnoten
    End Function

    <XmlIgnore()> _
    Public Overrides Property Parent() As Object
        Get
            Return myParent
        End Get
        Set(ByVal Value As Object)
            ' Only a different parent triggers a recompute, because the Zone and activeZone limits
            ' depend on that parent's device lists.
            If Not Object.Equals(Value, myParent) Then
                myParent = Value
                SetInputMinMax()
            End If
        End Set
    End Property
#End Region
End Class
