' Makes a touch button that switches to another page by holding its own page change object, myStB,
' whose target page is the button's Zielseite. Validation, XML export, cloning and GALDEVIK macro
' export all pass through to that object. The page change's Parent must point back at the button,
' so the constructor and the InternalStb setter both set it. In macro export, the base class
' builds the button first, and the page-change command is then added to the button's short macro.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Xml.Serialization
Imports ZalleRex
Imports ZalleRex.GlobalKonstsVars
Imports ZalleRex.Divers
Imports ZalleRex.clsTerminalElement
Imports WELRONEX.MetaDraw

<Serializable(), System.Xml.Serialization.XmlInclude(GetType(clsSteuerbefehlDALRETRO))> _
<Editor(GetType(ZalleRex.clsNavButtonEditor), GetType(System.Drawing.Design.UITypeEditor))> _
Public Class clsDALRETRONavigationsbutton
    Inherits clsDALRETROTouchbutton
    Implements ZalleRex.Interfaces.iBENavigationsbutton


    ''' <summary>
    ''' Backs Zielseite and InternalStb. It is read again in toXMLDoc and toGALDEVIKMacro.
    ''' </summary>
    Protected Friend myStB As clsDALRETROSeitenwechsel


#Region "Konstruktor"
    Public Sub New()
        MyBase.New(GetType(clsDALRETRONavigationsbutton).FullName)
        myStB = New clsDALRETROSeitenwechsel
        ' The page change needs its owning button as Parent.
        myStB.Parent = Me
        FileEndungDefault = ".nav"
    End Sub

#End Region


    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Validate = eValidateResult.OK
        Validate = MyBase.validate(aktlog)
        ' Or merges the page change's result into the base result bitwise, so a result from either
        ' part is kept.
        Validate = Validate Or myStB.validate(aktlog)
    End Function


    '''<summary>Ausgabe des Navigationsbuttons als XML-Knoten</summary>
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, _
            ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        Dim aktName As String = Me.GetType.Name
        Dim tmpKnoten As System.Xml.XmlNode

        ' A caller may pass a node to fill. Because Knoten is ByRef, a new "Nav" element created
        ' here also reaches the caller's variable.
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Nav")
        End If
        'Bezeichnung
        tmpKnoten = XMLDoc.CreateElement("Bezeichnung")
        AddAttribute2XMLNode(tmpKnoten, "local", myLocalizer.localize(aktName & ".Bezeichnung", ""))
        tmpKnoten.InnerText = myBezeichnung
        Knoten.AppendChild(tmpKnoten)

        'Beschreibung
        tmpKnoten = XMLDoc.CreateElement("Beschreibung")
        AddAttribute2XMLNode(tmpKnoten, "local", myLocalizer.localize("Beschreibung", ""))
        tmpKnoten.InnerText = myBeschreibung
        Knoten.AppendChild(tmpKnoten)

        'Button Beschriftung
        tmpKnoten = XMLDoc.CreateElement("Beschriftung")
        AddAttribute2XMLNode(tmpKnoten, "local", myLocalizer.localize(aktName & ".Beschriftung", ""))
        tmpKnoten.InnerText = myBeschriftung
        Knoten.AppendChild(tmpKnoten)

        'Zielseite
        tmpKnoten = XMLDoc.CreateElement("Zielseite")
        AddAttribute2XMLNode(tmpKnoten, "local", myLocalizer.localize(aktName & ".Zielseite", ""))
        ' Zielseite is exported as the page change's target, not as a separate field.
        tmpKnoten.InnerText = myStB.Zielseite
        Knoten.AppendChild(tmpKnoten)

        Return Knoten
    End Function

    Public Overrides Function Clone() As Object
        Dim ret As clsDALRETRONavigationsbutton = CType(MyBase.Clone, clsDALRETRONavigationsbutton)
        With ret
            ' Gives the copy its own clone of the page change in place of the one it got from
            ' MyBase.Clone.
            .myStB = CType(myStB.Clone, clsDALRETROSeitenwechsel)

        End With
        Return ret
    End Function

    Public Overrides Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String
        'aufrufen, damit die KOnstruktstruktur erledigt wird (Font etc.)
        Dim MacroString As String = MyBase.toGALDEVIKMacro(ObjektID, Geraet)

        'eigenes Seitensprungmakro erzeugen
        If Me.Parent.bezeichnung <> myStB.Zielseite Then
            ' The jump is added only when the target differs from the parent page. The macro name
            ' joins both names, e.g. page "Start" and button "OK" give "Start_OK_Kurz", and the
            ' page-change command is appended to that macro's Data.
            Dim t As String = myParent.bezeichnung & "_" & myBezeichnung
            With CType(Geraet, clsQUAREZO).TerminalMakros(t & "_Kurz")
                .Data &= myStB.CreateBefehlGALDEVIK
            End With
        End If
        Return MacroString
    End Function


    '''<summary>Zielseite setzen oder aufheben</summary>
    Public Property Zielseite() As String Implements ZalleRex.Interfaces.iBENavigationsbutton.Zielseite
        Get
            Return myStB.Zielseite
        End Get
        Set(ByVal Value As String)
            myStB.Zielseite = Value
            ' Refreshes the visible property list after the target changes.
            FillVisiblePropsListe()
        End Set
    End Property

    '''<summary>aktuelle Seitenliste aus dem Parent übernehmen</summary>
    <System.ComponentModel.Browsable(False), XmlIgnore()> _
    Public ReadOnly Property Seitenliste() As ArrayList
        Get
            ' Returns Nothing while the button has no parent page.
            If Not myParent Is Nothing Then
                Return CType(myParent.Seitenliste, ArrayList)
            End If
            Return Nothing
        End Get
    End Property

    '''<summary>Interner Seitenwechsel</summary>
    '''<remarks>Dieser Wert wird nur für einen möglichen Export benötigt.
    ''' Er ist identisch mit dem Seitenwechsel als Kommando.</remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Property InternalStb() As clsDALRETROSeitenwechsel
        Get
            Return myStB
        End Get
        Set(ByVal value As clsDALRETROSeitenwechsel)
            myStB = value
            ' Reattaches an assigned page change to this button, as the constructor does.
            myStB.Parent = Me
        End Set
    End Property


End Class 'clsDALRETRONavigationsbutton
