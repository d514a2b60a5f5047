' Defines the MC35 SMS modem device. Its constructor fixes the command kind, serial settings and
' device type. Its project start sequence builds a startup macro that drives the modem through
' five steps. Each step shows a status text and queues a modem string between asterisks.
Imports System.Xml.Serialization
Imports ZalleRex

Public Class clsDeviceSMSMC35
  Inherits clsDeviceBaseSMSMC35
	Public Sub New()
    MyBase.New()
    myBefehlsart = New clsBefehlsartSMS
    myDatenquelle = Nothing
    ' Port 1 at 19200 baud with no handshake; no data source is set.
    myComSettings = New clsComSettings(1, "19200", System.IO.Ports.Handshake.None)
    Devicetyp = clsDevicelist.eDevicetype.SMS_MC35
		AllowMultiple = False
  End Sub ' New()

#Region "Funktionen, um Device in device.Items zu handhaben"
	Public Overrides Function CreateProjectStartSequence(ByRef Parameter As Object) As Object
    Dim SMS_Init As String = ""
    Dim SMS_MakroStart As String = ""
    SMS_Init = "at" & vbCr & "p5" & vbCr & "at+cfun=1,1" & vbCr & "p5" & vbCr & "P5" & vbCr
    SMS_MakroStart &= ESC & "GP0,230;" & ESC & "GTReset SMS-Modul" & Chr(4)
    ' Each step places its text at x 0 and its VM entry at x 160 on the same y, stepping from 230
    ' down to 190 by 10.
    SMS_MakroStart &= ESC & "GP160,230;" & ESC & "VM0,,,,10,,,,*" & SMS_Init & "*"

    SMS_Init = "at" & vbCr & "p5" & vbCr & "atE0" & vbCr & "p5" & vbCr
    SMS_MakroStart &= ESC & "GP0,220;" & ESC & "GTStart SMS-Init" & Chr(4)
    SMS_MakroStart &= ESC & "GP160,220;" & ESC & "VM0,,,,10,,,,*" & SMS_Init & "*"

    ' Inserts the stored PIN; this step ends with p15 where the others use p5.
    SMS_Init = "at+cpin=" & mySMSPIN & vbCr
    SMS_Init &= "p15" & vbCr
    SMS_MakroStart &= ESC & "GP0,210;" & ESC & "GTEinloggen...." & Chr(4)
    SMS_MakroStart &= ESC & "GP160,210;" & ESC & "VM0,,,,10,,,,*" & SMS_Init & "*"

    ' cmgf=1 is the standard AT command that selects SMS text mode.
    SMS_Init = "at+" & "cmgf=1" & vbCr & "p5" & vbCr
    SMS_MakroStart &= ESC & "GP0,200;" & ESC & "GTKonfiguration" & Chr(4)
    SMS_MakroStart &= ESC & "GP160,200;" & ESC & "VM0,,,,10,,,,*" & SMS_Init & "*"

    SMS_Init = "at" & vbCr & "p5" & vbCr & "P5" & vbCr
    SMS_MakroStart &= ESC & "GP0,190;" & ESC & "GTMoment bitte ..." & Chr(4)
    SMS_MakroStart &= ESC & "GP160,190;" & ESC & "VM0,,,,10,,,,*" & SMS_Init & "*"

    Return SMS_MakroStart
  End Function ' CreateProjectStartSequence
#End Region

End Class ' clsDeviceSMSMC35
