' Builds LCN relay commands: either set eight relays at once to on, off, toggle or unchanged, or
' pulse one relay for a set time. CreateBefehl turns the per-relay modes into two bitmask bytes.
' For the timed pulse it picks the timer base and loop count that best match Dauer. Relais1 to
' Relais8 read and write slots 1..8 of a shared ArrayList. Clone gives each copy its own list, and
' toXMLDoc sums up the modes as letters.
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports BE_Attribute

<Serializable()>
Public Class clsLCNRelais
        Inherits clsKommando

    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Enum eLCNRelaisAktion
        direktsetzen = 0
        Kurzzeit = 1
    End Enum

    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Enum eLCNRelaisMode
        ein = 0
        aus = 1
        um = 2
        keine = 3
    End Enum

    ' Variablen
    Protected myRelais As System.Collections.ArrayList
    ''' <summary>
    ''' Selects between the two-mask direct command (0x13) and the timed pulse command (0x14).
    ''' </summary>
    Private myLCNRealisAKtion As eLCNRelaisAktion = eLCNRelaisAktion.direktsetzen
    ''' <summary>
    ''' Pulse duration; validate allows 1..115, and CreateBefehl scales it by 1000/30 before fitting
    ''' timer steps to it.
    ''' </summary>
    Private myDauer As Integer = 1
    ''' <summary>
    ''' One-based relay number for the pulse, sent as a single bit (relay 3 gives 4).
    ''' </summary>
    Private myKurzzeitrelais As Integer = 1

    Public Sub New()
        Dim intZaehler As Integer = 0
        ' Nine entries are filled so that the relay numbers 1..8 can be used directly as indexes;
        ' index 0 is never read.
        myRelais = New System.Collections.ArrayList(9)
        For intZaehler = 0 To 8
            myRelais.Add(eLCNRelaisMode.keine)
        Next
        ' Die sichtbaren Parameter entsprechend festlegen.
        FillVisiblePropsListe()
    End Sub

    Public Overrides Function CreateBefehl() As String
        Dim strHelp As String = ""
        Dim intIndex As Integer
        Dim intMask As Integer
        Dim intTime As Integer
        Dim fltHelp() As Single
        Dim fltZeit As Single
        Dim intWert As Integer
        Dim intMin As Single

        Select Case myLCNRealisAKtion
            Case eLCNRelaisAktion.direktsetzen
                ' First mask: a bit is set for every relay that is switched to on or to off.
                strHelp = strHelp & Chr(&H13)                   ' + strUnitAddress
                intMask = 0
                intIndex = 1
                Do While intIndex <= 8
                    Select Case CType(myRelais(intIndex), eLCNRelaisMode)
                        Case eLCNRelaisMode.keine
                        Case eLCNRelaisMode.aus
                            intMask += 2 ^ (intIndex - 1)
                        Case eLCNRelaisMode.um
                            ' Dieses Relais überspringen, weil es umgeschaltet werden muss
                        Case eLCNRelaisMode.ein
                            intMask += 2 ^ (intIndex - 1)
                    End Select
                    intIndex += 1
                Loop
                ' Bit n-1 stands for relay n.
                strHelp = strHelp & Chr(intMask)
                intMask = 0
                intIndex = 1
                ' Second mask: a bit is set for every relay that is switched to off or toggled.
                Do While intIndex <= 8
                    Select Case CType(myRelais(intIndex), eLCNRelaisMode)
                        Case eLCNRelaisMode.keine
                        Case eLCNRelaisMode.aus
                            intMask += 2 ^ (intIndex - 1)
                        Case eLCNRelaisMode.um
                            intMask += 2 ^ (intIndex - 1)
                        Case eLCNRelaisMode.ein
                        Case Else
                            strHelp = "Fehler Relais"
                    End Select
                    intIndex += 1
                Loop
                ' Each mode gets its own bit pair: on is 1/0, off is 1/1, toggle is 0/1, keine is
                ' 0/0. For example relay 1 on, relay 2 off, relay 3 toggled gives bytes 3 and 6.
                strHelp = strHelp & Chr(intMask)

            Case eLCNRelaisAktion.Kurzzeit
                strHelp = strHelp & Chr(&H14)                   ' + strUnitAddress
                ReDim fltHelp(8)
                ' Target length in timer ticks, for example Dauer 1 gives about 33.33.
                fltZeit = myDauer * 1000 / 30
                ' For each base 2^i, finds the loop count closest to the target and stores the
                ' error. Counts outside 1..31 are marked 999999 so they are never chosen.
                For intIndex = 0 To 7                          ' for all timer 1/30 ... 128/30s 
                    intTime = 2 ^ intIndex                  ' timer value
                    intWert = Math.Round(fltZeit / intTime, 0)    ' timer loops
                    Select Case intWert
                        Case Is > 31
                            fltHelp(intIndex) = 999999
                        Case Is < 1
                            fltHelp(intIndex) = 999999
                        Case Else
                            fltHelp(intIndex) = Math.Abs(fltZeit - intTime * intWert) ' delta of timer A-B
                    End Select
                Next
                ' Picks the base with the smallest error; a tie keeps the lower index. For Dauer
                ' 1, base 2 with 17 loops (error 0.67) beats base 1 (33 loops, out of range) and
                ' base 4 (8 loops, error 1.33). The sent byte is then 1 * 32 + 17 = 49.
                intMin = 999999
                For intIndex = 0 To 7
                    If fltHelp(intIndex) < intMin Then
                        intMin = fltHelp(intIndex)                     ' for all results
                        intTime = intIndex
                        ' The loop count is worked out again here, since intWert still holds the
                        ' last value from the first loop.
                        intWert = Math.Round(fltZeit / (2 ^ intTime), 0)
                    End If
                Next
                'schreibe ergebnis zeit*32+timer ==> byte (7 = 128+32*3+8), danach Kurzzeitrelais byte
                strHelp = strHelp & Chr(intTime * 32 + intWert) & Chr(2 ^ (myKurzzeitrelais - 1))
        End Select
        Return strHelp
    End Function

    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Dim ok As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        ' Relay numbers outside 1..8 would not fit into the single relay byte.
        ok = ok Or Divers.CheckWert(myKurzzeitrelais, 1, 8, "KurzzeitRelais", GlobalKonstsVars.eValidateResult.Fehler, aktlog, Me, True)
        ' With Dauer 115 the target is about 3833 ticks, still below the largest encodable 31 *
        ' 128 = 3968.
        ok = ok Or Divers.CheckWert(myDauer, 1, 7 * 16 + 3, "Dauer", GlobalKonstsVars.eValidateResult.Fehler, aktlog, Me, True)
        Return ok
    End Function

    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            ' Clearing first removes entries that belonged to the other action.
            .Clear()
            Select Case myLCNRealisAKtion
                Case eLCNRelaisAktion.direktsetzen
                    .Add("Relais1")
                    .Add("Relais2")
                    .Add("Relais3")
                    .Add("Relais4")
                    .Add("Relais5")
                    .Add("Relais6")
                    .Add("Relais7")
                    .Add("Relais8")
                Case eLCNRelaisAktion.Kurzzeit
                    .Add("Dauer")
                    .Add("KurzzeitRelais")
            End Select
        End With
    End Sub

    Public Overrides Function Clone() As Object
        Dim objClone As New clsLCNRelais
        Dim Relaismodus As clsLCNRelais.eLCNRelaisMode
        ' Copies the base fields, then gives the clone a new list so that changing a relay on one
        ' object leaves the other unchanged.
        objClone = CType(MyBase.Clone, clsLCNRelais)
        objClone.myRelais = New System.Collections.ArrayList
        For Each Relaismodus In myRelais
            ' The enum values are copied into the new list.
            objClone.Relais.Add(Relaismodus)
        Next
        Return objClone
    End Function

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        Dim strHelp As String
        Dim strPunkt As String
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        strHelp = ""
        strPunkt = ""
        Select Case myLCNRealisAKtion
            Case eLCNRelaisAktion.direktsetzen
                ' Relay 1 is written without a leading slash; keine shows as "-", any other mode
                ' as the first letter of its name.
                Select Case CType(myRelais(1), eLCNRelaisMode)
                    Case eLCNRelaisMode.keine
                        strHelp = "-"
                    Case Else
                        strHelp = Left(myRelais(1).ToString, 1)
                End Select
                ' The other relays follow, each after "/", for example e/a/u/-/-/-/-/- for on,
                ' off, toggle.
                For intHelp As Integer = 2 To 8
                    Select Case CType(myRelais(intHelp), eLCNRelaisMode)
                        Case eLCNRelaisMode.keine
                            strPunkt = "-"
                        Case Else
                            strPunkt = Left(myRelais(intHelp).ToString, 1)
                    End Select
                    strHelp = strHelp & "/" & strPunkt
                Next
            Case eLCNRelaisAktion.Kurzzeit
                ' The timed action writes only its name, without duration or relay.
                strHelp = myLCNRealisAKtion.ToString
        End Select
        Knoten.InnerText = myBezeichnung & ": " & strHelp
        Return Knoten
    End Function

    ' Properties
    <System.Xml.Serialization.XmlIgnore(), Browsable(False)> Public Property Relais() As System.Collections.ArrayList
        Get
            ' Returns the live list itself, so changes through it also change Relais1 to Relais8.
            Return myRelais
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            myRelais = Value
        End Set
    End Property
    <ContextdependingAttribute()> Public Property Relais1() As eLCNRelaisMode
        Get
            ' Relay n is kept at list index n.
            Return CType(myRelais.Item(1), eLCNRelaisMode)
        End Get
        Set(ByVal Value As eLCNRelaisMode)
            myRelais.Item(1) = Value
        End Set
    End Property
    <ContextdependingAttribute()> Public Property Relais2() As eLCNRelaisMode
        Get
            Return CType(myRelais.Item(2), eLCNRelaisMode)
        End Get
        Set(ByVal Value As eLCNRelaisMode)
            myRelais.Item(2) = Value
        End Set
    End Property
    <ContextdependingAttribute()> Public Property Relais3() As eLCNRelaisMode
        Get
            Return CType(myRelais.Item(3), eLCNRelaisMode)
        End Get
        Set(ByVal Value As eLCNRelaisMode)
            myRelais.Item(3) = Value
        End Set
    End Property
    <ContextdependingAttribute()> Public Property Relais4() As eLCNRelaisMode
        Get
            Return CType(myRelais.Item(4), eLCNRelaisMode)
        End Get
        Set(ByVal Value As eLCNRelaisMode)
            myRelais.Item(4) = Value
        End Set
    End Property
    <ContextdependingAttribute()> Public Property Relais5() As eLCNRelaisMode
        Get
            Return CType(myRelais.Item(5), eLCNRelaisMode)
        End Get
        Set(ByVal Value As eLCNRelaisMode)
            myRelais.Item(5) = Value
        End Set
    End Property
    <ContextdependingAttribute()> Public Property Relais6() As eLCNRelaisMode
        Get
            Return CType(myRelais.Item(6), eLCNRelaisMode)
        End Get
        Set(ByVal Value As eLCNRelaisMode)
            myRelais.Item(6) = Value
        End Set
    End Property
    <ContextdependingAttribute()> Public Property Relais7() As eLCNRelaisMode
        Get
            Return CType(myRelais.Item(7), eLCNRelaisMode)
        End Get
        Set(ByVal Value As eLCNRelaisMode)
            myRelais.Item(7) = Value
        End Set
    End Property
    <ContextdependingAttribute()> Public Property Relais8() As eLCNRelaisMode
        Get
            Return CType(myRelais.Item(8), eLCNRelaisMode)
        End Get
        Set(ByVal Value As eLCNRelaisMode)
            myRelais.Item(8) = Value
        End Set
    End Property
    <ContextdependingAttribute()> Public Property Dauer() As Integer
        Get
            Return myDauer
        End Get
        Set(ByVal Value As Integer)
            myDauer = Value
        End Set
    End Property
    <ContextdependingAttribute()> Public Property KurzzeitRelais() As Integer
        Get
            Return myKurzzeitrelais
        End Get
        Set(ByVal Value As Integer)
            myKurzzeitrelais = Value
        End Set
    End Property
    <RefreshProperties(ComponentModel.RefreshProperties.All)> Public Property Aktion() As eLCNRelaisAktion
        Get
            Return myLCNRealisAKtion
        End Get
        Set(ByVal Value As eLCNRelaisAktion)
            myLCNRealisAKtion = Value
            ' Rebuilding after the change lets RefreshProperties.All show the settings of the new
            ' action.
            FillVisiblePropsListe()
        End Set
    End Property

End Class

' *********************************************
' end of clsLCNRelais
' *********************************************
