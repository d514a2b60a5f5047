''' <summary>
''' Sends a command typed in by the user in decimal notation. The plain form only converts it. The
''' GALDEVIK form wraps it in an escape prefix chosen by the serial port of the parent's device,
''' with separators from CreateTrennzeichen on both sides.
''' </summary>
<Serializable()> Public Class clsLCNfreierBefehl : Inherits clsKommando


    Private mybefehl As String = ""

    Public Overrides Function CreateBefehl() As String
        Return Divers.ConvertFromDecimalview(mybefehl)
    End Function
    Public Overrides Function CreateBefehlGALDEVIK() As String
        Dim Befehl As String = ""
        Dim Trennzeichen As String

        Befehl = Divers.ConvertFromDecimalview(mybefehl)
        Trennzeichen = Divers.CreateTrennzeichen(Befehl)
        ' Parent must expose a device that is a clsDeviceSerial. Ports 1 to 3 get their own
        ' prefix. Any other port returns the converted command without prefix or separators.
        Select Case CType(Parent.device, clsDeviceSerial).ComSettings.Port

            Case 1
                Befehl = vbEsc & "!E" & Trennzeichen & Befehl & Trennzeichen
            Case 2
                Befehl = vbEsc & "2O" & Trennzeichen & Befehl & Trennzeichen
            Case 3
                Befehl = vbEsc & "3O" & Trennzeichen & Befehl & Trennzeichen
        End Select
        Return Befehl
    End Function

    Public Overrides Sub FillVisiblePropsListe()
    End Sub

    <System.ComponentModel.Editor(GetType(clsTextEditor), GetType(System.Drawing.Design.UITypeEditor))> Public Property Befehl() As String
        Get
            Befehl = mybefehl
        End Get
        Set(ByVal Value As String)
            mybefehl = Value
        End Set
    End Property
    Public Overrides Function validate(ByRef aktlog As clsLog) As eValidateResult
        ' An empty command logs a warning and returns Warnung. Otherwise the function returns the
        ' enum's default value of zero, because validate is never assigned on that path.
        If mybefehl.Length < 1 Then
            validate = eValidateResult.Warnung
            aktlog.log("kein Befehl erfasst", clsLog.eLogEintragsTyp.Warnung, Me)
        End If
    End Function
End Class
