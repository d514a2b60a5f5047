' Sets up the single Niles receiver device on a serial port with a list of selectable inputs and a
' list of zones. Each entry pairs a display text with a number string. The constructor builds both
' lists from the counts held in fields, then adds the one control command. After deserialization,
' only a user level other than plain user may add or remove list entries.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.IO.Ports

''' <summary>
''' Steuerung von Niles-Receivern
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class clsDeviceBaseNiles
    Inherits clsDeviceSerial
    ''' <summary>
    ''' Typ des Niles-Receivers
    ''' </summary>
    ''' <remarks></remarks>
    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), GetType(UITypeEditor))> _
    Public Enum eNilestyp
        ZR = 0
        User = 99
    End Enum
    ''' <summary>
    ''' Niles-Typ
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend myNilestyp As eNilestyp = eNilestyp.ZR
    ''' <summary>
    ''' Anforderungsstring im SPY (Translator-Rückantwort) für IP-Steuerung über Bürorouter
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend myRequeststring As String = "znc,5" & vbCr
    ''' <summary>
    ''' Liste der möglichen Eingänge
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend myEingangsliste As New clsSimpleTerminalelementList()
    ''' <summary>
    ''' Verwendete Ausgangsliste
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend myZonenliste As New clsSimpleTerminalelementList()
    ''' <summary>
    ''' Anzahl der möglichen Eingänge
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend myAnzahlEingaenge As Integer = 8

    ''' <summary>
    ''' Anzahl der möglichen Zonen bzw. Ausgänge
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend myAnzahlZonen As Integer = 8

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        myBefehlsart = New clsBefehlsartNiles
        myDatenquelle = New clsQuelleNiles
        myComSettings = New clsComSettings(1, "9600", Handshake.None)
        Devicetyp = clsDevicelist.eDevicetype.Niles
        AllowMultiple = False
        ' Field initializers have already run, so the counts of 8 are in place when the lists are
        ' built.
        FillZonenliste()
        FillEingangsliste()
        myKommandoliste.Clear()
        myKommandoliste.Add(New clsNilessteuerung)
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Niles-Typ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <BE_Attribute.PropertyOrder("P0")> Public Property Typ() As eNilestyp
        Get
            Return myNilestyp
        End Get
        Set(ByVal Value As eNilestyp)
            ' Only stores the type; nothing is rebuilt here.
            myNilestyp = Value
        End Set
    End Property

    <BE_Attribute.PropertyOrder("P1"), Editor(GetType(clsDictionaryEditor), GetType(UITypeEditor))> _
    Public Property Eingangsliste() As clsSimpleTerminalelementList
        Get
            Return myEingangsliste
        End Get
        Set(ByVal Value As clsSimpleTerminalelementList)
            myEingangsliste = Value
        End Set
    End Property

    <BE_Attribute.PropertyOrder("P2"), Editor(GetType(clsDictionaryEditor), GetType(UITypeEditor))> _
    Public Property Zonenliste() As clsSimpleTerminalelementList
        Get
            Return myZonenliste
        End Get
        Set(ByVal Value As clsSimpleTerminalelementList)
            myZonenliste = Value
        End Set
    End Property
#End Region

#Region "Property-Replacement"
    ''' <summary>
    ''' Re-declared only to attach the UserLevel attribute; reads and writes go straight to
    ''' myComSettings.
    ''' </summary>
    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.user, BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> Public Overrides Property ComSettings() As clsComSettings
        Get
            Return myComSettings
        End Get
        Set(ByVal value As clsComSettings)
            myComSettings = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Input 1 is named Tuner and inputs 2 to myAnzahlEingaenge get generic names, then an entry
    ''' with value "0" follows; with 8 inputs that is nine entries. The list is not cleared first,
    ''' so it relies on being called once, from the constructor.
    ''' </summary>
    Private Sub FillEingangsliste()
        Dim ct As Integer
        With myEingangsliste
            .Add(New clsTerminalElement("Tuner", "1"))
            For ct = 2 To myAnzahlEingaenge
                .Add(New clsTerminalElement("(In" & ct.ToString & ")", ct.ToString))
            Next
            .AllowAddRemove = False
            .Add(New clsTerminalElement("(blank)", "0"))
        End With
        Return
    End Sub

    ''' <summary>
    ''' Zones 1 to myAnzahlZonen each get a value equal to their number, plus an entry with value
    ''' "0" at the end; 8 zones give nine entries. Like FillEingangsliste, it does not clear the
    ''' list.
    ''' </summary>
    Private Sub FillZonenliste()
        Dim ct As Integer
        With myZonenliste
            For ct = 1 To myAnzahlZonen
                .Add(New clsTerminalElement("(Zone " & ct.ToString & ")", ct.ToString))
            Next
            .AllowAddRemove = False
            .Add(New clsTerminalElement("(blank)", "0"))
        End With
        Return
    End Sub

    ''' <summary>
    ''' Sets the status to saved and decides editability from the user level current at load time:
    ''' plain users get locked lists, and any other level may add and remove entries.
    ''' </summary>
    Public Overrides Sub AfterDeserialize()
        myStatus = GlobalKonstsVars.eStatus.issaved
        If GlobalKonstsVars.aktUserlevel = GlobalKonstsVars.eUserLevel.user Then
            myEingangsliste.AllowAddRemove = False
            myZonenliste.AllowAddRemove = False
        Else
            myEingangsliste.AllowAddRemove = True
            myZonenliste.AllowAddRemove = True
        End If
    End Sub

End Class
