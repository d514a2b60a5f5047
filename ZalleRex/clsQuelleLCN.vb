''' <summary>
''' Describes one LCN status source for a display device: which module and segment to address, which
''' kind of value to read, and how raw readings are scaled for display. Setting Anzeigequelle
''' rebuilds the property names shown in the editor, the display kinds and the raw input range.
''' Outside loading it also sets a default unit, example value, interval and scaling mode, and
''' setting the scaling mode in turn sets Faktor and Offset. Matchcode, the request string and the
''' test string each encode segment, module and source, and toXML writes them with the scaling into
''' an XML node. The example-value members convert between raw and scaled values as (raw + Offset) *
''' Faktor.
''' </summary>
<Serializable()> Public Class clsQuelleLCN
    Inherits clsQuelle

    ''' <summary>
    ''' Address and selection state read by Matchcode, the request and test strings, ToString and
    ''' validate. The setters store values without range checks; validate reports out-of-range
    ''' values instead.
    ''' </summary>
    Private myModul As Integer = 5
    Private mySegment As Integer = 0
    Private myAnschluss As Integer = 1
    Private myRegler As Integer = 1
    Private mySchwellwert As Integer = 1
    ''' <summary>
    ''' Chooses the first character of the raw request: "0" when True, a carriage return when False.
    ''' </summary>
    Private mySetFunktionsquittung As Boolean = False
    Private myAnzeigeQuelle As eSTAQuelle
    ''' <summary>
    ''' Starts as frei, but the constructor replaces it with Prozent before the first scaling
    ''' defaults are applied.
    ''' </summary>
    Private mySkalierung As eSkalierungsOption = eSkalierungsOption.frei
    Private myTempSkala As GlobalKonstsVars.eStATempSkala = GlobalKonstsVars.eStATempSkala.Celsius
    ''' <summary>
    ''' Zero-based. ToString shows it one-based and Matchcode adds 32 per step.
    ''' </summary>
    Private mySchwellwertNr As eSchwellwertNr = eSchwellwertNr.Schwellwert1
    ''' <summary>
    ''' Bounds used by validate. A Modul of zero or below is not checked at all.
    ''' </summary>
    Private Const maxModul As Integer = 254
    Private Const maxSegment As Integer = 250
    Private Const minModul As Integer = 5
    Private Const minSegment As Integer = 0

    ''' <summary>
    ''' Starts as A1 with a raw range of 0 to 50 and percent scaling. The call below adds no scaling
    ''' properties for Prozent but sets Faktor 2 and Offset 0, so a raw 20 scales to 40.
    ''' </summary>
    Sub New()
        myAnzeigeQuelle = eSTAQuelle.A1
        myInputMin = 0
        myInputMax = 50
        mySkalierung = eSkalierungsOption.Prozent
        Devicetyp = clsDevicelist.eDevicetype.LCNKonverter
        Me.FillVisibleSkalierungPropsListe()

    End Sub

    ''' <summary>
    ''' Rebuilds the display kinds offered for the current source, in the order shown, and the
    ''' allowed number of ranges before CheckBereiche runs. A4 and A5 match no case, so the list
    ''' stays empty and the previous range bounds remain.
    ''' </summary>
    Protected Overrides Sub FillAnzeigeartList()
        ' Cleared first, so repeated calls from FillVisiblePropsListe do not pile up entries.
        myAnzeigeartList.Clear()
        Dim list As ArrayList = myAnzeigeartList
        Select Case myAnzeigeQuelle
            Case eSTAQuelle.A1, eSTAQuelle.A2, eSTAQuelle.A3
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Zahl)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Text)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Symbol)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Bargraph)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Nicht_Angezeigt)
                minBereiche = 1
                maxBereiche = 9
            Case eSTAQuelle.Relais, eSTAQuelle.BinaerSensor
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Text)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Symbol)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Zahl)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Bargraph)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Nicht_Angezeigt)
                minBereiche = 1
                ' Binary sources allow at most two ranges, in line with their raw range of 0 to 1
                ' set in FillVisiblePropsListe.
                maxBereiche = 2
            Case eSTAQuelle.TVariable, eSTAQuelle.ReglerIst, eSTAQuelle.ReglerSoll, eSTAQuelle.ReglerIst16
                ' Temperature display is offered only for TVariable, the controller sources and
                ' Schwellwert, and is listed first for them.
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Temperatur)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Zahl)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Text)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Symbol)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Bargraph)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Nicht_Angezeigt)
                minBereiche = 1
                maxBereiche = 9
            Case eSTAQuelle.Schwellwert
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Temperatur)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Zahl)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Text)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Symbol)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Bargraph)
                list.Add(GlobalKonstsVars.eSTAAnzeigeart.Nicht_Angezeigt)
                minBereiche = 1
                maxBereiche = 9
        End Select
        list = Nothing
        CheckBereiche()
    End Sub


#Region "LCN Spezifische Props"

    ''' <summary>
    ''' No check in the setter. validate accepts 5 to 254 and reports anything else at error level.
    ''' Matchcode puts the value in bits 8 to 15, and the request and test strings send it as one
    ''' character.
    ''' </summary>
    <System.ComponentModel.Description("5..255=Modul, 1001..1255=Gruppe"), System.ComponentModel.Category("Quelle"), BE_Attribute.PropertyOrderAttribute("AA")> Public Overridable Property Modul() As Integer
        Get
            Return myModul
        End Get
        Set(ByVal Value As Integer)
            myModul = Value
        End Set
    End Property

    ''' <summary>
    ''' Sent as the character before Modul in the request and test strings, and held in the lowest
    ''' byte of Matchcode. validate warns outside 0 to 250.
    ''' </summary>
    <System.ComponentModel.Description("verwendetes Segment"), BE_Attribute.PropertyOrderAttribute("AB"), System.ComponentModel.Category("Quelle")> Public Overridable Property Segment() As Integer
        Get
            Return mySegment
        End Get
        Set(ByVal Value As Integer)
            mySegment = Value
        End Set
    End Property

    ''' <summary>
    ''' Used for relay and binary sensor sources. It is one-based in ToString and shifted to
    ''' zero-based for BoolBit in toXML. validate warns outside 1 to 8.
    ''' </summary>
    <System.ComponentModel.Description("verwendeter Anschluß"), BE_Attribute.PropertyOrderAttribute("AC"), System.ComponentModel.Category("Quelle"), BE_Attribute.ContextdependingAttribute()> Public Property Anschluss() As Integer
        Get
            Return myAnschluss
        End Get
        Set(ByVal Value As Integer)
            myAnschluss = Value
        End Set
    End Property

    ''' <summary>
    ''' Matchcode and GetTeststring handle only 1 and 2. The request string computes its last
    ''' character from the value directly: Chr(1 + Regler) for ReglerIst and Chr(2 * Regler) for the
    ''' other controller sources.
    ''' </summary>
    <System.ComponentModel.Description("verwendeter Regler"), BE_Attribute.PropertyOrderAttribute("AD"), System.ComponentModel.Category("Quelle"), BE_Attribute.ContextdependingAttribute()> Public Property Regler() As Integer
        Get
            Return myRegler
        End Get
        Set(ByVal Value As Integer)
            myRegler = Value
        End Set
    End Property
    ''' <summary>
    ''' Shown in the editor for the Schwellwert source. validate warns outside 1 to 5.
    ''' </summary>
    <BE_Attribute.PropertyOrderAttribute("AE"), System.ComponentModel.Category("Quelle"), BE_Attribute.ContextdependingAttribute()> Public Property Schwellwert() As Integer
        Get
            Return mySchwellwert
        End Get

        Set(ByVal Value As Integer)
            mySchwellwert = Value
        End Set
    End Property
    ''' <summary>
    ''' Numbered from zero. Matchcode adds 32 per step, so Schwellwert1 to Schwellwert5 add 0 to 128
    ''' to the key.
    ''' </summary>
    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> Public Enum eSchwellwertNr
        Schwellwert1 = 0
        Schwellwert2
        Schwellwert3
        Schwellwert4
        Schwellwert5

    End Enum
    ''' <summary>
    ''' Read by Matchcode and ToString. The request string for Schwellwert stays the same whatever
    ''' this value is.
    ''' </summary>
    <BE_Attribute.PropertyOrderAttribute("AE1"), System.ComponentModel.Category("Quelle"), BE_Attribute.ContextdependingAttribute()> Public Property SchwellwertNr() As eSchwellwertNr
        Get
            Return mySchwellwertNr
        End Get

        Set(ByVal Value As eSchwellwertNr)
            mySchwellwertNr = Value
        End Set
    End Property

    ''' <summary>
    ''' The numbers are fixed: ReglerSoll is 6 and ReglerIst16 is 7 although they are declared in
    ''' reverse order, and A3 is 8, with the later members continuing 9 to 11. Because the class is
    ''' serializable, renumbering would change how stored values are read back.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum)), System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> Public Enum eSTAQuelle
        A1 = 0
        A2
        TVariable 'nur lesbar
        Relais
        BinaerSensor
        ReglerIst
        ReglerIst16 = 7
        ReglerSoll = 6
        A3 = 8
        Schwellwert
        A4
        A5
    End Enum
    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum)), System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> Public Enum eSkalierungsOption
        Prozent
        Temperatur
        Binaer
        frei
    End Enum

    ''' <summary>
    ''' Assigning a source rebuilds the visible properties, display kinds and input range. Outside
    ''' loading it also overwrites the unit, example value, interval and scaling defaults.
    ''' </summary>
    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All), System.ComponentModel.NotifyParentProperty(True), System.ComponentModel.Category("Quelle"), BE_Attribute.PropertyOrderAttribute("A")> Public Property Anzeigequelle() As eSTAQuelle
        Get
            Return myAnzeigeQuelle
        End Get
        Set(ByVal Value As eSTAQuelle)
            myAnzeigeQuelle = Value
            ' With RefreshProperties.All, a property grid re-reads the properties after this
            ' change, so it picks up the list rebuilt here.
            Me.FillVisiblePropsListe()
        End Set
    End Property


    '    LCN Quelle:
    '1   4*   4-Bit A1 %                     gefolgt von Schwellwert *
    '2     4-Bit A2 %                     gefolgt von Schwellwert *
    '3  h 8-Bit Temperatur-Variable TVar   gefolgt von Schwellwert *
    '4  @ 8-Bit Relaiszustand Ausgang x   gefolgt von Schwellwert *
    '5  P 8-Bit Binärer Sensor x           gefolgt von Schwellwert *

    <BE_Attribute.ContextdependingAttribute(), System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All), BE_Attribute.PropertyOrderAttribute("S1")> _
        Public Property Skalierung() As eSkalierungsOption
        Get
            Return mySkalierung
        End Get
        Set(ByVal Value As eSkalierungsOption)
            ' Assigning the same value again still reapplies the defaults. validate relies on this
            ' to restore Faktor and Offset.
            mySkalierung = Value
            Me.FillVisibleSkalierungPropsListe()
        End Set
    End Property

    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All), BE_Attribute.ContextdependingAttribute(), BE_Attribute.PropertyOrderAttribute("S4"), System.ComponentModel.Category("Skalierung")> Public Property TempSkala() As GlobalKonstsVars.eStATempSkala
        Get
            Return myTempSkala
        End Get
        Set(ByVal Value As GlobalKonstsVars.eStATempSkala)
            myTempSkala = Value
            ' Switching between Celsius and Fahrenheit changes Faktor and Offset only while the
            ' scaling is Temperatur. Under other modes the new scale has no effect until
            ' Temperatur is chosen.
            Me.FillVisibleSkalierungPropsListe()

        End Set
    End Property

