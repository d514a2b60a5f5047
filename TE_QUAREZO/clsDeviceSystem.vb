Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports ZalleRex

Public Class clsDeviceSystem
  Inherits clsDeviceBaseDALRETROSystem
  <XmlIgnore()> _
  Public Const MaxColorBits As Integer = 3
  Private myUseIOPorts As GlobalKonstsVars.eJaNein
  Private myDisplayformat As eGALDEVIKDisplayformat

  ''' <summary>
  ''' The terminal itself: its commands are the internal ones (page change, user macro, variable),
  ''' its displays' source is the System one, and its variables are built here, as none of these is
  ''' stored with the project.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    ' The terminal's three serial ports (user port 1, output 2, in/output 3), as its commands address them.
    MaxSerialDevices = 3
    myBefehlsart = New clsBefehlsartIntern
    myDatenquelle = New clsQuelleSystem
    myKommandoliste.Add(New clsDALRETROSeitenwechsel)
    myKommandoliste.Add(New clsGALDEVIKMakro)
    myKommandoliste.Add(New clsGALDEVIKVariable)
    FillVariablenliste()
  End Sub

#Region "Public Properties"
  Public Property UseIOPorts() As GlobalKonstsVars.eJaNein
    Get
      Return myUseIOPorts
    End Get
    Set(ByVal Value As GlobalKonstsVars.eJaNein)
      myUseIOPorts = Value
    End Set
  End Property

  <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> _
  Public ReadOnly Property Displayformat() As eGALDEVIKDisplayformat
    Get
      Return myDisplayformat
    End Get
  End Property

#End Region 'Public Properties()
  
  ''' <summary>
  ''' The base sequence always comes first; the two IO port commands are appended only when
  ''' UseIOPorts is set.
  ''' </summary>
  Public Overrides Function CreateProjectStartSequence(ByRef Parameter As Object) As Object
    Dim Rueckgabe As String = CStr(MyBase.CreateProjectStartSequence(Parameter))

    If CBool(myUseIOPorts) Then
      Rueckgabe &= ESC & "!qe1;"
      Rueckgabe &= ESC & "!qm1;"
    End If

    Return Rueckgabe
  End Function ' CreateProjectStartSequence

  Public Overrides Function CreatePageEndSequence(ByRef Parameter As Object) As Object
    Dim Rueckgabe As String = CStr(MyBase.CreatePageEndSequence(Parameter))

    If CBool(myUseIOPorts) Then
      Rueckgabe &= ESC & "!qm2;"
    End If

    Return Rueckgabe
  End Function ' CreatePageEndSequence (sub)

  ''' <summary>
  ''' Forces the variable list to exactly 25 entries and then locks it against adding and removing.
  ''' </summary>
  Private Sub FillVariablenliste()
    ' New entries are always numbered from Var5, whatever the list already holds; starting from
    ' empty this gives Var5 to Var29.
    Dim VarNr As Integer = 5

    With myVariablenListe
      Do While .Count < (25) 'OK
        .Add(New clsTerminalElement("Var" & VarNr.ToString, VarNr.ToString))
        VarNr += 1
      Loop 'bis Einträge vorhanden
      Do While .Count > 25
        .RemoveAt(.Count - 1)
      Loop 'bis Einträge vorhanden
      .AllowAddRemove = False
    End With
  End Sub ' FillVariablenliste

  Public Enum eGALDEVIKDisplayformat
    hochformat
    querformat
  End Enum
End Class ' clsDeviceSystem
