' Wraps a serial command sequence (clsDALRETROSerKommando) and turns it into a device command. It
' can be sent directly on one of the serial ports, or taken at run time from a numbered variable.
' KommandoZiel selects the mode and refreshes which extra properties are visible. Variable and
' Variablenliste let the property editor pick the variable by name from the hardware's list. Only
' its number is stored in myVariableNr.
Imports System.Xml
Imports System.ComponentModel
Imports System.Drawing.Design

<Serializable()> Public Class clsDALRETROSendSerKommando
    Inherits clsKommando

#Region "Variable"
    Private mySerKommando As clsDALRETROSerKommando
    Private myKommandoziel As GlobalKonstsVars.eKommandoZiel = GlobalKonstsVars.eKommandoZiel.direkt
    ''' <summary>
    ''' Number of the source variable. It is persisted through VariableNr, because Variable is
    ''' excluded from XML.
    ''' </summary>
    Private myVariableNr As Integer = 5
#End Region


#Region "Konstruktor"
    Public Sub New()
        MyBase.New()
        mySerKommando = New clsDALRETROSerKommando
    End Sub
#End Region

#Region "Eigenschaften"
#Region "Sonstige"

    Public Property SerKommando() As ZalleRex.clsDALRETROSerKommando
        Get
            Return mySerKommando
        End Get
        Set(ByVal Value As ZalleRex.clsDALRETROSerKommando)
            mySerKommando = Value
        End Set
    End Property

    Public Property KommandoZiel() As GlobalKonstsVars.eKommandoZiel
        Get
            Return myKommandoziel
        End Get
        Set(ByVal Value As GlobalKonstsVars.eKommandoZiel)
            myKommandoziel = Value
            FillVisiblePropsListe()
        End Set
    End Property

    ''' <summary>
    ''' The getter builds a fresh element on each read. Its Text is looked up in Variablenliste
    ''' using the stored number as a string key. The setter keeps only the element's Data, so the
    ''' number alone is what the command uses.
    ''' </summary>
    <Editor(GetType(clsDropDownEditor), GetType(UITypeEditor))> _
    <BE_Attribute.DropDownSourceCollection("Variablenliste")> _
    <BE_Attribute.PropertyOrder("B3")> _
    <BE_Attribute.ContextdependingAttribute()> _
    <Xml.Serialization.XmlIgnore()> _
    Public Property Variable() As clsTerminalElement
        Get
            Dim tmpel As clsTerminalElement

            tmpel = New clsTerminalElement

            If Not Variablenliste Is Nothing Then
                tmpel.Text = Variablenliste.FindFromData(myVariableNr.ToString).Text
            Else
                tmpel.Text = "Sourcelist not found"
            End If

            Variable = tmpel
        End Get
        Set(ByVal Value As clsTerminalElement)
            myVariableNr = Value.Data
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property VariableNr() As Integer
        Get
            VariableNr = myVariableNr
        End Get
        Set(ByVal Value As Integer)
            myVariableNr = Value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property Variablenliste() As clsSimpleTerminalelementList
        Get

            Dim tmpDevice As clsGeraet

            tmpDevice = CType(GetToplevelParent(""), clsGeraet)
            Dim hw As clsDeviceBaseSystem = tmpDevice.Hardware
            Try
                Variablenliste = hw.VariablenListe
            Catch e As Exception
                'Ein Assemblyproblem: Die Hardware hat ein anderen Haupttyp wie, die Steuerbefehle
                'z.B. bei Handy vs Modem
                Variablenliste = New clsSimpleTerminalelementList()
            End Try
        End Get
    End Property


#End Region
#End Region

#Region "Methoden"
    ''' <summary>
    ''' In direct mode, the stored sequence goes through ConvertFromDecimalview twice, the second
    ''' time on the first result. It is then framed with a separator chosen for that text. Ports 1,
    ''' 2 and 3 get the prefixes ESC "!E", ESC "2O" and ESC "3O". Any other port number returns the
    ''' converted sequence unframed.
    ''' </summary>
    Public Overrides Function CreateBefehlGALDEVIK() As String
        Dim ret As String = ""

        Select Case myKommandoziel
            Case GlobalKonstsVars.eKommandoZiel.direkt
                ret = Divers.ConvertFromDecimalview(mySerKommando.Kommandosequenz)
                ret = Divers.ConvertFromDecimalview(ret)
                Dim trennzeichen As String = Divers.CreateTrennzeichen(ret)
                Select Case CType(Parent.device, clsDeviceSerial).ComSettings.Port
                    Case 1
                        ret = vbEsc & "!" & "E" & trennzeichen & ret & trennzeichen
                    Case 2
                        ret = vbEsc & "2O" & trennzeichen & ret & trennzeichen
                    Case 3
                        ret = vbEsc & "3O" & trennzeichen & ret & trennzeichen
                End Select
            Case GlobalKonstsVars.eKommandoZiel.ausVariable
                Dim prom As String = ""
                Dim promendzeichen As String = "*"
                ' In variable mode, e.g. variable 5 on port 2, the result is ESC "v%5,2,**". The
                ' prompt between the two end marks is empty.
                ret = vbEsc & "v" & "%" & CStr(myVariableNr) & "," & CType(Parent.device, clsDeviceSerial).ComSettings.Port.ToString
                ret = ret & "," & promendzeichen
                ret = ret & prom
                ret = ret & promendzeichen
        End Select

        Return ret

    End Function
    ''' <summary>
    ''' Plain form of the command: only the doubly converted sequence, with no port framing.
    ''' </summary>
    Public Overrides Function CreateBefehl() As String
        Dim ret As String = ""
        ret = Divers.ConvertFromDecimalview(mySerKommando.Kommandosequenz)
        ret = Divers.ConvertFromDecimalview(ret)
        Return ret
    End Function
    ''' <summary>
    ''' The Variable property is listed only in variable mode. Direct mode adds nothing.
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()
        myVisibleProps.Clear()
        Select Case myKommandoziel
            Case GlobalKonstsVars.eKommandoZiel.direkt
            Case GlobalKonstsVars.eKommandoZiel.ausVariable
                myVisibleProps.Add("Variable")
        End Select
    End Sub


#End Region


#Region "überladene Methoden"
    ''' <summary>
    ''' Takes the base clone, then assigns it a clone of the serial command, so the copy does not
    ''' share the same SerKommando object. The assignment is late-bound on the returned Object.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Clone = New Object
        Clone = MyBase.Clone()
        Clone.SerKommando = mySerKommando.Clone()
    End Function

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode

        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If

        ' Summary text is "<own name>: <serial command name>".
        Knoten.InnerText = Me.myBezeichnung & ": " & mySerKommando.Bezeichnung
        Return Knoten
    End Function

#End Region
End Class
