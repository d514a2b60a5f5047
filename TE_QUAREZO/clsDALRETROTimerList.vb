' Writes the timers of this list out for a device and can clone the list. For each timer,
' SaveTimersettings builds a terminal string from the timer's name and targets and adds it to the
' device's TerminalStrings under the timer's address. It then writes a six-byte .tmr file holding
' state, weekday mask, switch time and macro address. Files go to a Timer subfolder of the output
' path, optionally split into numbered group folders. Nothing is written when keepSettings is Ja.
Option Explicit On

Imports ZalleRex
Imports System.Xml.Serialization

''' <summary>
''' XmlInclude registers the derived timer and command types so that XmlSerializer can read and
''' write list items of those types.
''' </summary>
<XmlInclude(GetType(clsDALRETROTimer)), XmlInclude(GetType(clsSteuerbefehlDALRETRO))> Public Class clsDALRETROTimerList
    Inherits clsDALRETROBaseTimerList


#Region "sonstige Methoden"

    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' The constructor that takes a parent also caps the list at 32 timers through maxTimer; the
    ''' parameterless constructor, which Clone uses, does not set it.
    ''' </summary>
    Public Sub New(ByVal aktParent As Object)
        MyBase.new()

        Me.Parent = aktParent
        maxTimer = 32
    End Sub

    Public Overrides Sub SaveTimersettings(ByVal Ausgabepfad As String, ByVal Geraet As Object, ByVal keepSettings As ZalleRex.GlobalKonstsVars.eJaNein)
        Dim GALDEVIKBinaerstring As String
        Dim galdevikBefehl As String

        If keepSettings = ZalleRex.GlobalKonstsVars.eJaNein.Ja Then
            Exit Sub
        End If

        Dim schaltzeit As Long

        Dim Wochentage As Byte
        Dim schaltdatei As String
        Dim GALDEVIKTerminaltring As String = ""


        ' Basispfad keeps this Timer folder so that each loop pass starts again from it before a
        ' group folder is added.
        Ausgabepfad &= "\" & "Timer"

        Dim aktzaehler As Integer

        Dim aktTimer As clsDALRETROTimer

        Dim OutStream As System.IO.BinaryWriter

        Dim aktTerminalString As ZalleRex.clsTerminalElement


        Dim Basispfad As String = Ausgabepfad

        For akttimercounter As Integer = 0 To Me.Count - 1
            aktTimer = Me.Item(akttimercounter)
            Dim Timeradresse As Integer
            With aktTimer
                aktzaehler = akttimercounter + 1

                Ausgabepfad = Basispfad
                ' For example, the 150th timer has aktzaehler 150 and Int(1.5) is 1, giving folder
                ' T001; timers 1 to 99 go to T000.
                If CType(Geraet, clsQUAREZO).CreateOptions.UseGroupedDirs Then Ausgabepfad &= "\" & "T" & Format(Int(aktzaehler / 100), "000")

                'Timernummer festlegen
                Timeradresse = CInt(aktzaehler + Geraet.STARTTIMERTRINGS)
                ' Timeradresse is the 1-based counter shifted by the device's STARTTIMERTRINGS; it
                ' keys the terminal string and is the macro number in the file. The string is
                ' reset so that a timer without targets registers an empty string.
                GALDEVIKTerminaltring = ""

                If .Ziele.Count > 0 Then
                    ' Only the first target's command type chooses the format, and every target of
                    ' the timer is then encoded that way.
                    Select Case .Ziele.Item(0).befehlsart.GetType.Name
                        Case GetType(ZalleRex.clsBefehlsartLCN).Name
                            ' In the LCN format each command body is converted on its own with
                            ' ConvertTo2ByteProtokoll and appended inline after the "Z" header.
                            GALDEVIKTerminaltring = ChrW(1) & "Z" & aktTimer.Bezeichnung & vbCr
                            Dim aktGALDEVIKSteuerbefehl As clsSteuerbefehlDALRETRO
                            galdevikBefehl = ""
                            For Each aktGALDEVIKSteuerbefehl In .Ziele
                                galdevikBefehl = ZalleRex.Divers.ConvertTo2ByteProtokoll(aktGALDEVIKSteuerbefehl.Befehlsart.CreateBefehlRumpf & aktGALDEVIKSteuerbefehl.Kommando.CreateBefehlGALDEVIK)
                                GALDEVIKTerminaltring &= galdevikBefehl
                            Next
                        Case Else
                            ' Otherwise the raw command bodies are concatenated unconverted and
                            ' stored as a terminal macro named after the address. Whatever
                            ' TerminalMakros.Add returns is appended after the "z" header.
                            GALDEVIKTerminaltring = ChrW(1) & "z" & aktTimer.Bezeichnung & vbCr
                            Dim aktGALDEVIKSteuerbefehl As clsSteuerbefehlDALRETRO
                            GALDEVIKBinaerstring = ""
                            For Each aktGALDEVIKSteuerbefehl In .Ziele
                                GALDEVIKBinaerstring &=
                                aktGALDEVIKSteuerbefehl.Befehlsart.CreateBefehlRumpf &
                                aktGALDEVIKSteuerbefehl.Kommando.CreateBefehlGALDEVIK
                            Next

                            Dim aktTM As New clsTerminalElement("Timermakro in S" & Timeradresse, GALDEVIKBinaerstring)
                            GALDEVIKTerminaltring &= CType(Geraet, clsQUAREZO).TerminalMakros.Add(aktTM)
                    End Select
                End If

                aktTerminalString = New ZalleRex.clsTerminalElement(Timeradresse, GALDEVIKTerminaltring)
                CType(Geraet, clsDALRETROGeraet).TerminalStrings.Add(aktTerminalString)

                schaltdatei = Ausgabepfad & "\" & "T" & Format(aktzaehler, "000") & ".tmr"

                ' Minutes since midnight, e.g. 13:45 gives 825; Schaltzeit must be convertible by
                ' CDate.
                schaltzeit = 60 * CDate(.Schaltzeit).Hour + CDate(.Schaltzeit).Minute

                ' Bit n-1 is set when character n of Wochentage is not "_", e.g. "XX_____" gives
                ' 1+2 = 3. Positions past the end of a shorter string return "" and so also set
                ' their bit.
                Wochentage = 0
                For aktTag As Integer = 1 To 7
                    If Mid(.Wochentage, aktTag, 1) <> "_" Then
                        Wochentage = CByte(Wochentage + 2 ^ (aktTag - 1))
                    End If
                Next aktTag
            End With

            If Not System.IO.Directory.Exists(Ausgabepfad) Then
                System.IO.Directory.CreateDirectory(Ausgabepfad)
            End If
            OutStream = New System.IO.BinaryWriter(New System.IO.FileStream(schaltdatei, System.IO.FileMode.OpenOrCreate))
            With OutStream
                .Write(CByte(0))                        'Timerzustand = nicht aktiv
                .Write(Wochentage)                      'Wochentage, an denen der Timer ausgelöst werden soll
                ' Values are stored low byte first: 825 gives 57 then 3, and Timeradresse is split
                ' the same way.
                .Write(CByte(schaltzeit Mod 256))       'Schaltzeit Low Byte
                .Write(CByte(schaltzeit \ 256))         'Schaltzeit High Byte
                .Write(CByte(Timeradresse Mod 256))     'Sende-Makro-Nummer Low Byte
                .Write(CByte(Timeradresse \ 256))       'Sende-Makro Nummer High Byte

                .Flush()
                .Close()
            End With
        Next akttimercounter
    End Sub

  
#End Region

#Region "ICloneable"
    ''' <summary>
    ''' The clone shares Parent but holds cloned timers, so edits to its timers leave the original's
    ''' untouched; every item must be a clsDALRETROTimer for the For Each cast.
    ''' </summary>
    Public Overrides Function Clone() As Object

        Dim aktClone As New clsDALRETROTimerList


        With aktClone
            .Parent = Me.Parent
            Dim aktObjekt As ZalleRex.clsDALRETROTimer
            For Each aktObjekt In Me
                .Add(aktObjekt.Clone)
            Next
        End With

        Return aktClone
    End Function
#End Region


End Class
