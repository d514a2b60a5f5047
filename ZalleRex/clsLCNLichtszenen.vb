' Builds the three-byte LCN light-scene command for an output (A1, A2 or A3), a scene slot and a
' ramp, or a register-set selection. CreateBefehl reads the fields set through the properties and
' turns them into characters with Chr. Changing Aktion rebuilds myVisibleProps, so the property
' grid shows only the settings that apply to that action. validate range-checks Rampe and
' Speicherplatz, rejects A3 and changes the output to A1. toXMLDoc writes only a one-line summary.
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports BE_Attribute

<Serializable()>
Public Class clsLCNLichtszenen
        Inherits clsKommando

    ''' <summary>
    ''' Selects the base DST value in CreateBefehl (A1 gives 16, A2 gives 32, A3 gives 48); validate
    ''' treats A3 as an error.
    ''' </summary>
    Protected Friend myAusgang As clsLCNAusgang.eLCNAusgang

    ''' <summary>
    ''' One-based scene slot; validate warns outside 1..10, and CreateBefehl sends it as slot minus
    ''' 1.
    ''' </summary>
    Private mySpeicherplatz As Integer = 1
    ''' <summary>
    ''' Raw ramp byte; validate allows 0..250.
    ''' </summary>
    Private myRampe As Integer = 0
    Private myAktion As eLCNLichtszenenAktion = eLCNLichtszenenAktion.abrufen
    ''' <summary>
    ''' Backs both UseSavedRamp and UseAktRamp; when True the ramp byte is sent as 255, which lies
    ''' outside the 0..250 range validate allows for Rampe.
    ''' </summary>
    Private myUseSavedRamp As Boolean = False

    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Enum eLCNLichtszenenAktion
        abrufen = 0
        Registersatzwahl = 1
        speichern = 2
    End Enum
    ''' <summary>
    ''' The output field has no initializer, so A1 is set here. The visible-property list is then
    ''' built for the default action, abrufen.
    ''' </summary>
    Public Sub New()

        myAusgang = clsLCNAusgang.eLCNAusgang.A1

        ' Die sichtbaren Parameter entsprechend festlegen.
        FillVisiblePropsListe()
    End Sub

    ' clsLCNLichtszenen.CreateBefehle
    '   Was gehen soll:
    '   [SAW][a][05]
    '    a= 16 (8/1/0) 1A1
    '       32 (8/2/0) 1A2
    '       48 (8/3/0) 1A3
    '  +(128: speicher)
    '
    '   Was von Inschenör stammt:
    '   [SAW][fadr][dst][val]
    '   DST: b0
    '   (0=ausgang1, 1=ausgang2, 2=ausgang3) 
    '   (+128 für Speichern)
    '   FADR: Speicherplatz-1 (0-Basiert)
    '   VAL: Einblendzeit in Sekunden vor Messwertanpassung
    Public Overrides Function CreateBefehl() As String
        Dim strBefehlsString As String = ""
        Dim intDST As Integer = 0
        ' Every action starts with character 0x10 and adds two more characters.
        Select Case myAktion
            Case eLCNLichtszenenAktion.abrufen
                strBefehlsString = strBefehlsString & Chr(&H10)
                Select Case myAusgang
                    Case clsLCNAusgang.eLCNAusgang.A1
                        intDST = 16
                    Case clsLCNAusgang.eLCNAusgang.A2
                        intDST = 32
                    Case clsLCNAusgang.eLCNAusgang.A3
                        ' Code würde so sein:
                        intDST = 48
                        ' Der Code tut’s aber nicht, daher Entfernen aus der Liste der einstellbaren Ausgänge und Errorlog beim Compilieren
                End Select
                ' With at most 10 slots the offset is 0..9, so it stays below the next output's
                ' base. For example A2 with slot 3 gives 32 + 2 = 34.
                intDST += mySpeicherplatz - 1
                strBefehlsString = strBefehlsString & Chr(intDST)
                If myUseSavedRamp = True Then
                    strBefehlsString = strBefehlsString & Chr(255)
                Else
                    strBefehlsString = strBefehlsString & Chr(myRampe)
                End If
            Case eLCNLichtszenenAktion.Registersatzwahl
                ' Registersatzwahl sends 255 as its second byte, then the zero-based slot, for
                ' example 0x10, 255, 4 for slot 5.
                strBefehlsString = strBefehlsString & Chr(&H10) & Chr(255)
                strBefehlsString = strBefehlsString & Chr(mySpeicherplatz - 1)
            Case eLCNLichtszenenAktion.speichern
                strBefehlsString = strBefehlsString & Chr(&H10)
                Select Case myAusgang
                    Case clsLCNAusgang.eLCNAusgang.A1
                        intDST = 16
                    Case clsLCNAusgang.eLCNAusgang.A2
                        intDST = 32
                    Case clsLCNAusgang.eLCNAusgang.A3
                        intDST = 48
                End Select
                intDST += mySpeicherplatz - 1
                ' Adding 128 marks the store action, for example A1 with slot 1 gives 16 + 0 + 128
                ' = 144.
                strBefehlsString = strBefehlsString & Chr(intDST + 128)
                If myUseSavedRamp = True Then
                    strBefehlsString = strBefehlsString & Chr(255)
                Else
                    strBefehlsString = strBefehlsString & Chr(myRampe)
                End If
        End Select
        Return strBefehlsString
    End Function

    ' clsLCNLichtszenen.FillVisiblePropsListe
    Public Overrides Sub FillVisiblePropsListe()

        ' Die sichtbaren Parameter entsprechend festlegen.
        ' Dabei die sichtbaren Parameter immer erst löschen und am Ende neu hinzufügen
        With myVisibleProps
            ' Clearing first keeps entries left over from the previous action from staying
            ' visible.
            .Clear()
            Select Case myAktion
                Case eLCNLichtszenenAktion.abrufen
                    .Add("Ausgang")
                    .Add("Rampe")
                    .Add("UseSavedRamp")

                ' Only the always-shown properties apply here, so nothing context-dependent is
                ' added.
                Case eLCNLichtszenenAktion.Registersatzwahl

                Case eLCNLichtszenenAktion.speichern
                    .Add("Ausgang")
                    .Add("Rampe")
                    ' UseAktRamp writes the same flag as UseSavedRamp, so Ja here also sends 255
                    ' as the ramp byte.
                    .Add("UseAktRamp")
            End Select
        End With

    End Sub

    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Dim Properties As ComponentModel.PropertyDescriptorCollection
        Dim strHelp As String
        Dim aFehlervars As Array
        Dim intFehler As Integer = 0

        ' intFehler is 0, so this is just the result of the Rampe check.
        validate = intFehler Or Divers.CheckWert(myRampe, 0, 250, "Rampe", GlobalKonstsVars.eValidateResult.Fehler, aktlog, Me, True)
        ' Check Ausgang #Ausgang zugunsten Aktion Rampe per If abfragen und Property Visible=true ändern
        If myAusgang = clsLCNAusgang.eLCNAusgang.A3 Then
            ' An A3 output sets the result to Fehler, whatever the Rampe check returned.
            validate = GlobalKonstsVars.eValidateResult.Fehler
            Dim clsHelp As New clsTC_Custom
            Properties = clsHelp.GetProperties(Nothing, Me, Nothing)
            ' A failure while reading the display name or while logging is swallowed, so the
            ' result stays Fehler and the output is still reset.
            Try
                strHelp = Properties.Item("Ausgang").DisplayName
                aFehlervars = Array.CreateInstance(GetType(String), 2)
                aFehlervars(0) = strHelp
                aFehlervars(1) = myAusgang.ToString
                aktlog.log(aFehlervars, "M_1138", clsLog.eLogEintragsTyp.Fehler, Me)
            Catch exp As Exception

            End Try

            ' validate changes the object here: after an A3 error the output is set to A1.
            myAusgang = clsLCNAusgang.eLCNAusgang.A1
        End If

        ' Combining with Or keeps the earlier flags and adds any warning about the slot range.
        validate = validate Or Divers.CheckWert(mySpeicherplatz, 1, 10, "Speicherplatz", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)

        Return validate
    End Function

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            ' Knoten is ByRef, so a new element created here also reaches the caller.
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        ' Only the label, the output and the action go into the text; the slot and the ramp are
        ' not written.
        Knoten.InnerText = myBezeichnung & ": " & myAusgang.ToString() & " / " & myAktion.ToString()
        Return Knoten
    End Function

    <RefreshProperties(ComponentModel.RefreshProperties.All)> Public Property Aktion() As eLCNLichtszenenAktion
        Get
            Return myAktion
        End Get
        Set(ByVal Value As eLCNLichtszenenAktion)
            myAktion = Value
            ' Rebuilding the list after the change lets RefreshProperties.All show the new set in
            ' the property grid.
            FillVisiblePropsListe()
        End Set
    End Property

    <ContextdependingAttribute()> Public Overridable Property Ausgang() As clsLCNAusgang.eLCNAusgang
        Get
            Return myAusgang
        End Get
        Set(ByVal Value As clsLCNAusgang.eLCNAusgang)
            myAusgang = Value
        End Set
    End Property

    Public Property Speicherplatz() As Integer
        Get
            Return mySpeicherplatz
        End Get
        Set(ByVal Value As Integer)
            mySpeicherplatz = Value
        End Set
    End Property

    <ContextdependingAttribute()> Public Property Rampe() As Integer
        Get
            Return myRampe
        End Get
        Set(ByVal Value As Integer)
            myRampe = Value
        End Set
    End Property
    <ContextdependingAttribute()> Public Property UseSavedRamp() As GlobalKonstsVars.eJaNein
        Get
            ' Turns the stored Boolean into the eJaNein type with CType.
            Return CType(myUseSavedRamp, GlobalKonstsVars.eJaNein)
        End Get
        Set(ByVal Value As Global.ZalleRex.GlobalKonstsVars.eJaNein)
            ' Any nonzero enum value becomes True.
            myUseSavedRamp = CType(Value, Boolean)
        End Set
    End Property
    <ContextdependingAttribute()> Public Property UseAktRamp() As GlobalKonstsVars.eJaNein
        Get
            ' Same field as UseSavedRamp, shown under this name only for the speichern action.
            Return CType(myUseSavedRamp, GlobalKonstsVars.eJaNein)
        End Get
        Set(ByVal Value As Global.ZalleRex.GlobalKonstsVars.eJaNein)
            myUseSavedRamp = CType(Value, Boolean)
        End Set
    End Property
End Class

' *********************************************
' end of clsLCNLichtszenen
' *********************************************
