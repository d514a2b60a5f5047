' Sets up the single LCN converter device on a serial port. The constructor selects the LCN
' command type and data source, the port settings, the user level needed to remove the device, the
' converter init string and the LCN commands offered for it. The command type is exposed read-only
' and hidden from the property browser.
Imports System.IO.Ports

<Serializable()> Public Class clsDeviceBaseLCNKonverter
    Inherits clsDeviceSerial

    <System.Xml.Serialization.XmlIgnore()> _
    Public KopplerInitString As String

    Sub New()
        MyBase.New()
        SortOrder = 1
        myBefehlsart = New clsBefehlsartLCN
        myBefehlsart.SimpleToString = True
        myDatenquelle = New clsQuelleLCN
        myDatenquelle.SimpleToString = True
        Devicetyp = clsDevicelist.eDevicetype.LCNKonverter
        AllowMultiple = False
        myComSettings = New clsComSettings(1, "19200", Handshake.RequestToSend)

        myremoveableLevel = GlobalKonstsVars.eUserLevel.admin

        ' Built in every constructor run and skipped by XML serialization, so a loaded device gets
        ' this value from the constructor, not from the file.
        KopplerInitString = "TF" & Divers.ConvertTo2ByteProtokoll( _
            vbCr & Chr(204) & Chr(255) & Chr(1) & _
            Chr(190) & vbNullChar)
        Dim KL As ArrayList = Me.myKommandoliste
        KL.Clear()
        KL.Add(New clsLCNAusgang)
        KL.Add(New clsLCNLichtszenen)
        KL.Add(New clsLCNRelais)
        KL.Add(New clsLCNRolladen)
        KL.Add(New clsLCNTasten)
        KL.Add(New clsLCNStatusabfrage)
        KL.Add(New clsLCNRegler)
        KL.Add(New clsLCNSchwellwerte)
        KL.Add(New clsLCNLaempchen)
        ' The free command is offered only when the current user level is admin at the moment the
        ' device is created.
        If GlobalKonstsVars.aktUserlevel = GlobalKonstsVars.eUserLevel.admin Then
            KL.Add(New clsLCNfreierBefehl)
        End If
    End Sub

    <ComponentModel.Browsable(False)> _
    Public Overrides ReadOnly Property Befehlsart() As clsBefehlsart
        Get
            Return myBefehlsart
        End Get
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

End Class
