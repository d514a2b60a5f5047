' Serial device for Extron switchers. The constructor installs the Extron command type and data
' source, COM settings of port 1 at 9600 baud without handshake and a single clsExtronsteuerung
' command, then builds the output, video input and audio input lists. Each list gets 16 numbered
' entries plus a trailing "(blank)" with value "0" and is locked against adding and removing;
' AfterDeserialize unlocks them for levels other than plain user. Typ selects the request string.
Imports System.ComponentModel
Imports BE_Attribute

''' <summary>
''' Deviceupgrade, um die verfügbaren Devices in 
''' </summary>
''' <remarks></remarks>
Public Class clsDeviceBaseExtron
    Inherits clsDeviceSerial

    Protected Friend myExtrontyp As eExtrontyp = eExtrontyp.MAV
    Protected Friend myRequeststring As String
    Private myEingangsliste As New clsSimpleTerminalelementList
    Private myEingangslisteAudio As New clsSimpleTerminalelementList
    Private myAusgangsliste As New clsSimpleTerminalelementList
    ''' <summary>
    ''' Counts are read only by the Fill methods during construction; changing them later does not
    ''' resize existing lists.
    ''' </summary>
    Private myAnzahlEingaenge As Integer = 16
    Private myAnzahlAusgaenge As Integer = 16

    ''' <summary>
    ''' Extrontyp legt die Art des Requests und auch die Liste der Ausgangselemente fest
    ''' </summary>
    ''' <remarks></remarks>
    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eExtrontyp
        MAV = 0
        DXP = 1
        Crosspoint = 2
        MAVplus = 3
        User = 99
    End Enum

    Sub New()
        myBefehlsart = New clsBefehlsartExtron
        myDatenquelle = New clsQuelleExtron
        ' With the default no parity and one stop bit this renders as "9600,n,8,1,N".
        myComSettings = New clsComSettings(1, "9600", System.IO.Ports.Handshake.None)
        Devicetyp = clsDevicelist.eDevicetype.EXTRON
        AllowMultiple = False
        FillAusgangsliste()
        FillEingangsliste()
        FillEingangslisteAudio()
        ' Cleared first so the device ends up with exactly one command.
        With myKommandoliste
            .Clear()
            .Add(New clsExtronsteuerung)
        End With
    End Sub

    <PropertyOrder("P0")> _
    Property Typ() As eExtrontyp
        Get
            Return myExtrontyp
        End Get
        Set(ByVal value As eExtrontyp)
            myExtrontyp = value
        End Set
    End Property


    <PropertyOrder("P1"), Editor(GetType(clsDictionaryEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Property Eingangsliste() As clsSimpleTerminalelementList
        Get
            Return myEingangsliste
        End Get
        Set(ByVal value As clsSimpleTerminalelementList)
            myEingangsliste = value
        End Set
    End Property

    <PropertyOrder("P1b"), Editor(GetType(clsDictionaryEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Property EingangslisteAudio() As clsSimpleTerminalelementList
        Get
            Return myEingangslisteAudio
        End Get
        Set(ByVal value As clsSimpleTerminalelementList)
            myEingangslisteAudio = value
        End Set
    End Property

    <PropertyOrder("P2"), Editor(GetType(clsDictionaryEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Property Ausgangsliste() As clsSimpleTerminalelementList
        Get
            Return myAusgangsliste
        End Get
        Set(ByVal value As clsSimpleTerminalelementList)
            myAusgangsliste = value
        End Set
    End Property

    ''' <summary>
    ''' Property wird zurzeit nicht verwendet, zeigt den aktuell
    ''' vordefinierten Requeststring für Extron an. Dieser sollte aber
    ''' speicherbar und modifizierbar sein (Beta,Alpha)
    ''' </summary>
    ''' <remarks></remarks>
    <UserLevel(UserLevelAttribute.eUserLevel.advanced)> _
    Property Requeststring() As String
        Get
            ' The getter overwrites the stored string for each of the four known types on every
            ' read, so a value set through the setter comes back only for User or another unlisted
            ' type. ESC and CR appear as text tokens, and DXP has none.
            Select Case myExtrontyp
                Case eExtrontyp.MAV
                    myRequeststring = "<ESC>0VC<CR>"
                Case eExtrontyp.Crosspoint
                    myRequeststring = "<ESC>0*1*1VC<CR><ESC>0*1*2VC<CR>"
                Case eExtrontyp.DXP
                    myRequeststring = "0VC"
                Case eExtrontyp.MAVplus
                    myRequeststring = "<ESC>0*1*1VC<CR><ESC>0*1*2VC<CR>"
            End Select
            Return myRequeststring
        End Get
        Set(ByVal value As String)
            myRequeststring = value
        End Set
    End Property

    <UserLevel(UserLevelAttribute.eUserLevel.user, UserLevelAttribute.eUserLevel.advanced)> _
    Overrides Property ComSettings() As clsComSettings
        Get
            Return myComSettings
        End Get
        Set(ByVal value As clsComSettings)
            myComSettings = value
        End Set
    End Property

    ''' <summary>
    ''' Entries "(In1)" to "(In16)" carry values "1" to "16"; "(blank)" with "0" is appended last.
    ''' </summary>
    Private Sub FillEingangsliste()
        With myEingangsliste
            For n As Integer = 1 To myAnzahlEingaenge
                .Add(New clsTerminalElement("(In" & n.ToString & ")", n.ToString))
            Next
            'Blank in die Eingangsliste aufnehmen 
            .AllowAddRemove = False
            .Add(New clsTerminalElement("(blank)", "0"))
        End With
    End Sub

    Private Sub FillEingangslisteAudio()
        With myEingangslisteAudio
            For n As Integer = 1 To myAnzahlEingaenge
                .Add(New clsTerminalElement("(Audio" & n.ToString & ")", n.ToString))
            Next
            'Blank in die Eingangsliste aufnehmen 
            .AllowAddRemove = False
            .Add(New clsTerminalElement("(blank)", "0"))
        End With
    End Sub

    ''' <summary>
    ''' Same layout as the input lists, named "(Out1)" to "(Out16)".
    ''' </summary>
    Private Sub FillAusgangsliste()
        With myAusgangsliste
            For n As Integer = 1 To myAnzahlAusgaenge
                .Add(New clsTerminalElement("(Out" & n.ToString & ")", n.ToString))
            Next
            'Blank in die Ausgangsliste aufnehmen 
            .AllowAddRemove = False
            .Add(New clsTerminalElement("(blank)", "0"))
        End With
    End Sub

    ''' <summary>
    ''' Replaces the base version: sets the status to saved itself, then unlocks all three lists for
    ''' any level other than user, so only such users can add or remove entries on loaded devices.
    ''' </summary>
    Overrides Sub AfterDeserialize()
        myStatus = eStatus.issaved
        If aktUserlevel = eUserLevel.user Then
            myEingangsliste.AllowAddRemove = False
            myAusgangsliste.AllowAddRemove = False
            myEingangslisteAudio.AllowAddRemove = False
        Else
            myEingangsliste.AllowAddRemove = True
            myAusgangsliste.AllowAddRemove = True
            myEingangslisteAudio.AllowAddRemove = True
        End If
    End Sub

End Class
