' Describes sending an SMS to a number, in two output forms. CreateBefehlGALDEVIK builds a modem
' script of AT commands and other lines, each ended by CR. CreateBefehl builds a compact
' "number:text" string and bumps the device's flag counter as a side effect. validate checks the
' number and text, and also enforces the 50-character text limit by shortening the stored text.
Imports System.Xml
Imports System.ComponentModel
Imports System.Drawing.Design

<Serializable()> Public Class clsGTMsendSMS
    Inherits clsKommando

#Region "Variable"
    Private mySMSNr As String = ""
    Private mySMSText As String = ""
#End Region


#Region "Methoden"
    Public Overrides Function CreateBefehlGALDEVIK() As String
        Dim ueberwachung As String = ""
        Dim bearbeitung As String = ""
        ' The script announces the number, then sends at+cmgs. The address type is 145 when the
        ' number starts with "+" and 129 otherwise. Only the second case adds a "P1" line. Chr(26)
        ' (Ctrl-Z) ends the message text for AT+CMGS.
        Dim at As String = "at" & ControlChars.Cr & "p2" & ControlChars.Cr & "tSMS to " & mySMSNr & "..." & ControlChars.Cr
        at = at & "at+cmgs=" & mySMSNr
        If Left(mySMSNr, 1) = "+" Then
            at = at & ",145" & ControlChars.Cr
        Else
            at = at & ",129" & ControlChars.Cr
            at = at & "P1" & ControlChars.Cr
        End If

        bearbeitung = at & mySMSText & Chr(26) & ControlChars.Cr
        bearbeitung = bearbeitung & "p15" & ControlChars.Cr
        Return bearbeitung
    End Function

    Public Overrides Function CreateBefehl() As String
        Dim ret As String

        Dim tmpDevice As clsGeraet = CType(GetToplevelParent(""), clsGeraet)
        ' Each call increments Geraeteflags on the top-level device, so building the command more
        ' than once raises it more than once.
        tmpDevice.Geraeteflags = 1 + tmpDevice.Geraeteflags
        ret = ""
        If Left(mySMSNr, 1) = "+" Then
            ' Replace changes every "+" to "00". For example, "+49123" with text "Hi" gives
            ' "0049123:Hi".
            ret = mySMSNr.Replace("+", "00")
        Else
            ret = mySMSNr
        End If

        ret = ret & ":" & mySMSText
        Return ret

    End Function
    Public Overrides Sub FillVisiblePropsListe()
        myVisibleProps.Clear()
    End Sub

#End Region

#Region "Eigenschaften"
    Public Property SMSNr() As String
        Get
            Return mySMSNr
        End Get
        Set(ByVal Value As String)
            mySMSNr = Value
        End Set
    End Property


    <Editor(GetType(clsTextEditor), GetType(UITypeEditor))> _
    Public Property SMSText() As String
        Get
            Return mySMSText
        End Get
        Set(ByVal Value As String)
            mySMSText = Value
        End Set
    End Property

    ''' <summary>
    ''' Counted with Len, which returns 0 when the text is Nothing.
    ''' </summary>
    Public ReadOnly Property Textlaenge() As Integer
        Get
            Return Len(mySMSText)

        End Get
    End Property
#End Region

#Region "überladene Methoden"

    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Dim ValidRes As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok

        If mySMSNr = "" Then
            aktlog.log("M_1052", clsLog.eLogEintragsTyp.Warnung, Me)
            ' A missing number sets the result directly. Later checks Or their warnings into it.
            ValidRes = GlobalKonstsVars.eValidateResult.Warnung
        End If

        If mySMSText = "" Then
            aktlog.log("M_1053", clsLog.eLogEintragsTyp.Warnung, Me)
            ValidRes = ValidRes Or GlobalKonstsVars.eValidateResult.Warnung
        End If

        ' Text longer than 50 characters is cut to its first 50 in the object itself, and a
        ' warning is logged.
        If mySMSText.Length > 50 Then
            aktlog.log("Text ist auf 50 Zeichen begrenzt !", clsLog.eLogEintragsTyp.Warnung, Me)
            mySMSText = mySMSText.Substring(0, 50)
            ValidRes = ValidRes Or GlobalKonstsVars.eValidateResult.Warnung
        End If

        Return ValidRes
    End Function

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode

        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If

        Knoten.InnerText = mySMSNr & " / " & mySMSText
        Return Knoten
    End Function
#End Region
End Class
