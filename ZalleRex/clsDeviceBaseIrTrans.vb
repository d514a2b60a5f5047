' Sets up a serial device for sending IR codes. The constructor fixes its command type, its port
' settings and its one IR-send command. It also registers a designer verb whose handler opens the
' serial-command editor in IRTrans mode. The IR command collection is handed out through a
' property that links it back to this device on every read.
Imports System.IO.Ports

<Serializable()> Public Class clsDeviceBaseIrTrans
    Inherits clsDeviceSerial

    Protected Friend myIRBefehle As New clsIRBefehlCollection

    Sub New()
        myBefehlsart = New clsBefehlsartIR
        myDatenquelle = Nothing
        myComSettings = New clsComSettings(1, "38400", Handshake.XOnXOff)
        Devicetyp = clsDevicelist.eDevicetype.IRTrans
        myKommandoliste.Clear()
        myKommandoliste.Add(New clsLCNInfrarotSenden)

        '==========================================================================
        'Besonders für IR!!  Sonst findet in der Devices-Grid keine Bearbeitung statt!!
        Dim m As New System.ComponentModel.Design.DesignerVerb(Divers.GetLocalizer(Me.GetType.Namespace).localize("IR einlernen", ""), AddressOf ShowIRCodeeditor)
        m.Enabled = True : m.Checked = True
        myverbs.Add(m)
        '==========================================================================
    End Sub

    Public Sub ShowIRCodeeditor(ByVal sender As Object, ByVal e As EventArgs)
        Dim ED As New clsfrmSerKommando
        ED.Kommandotyp = clsfrmSerKommando.eKommandotyp.IRTrans
        ED.Auswahlonly = False
        Dim m As Object = Nothing
        ED.Edit(m)
    End Sub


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

    Overridable Property IRBefehle() As clsIRBefehlCollection
        Get
            ' The parent link is set on each read, so a collection assigned through the setter or
            ' restored from a file is tied to this device before a caller uses it.
            myIRBefehle.Parent = Me
            Return myIRBefehle
        End Get
        Set(ByVal Value As clsIRBefehlCollection)
            myIRBefehle = Value
        End Set
    End Property


End Class
