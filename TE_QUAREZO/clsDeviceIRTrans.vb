' Writes the device's IR commands to IRtrans.ini in the given folder, one line per command. Each
' line pairs the command's receive code with the result of adding a terminal macro, built from
' that command's collected strings, to the passed device's macro list.
Imports System.Xml.Serialization
Imports ZalleRex

Public Class clsDeviceIRTrans
  Inherits clsDeviceBaseIrTrans

  Public Sub SaveIRBefehle(ByVal Ausgabepfad As String, ByVal Geraet As Object)
    Dim Terminalmakro As clsTerminalElement
    Dim Datei As String = Ausgabepfad & "\" & "IRtrans.ini"
    Dim Terminalstring As String = ""
    Dim RecCounter As Integer = 0

    ' Overwrites any existing file and writes ASCII text.
    Dim Writer As IO.StreamWriter = New IO.StreamWriter(Datei, False, New System.Text.ASCIIEncoding())
    With Writer
      For Each myIR As clsIRBefehl In myIRBefehle
        RecCounter += 1
        .Write("R:")
        .Write(myIR.IRKommando.IRCodeReceive)
        .Write(",")
        myIR.Parent = Me
        Terminalstring = myIR.Kommandos.CollectBefehleGALDEVIK()
        Terminalmakro = New clsTerminalElement("IRBefehl_" & RecCounter.ToString, Terminalstring)
        ' Geraet is late-bound, so it must expose Terminalmakros with an add method; add's result,
        ' as text, ends the line, giving R:code,result.
        .WriteLine(Geraet.Terminalmakros.add(Terminalmakro).ToString)
      Next
      .Flush()
      .Close()
    End With
    Writer = Nothing
  End Sub ' SaveIRBefehle
End Class ' clsDeviceIRTrans
