' Describes a Xantech source signal as a zone number plus one of four signal types, and from that
' pair derives the offered display modes, the input range, the query text and a numeric match
' code. Setting Signalart refills the display list, which then recomputes the input range.
' Assigning a different Parent recomputes the range too, since the Zone limit comes from the
' parent device's input list. The input and zone lists are fetched from the parent's Device cast
' to clsDeviceBaseXantech, and they fall back to Nothing when that fails.
Imports System.ComponentModel
Imports System.ComponentModel.TypeConverter
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Xml
Imports System.Xml.Serialization
Imports ZalleRex.GlobalKonstsVars
Imports ZalleRex.clsDevicelist

Public Class clsQuelleXantech
    Inherits clsQuelle
#Region " Variablen "
    ''' <summary>
    ''' Zone number placed in every query string and added to every match code; it starts at 1.
    ''' </summary>
    Private myZoneNr As Integer = 1
    ''' <summary>
    ''' With Volume as the default, the constructor's display fill yields number, bargraph and
    ''' symbol modes with a 0 to 38 input range.
    ''' </summary>
    Private mySignalart As eXantechQuellsignalart = eXantechQuellsignalart.Volume
#End Region

#Region " Enumerationen "
    ''' <summary>
    ''' The members have explicit values 2 to 5, so each keeps its number regardless of declaration
    ''' order.
    ''' </summary>
    <TypeConverter(GetType(clsTC_Enum)), _
    Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eXantechQuellsignalart
        Volume = 2
        Zone = 3
        Power = 4
        Mute = 5
    End Enum
#End Region

#Region " Grunstruktur "
    ''' <summary>
    ''' No parent exists yet during construction, but the default Volume branch of SetInputMinMax
    ''' reads no device list, so filling the display list here does not depend on a parent.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MyBase.myBeispielwert = 1
        MyBase.Devicetyp = clsDevicelist.eDevicetype.Xantech
        FillAnzeigeartList()
        myIntervall = 0
    End Sub

