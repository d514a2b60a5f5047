''' <summary>
''' Produces the fixed byte sequence for one status query, chosen by the Quelle enumeration. Only
''' the ReglerIst source takes a parameter: FillVisiblePropsListe then shows Regler, and
''' CreateBefehl puts it into the last byte. The Quelle setter rebuilds the visible list so the
''' editor follows the current source. validate checks Regler against 1 to 2 whatever the source is.
''' </summary>
<Serializable()> Public Class clsLCNStatusabfrage
    Inherits clsKommando

    ''' <summary>
    ''' New on the enum yields its zero value, so the starting source is whichever eSTAQuelle member
    ''' has value 0.
    ''' </summary>
    Private myQuelle As New clsQuelleLCN.eSTAQuelle
    Private myRegler As Integer = 1


    Public Sub New()
        MyBase.New()
        Me.FillVisiblePropsListe()
    End Sub
    Public Overrides Function CreateBefehl() As String
        Dim s As String = ""
        Select Case myQuelle
            Case clsQuelleLCN.eSTAQuelle.A1
                '#!: h\xff\x03 (abfrage an Adresse h ff statusreport killmatrix codes) 
                s &= "h" & Chr(255) & Chr(3)
            Case clsQuelleLCN.eSTAQuelle.A2
                s &= "h" & Chr(255) & Chr(&HC) '#!: h\xff\xc (abfrage an Adresse h ff statusreport killmatrix additional info) 
            Case clsQuelleLCN.eSTAQuelle.A5
                s &= "h" & Chr(255) & "@" '!: h\xff@ (abfrage an Adresse h ff Software Versionen)

            Case clsQuelleLCN.eSTAQuelle.A4
                s &= "h" & Chr(255) & Chr(&H10) 'h\xff\x10


            Case clsQuelleLCN.eSTAQuelle.A3
                ' A3 and ReglerIst share the first two bytes (&H28 is 40, then 8) and differ only
                ' in the third.
                s &= Chr(&H28) & Chr(&H8) & Chr(&H1)

            Case clsQuelleLCN.eSTAQuelle.ReglerIst
                ' The third byte is twice the controller number: Regler 1 sends 2 and Regler 2
                ' sends 4. validate only warns, so other numbers are encoded the same way, e.g. 3
                ' gives 6.
                s &= Chr(40) & Chr(8) & Chr(2 * myRegler)

            Case Else
                ' After the message an unknown source returns an empty string.
                Info.ShowInfo("undefined Statusquelle in clsLCNStatusabfrage.CreateBefehl") '#!#InfoMldgsanzeige
        End Select
        Return s
    End Function
    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            Select Case myQuelle
                ' Every source except ReglerIst has no editable parameter, so those cases leave
                ' the list empty.
                Case clsQuelleLCN.eSTAQuelle.A3
                Case clsQuelleLCN.eSTAQuelle.A1, clsQuelleLCN.eSTAQuelle.A2
                Case clsQuelleLCN.eSTAQuelle.A4, clsQuelleLCN.eSTAQuelle.A5
                Case clsQuelleLCN.eSTAQuelle.ReglerIst
                    .Add("Regler")

            End Select
        End With
    End Sub
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then Knoten = XMLDoc.CreateElement("Kommando")
        ' The node text records only the label and the source; Regler is not written.
        Knoten.InnerText = myBezeichnung & ": " & myQuelle.ToString
        Return Knoten

    End Function

    Public Overrides Function validate(ByRef aktlog As clsLog) As eValidateResult
        validate = Divers.CheckWert(myRegler, 1, 2, "Regler", eValidateResult.Warnung, aktlog, Me, True)
    End Function

    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Property Quelle() As clsQuelleLCN.eSTAQuelle
        Get
            Return Me.myQuelle
        End Get
        Set(ByVal Value As clsQuelleLCN.eSTAQuelle)
            Me.myQuelle = Value
            Me.FillVisiblePropsListe()
        End Set
    End Property
    <ComponentModel.Category("Quelle"), ComponentModel.Description("verwendeter Regler"), BE_Attribute.PropertyOrder("AD")> <BE_Attribute.Contextdepending()> Public Property Regler() As Integer
        Get
            Return Me.myRegler
        End Get
        Set(ByVal Value As Integer)
            Me.myRegler = Value
        End Set
    End Property
End Class
