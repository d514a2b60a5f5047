' Sets up the single SMS device on a serial port with no data source and one SMS send command. It
' also stores the PIN for unlocking the SIM card as a plain string property.
Imports System.IO.Ports

''' <summary>
''' MC35-SMS
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class clsDeviceBaseSMSMC35
    Inherits clsDeviceSerial
    ''' <summary>
    ''' Pin-Code, um SIM-Karten zu entriegeln
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend mySMSPIN As String = ""

    Sub New()
        myBefehlsart = New clsBefehlsartSMS
        myDatenquelle = Nothing
        myComSettings = New clsComSettings(1, "19200", Handshake.None)
        Devicetyp = clsDevicelist.eDevicetype.SMS_MC35
        AllowMultiple = False
        myKommandoliste.Clear()
        myKommandoliste.Add(New clsGTMsendSMS)
    End Sub

#Region "Property-Replacement"
    ''' <summary>
    ''' Re-declared only to attach the UserLevel attribute; the value is read and written unchanged.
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
    ''' PIN_Nummer für SMS
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SMSPIN() As String
        Get
            Return mySMSPIN
        End Get
        Set(ByVal Value As String)
            ' Stored exactly as given, with no format check.
            mySMSPIN = Value
        End Set
    End Property

End Class
