' Sets up the single Xantech receiver device on a serial port with 16 selectable inputs and 16
' zones. Each list entry pairs a display text with a number string. The constructor builds both
' lists from the counts in the fields and adds the one control command. After that the lists are
' locked. After deserialization they are opened for adding and removing to any user level other
' than plain user.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.IO.Ports

''' <summary>
''' Steuerung von Xantech-Receivern
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class clsDeviceBaseXantech
    Inherits clsDeviceSerial
    ''' <summary>
    ''' Typ des Xantech-Receivers
    ''' </summary>
    ''' <remarks></remarks>
    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), GetType(UITypeEditor))> Public Enum eXantechtyp
        MR
        User = 99
    End Enum
    ''' <summary>
    ''' Xantech-Typ
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend myXantechtyp As eXantechtyp = eXantechtyp.MR

    ''' <summary>
    ''' Anforderungsstring im SPY (Translator-Rückantwort) für IP-Steuerung über Bürorouter
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend myRequeststring As String
    ''' <summary>
    ''' Liste der möglichen Eingänge
    ''' </summary>
    ''' <remarks></remarks>
    Private myEingangsliste As New clsSimpleTerminalelementList
    ''' <summary>
    ''' Liste der möglichen Ausgänge
    ''' </summary>
    ''' <remarks></remarks>
    Private myZonenliste As New clsSimpleTerminalelementList
    ''' <summary>
    ''' Anzahl der möglichen Eingänge
    ''' </summary>
    ''' <remarks></remarks>
    Private myAnzahlEingaenge As Integer = 16

    ''' <summary>
    ''' Anzahl der möglichen Ausgänge
    ''' </summary>
    ''' <remarks></remarks>
    Private myAnzahlZonen As Integer = 16

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        myBefehlsart = New clsBefehlsartXantech
        myDatenquelle = New clsQuelleXantech
        myComSettings = New clsComSettings(1, "9600", Handshake.None)
        Devicetyp = clsDevicelist.eDevicetype.Xantech
        AllowMultiple = False
        ' Field initializers have already run, so both counts hold 16 here; zones are filled
        ' before inputs, though neither list depends on the other.
        FillZonenliste()
        FillEingangsliste()
        myKommandoliste.Clear()
        myKommandoliste.Add(New clsXantechsteuerung)
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Xantech-Typ 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <BE_Attribute.PropertyOrder("P0")> Public Property Typ() As eXantechtyp
        Get
            Return myXantechtyp
        End Get
        Set(ByVal Value As eXantechtyp)
            ' Only stores the type; the lists are not rebuilt for it.
            myXantechtyp = Value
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

    ''' <summary>
    ''' Edited through the dictionary editor; setting it replaces the list built by the constructor.
    ''' </summary>
    <BE_Attribute.PropertyOrder("P2"), Editor(GetType(clsDictionaryEditor), GetType(UITypeEditor))> Public Property Zonenliste() As clsSimpleTerminalelementList
        Get
            Return myZonenliste
        End Get
        Set(ByVal Value As clsSimpleTerminalelementList)
            myZonenliste = Value
        End Set
    End Property

    ''' <summary>
    ''' Anforderungsstring im SPY (Translator-Rückantwort) für IP-Steuerung über Bürorouter
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> Public Property Requeststring() As String
        Get
            Select Case myXantechtyp
                Case eXantechtyp.MR
                Case eXantechtyp.User
            End Select
            Return myRequeststring
        End Get
        Set(ByVal Value As String)
            myRequeststring = Value
        End Set
    End Property
#End Region

#Region "Property-Replacement"
    ''' <summary>
    ''' Re-declared only to attach the UserLevel attribute; the value passes through to
    ''' myComSettings unchanged.
    ''' </summary>
    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.user, BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> Public Overrides Property ComSettings() As clsComSettings
        Get
            Return myComSettings
        End Get
        Set(ByVal Value As clsComSettings)
            myComSettings = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Unlike the Niles version, every input, the first included, gets a generic name. 16 inputs
    ''' give "(In1)" to "(In16)" with values "1" to "16", then a closing entry with value "0", 17
    ''' entries in all. The list is not cleared, so it relies on a single call from the constructor.
    ''' </summary>
    Private Sub FillEingangsliste()
        Dim ct As Integer
        With myEingangsliste
            For ct = 1 To myAnzahlEingaenge
                .Add(New clsTerminalElement("(In" & ct.ToString & ")", ct.ToString))
            Next
            .AllowAddRemove = False
            .Add(New clsTerminalElement("(blank)", "0"))
        End With
        Return
    End Sub

    ''' <summary>
    ''' Zones 1 to 16 get values "1" to "16", followed by a closing entry with value "0", 17 entries
    ''' in all; the list is not cleared first.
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
    ''' Runs after loading. It marks the device saved and sets editability of both lists from the
    ''' user level current at that moment: locked for plain users, open to add and remove for any
    ''' other level.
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
