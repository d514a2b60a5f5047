' Builds a command that drives one output port of a GALDEVIK device, either by writing a whole
' value or by applying a mask with one of three actions. The chosen Aktion decides whether Wert or
' Maske is listed as visible for editing through FillVisiblePropsListe, which both the constructor
' and the Aktion setter call. validate range-checks the fields, toXMLDoc renders a short
' description, and CreateBefehlGALDEVIK builds the device escape sequence from the same fields.
Imports BE_Attribute

<Serializable()> _
Public Class clsGALDEVIKPortsetzen
    Inherits ZalleRex.clsKommando

    Private myPort As Integer = 0
    Private myWert As Integer = 0
    Private myMaske As Integer = 0

    ''' <summary>
    ''' The numeric value of each action is sent to the device by CreateBefehlGALDEVIK (ein 1, wechseln
    ''' 2, aus 3). Reordering these changes the commands sent.
    ''' </summary>
    Public Enum eSetGALDEVIKPortAktion
        setzen
        ein
        wechseln
        aus
    End Enum
    Private myAktion As eSetGALDEVIKPortAktion = eSetGALDEVIKPortAktion.setzen
    Public Sub New()
        Me.FillVisiblePropsListe()
    End Sub

    ''' <summary>
    ''' erzeugt den Steuerbefehl
    ''' </summary>
    ''' <history>
    ''' 15.02.2010 created
    ''' </history>
    Public Overrides Function CreateBefehl() As String
        ' This command has no short form and always returns an empty string. The device string
        ' comes from CreateBefehlGALDEVIK.
        Return ""
    End Function

    ''' <summary>
    ''' erzeugt eine Liste von zur ausgewählten Aktion gehörigen Properties
    ''' </summary>
    ''' <history>
    ''' 15.02.2010 created
    ''' </history>
    Public Overrides Sub FillVisiblePropsListe()

        Dim aktVisibleProps As ArrayList = Me.myVisibleProps

        ' The list is cleared first so that it holds exactly one entry, Wert for setzen and Maske
        ' for the other actions; Port and Aktion are never added here.
        aktVisibleProps.Clear()
        Select Case Me.myAktion
            Case eSetGALDEVIKPortAktion.setzen
                aktVisibleProps.Add("Wert")
            Case Else
                aktVisibleProps.Add("Maske")
        End Select

        aktVisibleProps = Nothing
    End Sub

    <PropertyOrder("A0")> _
    Public Property Port() As Integer
        Get
            Return Me.myPort
        End Get
        Set(ByVal value As Integer)
            Me.myPort = value
        End Set
    End Property
    <PropertyOrder("A3"), _
    BE_Attribute.Contextdepending()> _
    Public Property Maske() As Integer
        Get
            Return Me.myMaske
        End Get
        Set(ByVal value As Integer)
            Me.myMaske = value
        End Set
    End Property
    <PropertyOrder("A2"), _
    BE_Attribute.Contextdepending()> _
    Public Property Wert() As Integer
        Get
            Return Me.myWert
        End Get
        Set(ByVal value As Integer)
            Me.myWert = value
        End Set
    End Property
    <PropertyOrder("A1"), _
     ComponentModel.RefreshProperties(ComponentModel.RefreshProperties.All)> _
    Public Property Aktion() As eSetGALDEVIKPortAktion
        Get
            Return Me.myAktion
        End Get
        Set(ByVal value As eSetGALDEVIKPortAktion)
            Me.myAktion = value
            ' Rebuilding the visible list here, together with RefreshProperties.All, makes the
            ' editor swap between Wert and Maske as soon as the action changes.
            Me.FillVisiblePropsListe()
        End Set
    End Property

    ''' <summary>
    ''' Validierung der Kommando-Daten
    ''' </summary>
    ''' <history>
    ''' 19.04.2010 Rückgabetyp von Boolean auf eValidateResult angepasst
    ''' </history>
    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Dim ret As GlobalKonstsVars.eValidateResult = eValidateResult.ok

        ' The checks are combined with Or, so each check's result is merged into the return value;
        ' Port must lie in 0..7, and Maske and Wert in 0..255.
        ret = ret Or Divers.CheckWert(Me.myPort, 0, 7, "Port", eValidateResult.Warnung, aktlog, Me, True)
        ret = ret Or Divers.CheckWert(Me.myMaske, 0, 255, "Maske", eValidateResult.Warnung, aktlog, Me, True)
        ret = ret Or Divers.CheckWert(Me.myWert, 0, 255, "Wert", eValidateResult.Warnung, aktlog, Me, True)

        Return ret
    End Function

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        ' A newly created element is not appended to XMLDoc; the caller gets it through the ByRef
        ' argument and the return value.
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        ' Only the port and the action name are shown; Wert and Maske do not appear.
        Knoten.InnerText = myBezeichnung & ": Port :" & Me.myPort.ToString & ", " & Me.myAktion.ToString
        Return Knoten
    End Function

    Public Overrides Function CreateBefehlGALDEVIK() As String
        Dim TextRet As String

        TextRet = vbEsc & "!p" & Me.myPort.ToString & ","

        ' Example: port 3, setzen, Wert 200 gives ESC "!p3,200;", while port 3, wechseln, Maske 15
        ' gives ESC "!p3,15,2;".
        Select Case Me.myAktion
            Case eSetGALDEVIKPortAktion.setzen
                TextRet &= Me.myWert.ToString & ";"
            Case Else
                TextRet &= Me.myMaske.ToString & "," & CInt(Me.myAktion).ToString & ";"
        End Select

        Return TextRet
    End Function

End Class
