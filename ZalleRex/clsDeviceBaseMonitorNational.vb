' Sets up the single display-monitor device on a serial port and turns a chosen input number into
' the control string the monitor expects. The monitor type decides which entries the input list
' holds and how GetSteuercode builds its string. The ND type maps each input to a fixed byte
' sequence, and the HDND type to a hex text frame with a checksum. The input list is rebuilt when
' the type changes, except while loading. It is locked against adding or removing entries after
' construction and after deserialization.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.IO.Ports

<Serializable()> Public Class clsDeviceBaseMonitorNational
    Inherits clsDeviceSerial

    <Editor(GetType(clsEnumEditor), GetType(UITypeEditor)), TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eNationalMonitortyp
        ND
        HDND
    End Enum

    Protected Friend myMonitortyp As eNationalMonitortyp = eNationalMonitortyp.ND
    Protected Friend myRequeststring As String
    Private myEingangsliste As New clsSimpleTerminalelementList
    Private myAnzahlEingaenge As Integer = 16

    Sub New()
        myBefehlsart = New clsBefehlsartMonitorNational
        myDatenquelle = Nothing
        myComSettings = New clsComSettings(1, "19200", Handshake.None)
        Devicetyp = clsDevicelist.eDevicetype.MonitorNational
        AllowMultiple = False
        FillEingangsliste()
        myKommandoliste.Clear()
        myKommandoliste.Add(New clsMonitorsteuerungNational)
    End Sub

    <BE_Attribute.PropertyOrder("P0")> Public Property Typ() As eNationalMonitortyp
        Get
            Return myMonitortyp
        End Get
        Set(ByVal Value As eNationalMonitortyp)
            ' Outside loading, a type change clears and refills the input list; while the status
            ' is loading, the list already present is left as it is.
            myMonitortyp = Value
            If myStatus <> GlobalKonstsVars.eStatus.loading Then
                'Beim Typwechsel -> Liste auffüllen
                FillEingangsliste()
            End If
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

    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> Public Property Requeststring() As String
        Get
            Return myRequeststring
        End Get
        Set(ByVal Value As String)
            myRequeststring = Value
        End Set
    End Property

#Region "Property-Replacement"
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
    ''' Clears first, so repeated calls from the Typ setter never pile up entries. Both types get
    ''' the same five inputs, and their values 0, 1, 2, 4 and 5 are exactly the numbers
    ''' GetSteuercode handles for ND.
    ''' </summary>
    Private Sub FillEingangsliste()
        myEingangsliste.Clear()
        Select Case myMonitortyp
            Case eNationalMonitortyp.ND
                With myEingangsliste
                    .Add(New clsTerminalElement("SDI", "0"))
                    .Add(New clsTerminalElement("VGA", "1"))
                    .Add(New clsTerminalElement("RGB", "2"))
                    .Add(New clsTerminalElement("S-Video", "4"))
                    .Add(New clsTerminalElement("DVI-Digital", "5"))
                    .AllowAddRemove = False
                End With
            Case eNationalMonitortyp.HDND  'HD-Reihe
                With myEingangsliste
                    .Add(New clsTerminalElement("SDI", "0"))
                    .Add(New clsTerminalElement("VGA", "1"))
                    .Add(New clsTerminalElement("RGB", "2"))
                    .Add(New clsTerminalElement("S-Video", "4"))
                    .Add(New clsTerminalElement("DVI-Digital", "5"))
                    .AllowAddRemove = False
                End With
        End Select
        Return
    End Sub

    ''' <summary>
    ''' Returns the string it started with, an empty one, when the type or the number has no case,
    ''' for example input 3 on ND.
    ''' </summary>
    Public Function GetSteuercode(ByVal aktEingangNr As Integer) As String
        Dim ret As String = ""
        Dim Pruefsumme As Integer, ct As Integer
        Select Case myMonitortyp
            Case eNationalMonitortyp.ND ' ND - Reihe 
                Select Case aktEingangNr
                    Case 0
                        ret = "<$BE><$EF><$03><$19><$00><$0B><$5A><$01><$B3><$02><$CC><$CC><$00><$00><$00><$00><$00><$00><$00><$00><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC>"
                    Case 1
                        ret = "<$BE><$EF><$03><$19><$00><$9B><$9B><$01><$B3><$02><$CC><$CC><$00><$00><$00><$00><$01><$00><$00><$00><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC>"
                    Case 2
                        ret = "<$BE><$EF><$03><$19><$00><$6A><$DB><$01><$B3><$02><$CC><$CC><$03><$00><$00><$00><$02><$00><$00><$00><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC>"
                    Case 4
                        ret = "<$BE><$EF><$03><$19><$00><$FA><$1A><$01><$B3><$02><$CC><$CC><$00><$00><$00><$00><$03><$00><$00><$00><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC>"
                    Case 5
                        ret = "<$BE><$EF><$03><$19><$00><$C8><$58><$01><$B3><$02><$CC><$CC><$03><$00><$00><$00><$04><$00><$00><$00><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC><$CC>"
                End Select
            Case eNationalMonitortyp.HDND ' HD-Reihe
                ' Only the low four hex digits of the input number are kept, left-padded with
                ' zeros.
                ret = ":0100" & Right("0000" & Hex(aktEingangNr), 4)
                Pruefsumme = 0
                ' The sum starts at character 2, so the leading colon is left out; for input 2 the
                ' frame is ":01000002", whose character codes add to 387, and 387 Mod 256 gives
                ' 131.
                For ct = 2 To ret.Length
                    Pruefsumme += Asc(Mid(ret, ct, 1))
                Next
                Pruefsumme = Pruefsumme Mod 256
                ' The checksum is appended as two hex digits, high nibble then low, followed by a
                ' carriage return; 131 gives "83", so input 2 yields ":0100000283" plus CR.
                ret &= Hex(Pruefsumme \ 16) & Hex(Pruefsumme Mod 16) & vbCr
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' After loading, the status becomes saved and the list is locked again; it is not refilled, so
    ''' the stored entries stay.
    ''' </summary>
    Public Overrides Sub AfterDeserialize()
        myStatus = GlobalKonstsVars.eStatus.issaved
        myEingangsliste.AllowAddRemove = False
    End Sub

End Class
