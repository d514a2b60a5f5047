' Touch button that shows one timer. It keeps the names of the timers to display, writes its
' settings into an XML description, checks them, and fills a terminal macro for the device.
' validate and toGALDEVIKMacro read only the first name and look it up in the device's timer list.
' toGALDEVIKMacro expects a terminal macro named after the parent page and this button to be found
' in TerminalMakros.
Option Explicit On

Imports System.Xml
Imports ZalleRex.Interfaces
Imports ZalleRex


<Serializable()> Public Class clsDALRETROTimerbutton
    Inherits clsDALRETROTouchbutton
    Implements iBETimerbutton


#Region "Attribute"
    ''' <summary>
    ''' Holds timer names as strings. validate requires exactly one entry, and only the first entry
    ''' is used by validate and toGALDEVIKMacro.
    ''' </summary>
    Protected Friend myanzuzeigendeTimer As New ArrayList
#End Region

    ''' <summary>
    ''' The base receives the full type name; the button sits on the Steuerung level and defaults to
    ''' the .tmr extension.
    ''' </summary>
    Public Sub New()
        MyBase.New(GetType(clsDALRETROTimerbutton).FullName)
        myEbene = clsTEObjekt.eEbenen.Steuerung
        FileEndungDefault = ".tmr"
    End Sub

    ''' <summary>
    ''' Copying of myanzuzeigendeTimer depends entirely on the base Clone.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return MyBase.Clone
    End Function

    ''' <summary>
    ''' A "Nav" root is created when Knoten is Nothing and also handed back through the ByRef
    ''' parameter; each child gets a localized "local" attribute as its label.
    ''' </summary>
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As XmlNode) As XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Nav")
        End If

        Dim ChildNode As XmlNode = XMLDoc.CreateElement("Bezeichnung")
        Divers.AddAttribute2XMLNode(ChildNode, "local", myLocalizer.localize(Me.GetType.Namespace & ".Bezeichnung", ""))
        ChildNode.InnerText = Me.myBezeichnung
        Knoten.AppendChild(ChildNode)

        ChildNode = XMLDoc.CreateElement("Beschreibung")
        Divers.AddAttribute2XMLNode(ChildNode, "local", myLocalizer.localize("Beschreibung", ""))
        ChildNode.InnerText = Me.myBeschreibung
        Knoten.AppendChild(ChildNode)

        ChildNode = XMLDoc.CreateElement("Beschriftung")
        Divers.AddAttribute2XMLNode(ChildNode, "local", myLocalizer.localize(Me.GetType.Namespace & ".Beschriftung", ""))
        ChildNode.InnerText = Me.myBeschriftung
        Knoten.AppendChild(ChildNode)

        ' Every name is followed by a comma, e.g. ["A","B"] gives "A,B,", and an empty list leaves
        ' the element empty.
        ChildNode = XMLDoc.CreateElement("Zielseite")
        Divers.AddAttribute2XMLNode(ChildNode, "local", myLocalizer.localize(Me.GetType.Namespace & ".Zielseite", ""))
        For Each anzuzeigenderTimer As String In myanzuzeigendeTimer
            ChildNode.InnerText &= anzuzeigenderTimer & ","
        Next
        Knoten.AppendChild(ChildNode)

        Return Knoten
    End Function

    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        ' The base result replaces this OK start value, and later checks Or their error flag onto
        ' it, so errors from the base and from here accumulate.
        Dim aktvalidate As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.OK

        aktvalidate = MyBase.validate(aktlog)

        'Check anzuzeigender Timer
        If myanzuzeigendeTimer.Count <> 1 Then
            ' Exactly one name is required; an empty list or several names both log M_1071.
            myLog.log("M_1071", clsLog.eLogEintragsTyp.Fehler, Me)
            aktvalidate = aktvalidate Or GlobalKonstsVars.eValidateResult.Fehler
        End If

        If myanzuzeigendeTimer.Count > 0 Then
            ' The first name is looked up in the Timer list of the top-level device; if no timer
            ' matches, an error is logged.
            Dim aktGALDEVIK As clsQUAREZO = DirectCast(Me.GetToplevelParent(""), clsQUAREZO)
            Dim aktTimer As clsDALRETROTimer
            aktTimer = aktGALDEVIK.Timer.Find(CStr(myanzuzeigendeTimer.Item(0)))

            If aktTimer Is Nothing Then myLog.log("Timer not found", clsLog.eLogEintragsTyp.Fehler, Me) : aktvalidate = aktvalidate Or GlobalKonstsVars.eValidateResult.Fehler
        End If

        ' The parent's parent must own at least one timer, so a device without timers can also log
        ' M_1048 next to the not-found error.
        If myParent.parent.timer.count = 0 Then
            myLog.log("M_1048", clsLog.eLogEintragsTyp.Fehler, Me)
            aktvalidate = aktvalidate Or GlobalKonstsVars.eValidateResult.Fehler
        End If
        Return aktvalidate
    End Function

    Public Overrides Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String
        Dim MacroString As String
        Dim aktTimer As clsDALRETROTimer
        ' The returned string is the base macro unchanged; timer data reaches the device only
        ' through the terminal macro filled below.
        MacroString = MyBase.toGALDEVIKMacro(ObjektID, Geraet)

        If myanzuzeigendeTimer.Count > 0 Then
            Dim aktTerminal As clsTerminalElement
            ' The macro name is page name, "_", button name and "_Kurz", e.g. page P1 and button B
            ' give P1_B_Kurz.
            Dim basikseitenbezeichnung As String = myParent.bezeichnung & "_" & myBezeichnung

            'Daten hinzufügen
            aktTimer = Geraet.timer.find(myanzuzeigendeTimer(0))
            If aktTimer IsNot Nothing Then
                aktTerminal = CType(Geraet, clsQUAREZO).TerminalMakros.Item(basikseitenbezeichnung & "_Kurz")
                ' Data is overwritten with the timer's own macro first, so the page command must
                ' be appended after this line.
                aktTerminal.Data = CType(Geraet.timer.find(myanzuzeigendeTimer(0)), clsDALRETROTimer).toGALDEVIKMacro(0, Geraet)

                ' The appended command carries the parent page's terminal ID, ended by ";".
                aktTerminal.Data = aktTerminal.Data & ESC & "SCM" & Geraet.Seitenliste.TerminalIDof(Parent.Bezeichnung) & ";"
            End If

        End If

        Return MacroString
    End Function

#Region "Properties"

#Region "Public"

    '===================================================================
    ' Eigenschaft : anzuzeigendein Array mit angezeigten Timern
    '===================================================================
    Public Overloads Property anzuzeigendeTimer() As ArrayList Implements iBETimerbutton.anzuzeigendeTimer
        Get
            Return myanzuzeigendeTimer
        End Get
        Set(ByVal Value As ArrayList)
            ' The caller's list itself is stored, not a copy, so later changes the caller makes to
            ' it show up in this button.
            myanzuzeigendeTimer = Value

        End Set

    End Property


#End Region

#End Region


    End Class
