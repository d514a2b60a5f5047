' Declares the contracts that model objects implement so callers can treat them uniformly. These
' cover building command strings for each target, writing themselves into an XML document,
' upgrading from older XML, walking a parent chain and validating into a log. The interfaces are
' nested in a module, so code in the same namespace can name them without qualification.
Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Drawing.Design

''' <summary>
''' Shared interfaces: one per target (DALRETRO/CE, RC, GALDEVIK) for building command strings, plus XML
''' export, update, hierarchy and validation.
''' </summary>
Public Module Interfaces

    'schnittstellen
    '=========================================================

    Public Interface IBEupdateable
        ''' <summary>
        ''' Version is a Single, so it can hold fractional version numbers such as 1.5.
        ''' </summary>
        Function Update(ByRef Quelle As Xml.XmlNode) As Boolean
        Property Version() As Single
    End Interface

    Public Interface IBECreateDALRETRO_CEKommando
        Function CreateBefehl() As String
    End Interface

    Public Interface IBECreateRCKommando
        Function CreateBefehlRC() As String
    End Interface

    Public Interface IBECreateGALDEVIKKommando
        Function CreateBefehlGALDEVIK() As String
    End Interface

    Public Interface IBEXMLDocumentable
        ''' <summary>
        ''' Both arguments are ByRef, so an implementation can create the node and hand it back
        ''' through Knoten as well as the return value, as clsGALDEVIKVariablesetzen does when
        ''' Knoten is Nothing.
        ''' </summary>
        Function toXMLDoc(ByRef XMLDoc As Xml.XmlDocument, ByRef Knoten As XmlNode) As XmlNode
    End Interface

    Public Interface iBENavigationsbutton

        Property Zielseite() As String
    End Interface

    Public Interface iBETimerbutton

        ''' <summary>
        ''' The timer list is an untyped ArrayList, so element types are not checked at compile
        ''' time.
        ''' </summary>
        Property anzuzeigendeTimer() As Collections.ArrayList
    End Interface

    Public Interface IBEhierarchical


        Property Parent() As Object
        Property Status() As GlobalKonstsVars.eStatus

        ''' <summary>
        ''' ZielObjekt is optional, and implementations receive an empty string when the caller
        ''' leaves it out.
        ''' </summary>
        Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object

        ''' <summary>
        ''' Callers must call AfterDeserialize themselves once an object has been rebuilt; it is not
        ''' run automatically.
        ''' </summary>
        Sub AfterDeserialize()
    End Interface

    Public Interface iBEvalidateable
        Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
    End Interface

    Public Interface IBEConvertToGTMCEXML
        ''' <summary>
        ''' The ID is passed by reference in toXML, toRCMacro and toGALDEVIKMacro, so an
        ''' implementation can advance a counter shared across several calls.
        ''' </summary>
        Function toXML(ByRef aktKnoten As Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As XmlNode
    End Interface

    Public Interface IBEConvertToRCMacro
        Function toRCMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String
    End Interface

    Public Interface IBEConvertToGALDEVIKMacro
        Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String
    End Interface
End Module