#End Region

    ''' <summary>
    ''' Builds a numeric key with a source prefix in the upper part and the address in the lower 16
    ''' bits: Key * 65536 + Segment + 256 * Modul. Example: A1 at segment 0, module 5 gives the
    ''' prefix 83 * 256 + 16 = 21264, then 21264 * 65536 + 0 + 1280 = 1393558784.
    ''' </summary>
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> Public Overrides ReadOnly Property Matchcode() As Long
        Get
            'Schlüssel = Quelle, segment & Modul
            Dim Key As Long
            Dim xval As Integer

            Select Case myAnzeigeQuelle
                Case eSTAQuelle.A1
                    ' For A1, A2, Relais, BinaerSensor and the 16-bit controller sources, the low
                    ' byte of the prefix equals the type byte GetTeststring writes for the same
                    ' source (16, 32, 48, 64, and 65, 66, 81, 82).
                    Key = 83 * 256 + 16
                Case eSTAQuelle.A2
                    Key = 83 * 256 + 32
                Case eSTAQuelle.A3
                    Key = 83 * 256 + 112

                Case eSTAQuelle.TVariable
                    Key = 77 * 256 + 2
                Case eSTAQuelle.Relais
                    Key = 83 * 256 + 48
                Case eSTAQuelle.BinaerSensor
                    Key = 83 * 256 + 64

                Case eSTAQuelle.ReglerIst
                    ' A Regler other than 1 or 2 only logs. Key then stays 0, so the result holds
                    ' just the address part.
                    Select Case myRegler
                        Case 1
                            Key = 77 * 256 + 4
                        Case 2
                            Key = 77 * 256 + 6
                        Case Else
                            GlobalKonstsVars.Info.log("ungültiger Anschluß in clsQuelleLCN.Matchcode :" & myAnschluss.ToString)

                    End Select
                Case eSTAQuelle.ReglerIst16
                    Select Case myRegler
                        Case 1
                            Key = 65 * 256 + 65 'A
                        Case 2
                            Key = 65 * 256 + 66 'B
                        Case Else
                            GlobalKonstsVars.Info.log("ungültiger Anschluß in clsQuelleLCN.Matchcode :" & myAnschluss.ToString)

                    End Select

                Case eSTAQuelle.ReglerSoll
                    Select Case myRegler
                        Case 1
                            Key = 65 * 256 + 81 'Q
                        Case 2
                            Key = 65 * 256 + 82 'R
                        Case Else
                            GlobalKonstsVars.Info.log("ungültiger Anschluß in clsQuelleLCN.Matchcode :" & myAnschluss.ToString)

                    End Select
                Case eSTAQuelle.Schwellwert '\b1KVKMb2\b3 b3= 25..29 =  (b2+1)*32+25 wobei b2 = 8*Modul+Segment

                    xval = 1
                    ' 27904 plus 32 per threshold number plus xval. For Schwellwert3 (value 2)
                    ' that is 27904 + 64 + 1 = 27969 before the address is added.
                    Key = 27904 + 32 * CInt(mySchwellwertNr) + xval
                    '^\x01\x1B\bM0S0AK\x16
                Case Else
                    ' A4 and A5 reach this branch, and Key stays 0.
                    GlobalKonstsVars.Info.log("ungültige Quelle in clsQuelleLCN.Matchcode :" & myAnzeigeQuelle.ToString)
            End Select
            ' Segment fills the low byte and Modul the next one, so both must stay below 256 to
            ' keep the fields apart. The source prefix sits above bit 16.
            Key = Key * 65536# + mySegment + 256 * myModul
            Return Key

        End Get
    End Property

    ''' <summary>
    ''' The coded form of RequeststringRAW, built again on each read. toXML reads it twice.
    ''' </summary>
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> Public Overrides ReadOnly Property Requeststring() As String
        Get
            Return Divers.ConvertTo2ByteProtokoll(Me.RequeststringRAW)
        End Get
    End Property


    ''' <summary>
    ''' Builds the uncoded request: a prefix character, Segment and Modul as single characters, then
    ''' three characters that select the source. Example: A1 at segment 0, module 5 gives a carriage
    ''' return, Chr(0), Chr(5), "h", Chr(255), Chr(3). The result is also left in the inherited
    ''' myRequeststring.
    ''' </summary>
    Function RequeststringRAW() As String
        If mySetFunktionsquittung Then
            myRequeststring = "0"
        Else
            myRequeststring = vbCr
        End If
        '^\x01\x1B\bM0S0ARK\x13 für TempGFS09
        'Schwellwerte: ^\x01\x1B\bM0S0AK\x16
        'Statusrequests
        myRequeststring = myRequeststring & Chr(mySegment) & Chr(myModul)
        '        LCN Statusquelle im Beispiel
        '1   4*   4-Bit A1 %                     gefolgt von Schwellwert *
        '2     4-Bit A2 %                     gefolgt von Schwellwert *
        '3  h 8-Bit Temperatur-Variable TVar   gefolgt von Schwellwert *
        '4  @ 8-Bit Relaiszustand Ausgang x   gefolgt von Schwellwert *
        '5  P 8-Bit Binärer Sensor x           gefolgt von Schwellwert *

        '1   %A   Regler x Istwert x=1 entspricht 1.Ausgang
        '2   %S   Regler x Sollwert x=1 entspricht 1.Ausgang


        Select Case myAnzeigeQuelle
            Case eSTAQuelle.A1
                myRequeststring = myRequeststring & "h" & Chr(255) & Chr(3)
            Case eSTAQuelle.A2
                myRequeststring = myRequeststring & "h" & Chr(255) & Chr(12)
            Case eSTAQuelle.A3
                myRequeststring = myRequeststring & "h" & Chr(255) & Chr(128)
            Case eSTAQuelle.BinaerSensor
                myRequeststring = myRequeststring & "h" & Chr(255) & "@"
            Case eSTAQuelle.Relais
                myRequeststring = myRequeststring & "h" & Chr(255) & Chr(16)

            Case eSTAQuelle.TVariable
                myRequeststring = myRequeststring & "(" & Chr(7) & Chr(1)
            Case eSTAQuelle.ReglerIst 'Istwert
                ' Controller 1 yields Chr(2) and controller 2 yields Chr(3). The 16-bit and
                ' setpoint variants below use Chr(2) and Chr(4).
                myRequeststring = myRequeststring & "(" & Chr(7) & Chr(1 + myRegler)
            Case eSTAQuelle.ReglerIst16 'Istwert
                myRequeststring = myRequeststring & "(" & Chr(8) & Chr(2 * myRegler)
            Case eSTAQuelle.ReglerSoll 'Sollwert
                myRequeststring = myRequeststring & "(" & Chr(9) & Chr(2 * myRegler)
            Case eSTAQuelle.Schwellwert
                myRequeststring = myRequeststring & "+" & Chr(255) & Chr(255)
            Case Else
                ' A4 and A5 end here, and the returned string then holds only the prefix and the
                ' address.
                GlobalKonstsVars.Info.ShowInfo("undefined Statusquelle in clsQuelleLCN.Createrequestmessage")
        End Select
        Return myRequeststring
    End Function

    ''' <summary>
    ''' Rebuilds the visible property names and the raw input range for the current source, then the
    ''' display kinds. Outside loading it goes on to set the unit, Skalierung, example value and
    ''' interval. Assigning Skalierung runs FillVisibleSkalierungPropsListe, which adds back the
    ''' scaling entries that Clear removed.
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()
        Dim list As ArrayList = myVisibleProps
        ' Clearing also drops Faktor, Offset and TempSkala. They return only through
        ' FillVisibleSkalierungPropsListe, which the loading exit below skips.
        list.Clear()
        'Nur Props in dieser Liste werden im Prop-Editor angezeigt
        If GlobalKonstsVars.aktUserlevel > GlobalKonstsVars.eUserLevel.admin Then
            list.Add("Intervall")
        End If
        ' Reset before the Select, so only relay and binary sources end up flagged.
        Me.isBoolean = False
        Select Case myAnzeigeQuelle
            Case eSTAQuelle.TVariable
                list.Add("Skalierung")
                list.Add("Intervall")
                list.Add("Einheit")
                myInputMin = 0
                ' Temperature-type sources get a raw range of 0 to 4000.
                ' Prev/NextBeispielwertSkaliert clamp to this range.
                myInputMax = 4000
            Case eSTAQuelle.A1, eSTAQuelle.A2, eSTAQuelle.A3
                list.Add("Skalierung")
                list.Add("Einheit")
                myInputMin = 0
                myInputMax = 50
            Case eSTAQuelle.Relais, eSTAQuelle.BinaerSensor
                Me.isBoolean = True
                list.Add("Anschluss")
                myInputMin = 0
                myInputMax = 1
            Case eSTAQuelle.ReglerIst
                list.Add("Skalierung")
                list.Add("Regler")
                list.Add("Intervall")
                list.Add("Einheit")
                myInputMin = 0
                myInputMax = 4000
            Case eSTAQuelle.ReglerIst16
                list.Add("Skalierung")
                list.Add("Regler")
                list.Add("Intervall")
                list.Add("Einheit")
                myInputMin = 0
                myInputMax = 4000
            Case eSTAQuelle.ReglerSoll
                list.Add("Skalierung")
                list.Add("Regler")
                list.Add("Einheit")
                myInputMin = 0
                myInputMax = 4000
            Case eSTAQuelle.Schwellwert
                list.Add("Skalierung")
                list.Add("Schwellwert")
                list.Add("SchwellwertNr")
                list.Add("Einheit")
                myInputMin = 0
                myInputMax = 4000
        End Select
        list = Nothing
        Me.FillAnzeigeartList()
        ' While loading, the method stops here, so the stored unit, scaling, example value and
        ' interval are not replaced by defaults.
        If myStatus = GlobalKonstsVars.eStatus.loading Then Exit Sub

        'Default Einheit voschlagen
        Select Case myTempSkala
            Case GlobalKonstsVars.eStATempSkala.Celsius
                myEinheit = "°C"
            Case GlobalKonstsVars.eStATempSkala.Fahrenheit
                myEinheit = "°F"

        End Select
        Select Case myAnzeigeQuelle
            Case eSTAQuelle.TVariable
                ' Goes through the property so that Faktor and Offset are set. With Celsius, the
                ' example 1235 displays as (1235 - 1000) * 0.1 = 23.5.
                Me.Skalierung = eSkalierungsOption.Temperatur
                myBeispielwert = 1235
                myIntervall = 120

            Case eSTAQuelle.A1, eSTAQuelle.A2, eSTAQuelle.A3
                Me.Skalierung = eSkalierungsOption.Prozent
                myBeispielwert = 20
                Me.myIntervall = 0
                myEinheit = ""
            Case eSTAQuelle.BinaerSensor, eSTAQuelle.Relais
                Me.isBoolean = True
                Me.Skalierung = eSkalierungsOption.Binaer
                myBeispielwert = 1
                Me.myIntervall = 0
                myEinheit = ""

            ' The interval is kept as it was for the actual-value controller sources and
            ' Schwellwert. TVariable sets 120, and ReglerSoll and the percent and binary sources
            ' reset it to 0.
            Case eSTAQuelle.ReglerIst, eSTAQuelle.ReglerIst16
                Me.Skalierung = eSkalierungsOption.Temperatur
                myBeispielwert = 1235


            Case eSTAQuelle.ReglerSoll
                Me.Skalierung = eSkalierungsOption.Temperatur
                myBeispielwert = 1235
                Me.myIntervall = 0

            Case eSTAQuelle.Schwellwert
                Me.Skalierung = eSkalierungsOption.Temperatur
                myBeispielwert = 1235
        End Select

    End Sub
    ''' <summary>
    ''' Swaps the scaling entries in the visible list and sets Faktor and Offset defaults for the
    ''' current mode. The three entries are removed first, so repeated calls never add duplicates.
    ''' </summary>
    Public Sub FillVisibleSkalierungPropsListe()
        Dim list As ArrayList = myVisibleProps
        list.Remove("Faktor")
        list.Remove("Offset")
        list.Remove("TempSkala")

        Select Case mySkalierung
            Case eSkalierungsOption.frei
                list.Add("Faktor")
                list.Add("Offset")

            Case eSkalierungsOption.Prozent

            Case eSkalierungsOption.Temperatur
                list.Add("TempSkala")

            Case eSkalierungsOption.Binaer

        End Select

        list = Nothing
        'Default Parameter setzen
        Select Case mySkalierung
            ' frei keeps whatever Faktor and Offset are already set.
            Case eSkalierungsOption.frei
            Case eSkalierungsOption.Prozent 'proz.aktueller Sollwert

                ' Raw 20 displays as (20 + 0) * 2 = 40, and the raw maximum 50 gives 100.
                myFaktor = 2
                myOffset = 0

            Case eSkalierungsOption.Temperatur
                ' Fahrenheit: raw 1235 displays as (1235 - 822) * 0.18 = 74.34. A scale that
                ' matches neither case keeps the previous values.
                Select Case myTempSkala
                    Case GlobalKonstsVars.eStATempSkala.Celsius
                        myFaktor = 0.1
                        myOffset = -1000
                    Case GlobalKonstsVars.eStATempSkala.Fahrenheit
                        myFaktor = 0.18
                        myOffset = -822
                End Select


            Case eSkalierungsOption.Binaer
                myFaktor = 1
                myOffset = 0

        End Select


    End Sub

    ''' <summary>
    ''' Checks the scaled example value, not the raw one, against the bounds.
    ''' </summary>
    Public Overrides Function MatchBeispielwert(ByVal Min As Object, ByVal max As Object) As Boolean
        Dim Wert As Single
        Dim ok As Boolean = False
        ' Computed outside the Try, so a failure converting the example value propagates.
        Wert = CSng(Me.BeispielwertSkaliert(Nothing))

        Try
            ' The bounds are converted to Single, so fractional limits are kept. A bound that
            ' cannot be converted leaves the result False. Other exceptions propagate.
            If Wert >= CSng(Min) And Wert <= CSng(max) Then ok = True
        Catch ex As InvalidCastException

        End Try


        Return ok


    End Function

    ''' <summary>
    ''' Scales a raw value as (raw + Offset) * Faktor, using the stored example value when none is
    ''' passed. CInt rounds the raw input first.
    ''' </summary>
    Public Overrides ReadOnly Property BeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get

            If aktWert Is Nothing Then aktWert = Me.myBeispielwert
            Return ((CInt(aktWert) + Me.myOffset) * Me.myFaktor)

        End Get
    End Property
    ''' <summary>
    ''' Reverses BeispielwertSkaliert: divides by Faktor, rounds to a whole raw value with CInt,
    ''' then removes Offset. With Celsius, 23.5 / 0.1 = 235, and 235 - (-1000) = 1235. Faktor must
    ''' be nonzero.
    ''' </summary>
    Public Overrides Function BeispielwertUnskaliert(ByVal aktWert As Object) As Object
        Return CInt(aktWert / Me.myFaktor) - Me.myOffset
    End Function

    ''' <summary>
    ''' Steps one raw unit down from the given scaled value, or from the stored example, and
    ''' rescales. Example with Celsius: 23.5 becomes raw 1235, then 1234, shown as 23.4.
    ''' </summary>
    Public Overrides ReadOnly Property PrevBeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get
            Dim NewWert As Single
            If aktWert Is Nothing Then
                NewWert = CSng(Me.myBeispielwert)
            Else
                NewWert = CInt(aktWert / Me.myFaktor) - Me.myOffset
            End If
            NewWert -= 1
            ' The clamp works on the raw value, so the result never goes below the scaled form of
            ' myInputMin.
            If NewWert < Me.myInputMin Then NewWert = Me.myInputMin
            'Prüfen ob gültig
            Return Me.BeispielwertSkaliert(NewWert)

        End Get
    End Property

    ''' <summary>
    ''' Steps one raw unit up, capped at myInputMax. Example with percent: 100 becomes raw 50, then
    ''' 51, capped to 50, so 100 comes back.
    ''' </summary>
    Public Overrides ReadOnly Property NextBeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get
            Dim NewWert As Single
            If aktWert Is Nothing Then
                NewWert = CSng(Me.myBeispielwert)
            Else
                NewWert = CInt(aktWert / Me.myFaktor) - Me.myOffset
            End If
            NewWert += 1
            If NewWert > Me.myInputMax Then NewWert = Me.myInputMax
            'Prüfen ob gültig
            Return Me.BeispielwertSkaliert(NewWert)

        End Get
    End Property

    ''' <summary>
    ''' Snaps a scaled value to the nearest raw step. With Celsius, 23.47 gives 234.7, which rounds
    ''' to 235, raw 1235, shown as 23.5.
    ''' </summary>
    Public Overrides Function NearestBeispielwertSkaliert(ByVal aktwert As Object) As Object
        Return Me.BeispielwertSkaliert(CInt(aktwert / Me.myFaktor) - Me.myOffset)
    End Function

    ''' <summary>
    ''' One raw step changes the scaled value by exactly Faktor, for example 0.1 degrees with
    ''' Celsius.
    ''' </summary>
    Public Overrides Function BeispielwertDeltaskaliert() As Object
        Return Me.myFaktor
    End Function

    ''' <summary>
    ''' Builds a label from segment, module and source. The format "S#000" prints an S followed by
    ''' at least three digits, so segment 0, module 5 and A1 give "LCN (S000M005A1)".
    ''' </summary>
    Public Overrides Function ToString() As String
        If SimpleToString Then Return "LCN" 'Nur LCN-Switch
        'Segment & Modul & Qlle & Anschluss/Kanal/Regler
        Dim txt As String
        txt = Me.mySegment.ToString("S#000") & Me.myModul.ToString("M#000")
        Select Case myAnzeigeQuelle
            Case eSTAQuelle.A1
                txt &= "A1"
            Case eSTAQuelle.A2
                txt &= "A2"
            Case eSTAQuelle.A3
                txt &= "A3"
            Case eSTAQuelle.TVariable
                txt &= "TVar"
            Case eSTAQuelle.Relais
                txt &= "R" & myAnschluss.ToString
            Case eSTAQuelle.BinaerSensor
                txt &= "B" & myAnschluss.ToString
            Case eSTAQuelle.ReglerIst, eSTAQuelle.ReglerIst16
                txt &= "RI" & myRegler.ToString
            Case eSTAQuelle.ReglerSoll
                txt &= "RS" & myRegler.ToString
            Case eSTAQuelle.Schwellwert
                ' The zero-based enum is shown one-based, so Schwellwert1 prints SW1.
                txt &= "SW" & (CInt(mySchwellwertNr) + 1).ToString
            Case Else
                ' A4 and A5 only log, and the label then ends with the address.
                GlobalKonstsVars.Info.log("ungültige Quelle in clsQuelleLCN.tostring :" & myAnzeigeQuelle.ToString)
        End Select
        ToString = "LCN (" & txt & ")"
    End Function

    ''' <summary>
    ''' Reapplies the scaling defaults, then range-checks the address fields through
    ''' Divers.CheckWert, passing aktlog. Modul is checked at error level and the other fields at
    ''' warning level.
    ''' </summary>
    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        validate = GlobalKonstsVars.eValidateResult.ok

        ' Self-assignment runs the Skalierung setter, so Faktor and Offset return to the mode's
        ' defaults before the checks. Under frei they are kept.
        Me.Skalierung = mySkalierung 'Set Faktor / Offset

        ' A Modul of 0 or less skips this check, and the result then starts from ok.
        If myModul > 0 Then
            validate = Divers.CheckWert(myModul, minModul, maxModul, "Modul", GlobalKonstsVars.eValidateResult.Fehler, aktlog, Me, True)
        End If
        ' Or merges each check's result into the running value, so bits set by an earlier finding
        ' are never cleared by a later check.
        validate = validate Or Divers.CheckWert(mySegment, minSegment, maxSegment, "Segment", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
        validate = validate Or Divers.CheckWert(myAnschluss, 1, 8, "Anschluss", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
        validate = validate Or Divers.CheckWert(myRegler, 1, 2, "Regler", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
        validate = validate Or Divers.CheckWert(mySchwellwert, 1, 5, "Schwellwert", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
    End Function

    ''' <summary>
    ''' Writes a short label of address and source as the node text, creating a "Quelle" element
    ''' when none is passed. The ByRef parameter hands that element back to the caller. A3,
    ''' Schwellwert, A4 and A5 leave just the address followed by " / ".
    ''' </summary>
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then Knoten = XMLDoc.CreateElement("Quelle")
        Dim txt As String
        txt = Me.mySegment.ToString("S#000") & Me.myModul.ToString("M#000") & " / "
        'Segment & Modul & Qlle & Anschluss/Kanal/Regler

        Select Case myAnzeigeQuelle
            Case eSTAQuelle.A1
                txt &= "A1"
            Case eSTAQuelle.A2
                txt &= "A2"
            Case eSTAQuelle.TVariable
                txt &= "TVar"
            Case eSTAQuelle.Relais
                txt &= "R" & myAnschluss.ToString
            Case eSTAQuelle.BinaerSensor
                txt &= "B" & myAnschluss.ToString
            Case eSTAQuelle.ReglerIst, eSTAQuelle.ReglerIst16
                ' Hyphenated here, unlike the "RI" and "RS" labels in ToString.
                txt &= "R-I" & myRegler.ToString
            Case eSTAQuelle.ReglerSoll
                txt &= "R-S" & myRegler.ToString
        End Select
        Knoten.InnerText = txt
        Return Knoten


    End Function
    ''' <summary>
    ''' Appends request string, terminal ID, Matchcode, boolean bit index and scaling as child
    ''' elements of aktKnoten and returns it. Geraet must be a clsDALRETROGeraet, or the cast
    ''' throws.
    ''' </summary>
    Public Overrides Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode


        Dim xNode As System.Xml.XmlNode
        Dim xDoc As System.Xml.XmlDocument
        Dim TermID As Integer
        'Protokollstring
        xDoc = aktKnoten.OwnerDocument

        xNode = xDoc.CreateElement("RequestString")
        xNode.InnerText = Me.Requeststring
        aktKnoten.AppendChild(xNode)

        ' The ID comes from adding "L:" plus the request string to the device's TerminalStrings.
        ' The returned TerminalID is written as text.
        xNode = xDoc.CreateElement("RequestStringIDs")
        TermID = 0

        '64 Stellige Verweisliste
        TermID = CType(Geraet, clsDALRETROGeraet).TerminalStrings.Add("L:" & Me.Requeststring).TerminalID
        'ohne Telegramm
        xNode.InnerText = CStr(TermID)
        aktKnoten.AppendChild(xNode)

        xNode = xDoc.CreateElement("Matchcode")
        xNode.InnerText = Me.Matchcode
        aktKnoten.AppendChild(xNode)

        xNode = xDoc.CreateElement("BoolBit")
        Select Case myAnzeigeQuelle
            Case eSTAQuelle.Relais, eSTAQuelle.BinaerSensor
                ' Anschluss is one-based and the bit index zero-based, so Anschluss 3 gives 2.
                ' Sources other than relay and binary sensor write -1.
                xNode.InnerText = (myAnschluss - 1).ToString

            Case Else
                xNode.InnerText = "-1"
        End Select
        aktKnoten.AppendChild(xNode)

        xNode = xDoc.CreateElement("Factor")
        ' ToString follows the current culture. Replacing dots with commas makes 0.1 come out as
        ' "0,1" either way.
        xNode.InnerText = Me.myFaktor.ToString.Replace(".", ",")
        aktKnoten.AppendChild(xNode)

        xNode = xDoc.CreateElement("Offset")
        ' Converted implicitly with the current culture, without the comma replacement applied to
        ' Factor.
        xNode.InnerText = Me.myOffset
        aktKnoten.AppendChild(xNode)

        Return aktKnoten

    End Function

    ''' <summary>
    ''' Builds a byte string for the current source: a header byte, a zero, Segment, Modul, a type
    ''' byte and the example value. It then passes the string through ConvertTo2ByteProtokoll. The
    ''' 8-bit sources carry only the value's low byte; the others split it into high and low bytes.
    ''' </summary>
    Public Overrides Function GetTeststring() As String
        Dim ans As String = ""

        ' Negative example values are raised to 0 before splitting, and this writes back to the
        ' stored example.
        If Me.myBeispielwert < 0 Then Me.myBeispielwert = 0
        Select Case Me.Anzeigequelle
            Case eSTAQuelle.A1
                ans = Chr(&H14) & Chr(0) & Chr(mySegment) & Chr(myModul) & Chr(16) & Chr(Val(Me.myBeispielwert) Mod &H100)
            Case eSTAQuelle.A2
                ans = Chr(&H14) & Chr(0) & Chr(Val(mySegment)) & Chr(myModul) & Chr(32) & Chr(Val(Me.myBeispielwert) Mod &H100)
            Case eSTAQuelle.BinaerSensor
                ans = Chr(&H14) & Chr(0) & Chr(Val(mySegment)) & Chr(myModul) & Chr(64) & Chr(Val(Me.myBeispielwert) Mod &H100)
            Case eSTAQuelle.Relais
                ans = Chr(&H14) & Chr(0) & Chr(Val(mySegment)) & Chr(myModul) & Chr(48) & Chr(Val(Me.myBeispielwert) Mod &H100)
            Case eSTAQuelle.TVariable
                ' Example: 1235 = 4 * 256 + 211. The high byte 4 is added to the type base (32 + 4
                ' = 36), and 211 follows.
                ans = Chr(&H24) & Chr(0) & Chr(Val(mySegment)) & Chr(myModul) & Chr(32 + Val(Me.myBeispielwert) \ &H100) & Chr(Val(Me.myBeispielwert) Mod &H100)
            Case eSTAQuelle.ReglerIst
                ' A Regler other than 1 or 2 leaves ans empty for the controller sources.
                If Me.myRegler = 1 Then
                    ans = Chr(&H24) & Chr(0) & Chr(Val(mySegment)) & Chr(myModul) & Chr(64 + Val(Me.myBeispielwert) \ &H100) & Chr(Val(Me.myBeispielwert) Mod &H100)
                End If
                If Me.myRegler = 2 Then
                    ans = Chr(&H24) & Chr(0) & Chr(Val(mySegment)) & Chr(myModul) & Chr(96 + Val(Me.myBeispielwert) \ &H100) & Chr(Val(Me.myBeispielwert) Mod &H100)
                End If
            Case eSTAQuelle.ReglerIst16
                If Me.myRegler = 1 Then
                    ' The 16-bit variants send the type byte alone, then the high and low bytes
                    ' separately, so 1235 gives 65, 4, 211.
                    ans = Chr(&H25) & Chr(0) & Chr(Val(mySegment)) & Chr(myModul) & Chr(65) & Chr(Val(Me.myBeispielwert) \ &H100) & Chr(Val(Me.myBeispielwert) Mod &H100)
                End If
                If Me.myRegler = 2 Then
                    ans = Chr(&H25) & Chr(0) & Chr(Val(mySegment)) & Chr(myModul) & Chr(66) & Chr(Val(Me.myBeispielwert) \ &H100) & Chr(Val(Me.myBeispielwert) Mod &H100)
                End If

            Case eSTAQuelle.ReglerSoll
                If Me.myRegler = 1 Then
                    ans = Chr(&H25) & Chr(0) & Chr(Val(mySegment)) & Chr(myModul) & Chr(81) & Chr(Val(Me.myBeispielwert) \ &H100) & Chr(Val(Me.myBeispielwert) Mod &H100)
                End If
                If Me.myRegler = 2 Then
                    ans = Chr(&H25) & Chr(0) & Chr(Val(mySegment)) & Chr(myModul) & Chr(82) & Chr(Val(Me.myBeispielwert) \ &H100) & Chr(Val(Me.myBeispielwert) Mod &H100)
                End If
            Case Else
                ' A3, Schwellwert, A4 and A5 produce an empty string before conversion.
                ans = ""

        End Select

        Return Divers.ConvertTo2ByteProtokoll(ans) 'VL enhanced
    End Function

    ''' <summary>
    ''' Integer view of the example value. CInt rounds half to even, so 2.5 reads as 2.
    ''' </summary>
    Public Property BeispielwertLCN() As Integer
        Get
            Return CInt(myBeispielwert)

        End Get
        Set(ByVal Value As Integer)
            myBeispielwert = Value

        End Set
    End Property

End Class
