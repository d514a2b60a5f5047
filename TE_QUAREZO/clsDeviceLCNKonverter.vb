Imports System.Xml.Serialization
Imports ZalleRex

Public Class clsDeviceLCNKonverter
  Inherits clsDeviceBaseLCNKonverter

#Region "Funktionen, um Device in device.Items zu handhaben"

	Public Overrides Function CreatePageStartSequence(ByRef Parameter As Object) As Object
    Dim Rueckgabe As String = ""
    ' Obacht: wenn der String empty ist sendet das dalretro dennoch, und zwar ein <ESC>a - 
    ' verschickt man nun dreimal einen empty-string (mehr als 100 ms Abstand), so schaltet das 3070-Infodisplay das Licht an
    Select Case myComSettings.Port
      Case 1
        Rueckgabe = ESC & "!Ea" & KopplerInitString & "a"
      Case 2
        Rueckgabe = ESC & "2Oa" & KopplerInitString & "a"
      Case 3
	End Select
    Return Rueckgabe
  End Function ' CreatePageStartSequence

  ''' <summary>
  ''' Uses the same port prefixes as the page start, but with a fixed init instead of the coupler
  ''' init string.
  ''' </summary>
  Public Overrides Function CreateProjectStartSequence(ByRef Parameter As Object) As Object
    Dim Rueckgabe As String = ""
    Select Case myComSettings.Port
      Case 1
        Rueckgabe = ESC & "!EaUCa"
      Case 2
        Rueckgabe = ESC & "2OaUCa"
      Case 3
    End Select
    Return Rueckgabe
  End Function ' CreateProjectStartSequence
#End Region
End Class ' clsDeviceLCNKonverter
