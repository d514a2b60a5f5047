' Models a command that assigns a value to a numbered variable or control on the GALDEVIK target.
' Its three fields are set through plain properties and read only by CreateBefehlGALDEVIK and
' toXMLDoc. Validation accepts every configuration.
Option Strict On
Option Explicit On 
Imports System.Xml
Imports System.ComponentModel

''' <summary>
''' Sets a device variable. Only CreateBefehlGALDEVIK builds output; CreateBefehl returns an empty
''' string.
''' </summary>
<Serializable()> Public Class clsGALDEVIKVariablesetzen
    Inherits clsKommando

#Region "Deklarationen"

    ''' <summary>
    ''' The clsTC_Enum converter and clsEnumEditor are attached so property grids edit this enum
    ''' through them.
    ''' </summary>
    <TypeConverter(GetType(clsTC_Enum))> _
    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eVariableTyp
        Variable
        Control
    End Enum

    Private myVariable As Integer = 0
    Private myWert As String = ""
    Private myVariableTyp As eVariableTyp = eVariableTyp.Variable
#End Region

    Public Overrides Function CreateBefehl() As String
        Return ""
    End Function

    Public Overrides Sub FillVisiblePropsListe()
    End Sub

    Public Property Variable() As Integer
        Get
            Return myVariable
        End Get
        Set(ByVal Value As Integer)
            myVariable = Value
        End Set
    End Property

    Public Property Variablentyp() As eVariableTyp
        Get
            Return myVariableTyp
        End Get
        Set(ByVal Value As eVariableTyp)
            myVariableTyp = Value
        End Set
    End Property

    Public Property Wert() As String
        Get
            Return myWert
        End Get
        Set(ByVal Value As String)
            myWert = Value
        End Set
    End Property

#Region "validation"

    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        validate = GlobalKonstsVars.eValidateResult.ok
    End Function
#End Region

#Region "Serialisierung"
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If

        ' InnerText replaces any existing children of the node, and only the description and
        ' variable number are written, so Wert and Variablentyp are not kept in this XML.
        Knoten.InnerText = myBezeichnung & ": Var :" & CStr(myVariable)
        Return Knoten
    End Function
#End Region

    Public Overrides Function CreateBefehlGALDEVIK() As String

        Dim mybefehl As String = ""
        Dim intResult As Integer = 0

        ' Control gives an uppercase V and Variable a lowercase v after the escape character.
        Select Case myVariableTyp
            Case eVariableTyp.Control
                mybefehl = vbEsc & "V"
            Case eVariableTyp.Variable
                mybefehl = vbEsc & "v"

        End Select

        ' A Wert that parses as an Integer is sent in numeric form: Variable 3 with Wert "42" and
        ' type Variable gives ESC "v!3,42;". TryParse accepts a sign and surrounding spaces, and
        ' the output is rebuilt from the parsed number, so " -7 " is sent as "-7".
        If Integer.TryParse(myWert, intResult) Then

            mybefehl &= "!" & myVariable.ToString & "," & intResult.ToString & ";"
        Else
            ' Any other Wert, including an empty one, is sent as text framed by the delimiter
            ' CreateTrennzeichen picks for it, using "$" instead of "!" and with no closing
            ' semicolon.
            Dim mytrennzeichen As String = CreateTrennzeichen(myWert)
            mybefehl &= "$" & myVariable.ToString & "," & mytrennzeichen & myWert & mytrennzeichen
          
        End If

        Return mybefehl

    End Function

End Class
