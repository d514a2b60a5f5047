' Holds one numbered entry of a terminal list: a display text, a data string, an internal key, a
' use count and a TerminalID that the list fills in. It writes itself into a given XML node and
' can be copied field by field.
Option Strict On
#Region "imports"

Imports System.Xml
Imports System.Xml.Serialization
#End Region


Public Class clsTerminalElement : Implements Interfaces.IBEConvertToGTMCEXML, ICloneable, Interfaces.iBEvalidateable


#Region "purevirtual"


    Protected Friend myText As String = ""

    Public Data As String = ""
    Protected Friend internalID As String = ""
    ''' <summary>
    ''' Number of references to the entry; each constructor that takes text sets it to 1.
    ''' </summary>
    Public used As Integer = 0

    ''' <summary>
    ''' -1 means not yet numbered; the list gives a number to any entry whose ID is negative.
    ''' </summary>
    Public TerminalID As Integer = -1



#End Region

#Region "new"


    Public Sub New()
    End Sub
    Public Sub New(ByVal newTerminalID As Integer, ByVal newText As String)
        TerminalID = newTerminalID
        internalID = newText
        myText = newText
        used = 1
    End Sub
    ''' <summary>
    ''' Leaves TerminalID at -1, so adding the entry to a list numbers it.
    ''' </summary>
    Public Sub New(ByVal newText As String, ByVal newData As String)
        TerminalID = -1
        internalID = newText
        myText = newText
        Data = newData
        used = 1
    End Sub
#End Region

#Region "methods"
    Public Overrides Function ToString() As String
        Return myText
    End Function
#End Region

#Region "properties"
    Public Property Text() As String
        Get
            Return myText
        End Get
        Set(ByVal Value As String)
            myText = Value
        End Set
    End Property
#End Region


#Region "subs"
    ''' <summary>
    ''' Fills the node it is given rather than creating one: an ID attribute plus the text as inner
    ''' text.
    ''' </summary>
    Public Function toXML(ByRef aktKnoten As XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML
        Divers.AddAttribute2XMLNode(aktKnoten, "ID", CStr(TerminalID))
        aktKnoten.InnerText = myText
        Return aktKnoten
    End Function

#End Region

#Region "functions"


    Public Function Clone() As Object Implements System.ICloneable.Clone

        Return CType(Me.MemberwiseClone, clsTerminalElement)


    End Function

    ''' <summary>
    ''' returns allways ok 
    ''' </summary>
    ''' <param name="aktlog"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements Interfaces.iBEvalidateable.validate
        Return GlobalKonstsVars.eValidateResult.ok
    End Function

#End Region

End Class
