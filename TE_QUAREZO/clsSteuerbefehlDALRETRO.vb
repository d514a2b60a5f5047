Imports System.Xml.Serialization
Imports ZalleRex

<Serializable(), _
 XmlInclude(GetType(clsGALDEVIKVariable)), _
 XmlInclude(GetType(clsGALDEVIKMakro)), _
 XmlInclude(GetType(clsBefehlsartIntern))> _
Public Class clsSteuerbefehlDALRETRO
  Inherits clsSteuerbefehl

  Public Sub New()
    MyBase.New(GetType(clsSteuerbefehlDALRETRO).FullName)
  End Sub

  ''' <summary>
  ''' Builds the device-level string for this command. If no device is found, the result is empty
  ''' and no message is shown.
  ''' </summary>
  Protected Overrides Function CreateHardwarebefehl() As String
    Dim Hardwarebefehl As String = ""
    Dim MySeite As clsSeite

    If myDevice Is Nothing Then
      FindMyDevice()
    End If
    If myDevice IsNot Nothing Then

      Dim strKommando As String = myKommando.CreateBefehlGALDEVIK()
      Dim strTrennzeichen As String = "Z" 'Trennzeichen (oder auch Werte-Trennzeichen)
      ' Dispatches on the exact type name, so a subclass of a known command type falls through to
      ' the unknown case and reports an error.
      Select Case myBefehlsart.GetType.Name
        Case GetType(clsBefehlsartLCN).Name
          ' ist als Workaround notwendig, weil das DALRETRO zur Kommunikation mit der LCN-Zentrale
          ' statt (einfachANSI) Unicode verwendet
          ' eindimensional, für jedes Zeichen ANSI (Wert - 256) -> Unicode (automatisch in Sendestring)
          strKommando = Divers.ConvertTo2ByteProtokoll(myBefehlsart.CreateBefehlRumpf & strKommando)

          ' Ports 1 to 3 select the output prefix. Any other port leaves only the separators
          ' around the command.
          Select Case CType(myDevice, clsDeviceSerial).ComSettings.Port
            Case 1 'DALRETRO User Port 
              Hardwarebefehl = ESC & "!E"
            Case 2 ' DALRETRO Ausgabe 2
              Hardwarebefehl = ESC & "2O"
            Case 3 ' DALRETRO Ein- / Ausgabe 3
              Hardwarebefehl = ESC & "3O"
          End Select
          Hardwarebefehl &= strTrennzeichen & strKommando & strTrennzeichen


        Case GetType(clsBefehlsartIR).Name
          ' sucht nach erstem unbenutztent Zeichen aus der Liste (zugleich Rückgabewert)
          strTrennzeichen = Divers.CreateTrennzeichen(strKommando)
          ' workaround: Das DALRETRO kann winrec nur schließen, wenn es aus dem Beginn-Trennzeichen
          ' direkt das entsprechende Ende-Trennzeichen macht
          Select Case CType(myDevice, clsDeviceSerial).ComSettings.Port
            Case 1 'DALRETRO User Port 
              Hardwarebefehl = ESC & "!E"
            Case 2 ' DALRETRO Ausgabe 2
              Hardwarebefehl = ESC & "2O"
            Case 3 ' DALRETRO Ein- / Ausgabe 3
              Hardwarebefehl = ESC & "3O"
          End Select
          Hardwarebefehl &= strTrennzeichen & strKommando & strTrennzeichen
        Case GetType(clsBefehlsartSeriell).Name
          Hardwarebefehl = strKommando
        Case GetType(clsBefehlsartSMS).Name
          ' Terminal IDs for SMS are offset by 10000. SMS slots start at 900 plus the page's
          ' current count, so the third SMS control on a page gets slot 902.
          Dim TermNummer As Integer = 10000 + CType(GetToplevelParent(""), clsQUAREZO).TerminalStrings.Add(strKommando).TerminalID
          MySeite = CType(GetToplevelParent("clsSeite"), clsSeite)
          Dim SMSNummer As Integer = 900 + MySeite.SMSControls.Count
          Dim SMSTermstring As String = ESC & "<ESC>VO3;" & ESC & "VM1," & TermNummer & ",10," & TermNummer & ","
          SMSTermstring &= "30,"
          SMSTermstring &= "-1,"
          SMSTermstring &= SMSNummer.ToString & ","
          SMSTermstring &= "0,"
          SMSTermstring &= "**"
					' The full slot string is stored on the page; the command itself only refers
					' to the slot by number.
					MySeite.SMSControls.Add(SMSTermstring)
          Hardwarebefehl = ESC & "V!" & SMSNummer.ToString & ",5;" & ESC & "V!" & SMSNummer.ToString & ",0;"

        Case GetType(clsBefehlsartIntern).Name
          Hardwarebefehl = strKommando
        Case GetType(clsBefehlsartExtron).Name
          Hardwarebefehl = strKommando 'swrx(-ON)
        Case GetType(clsBefehlsartMonitorNational).Name
          Hardwarebefehl = strKommando
        ' Reached for any command type not listed above; an error is shown and an empty string is
        ' returned.
        Case Else
          GlobalKonstsVars.Info.ShowInfo(myBefehlsart.GetType.Name, "Befehlsart unbekannt in clsSteuerbefehl.CreateHardwarebefehl", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Fehler)
      End Select
    End If
    Return Hardwarebefehl
  End Function ' CreateHardwarebefehl
End Class ' clsSteuerbefehlDALRETRO
