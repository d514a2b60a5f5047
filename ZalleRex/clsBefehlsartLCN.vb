' Models an LCN command addressed either to a module or to a group within a segment. The LCNZiel
' choice steers the other members: it decides which of Modul or Gruppe FillVisiblePropsListe
' lists, which number ToString and toXMLDoc print, which range validate checks and which lead
' character CreateBefehlRumpf sends. Numbers stay as set until CreateBefehlRumpf caps them, so
' calling it rewrites the stored fields.
Imports System.ComponentModel
Imports BE_Attribute

''' <summary>
''' wird u.a. vom LCN-Adapter verwendet
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class clsBefehlsartLCN
    Inherits clsBefehlsartSeriell

    ''' <summary>
    ''' Defaults equal the lower bounds declared below, and the Modul target means the constructor
    ''' lists only Modul.
    ''' </summary>
    Private myModul As Integer = 5
    Private myGruppe As Integer = 3
    Private mySegment As Integer = 0
    Private myLCNZiel As eBefehlsartLCNZiel = eBefehlsartLCNZiel.Modul

    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eBefehlsartLCNZiel
        Modul = 0
        Gruppe = 1
    End Enum

    ''' <summary>
    ''' The maxima cap the values in CreateBefehlRumpf; together with the minima they form the
    ''' ranges that validate checks.
    ''' </summary>
    Private Const maxModul As Integer = 254
    Private Const maxSegment As Integer = 250
    Private Const minModul As Integer = 5
    Private Const minSegment As Integer = 0


    Private Const maxGruppe As Integer = 254
    Private Const minGruppe As Integer = 3

    Sub New()
        MyBase.New()
        FillVisiblePropsListe()
        Me.devicetyp = clsDevicelist.eDevicetype.LCNKonverter
    End Sub

    ''' <summary>
    ''' Overridden only to hide the inherited port from the property grid; it uses the same
    ''' myComPort.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Overrides Property ComPort() As Integer
        Get
            Return myComPort
        End Get
        Set(ByVal value As Integer)
            myComPort = value
        End Set
    End Property

    ''' <summary>
    ''' RefreshProperties.All makes the grid reload after the visible list is rebuilt, so Modul and
    ''' Gruppe swap at once.
    ''' </summary>
    <PropertyOrder("A"), Category("LCN-Modul"), RefreshProperties(ComponentModel.RefreshProperties.All)> _
    Overridable Property LCNZiel() As eBefehlsartLCNZiel
        Get
            Return myLCNZiel
        End Get
        Set(ByVal value As eBefehlsartLCNZiel)
            myLCNZiel = value
            FillVisiblePropsListe()
        End Set
    End Property

    <PropertyOrder("AA"), Category("LCN-Modul"), ContextDependingAttribute(), RefreshProperties(ComponentModel.RefreshProperties.All)> _
    Overridable Property Modul() As Integer
        Get
            Return myModul
        End Get
        Set(ByVal value As Integer)
            'Modul kann gleichzeitig für die gruppe verwendet werden wenn >1000
            If value > 1000 Then
                ' Example: 1007 sets group 7, switches the target to Gruppe through the property
                ' (which rebuilds the visible list) and also stores 7 as module; 1000 or less
                ' changes only the module.
                Me.myGruppe = value - 1000
                Me.LCNZiel = eBefehlsartLCNZiel.Gruppe
                myModul = value - 1000
            Else
                myModul = value
            End If
        End Set
    End Property

    <PropertyOrder("AC"), ContextDependingAttribute(), System.ComponentModel.Description("verwendete Gruppe"), Category("LCN-Modul")> _
    Property Gruppe() As Integer
        Get
            Return myGruppe
        End Get
        Set(ByVal value As Integer)
            myGruppe = value
        End Set
    End Property

    <PropertyOrder("AD"), System.ComponentModel.Description("verwendetes Segment"), Category("LCN-Modul")> _
    Overridable Property Segment() As Integer
        Get
            Return mySegment
        End Get
        Set(ByVal value As Integer)
            mySegment = value
        End Set
    End Property

    ''' <summary>
    ''' S, M and G are literals in these custom formats and 000 pads to three digits, so segment 0
    ''' with module 5 gives "LCN (S000M005)".
    ''' </summary>
    Overrides Function ToString() As String
        Dim result As String = ""
        If SimpleToString = True Then
            Return "LCN"
        End If
        Select Case myLCNZiel
            Case eBefehlsartLCNZiel.Modul
                result = mySegment.ToString("S#000") & myModul.ToString("M#000")
            Case eBefehlsartLCNZiel.Gruppe
                result = mySegment.ToString("S#000") & myGruppe.ToString("G#000")
        End Select
        Return "LCN (" & result & ")"
    End Function

    Overrides Function CreateBefehlRumpf() As String
        Dim Sendstring As String = ""

        'check, ob der angewählte Modul noch passt (im Sprach/Musiksytem konnten bis 40 Komponenten angesteuert werden, LCN können 120 (253) angeseuert werden
        If myModul > maxModul Then myModul = maxModul
        If myGruppe > maxGruppe Then myGruppe = maxGruppe

        'check, obs passt, ansonsten 250 (seg übersteigt bereits beim toxml)
        If mySegment > maxSegment Then mySegment = maxSegment

        ' Sends three characters: a lead code for the target, then segment and address as
        ' character codes, e.g. module 12 in segment 0 gives 13, 0, 12; the group target leads
        ' with 29 instead.
        Select Case myLCNZiel
            Case eBefehlsartLCNZiel.Modul
                Sendstring = vbCr
                Sendstring += Chr(mySegment) & Chr(myModul)
            Case eBefehlsartLCNZiel.Gruppe
                Sendstring = Chr(29)
                Sendstring += Chr(mySegment) & Chr(myGruppe)
        End Select
        Return Sendstring

    End Function

    Overrides Sub FillVisiblePropsListe()
        With Me.myVisibleProps
            .Clear()
            Select Case myLCNZiel
                Case eBefehlsartLCNZiel.Gruppe
                    .Add("Gruppe")
                Case eBefehlsartLCNZiel.Modul
                    .Add("Modul")
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Flags are merged with Or. An out-of-range group is only a warning, a module an error, and
    ''' modules of 0 or less skip the check; Segment is checked in every case.
    ''' </summary>
    Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Dim result As eValidateResult
        Select Case myLCNZiel
            Case eBefehlsartLCNZiel.Gruppe
                result = result Or CheckWert(myGruppe, minGruppe, maxGruppe, "Gruppe", eValidateResult.Warnung, aktlog, Me, True)
            Case eBefehlsartLCNZiel.Modul
                If myModul > 0 Then
                    result = result Or CheckWert(myModul, minModul, maxModul, "Modul", eValidateResult.Fehler, aktlog, Me, True)
                End If
        End Select
        result = result Or CheckWert(mySegment, minSegment, maxSegment, "Segment", eValidateResult.Warnung, aktlog, Me, True)
        Return result
    End Function

    ''' <summary>
    ''' Same text as ToString's bracketed part, without capping; since Knoten is ByRef, a node
    ''' created here also reaches the caller's variable.
    ''' </summary>
    Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Befehlsart")
        End If
        Dim Wert As String = ""
        Select Case myLCNZiel
            Case eBefehlsartLCNZiel.Modul
                Wert = mySegment.ToString("S#000") & myModul.ToString("M#000")
            Case eBefehlsartLCNZiel.Gruppe
                Wert = mySegment.ToString("S#000") & myGruppe.ToString("G#000")
        End Select
        Knoten.InnerText = Wert
        Return Knoten
    End Function

    Overrides Function Clone() As Object
        Dim Zielobjekt As New clsBefehlsartLCN
        Zielobjekt = MyBase.MemberwiseClone
        Zielobjekt.VisibleProps = CType(myVisibleProps.Clone, ArrayList)
        Return MyBase.Clone
    End Function

End Class
