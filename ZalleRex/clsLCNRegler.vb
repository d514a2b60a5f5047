' Encodes a setpoint command for LCN controller 1 or 2 as three characters: 0x1E, then an address
' byte, then a low value byte. CreateBefehl packs four things into the address byte: the
' controller number, the setpoint target, a sign flag and the high bits of the value's size.
' validate checks the value range that suits the chosen target, and checks the controller number.
' Setting Funktion or EinstellAktion rebuilds myVisibleProps so the property grid shows only the
' sub-options that apply.
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports BE_Attribute

<Serializable()>
Public Class clsLCNRegler
    Inherits clsKommando

    ''' <summary>
    ''' One-based controller number; validate warns outside 1..2, and each step adds 64 to the
    ''' address byte.
    ''' </summary>
    Private myRegler As Integer = 1
    ''' <summary>
    ''' Setpoint value. An absolute target expects 1000..3047; the other targets expect -2047..2047.
    ''' </summary>
    Private myWert As Integer = 0
    Private myReglerfunktion As eReglerFunktion = eReglerFunktion.einstellen
    Private myReglerEinstellaktion As eReglerEinstellAktion = eReglerEinstellAktion.Sollwert
    Private myReglerEinstellziel As eReglerEinstellziel = eReglerEinstellziel.relativ

    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Enum eReglerFunktion
        einstellen = 0
    End Enum
    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Enum eReglerEinstellAktion
        Sollwert = 0
        Steilheit = 1
    End Enum
    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Enum eReglerEinstellziel
        absolut = 0
        relativ = 1
        programmiert = 2
    End Enum

    Public Sub New()
        ' Die sichtbaren Parameter entsprechend festlegen.
        FillVisiblePropsListe()
    End Sub

    ' clsLCNRegler.CreateBefehle
    Public Overrides Function CreateBefehl() As String
        Dim iHelp As Integer
        Dim strBefehlsString As String = ""
        Dim intDSTAdr As Integer = 0
        ' Working on a copy keeps the stored Wert unchanged when the absolute offset is
        ' subtracted.
        iHelp = myWert
        Select Case myReglerfunktion
            Case eReglerFunktion.einstellen
                ' The command byte comes first, then two bytes that carry the address, the flags
                ' and the value.
                strBefehlsString = Chr(&H1E) '"{30}"                      ' <30> = X1e
                ' Controller 1 gives 0 and controller 2 gives 64, leaving the lower six bits for
                ' the target, the sign and the high value bits.
                intDSTAdr = 64 * (myRegler - 1)
                Select Case myReglerEinstellaktion
                    Case eReglerEinstellAktion.Sollwert
                        Select Case myReglerEinstellziel
                            Case eReglerEinstellziel.absolut
                                intDSTAdr = intDSTAdr + 32                '  OR <32> = X20    ' Wert x1024 steckt im 3ten Nibble
                                ' Absolute setpoints are entered as 1000..3047 and sent as
                                ' 0..2047; Wert 1500 becomes 500.
                                iHelp = myWert - 1000
                            Case eReglerEinstellziel.relativ
                                intDSTAdr = intDSTAdr + 16                '  OR <16> = X10    ' Wert und Adresse x1024 stecken im 2ten Nibble
                            Case eReglerEinstellziel.programmiert
                                intDSTAdr = intDSTAdr + 48                '  OR <48> = X30    ' Wert x1024 steckt im 2ten Nibble
                                '   bei selbständig ändernden Reglern: Wert ist Nummer der gespeicherten Rampe (1-3)
                            Case Else
                        End Select
                    ' Steilheit adds no target bits; the sign and the value are still encoded
                    ' below.
                    Case eReglerEinstellAktion.Steilheit
                        ' Nicht realisiert
                End Select

                '   negative Werte auf der Sendeseite als 4096 + IW senden, die Differenz wird beim Empfang wieder subtrahoert
                If Val(iHelp) >= 0 Then
                    ' Values of zero or more leave the sign bit clear.
                    intDSTAdr = intDSTAdr + 0                         '  OR <0> = X0    ' erstes (oberes) Nibble Adresse des Reglers
                Else
                    ' Negative values set bit 8; the size itself is sent without sign.
                    intDSTAdr = intDSTAdr + 8                         '  OR <8> = X8    ' erstes (oberes) Nibble Adresse des Reglers
                End If
                ' Sizes up to 2047 give 0..7 here, which fits below the sign bit. For example
                ' controller 2, relativ, Wert -300 gives 64 + 16 + 8 + 1 = 89.
                intDSTAdr += Math.Abs(iHelp) \ 256
                strBefehlsString = strBefehlsString & Chr(intDSTAdr)
                ' Low byte of the size, for example 300 Mod 256 = 44, so the command is 0x1E, 89,
                ' 44.
                strBefehlsString = strBefehlsString & Chr(Math.Abs(iHelp) Mod 256)
            ' Any other function returns an empty string.
            Case Else
        End Select
        Return strBefehlsString
    End Function
    ' clsLCNRegler.FillVisiblePropsListe
    '   Füllen der sichtbaren Properties je nach gewählter Aktion
    Public Overrides Sub FillVisiblePropsListe()

        ' Die sichtbaren Parameter entsprechend festlegen.
        ' Dabei die sichtbaren Parameter immer erst löschen und am Ende neu hinzufügen
        With myVisibleProps
            ' Clearing first removes entries that belonged to the previous combination.
            .Clear()
            Select Case myReglerfunktion
                Case eReglerFunktion.einstellen
                    .Add("EinstellAktion")
                    ' Property werden hier schon via RefreshProperties gerefresht
                    Select Case myReglerEinstellaktion
                        Case eReglerEinstellAktion.Sollwert
                            ' The target only applies to setpoints, so it is hidden when Steilheit
                            ' is chosen.
                            .Add("EinstellZiel")
                        Case eReglerEinstellAktion.Steilheit
                            ' Nicht realisiert
                    End Select
            End Select
        End With

    End Sub

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        ' Only the label, the controller number and the function are written; the value and the
        ' target are not.
        Knoten.InnerText = myBezeichnung & ": " & myRegler.ToString & " / " & myReglerfunktion.ToString()
        Return Knoten
    End Function


    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        ' Each check is combined with Or, so the result keeps every flag raised along the way.
        Dim ok As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        ' überprüfen, dass der Wert in der richtigen Range liegt (-2047..+2047)
        If myReglerEinstellaktion = eReglerEinstellAktion.Sollwert Then
            Select Case myReglerEinstellziel
                Case eReglerEinstellziel.absolut
                    ' This matches the 1000 offset taken off in CreateBefehl, so absolute values
                    ' are sent as 0..2047.
                    ok = ok Or Divers.CheckWert(myWert, 1000, 1000 + 2047, "Wert", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
                Case Else
                    ' The size limit of 2047 keeps the high bits within 0..7 in the address byte.
                    ok = ok Or Divers.CheckWert(myWert, -2047, 2047, "Wert", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
            End Select
        End If
        ' Only two controllers fit into the address byte's top bits as used in CreateBefehl.
        ok = ok Or Divers.CheckWert(myRegler, 1, 2, "Regler", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
        Return ok
    End Function

    <PropertyOrderAttribute("A"),
    RefreshProperties(ComponentModel.RefreshProperties.All)> Public Property Funktion() As eReglerFunktion
        Get
            Return myReglerfunktion
        End Get
        Set(ByVal Value As eReglerFunktion)
            myReglerfunktion = Value
            ' Rebuilding here and after EinstellAktion keeps the visible list in line with the new
            ' choice.
            FillVisiblePropsListe()
        End Set
    End Property
    <ContextdependingAttribute(),
    PropertyOrderAttribute("B"),
    RefreshProperties(ComponentModel.RefreshProperties.All)> Public Property EinstellAktion() As eReglerEinstellAktion
        Get
            Return myReglerEinstellaktion
        End Get
        Set(ByVal Value As eReglerEinstellAktion)
            myReglerEinstellaktion = Value
            FillVisiblePropsListe()
        End Set
    End Property
    <ContextdependingAttribute(),
    PropertyOrderAttribute("C"),
    RefreshProperties(ComponentModel.RefreshProperties.All)> Public Property EinstellZiel() As eReglerEinstellziel
        Get
            Return myReglerEinstellziel
        End Get
        Set(ByVal Value As eReglerEinstellziel)
            ' The visible list does not depend on the target, so no rebuild is needed.
            myReglerEinstellziel = Value
        End Set
    End Property
    <Description("verwendeter Regler")> Public Property Regler() As Integer
        Get
            Return myRegler
        End Get
        Set(ByVal Value As Integer)
            myRegler = Value
        End Set
    End Property
    Public Property Wert() As Integer
        Get
            Return myWert
        End Get
        Set(ByVal Value As Integer)
            myWert = Value
        End Set
    End Property
End Class

' *********************************************
' end of clsLCNRegler
' *********************************************