#Region " Eigenschaften "
    <Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    BE_Attribute.DropDownSourceCollection("Zonenliste"), _
    BE_Attribute.PropertyOrder("B2"), XmlIgnore()> _
    Public Property Zone() As clsTerminalElement
        Get
            ' Returns a new element holding only the text of the zone whose Data equals myZoneNr
            ' as a string, e.g. zone 5 is looked up by "5".
            Dim newElement As New clsTerminalElement
            Dim strZone As String
            If Not Zonenliste Is Nothing Then
                strZone = Zonenliste.FindFromData(myZoneNr.ToString).Text
            Else
                strZone = "Sourcelist not found"
            End If
            newElement.Text = strZone
            Return newElement
        End Get
        Set(ByVal Value As clsTerminalElement)
            ' Only Data is taken from the chosen element and converted to Integer, which becomes
            ' the zone used by Requeststring and Matchcode.
            myZoneNr = CType(Value.Data, Integer)
        End Set
    End Property
    ''' <summary>
    ''' Hidden from the property grid; this is the plain numeric form of the zone the Zone drop-down
    ''' edits.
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
    Public Property Signalart() As eXantechQuellsignalart
        Get
            Return mySignalart
        End Get
        Set(ByVal Value As eXantechQuellsignalart)
            mySignalart = Value
            ' Refilling immediately keeps the display modes, range limits, boolean flag and input
            ' range in step with the new type.
            FillAnzeigeartList()
        End Set
    End Property

#End Region

#End Region

#Region " Listen/Collections "
    <Browsable(False), XmlIgnore()> _
    Public ReadOnly Property Eingangsliste() As clsSimpleTerminalelementList
        Get
            Try
                ' The Device member is resolved at run time. A missing parent or device, a device
                ' of another type or a missing member makes this return Nothing, which leaves the
                ' Beispielwert drop-down without a source list.
                Dim d As clsDeviceBaseXantech = CType(myParent.Device, clsDeviceBaseXantech)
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
                ' Any exception here yields Nothing, so the Zone getter falls back to its fixed
                ' text.
                Dim d As clsDeviceBaseXantech = CType(myParent.Device, clsDeviceBaseXantech)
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
            ' No scaling happens: the passed value, or the stored example value when none is
            ' passed, comes back unchanged.
            If aktWert Is Nothing Then aktWert = MyBase.myBeispielwert
            Return aktWert
        End Get
    End Property
    Public Overrides ReadOnly Property PrevBeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get
            ' Previous and next example values are not computed for this source; a fixed text is
            ' returned.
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
            .Clear()
            ' The boolean flag is cleared first, so only the Power branch sets it again.
            MyBase.isBoolean = False
            ' Volume and Mute share number, bargraph and symbol modes with one to nine ranges.
            ' Power offers the same modes with exactly two ranges and is flagged boolean. Zone
            ' offers only a text table with one range.
            Select Case mySignalart
                Case eXantechQuellsignalart.Zone
                    .Add(eSTAAnzeigeart.Textauswahltabelle)
                    MyBase.minBereiche = 1
                    MyBase.maxBereiche = 1
                Case eXantechQuellsignalart.Volume, eXantechQuellsignalart.Mute
                    .Add(eSTAAnzeigeart.Zahl)
                    .Add(eSTAAnzeigeart.Bargraph)
                    .Add(eSTAAnzeigeart.Symbol)
                    MyBase.minBereiche = 1
                    MyBase.maxBereiche = 9
                Case eXantechQuellsignalart.Power
                    .Add(eSTAAnzeigeart.Zahl)
                    .Add(eSTAAnzeigeart.Bargraph)
                    .Add(eSTAAnzeigeart.Symbol)
                    MyBase.minBereiche = 2
                    MyBase.maxBereiche = 2
                    MyBase.isBoolean = True
            End Select
        End With
        'neue scalllänge
        SetInputMinMax()
        ' Recomputing the input range before CheckBereiche means the check sees limits for the new
        ' type; during loading the check is skipped.
        If MyBase.myStatus <> eStatus.loading Then CheckBereiche()
    End Sub

    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            ' Intervall is the only property shown for this source.
            .Add("Intervall")
        End With
    End Sub

    ''' <summary>
    ''' Zone spans the indices of the device's input list, e.g. 6 inputs give 0 to 5. It falls back
    ''' to 64 without a parent or device, and to the parent's own list when the device lacks that
    ''' member. Power and Mute are 0 to 1, and Volume is 0 to 38.
    ''' </summary>
    Private Sub SetInputMinMax()
        Select Case mySignalart
            Case eXantechQuellsignalart.Zone
                myInputMin = 0
                Try
                    myInputMax = myParent.Device.Eingangsliste.Count - 1
                Catch ex As NullReferenceException
                    myInputMax = 64
                Catch ex As MissingMemberException
                    myInputMax = myParent.Eingangsliste.Count - 1
                End Try
            Case eXantechQuellsignalart.Power, eXantechQuellsignalart.Mute
                myInputMin = 0
                myInputMax = 1
            Case eXantechQuellsignalart.Volume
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
                Case eXantechQuellsignalart.Zone
                    ' Each query is "?" plus the zone number plus a two-letter code and "+", e.g.
                    ' Volume in zone 2 gives "?2VO+".
                    strSend = "?" + myZoneNr.ToString + "SS+"
                Case eXantechQuellsignalart.Power
                    strSend = "?" + myZoneNr.ToString + "PR+"
                Case eXantechQuellsignalart.Volume
                    strSend = "?" + myZoneNr.ToString + "VO+"
                Case eXantechQuellsignalart.Mute
                    strSend = "?" + myZoneNr.ToString + "MU+"
            End Select
            Return strSend
        End Get
    End Property
#End Region


#Region " Beispielwert "
    ''' <summary>
    ''' The example value is chosen from the input list drop-down, is skipped by XmlSerializer and
    ''' is returned unchanged by BeispielwertSkaliert.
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
        ' The display name is the fixed prefix plus the enum member name, e.g. "MediaMux Xantech
        ' Mute".
        Dim strReturn As String = "MediaMux Xantech "
        strReturn &= mySignalart.ToString
        Return strReturn
    End Function
    Public Overrides ReadOnly Property Matchcode() As Long
        Get
            ' Every type adds the zone number to its own base constant, so Mute in zone 1 gives
            ' 2018333953.
            Select Case mySignalart
                Case eXantechQuellsignalart.Zone
                    Return 2018726656L + myZoneNr
                Case eXantechQuellsignalart.Power
                    Return 2018529792L + myZoneNr
                Case eXantechQuellsignalart.Volume
                    Return 2018922240L + myZoneNr
                Case eXantechQuellsignalart.Mute
                    Return 2018333952L + myZoneNr
            End Select
        End Get
    End Property
    Public Overrides Function GetTeststring() As String
        Return "to be done"
    End Function
    ''' <summary>
    ''' Only a Matchcode child is appended to the given node, and the same node is returned; the
    ''' code written depends on Signalart and ZoneNr when this runs.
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
            ' Assigning an equal parent does nothing. A different parent recomputes the input
            ' range, because the Zone limit is read from that parent's device.
            If Not Object.Equals(Value, myParent) Then
                myParent = Value
                SetInputMinMax()
            End If
        End Set
    End Property
#End Region
End Class
