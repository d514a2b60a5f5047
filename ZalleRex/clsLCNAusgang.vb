''' <summary>
''' Builds the command string for switching, dimming, flickering and timed switching of outputs A1,
''' A2, A3 or both together. The chosen Aktion drives everything. Setting it calls
''' FillVisiblePropsListe, which picks the properties the editor shows, resets brightness and ramp
''' for on/off, and forces the output back to A1 when the action only allows a single output.
''' CreateBefehl turns the output and action into a selector character followed by two parameter
''' characters. validate range-checks only the values the current action uses. The editor writes the
''' output either through Ausgang or through AusgangSimple, whose enum lacks the "both" value.
''' </summary>
<Serializable()> _
Public Class clsLCNAusgang : Inherits clsKommando

    Private myRampe As Integer = 0
    ' 0..200
    Private myHelligkeit As Integer = 100
    ' 0..100
    Private myAnzahl As Integer = 1
    Private myWert As Integer = 1
    Private myFlackertiefe As eLCNAusgangFlackertiefe = eLCNAusgangFlackertiefe.gering
    Private myGeschwindigkeit As eLCNAusgangFlackergeschwindigkeit = eLCNAusgangFlackergeschwindigkeit.langsam
    Private myAbdimmzeit As eLCNAusgangAbdimmzeit = eLCNAusgangAbdimmzeit.kurz
    Private myEinheit As eLCNAusgangZeitEinheit = eLCNAusgangZeitEinheit.sec

    ''' <summary>
    ''' Shared by Ausgang and AusgangSimple. Its numbers 0, 1 and 3 mean the same output in both
    ''' enums, so casting between them keeps the selection.
    ''' </summary>
    Protected Friend myAusgang As eLCNAusgang = eLCNAusgang.A1
    Private myLCNAusgangAktion As eLCNAusgangAktion

    Public Sub New()
        ' Goes through the property, so FillVisiblePropsListe runs at construction. The visible
        ' list is filled, Helligkeit becomes 100 and Rampe becomes 0. The base constructor has
        ' already created myVisibleProps.
        Aktion = eLCNAusgangAktion.Ein
    End Sub

    Public Overrides Function CreateBefehl() As String
        Dim Befehl As String = ""
        Dim tmpHell As Integer
        ' The first character selects the output. The following characters come from the action.
        Select Case myAusgang
            Case eLCNAusgang.A1
                Befehl &= Chr(4)
            Case eLCNAusgang.A2
                Befehl &= Chr(5)
            Case eLCNAusgang.beide
                Befehl &= Chr(1)
            Case eLCNAusgang.A3
                Befehl &= Chr(3)
        End Select
        Select Case myLCNAusgangAktion
            Case eLCNAusgangAktion.Aus
                Befehl &= Chr(0) & Chr(0)
            Case eLCNAusgangAktion.Ein
                Select Case myAusgang
                    Case eLCNAusgang.A1, eLCNAusgang.A2, eLCNAusgang.A3
                        ' Fixed pair for single outputs. It matches what the Helligkeit case
                        ' produces for brightness 100 (100 / 2 = 50) with ramp 0.
                        Befehl &= Chr(50) & Chr(0)
                    Case eLCNAusgang.beide
                        ' Fixed pair for both outputs. It matches the Helligkeit case for
                        ' brightness 100 (100 * 2 = 200).
                        Befehl &= Chr(200) & Chr(200)
                End Select
            Case eLCNAusgangAktion.Flackern
                ' Packs the flicker settings into one character. The low four bits hold the count.
                ' Depth adds 16, 32 or 48, and speed adds 64, 128 or 192. Example: Anzahl 5, depth
                ' mittel, speed schnell gives 5 + 32 + 192 = 229. Depth aus adds nothing. A count
                ' above 15 wraps, for example 17 And 15 = 1.
                tmpHell = myAnzahl And 15
                Select Case myFlackertiefe
                    Case eLCNAusgangFlackertiefe.gering
                        tmpHell += 16
                    Case eLCNAusgangFlackertiefe.mittel
                        tmpHell += 32
                    Case eLCNAusgangFlackertiefe.stark
                        tmpHell += 48
                End Select
                Select Case myGeschwindigkeit
                    Case eLCNAusgangFlackergeschwindigkeit.langsam
                        tmpHell += 64
                    Case eLCNAusgangFlackergeschwindigkeit.schnell
                        tmpHell += 192
                    Case eLCNAusgangFlackergeschwindigkeit.mittel
                        tmpHell += 128
                End Select
                Befehl &= Chr(tmpHell) & Chr(253)
            Case eLCNAusgangAktion.Helligkeit
                Select Case myAusgang
                    Case eLCNAusgang.A1, eLCNAusgang.A2, eLCNAusgang.A3
                        ' For a single output the brightness is halved and CInt rounds half to
                        ' even, so Helligkeit 25 gives 12 and 27 gives 14. The ramp follows as
                        ' given. For both outputs the brightness is doubled and written twice, so
                        ' 40 gives two characters of value 80.
                        Befehl &= Chr(CInt(myHelligkeit / 2)) & Chr(myRampe)
                    Case eLCNAusgang.beide
                        Befehl &= Chr(myHelligkeit * 2) & Chr(myHelligkeit * 2)
                End Select
            Case eLCNAusgangAktion.Helligkeitrelativ
                ' Wert 0 falls into the Else branch and yields a zero character followed by the
                ' decrease marker. Example: Wert -10 gives Chr(20) & Chr(251).
                If myWert > 0 Then
                    Befehl &= Chr(Math.Abs(myWert * 2)) & Chr(252)
                    'Helligkeit höher
                Else
                    Befehl &= Chr(Math.Abs(myWert * 2)) & Chr(251)
                    'Helligkeit niedriger
                End If
            Case eLCNAusgangAktion.Memorytaster
                Befehl &= Chr(251)
                Befehl &= Chr(myRampe)
            Case eLCNAusgangAktion.RampeStop
                Befehl &= Chr(0) & Chr(254)
            Case eLCNAusgangAktion.Taster
                Befehl &= Chr(253) & Chr(myRampe)
            Case eLCNAusgangAktion.Treppenhauslicht
                Befehl &= Chr(254)
                ' The minute unit is marked by adding 32 to the time value. Example: 5 minutes
                ' gives Chr(37), while 5 seconds gives Chr(5).
                If myEinheit = eLCNAusgangZeitEinheit.min Then 'Treppenhauslicht Minuten
                    Befehl &= Chr(Wert + 32)
                Else 'Treppenhauslicht Sekunden
                    Befehl &= Chr(Wert)
                End If
            Case eLCNAusgangAktion.TreppenhauslichtErhaltend
                Befehl &= Chr(252)
                If myEinheit = eLCNAusgangZeitEinheit.min Then 'Treppenhauslicht Minuten
                    Befehl &= Chr(Wert + 32)
                Else 'Treppenhauslicht Sekunden
                    Befehl &= Chr(Wert)
                End If

            ' All ten named actions are handled above, so this branch only runs for an action
            ' value outside the enum. The returned string then holds just the output character.
            Case Else
                Info.ShowInfo("nicht implementierte AusgangsAktion in clsLCNAusgang.CreateBefehl")
        End Select
        Return Befehl
    End Function

    Public Overrides Sub FillVisiblePropsListe()
        Dim tmpVisibleListe As ArrayList
        ' Typwechsel stays True for the actions whose editor offers AusgangSimple. Aus, Ein and
        ' Helligkeit set it False because they accept "both" as well.
        Dim Typwechsel As Boolean = True
        ' tmpVisibleListe is the same list object as myVisibleProps, so clearing and adding change
        ' the inherited field directly. Setting it to Nothing at the end drops only the local
        ' reference.
        tmpVisibleListe = myVisibleProps
        tmpVisibleListe.Clear()

        Select Case myLCNAusgangAktion
            Case eLCNAusgangAktion.Aus
                Typwechsel = False
                tmpVisibleListe.Add("Ausgang")
                ' For on and off, brightness and ramp are forced to the values CreateBefehl's
                ' fixed pairs imply, so validate and the editor see consistent numbers.
                myHelligkeit = 0
                myRampe = 0


            Case eLCNAusgangAktion.Ein
                Typwechsel = False
                tmpVisibleListe.Add("Ausgang")
                myHelligkeit = 100
                myRampe = 0

            Case eLCNAusgangAktion.Taster
                tmpVisibleListe.Add("AusgangSimple")
                tmpVisibleListe.Add("Rampe")

            Case eLCNAusgangAktion.Helligkeit
                Typwechsel = False
                tmpVisibleListe.Add("Ausgang")
                tmpVisibleListe.Add("Helligkeit")
                tmpVisibleListe.Add("Rampe")

            Case eLCNAusgangAktion.Helligkeitrelativ
                tmpVisibleListe.Add("AusgangSimple")
                tmpVisibleListe.Add("Wert")

            Case eLCNAusgangAktion.Flackern
                tmpVisibleListe.Add("AusgangSimple")
                tmpVisibleListe.Add("Anzahl")
                tmpVisibleListe.Add("Flackertiefe")
                tmpVisibleListe.Add("Geschwindigkeit")

            Case eLCNAusgangAktion.Memorytaster
                tmpVisibleListe.Add("AusgangSimple")
                tmpVisibleListe.Add("Rampe")
            Case eLCNAusgangAktion.RampeStop
                tmpVisibleListe.Add("AusgangSimple")
            Case eLCNAusgangAktion.TreppenhauslichtErhaltend, eLCNAusgangAktion.Treppenhauslicht
                tmpVisibleListe.Add("AusgangSimple")
                tmpVisibleListe.Add("Wert")
                tmpVisibleListe.Add("Einheit")
        End Select
        If Typwechsel Then
            ' The check compares by name. "beide" is not a member of eLCNAusgangSimple, so a
            ' "both" selection is replaced by A1 when switching to a single-output action. A1, A2
            ' and A3 keep their names and stay as they are.
            If Not [Enum].IsDefined(GetType(eLCNAusgangSimple), CType(myAusgang, System.Enum).ToString) Then
                myAusgang = eLCNAusgang.A1
            End If
        End If
        tmpVisibleListe = Nothing
    End Sub

    <BE_Attribute.PropertyOrder("B1")> _
    <BE_Attribute.Contextdepending()> _
    Public Overridable Property Ausgang() As eLCNAusgang
        Get
            Ausgang = myAusgang
        End Get
        Set(ByVal Value As eLCNAusgang)
            myAusgang = Value
        End Set
    End Property
    <BE_Attribute.PropertyOrder("B2")> _
    <BE_Attribute.Contextdepending()> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public Overridable Property AusgangSimple() As eLCNAusgangSimple
        Get
            ' When myAusgang is "both", this returns the number 2, which eLCNAusgangSimple does
            ' not name. FillVisiblePropsListe prevents that whenever AusgangSimple is among the
            ' visible properties.
            AusgangSimple = CType(myAusgang, eLCNAusgangSimple)
        End Get
        Set(ByVal Value As eLCNAusgangSimple)
            myAusgang = CType(Value, eLCNAusgang)
        End Set
    End Property


    ''' <summary>
    ''' Changing the action rebuilds the visible list and can reset Helligkeit, Rampe and Ausgang.
    ''' RefreshProperties.All makes the editor reread every property afterwards.
    ''' </summary>
    <BE_Attribute.PropertyOrder("AA")> _
    <ComponentModel.RefreshProperties(ComponentModel.RefreshProperties.All)> _
    Public Property Aktion() As eLCNAusgangAktion
        Get
            Return myLCNAusgangAktion
        End Get
        Set(ByVal Value As eLCNAusgangAktion)
            myLCNAusgangAktion = Value
            FillVisiblePropsListe()
        End Set
    End Property

    <BE_Attribute.PropertyOrder("C2")> _
    <BE_Attribute.Contextdepending()> Public Property Helligkeit() As Integer
        Get
            Return myHelligkeit
        End Get
        Set(ByVal Value As Integer)
            myHelligkeit = Value
        End Set
    End Property
    <BE_Attribute.PropertyOrder("C3")> _
    <BE_Attribute.Contextdepending()> Public Property Anzahl() As Integer
        Get
            Return myAnzahl
        End Get
        Set(ByVal Value As Integer)
            myAnzahl = Value
        End Set
    End Property
    <BE_Attribute.PropertyOrder("C4")> _
    <BE_Attribute.Contextdepending()> Public Property Rampe() As Integer
        Get
            Return myRampe
        End Get
        Set(ByVal Value As Integer)
            myRampe = Value
        End Set
    End Property
    <BE_Attribute.PropertyOrder("D1")> _
    <BE_Attribute.Contextdepending()> _
     Public Property Flackertiefe() As eLCNAusgangFlackertiefe
        Get
            Return myFlackertiefe
        End Get
        Set(ByVal Value As eLCNAusgangFlackertiefe)
            myFlackertiefe = Value
        End Set
    End Property

    <BE_Attribute.Contextdepending()> _
    <BE_Attribute.PropertyOrder("D2")> _
     Public Property Geschwindigkeit() As eLCNAusgangFlackergeschwindigkeit
        Get
            Return myGeschwindigkeit
        End Get
        Set(ByVal Value As eLCNAusgangFlackergeschwindigkeit)
            myGeschwindigkeit = Value
        End Set
    End Property

    <BE_Attribute.PropertyOrder("D3")> _
    <BE_Attribute.Contextdepending()> _
     Public Property Abdimmzeit() As eLCNAusgangAbdimmzeit
        Get
            Return myAbdimmzeit
        End Get
        Set(ByVal Value As eLCNAusgangAbdimmzeit)
            myAbdimmzeit = Value
        End Set
    End Property

    <BE_Attribute.Contextdepending()> _
     Public Property Einheit() As eLCNAusgangZeitEinheit
        Get
            Return myEinheit
        End Get
        Set(ByVal Value As eLCNAusgangZeitEinheit)
            myEinheit = Value
        End Set
    End Property

    <BE_Attribute.PropertyOrder("C1")> _
   <BE_Attribute.Contextdepending()> _
    Public Property Wert() As Integer
        Get
            Return myWert
        End Get
        Set(ByVal Value As Integer)
            myWert = Value
        End Set
    End Property

    Public Overrides Function validate(ByRef aktlog As clsLog) As eValidateResult
        ' Starts at 0, and each CheckWert result is OR-combined into it. Rampe is checked for
        ' every action with level Fehler, and again with level Warnung when the action is
        ' Helligkeit. Wert's allowed range depends on the action: 1..30 for timed light and
        ' -100..100 for relative brightness.
        Dim res As eValidateResult = 0

        res = res Or CheckWert(myRampe, 0, 200, "Rampe", eValidateResult.Fehler, aktlog, Me, True)
        Select Case myLCNAusgangAktion
            Case eLCNAusgangAktion.Treppenhauslicht, eLCNAusgangAktion.TreppenhauslichtErhaltend
                res = res Or CheckWert(myWert, 1, 30, "Wert", eValidateResult.Warnung, aktlog, Me, True)
            Case eLCNAusgangAktion.Helligkeit
                res = res Or CheckWert(myHelligkeit, 0, 100, "Helligkeit", eValidateResult.Warnung, aktlog, Me, True)
                res = res Or CheckWert(myRampe, 0, 200, "Rampe", eValidateResult.Warnung, aktlog, Me, True)
            Case eLCNAusgangAktion.Helligkeitrelativ
                res = res Or CheckWert(myWert, -100, 100, "Wert", eValidateResult.Warnung, aktlog, Me, True)
            Case eLCNAusgangAktion.Flackern
                res = res Or CheckWert(myAnzahl, 1, 15, "Anzahl", eValidateResult.Warnung, aktlog, Me, True)
        End Select
        Return res
    End Function

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        ' Produces text such as the display name followed by ": A1 / Ein", using the enum member
        ' names.
        Knoten.InnerText = myBezeichnung & ": " & CType(myAusgang, System.Enum).ToString & " / " & CType(myLCNAusgangAktion, System.Enum).ToString
        Return Knoten
    End Function

#Region "Enums"
    <ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
     <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eLCNAusgang
        A1 = 0
        A2 = 1
        beide = 2
        A3 = 3
    End Enum
    <ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
      <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eLCNAusgangSimple
        A1 = 0
        A2 = 1
        A3 = 3
    End Enum

    <ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
     <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eLCNAusgangAktion
        Ein = 0
        Aus = 1
        Taster = 2
        Helligkeit = 3
        Memorytaster = 4
        RampeStop = 5
        Flackern = 6
        Treppenhauslicht = 7
        TreppenhauslichtErhaltend = 8
        Helligkeitrelativ = 9
    End Enum
    <ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
      <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eLCNAusgangFlackertiefe
        aus = 0
        gering = 1
        mittel = 2
        stark = 3
    End Enum
    <ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
      <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eLCNAusgangFlackergeschwindigkeit
        langsam = 0
        schnell = 1
        mittel = 2
    End Enum
    <ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
      <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eLCNAusgangAbdimmzeit
        kurz = 0
        lang = 1
    End Enum
    <ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
      <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eLCNAusgangZeitEinheit
        sec = 0
        min = 1
    End Enum
#End Region
End Class
