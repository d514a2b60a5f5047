' Turns an action on numbered terminal variables into one escape-sequence string: assign, add,
' subtract, load, save, append text, remove, limit, compare or transfer. The setters of Aktion,
' VariableWerttyp and Ziel rebuild myVisibleProps, so the grid lists only the inputs the current
' action reads. For comparing, the object owns three child command collections, one per outcome;
' building the command turns each non-empty one into a terminal macro and passes the macro
' numbers. The Parent setter keeps those children pointing at this object, and validate checks
' them only when comparing.
Imports System.ComponentModel
Imports ZalleRex
Imports ZalleRex.Divers
''' <summary>
''' Command on a terminal variable. Aktion decides which properties the grid shows and which ESC
''' sequence CreateBefehlGALDEVIK builds.
''' </summary>
Public Class clsGALDEVIKVariable
    Inherits clsKommando
    <TypeConverter(GetType(clsTC_Enum)), _
    Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eVariableWerttyp
        Zahl
        Text
    End Enum
    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eVariableZiel
        Control
        Schnittstelle
    End Enum

    ''' <summary>
    ''' The value, not the name, is concatenated into the v% command and into the summary text, so
    ''' Com2 is written as 2.
    ''' </summary>
    Public Enum eGALDEVIKComPorts
        Com1 = 1
        Com2 = 2
    End Enum

    <TypeConverter(GetType(clsTC_Enum)), _
    Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eVariableAktion
        addieren
        subtrahieren
        laden
        speichern
        zuweisen
        vergleichen
        anfuegen
        entfernen
        uebertragen
        begrenzen
    End Enum

    ''' <summary>
    ''' Main variable number; every action's command starts with it. Defaults to 5.
    ''' </summary>
    Private myVariableNr1 As Integer = 5   ' Nr für Aktion (Nr, >Nr<)
    Private myVariableNr2 As Integer = 5   ' Nr für Vergleichen nur (<Nr, >Nr<)
    Private myWert As Integer = 1   ' Anzahl für Aktion (Wert, >Wert<)
    ''' <summary>
    ''' Count shared by entfernen, where it is sent negated, and begrenzen, where it is sent as is.
    ''' </summary>
    Private myAnzahl As Integer = 1   'Anzahl für begrenzen
    Private myText As String = ""      ' Text für Aktion ("text", "text")
    Private myAktion As eVariableAktion = eVariableAktion.zuweisen ' Anzuwendende Aktion 
    Private myVariableWerttyp As eVariableWerttyp = eVariableWerttyp.Zahl
    Private myVariableziel As eVariableZiel = eVariableZiel.Control
    Private myControlID As Integer = 0 'id des Controls für die Uebertragung nach Control
    Private myComNr As eGALDEVIKComPorts = eGALDEVIKComPorts.Com1
    ''' <summary>
    ''' Default format text for transfer to a COM port; it is sent between delimiters in the v%
    ''' command.
    ''' </summary>
    Private myFormatstring As String = "%ld"
    'Befehlslisten für vergleichen
    Private myStBkleiner As New clsDALRETROSteuerbefehlCollection
    Private myStBgleich As New clsDALRETROSteuerbefehlCollection
    Private myStBgroesser As New clsDALRETROSteuerbefehlCollection

    ''' <summary>
    ''' Wires the children to this object, limits each to one external command, and fills the
    ''' visible list for the default action zuweisen with the number type, i.e. VariableWerttyp and
    ''' Wert.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        myStBkleiner.Parent = Me
        myStBkleiner.maxexterneBefehle = 1
        myStBgleich.Parent = Me
        myStBgleich.maxexterneBefehle = 1
        myStBgroesser.Parent = Me
        myStBgroesser.maxexterneBefehle = 1

        Me.FillVisiblePropsListe()
    End Sub
    ''' <summary>
    ''' Each change re-derives the visible inputs; RefreshProperties.All makes the grid re-query
    ''' them.
    ''' </summary>
    <BE_Attribute.PropertyOrderAttribute("A0"), RefreshProperties(ComponentModel.RefreshProperties.All)> _
      Public Property Aktion() As eVariableAktion
        Get
            Return myAktion
        End Get
        Set(ByVal Value As eVariableAktion)
            myAktion = Value
            FillVisiblePropsListe()
        End Set
    End Property
    ''' <summary>
    ''' Drop-down source for Variable and Variable2, read from the hardware of the top-level device;
    ''' an exception while reading VariablenListe gives an empty list instead.
    ''' </summary>
    <Xml.Serialization.XmlIgnore, _
    BrowsableAttribute(False)> _
    Public ReadOnly Property Variablenliste() As clsSimpleTerminalelementList
        Get
            Dim mygeraet As clsGeraet
            Dim myHardware As clsDeviceBaseSystem

            mygeraet = GetToplevelParent("")
            myHardware = mygeraet.Hardware
            Try
                Return myHardware.VariablenListe
            Catch ex As Exception
                Return New clsSimpleTerminalelementList
            End Try
        End Get

    End Property
    ''' <summary>
    ''' Not serialized: the getter builds a display element whose Text is the entry whose data
    ''' equals myVariableNr1, and the setter keeps only the chosen element's Data as the number,
    ''' e.g. an entry with data 7 sets VariableNr1 to 7; the number persists through VariableNr1.
    ''' </summary>
    <Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    BE_Attribute.PropertyOrderAttribute("A1"), Xml.Serialization.XmlIgnore(), _
      BE_Attribute.DropDownSourceCollectionAttribute("Variablenliste")> _
    Public Property Variable() As clsTerminalElement
        Get
            Variable = New clsTerminalElement
            If Not Variablenliste Is Nothing Then
                Variable.Text = Variablenliste.FindFromData(myVariableNr1.ToString).Text
            Else
                Variable.Text = "Sourcelist not found"
            End If
        End Get
        Set(ByVal Value As clsTerminalElement)
            myVariableNr1 = Value.Data
        End Set
    End Property

    <BE_Attribute.ContextdependingAttribute(), _
    RefreshProperties(ComponentModel.RefreshProperties.All)> _
    Public Property VariableWerttyp() As eVariableWerttyp
        Get
            Return myVariableWerttyp
        End Get
        Set(ByVal Value As eVariableWerttyp)
            myVariableWerttyp = Value
            FillVisiblePropsListe()
        End Set
    End Property
    ''' <summary>
    ''' Hidden, serializable form of the main variable number that Variable shows by name.
    ''' </summary>
    <BrowsableAttribute(False)> _
    Public Property VariableNr1() As Integer
        Get
            Return myVariableNr1
        End Get
        Set(ByVal Value As Integer)
            myVariableNr1 = Value
        End Set
    End Property
    <BE_Attribute.ContextdependingAttribute()> _
    Public Property Formatstring() As String
        Get
            Return myFormatstring
        End Get
        Set(ByVal Value As String)
            myFormatstring = Value
        End Set
    End Property
    <BE_Attribute.ContextdependingAttribute()> _
    Public Property ComPort() As eGALDEVIKComPorts
        Get
            Return myComNr
        End Get
        Set(ByVal Value As eGALDEVIKComPorts)
            myComNr = Value
        End Set
    End Property
    ''' <summary>
    ''' Second operand for the compare action, resolved like Variable but against myVariableNr2.
    ''' </summary>
    <Xml.Serialization.XmlIgnore(), _
    BE_Attribute.DropDownSourceCollectionAttribute("Variablenliste"), _
    BE_Attribute.PropertyOrderAttribute("A2"), _
    Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <BE_Attribute.ContextdependingAttribute()> _
    Public Property Variable2() As clsTerminalElement
        Get
            Variable2 = New clsTerminalElement
            If Not Variablenliste Is Nothing Then
                Variable2.Text = Variablenliste.FindFromData(myVariableNr2.ToString).Text
            Else
                Variable2.Text = "Sourcelist not found"
            End If
        End Get
        Set(ByVal Value As clsTerminalElement)
            myVariableNr2 = Value.Data
        End Set
    End Property

    <BrowsableAttribute(False)> _
    Public Property VariableNr2() As Integer
        Get
            Return myVariableNr2
        End Get
        Set(ByVal Value As Integer)
            myVariableNr2 = Value
        End Set
    End Property

    <BE_Attribute.ContextdependingAttribute()> _
    Public Property Wert() As Integer
        Get
            Return myWert
        End Get
        Set(ByVal Value As Integer)
            myWert = Value
        End Set
    End Property
    <BE_Attribute.ContextdependingAttribute(), _
    RefreshProperties(ComponentModel.RefreshProperties.All)> _
      Public Property Ziel() As eVariableZiel
        Get
            Return myVariableziel
        End Get
        Set(ByVal Value As eVariableZiel)
            myVariableziel = Value
            FillVisiblePropsListe()
        End Set
    End Property
    <BE_Attribute.ContextdependingAttribute()> _
    Public Property ControlID() As Integer
        Get
            Return myControlID
        End Get
        Set(ByVal Value As Integer)
            myControlID = Value
        End Set
    End Property
    <BE_Attribute.ContextdependingAttribute()> _
      Public Property Text() As String
        Get
            Return myText
        End Get
        Set(ByVal Value As String)
            myText = Value
        End Set
    End Property
    <BE_Attribute.ContextdependingAttribute()> _
    Public Property Anzahl() As Integer
        Get
            Return myAnzahl
        End Get
        Set(ByVal Value As Integer)
            myAnzahl = Value
        End Set
    End Property
    ''' <summary>
    ''' A replacing collection gets the same one-external-command limit that New applies; its Parent
    ''' is reset only when this object's Parent is set.
    ''' </summary>
    <BE_Attribute.ContextdependingAttribute(), BE_Attribute.PropertyOrderAttribute("S1"), RefreshProperties(ComponentModel.RefreshProperties.All)> _
    Public Property BefehlKleiner() As clsDALRETROSteuerbefehlCollection
        Get
            Return myStBkleiner
        End Get
        Set(ByVal Value As clsDALRETROSteuerbefehlCollection)
            myStBkleiner = Value
            myStBkleiner.maxexterneBefehle = 1
        End Set
    End Property
    <BE_Attribute.ContextdependingAttribute(), BE_Attribute.PropertyOrderAttribute("S2"), RefreshProperties(ComponentModel.RefreshProperties.All)> _
      Public Property BefehlGleich() As clsDALRETROSteuerbefehlCollection
        Get
            Return myStBgleich
        End Get
        Set(ByVal Value As clsDALRETROSteuerbefehlCollection)
            myStBgleich = Value
            myStBgleich.maxexterneBefehle = 1
        End Set
    End Property
    <BE_Attribute.ContextdependingAttribute(), BE_Attribute.PropertyOrderAttribute("S3"), RefreshProperties(ComponentModel.RefreshProperties.All)> _
      Public Property BefehlGroesser() As clsDALRETROSteuerbefehlCollection
        Get
            Return myStBgroesser
        End Get
        Set(ByVal Value As clsDALRETROSteuerbefehlCollection)
            myStBgroesser = Value
            myStBgroesser.maxexterneBefehle = 1
        End Set
    End Property

    ''' <summary>
    ''' Clears the list and names the inputs the current action reads; laden and speichern need only
    ''' the variable, so they add nothing. The helper subs append without clearing, so they must run
    ''' after Clear as they do here.
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()
        Dim propAL As ArrayList

        propAL = myVisibleProps
        propAL.Clear()
        'props der abhängigen props löschen
        Select Case myAktion
            Case eVariableAktion.addieren
                propAL.Add("Wert")
            Case eVariableAktion.subtrahieren
                propAL.Add("Wert")
            Case eVariableAktion.laden
            Case eVariableAktion.speichern
            Case eVariableAktion.vergleichen
                propAL.Add("Variable2")
                propAL.Add("BefehlKleiner")
                propAL.Add("BefehlGleich")
                propAL.Add("BefehlGroesser")
            ' Assignment lists VariableWerttyp first, then Wert or Text depending on that type.
            Case eVariableAktion.zuweisen
                propAL.Add("VariableWerttyp")
                FillVarSetzenProps()
            Case eVariableAktion.anfuegen
                propAL.Add("Text")
            Case eVariableAktion.entfernen
                propAL.Add("Anzahl")
            ' Transfer lists Ziel first, then ControlID for a control or Formatstring and ComPort
            ' for the interface.
            Case eVariableAktion.uebertragen
                propAL.Add("Ziel")
                FillVarUebertragenProps()
            Case eVariableAktion.begrenzen
                propAL.Add("Anzahl")
        End Select
        propAL = Nothing
    End Sub
    Private Sub FillVarUebertragenProps()
        Dim propAL As ArrayList

        propAL = myVisibleProps
        Select Case myVariableziel
            Case eVariableZiel.Control
                propAL.Add("ControlID")
            Case eVariableZiel.Schnittstelle
                propAL.Add("Formatstring")
                propAL.Add("ComPort")
        End Select
        propAL = Nothing
    End Sub
    Private Sub FillVarSetzenProps()
        Dim propAL As ArrayList

        propAL = myVisibleProps
        Select Case myVariableWerttyp
            Case eVariableWerttyp.Text
                propAL.Add("Text")
            Case eVariableWerttyp.Zahl
                propAL.Add("Wert")
        End Select
        propAL = Nothing
    End Sub
    ''' <summary>
    ''' Builds the command from the fields the action uses; myText is held in decimal view and
    ''' converted back once here for the text actions.
    ''' </summary>
    Public Overrides Function CreateBefehlGALDEVIK() As String

        Dim myRetString As String = ""
        Dim ConvertedText As String

        ConvertedText = ConvertFromDecimalview(myText)
        Select Case myAktion
            Case eVariableAktion.zuweisen
                Dim varStart As Integer
                Dim trennZ As String

                varStart = 0
                Select Case myVariableWerttyp
                    Case eVariableWerttyp.Zahl
                        ' E.g. variable 5 and value 1 give ESC + "v!5,1;".
                        myRetString = ESC & "v!" & myVariableNr1.ToString & "," & myWert.ToString & ";"
                    Case eVariableWerttyp.Text
                        ' Text forms end with the delimiter CreateTrennzeichen picks for this text
                        ' instead of a semicolon.
                        trennZ = CreateTrennzeichen(ConvertedText)
                        myRetString = ESC & "v$" & myVariableNr1.ToString & "," & trennZ & ConvertedText & trennZ
                End Select
            Case eVariableAktion.addieren
                myRetString = ESC & "v+" & myVariableNr1.ToString & "," & myWert.ToString & ";"
            Case eVariableAktion.subtrahieren
                myRetString = ESC & "v-" & myVariableNr1.ToString & "," & myWert.ToString & ";"
            Case eVariableAktion.speichern
                myRetString = ESC & "vs" & myVariableNr1.ToString & ";"
            Case eVariableAktion.laden
                myRetString = ESC & "vl" & myVariableNr1.ToString & ";"
            Case eVariableAktion.anfuegen
                Dim trennZ As String

                trennZ = CreateTrennzeichen(ConvertedText)
                myRetString = ESC & "v>" & myVariableNr1.ToString & "," & trennZ & ConvertedText & trennZ
            Case eVariableAktion.entfernen
                ' Remove and limit share the v< code and differ only in the sign: variable 5 and
                ' count 3 give "v<5,-3;" here and "v<5,3;" for begrenzen.
                myRetString = ESC & "v<" & myVariableNr1.ToString & ",-" & myAnzahl & ";"
            Case eVariableAktion.begrenzen
                myRetString = ESC & "v<" & myVariableNr1.ToString & "," & myAnzahl & ";"
            Case eVariableAktion.vergleichen
                Dim dalretro As clsQUAREZO
                Dim befehl As String
                Dim myMakroName As String
                Dim kleinerbefehlMakro As Integer
                Dim gleichbefehlMakro As Integer
                Dim groesserbefehlMakro As Integer

                dalretro = GetToplevelParent("")
                befehl = ""
                kleinerbefehlMakro = -1
                ' Macro names need a parent two levels up; e.g. names P and V give P_V_kleiner,
                ' P_V_gleich and P_V_groesser.
                myMakroName = myParent.parent.bezeichnung & "_" & myBezeichnung
                ' An outcome whose collection yields no command text stays -1; otherwise the
                ' number returned by TerminalMakros.Add is used, and each call passes the branch
                ' texts to Add again.
                befehl = myStBkleiner.CollectBefehleGALDEVIK
                If Not befehl = "" Then
                    kleinerbefehlMakro = dalretro.TerminalMakros.Add(New clsTerminalElement(myMakroName & "_kleiner", befehl))
                End If
                gleichbefehlMakro = -1
                befehl = myStBgleich.CollectBefehleGALDEVIK
                If Not befehl = "" Then
                    gleichbefehlMakro = dalretro.TerminalMakros.Add(New clsTerminalElement(myMakroName & "_gleich", befehl))
                End If
                groesserbefehlMakro = -1
                befehl = myStBgroesser.CollectBefehleGALDEVIK
                If Not befehl = "" Then
                    groesserbefehlMakro = dalretro.TerminalMakros.Add(New clsTerminalElement(myMakroName & "_groesser", befehl))
                End If
                ' E.g. variables 5 and 6 with only an equal branch stored as macro 3 give ESC +
                ' "vc5,6,-1,3,-1;".
                myRetString = ESC & "vc" & myVariableNr1.ToString & "," & myVariableNr2.ToString & "," & kleinerbefehlMakro.ToString & "," & gleichbefehlMakro.ToString & "," & groesserbefehlMakro.ToString & ";"
            Case eVariableAktion.uebertragen
                Dim trennZ As String

                Select Case myVariableziel
                    Case eVariableZiel.Control
                        ' Control first, then variable: control 12 and variable 5 give ESC +
                        ' "Vv12,5,0;".
                        myRetString = ESC & "Vv" & myControlID.ToString & "," & myVariableNr1.ToString & ",0;"
                    Case eVariableZiel.Schnittstelle
                        ' myRetString is still empty here, so the delimiter depends only on the
                        ' format text.
                        trennZ = CreateTrennzeichen(myRetString & Formatstring)
                        ' E.g. variable 5 on Com2 gives ESC + "v%5,2," followed by the format text
                        ' between delimiters, with no closing semicolon.
                        myRetString = ESC & "v%" & myVariableNr1 & "," & myComNr
                        myRetString &= "," & trennZ & myFormatstring & trennZ
                    ' Only an enum value outside the declared members reaches this branch; a
                    ' message box appears and the empty string is returned.
                    Case Else
                        MsgBox("VariablenZiel nicht implementiert in CreateBefehlGALDEVIK")
                End Select
            Case Else
                MsgBox("Variablenaktion nicht implementiert in CreateBefehlGALDEVIK")
        End Select
        Return myRetString
    End Function
    ''' <summary>
    ''' Only comparing has sub-commands to check; their three results are combined with OK by Or,
    ''' and every other action reports OK.
    ''' </summary>
    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult

        Dim retval As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.OK

        Select Case myAktion
            Case eVariableAktion.vergleichen
                retval = retval Or myStBgleich.validate(aktlog)
                retval = retval Or myStBkleiner.validate(aktlog)
                retval = retval Or myStBgroesser.validate(aktlog)
        End Select
        Return retval
    End Function

    ''' <summary>
    ''' Setting the parent points the three children back at this object, not at the new parent, so
    ''' collections replaced through the Befehl setters are rewired too.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    <BrowsableAttribute(False)> _
    Public Overrides Property Parent() As Object
        Get
            Parent = myParent
        End Get
        Set(ByVal Value As Object)
            myParent = Value
            myStBkleiner.Parent = Me
            myStBgleich.Parent = Me
            myStBgroesser.Parent = Me
        End Set
    End Property
    ''' <summary>
    ''' Writes only a readable summary into the node's text, not the separate properties; a missing
    ''' node is created as a Kommando element and handed back through the ByRef parameter, e.g. name
    ''' A, addieren, variable 5 and value 2 give "A: addieren V5:+2".
    ''' </summary>
    Public Overrides Function toXMLDoc(ByRef XMLDoc As Xml.XmlDocument, ByRef Knoten As Xml.XmlNode) As Xml.XmlNode
        Dim txt As String

        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        txt = myBezeichnung & ": " & myAktion.ToString
        Select Case myAktion
            Case eVariableAktion.addieren
                txt &= " V" & myVariableNr1 & ":+" & myWert
            Case eVariableAktion.subtrahieren
                txt &= " V" & myVariableNr1 & ":-" & myWert
            Case eVariableAktion.uebertragen
                Select Case myVariableziel
                    Case eVariableZiel.Control
                        txt &= " V" & myVariableNr1 & "->Control" & myControlID
                    Case eVariableZiel.Schnittstelle
                        txt &= " V" & myVariableNr1 & "->Com" & myComNr
                End Select
            Case eVariableAktion.zuweisen
                ' Assignment shows Wert, whichever value type is selected.
                txt &= " V" & myVariableNr1 & ":=" & myWert
        End Select
        Knoten.InnerText = txt
        Return Knoten
    End Function
End Class
