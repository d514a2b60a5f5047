' Holds a list of SMS commands with a size cap, and presents each command to the property grid as
' its own property. Parent is passed to a command whenever it is read or written through Item and
' before export in toXML. Adding is limited by maxSMSBefehle, and Remove never takes the last
' command. Validation, cloning and both XML exports loop over the commands in list order.
Option Explicit On 

Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports Interfaces

<Editor(GetType(clsSimpleCollectionEditor), GetType(System.Drawing.Design.UITypeEditor))> _
Public Class clsSMSBefehlCollection
    Inherits CollectionBase
    Implements ICustomTypeDescriptor, ICloneable, IBEConvertToGTMCEXML, iBEvalidateable

    ''' <summary>
    ''' Cap used by both Add overloads. XmlIgnore keeps it out of the XML, so a deserialized list
    ''' starts again at 10.
    ''' </summary>
    <XmlIgnore()> _
    Public maxSMSBefehle As Integer = 10
    ''' <summary>
    ''' Owner passed down to the commands. It is excluded from XML, so serialization does not follow
    ''' it.
    ''' </summary>
    <XmlIgnore()> _
    Public Parent As Object

    Public Sub New(ByVal aktParent As Object)
        Parent = aktParent
    End Sub

    ''' <summary>
    ''' Parameterless constructor that XmlSerializer needs. Parent stays Nothing until it is set.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' These members delegate to TypeDescriptor with noCustomTypeDesc set to True. That makes it
    ''' use the default reflection-based description instead of calling back into this class, which
    ''' would otherwise recurse without end.
    ''' </summary>
    Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function

    Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function

    Public Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function

    Public Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function

    Public Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    Public Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function

    Public Function GetEditor(ByVal Editorbasetype As Type) As Object Implements ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, Editorbasetype, True)
    End Function

    Public Function GetEvents(ByVal att() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, att, True)
    End Function

    Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    ''' <summary>
    ''' Ignores the attribute filter and builds a fresh descriptor for each command on every call,
    ''' so the grid shows the commands themselves as rows in list order.
    ''' </summary>
    Public Function GetProperties(ByVal att() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Dim pd As PropertyDescriptor
        Dim pds As New PropertyDescriptorCollection(Nothing)
        For Each befehl As clsSMSBefehl In Me
            pd = New clsPD_CollElement(befehl)
            pds.Add(pd)
        Next
        Return pds
    End Function

    Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Return GetProperties(Nothing)
    End Function

    ''' <summary>
    ''' Every descriptor from GetProperties belongs to this collection, so the collection is
    ''' returned as the owner for all of them.
    ''' </summary>
    Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function

    ''' <summary>
    ''' Both the getter and the setter set the command's Parent to the collection's Parent, so a
    ''' command read or stored by index carries the current owner.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As clsSMSBefehl
        Get
            Dim befehl As clsSMSBefehl = CType(List(index), clsSMSBefehl)
            befehl.Parent = Parent
            Return befehl
        End Get
        Set(ByVal value As clsSMSBefehl)
            value.Parent = Parent
            List(index) = value
        End Set
    End Property

    Public Function Add(ByVal value As clsSMSBefehl) As Integer
        Dim index As Integer
        ' Enforced for all user levels. When full, a message is shown and -1 is returned.
        If List.Count < maxSMSBefehle Then
            index = List.Add(value)
        Else
            GlobalKonstsVars.Info.ShowInfo("M_1021")
            index = -1
        End If
        Return index
    End Function

    ''' <summary>
    ''' Creates an empty command. The cap is checked only at the user level, so higher levels can
    ''' grow the list past maxSMSBefehle.
    ''' </summary>
    Public Function Add() As Integer
        If GlobalKonstsVars.aktUserlevel = GlobalKonstsVars.eUserLevel.user Then
            If Not (List.Count < maxSMSBefehle) Then
                GlobalKonstsVars.Info.ShowInfo("M_1021")
                Return -1
            End If
        End If
        Dim neu As New clsSMSBefehl
        Return List.Add(neu)
    End Function

    ''' <summary>
    ''' Shows message M_1003 instead of removing when only one command is left, so Remove never
    ''' empties the list.
    ''' </summary>
    Public Sub Remove(ByVal value As clsSMSBefehl)
        If List.Count > 1 Then
            List.Remove(value)
        Else
            GlobalKonstsVars.Info.ShowInfo("M_1003")
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return "SMS-Befehle"
    End Function

    ''' <summary>
    ''' Adds the copies directly to the list, so a list grown past 10 by a
    ''' higher user level is copied whole.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim kopie As New clsSMSBefehlCollection(Parent)
        kopie.Parent = Parent
        For Each befehl As clsSMSBefehl In Me
            kopie.List.Add(CType(befehl.Clone, clsSMSBefehl))
        Next
        Return kopie
    End Function

    ''' <summary>
    ''' Knoten must already exist. Each command receives Nothing, builds its own new node, and that
    ''' node is appended as a child.
    ''' </summary>
    Public Function toXMLDoc(ByRef XMLDoc As XmlDocument, ByRef Knoten As XmlNode) As XmlNode
        For Each befehl As clsSMSBefehl In Me
            Knoten.AppendChild(befehl.toXMLDoc(XMLDoc, Nothing))
        Next
        Return Knoten
    End Function

    ''' <summary>
    ''' The SmsCommands element is created in aktKnoten's document but is not attached here; the
    ''' caller appends the returned node. The incoming ID is not used, and each command receives 0.
    ''' </summary>
    Public Function toXML(ByRef aktKnoten As XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As XmlNode Implements IBEConvertToGTMCEXML.toXML
        Dim knotenBefehle As XmlNode = aktKnoten.OwnerDocument.CreateElement("SmsCommands")
        For Each befehl As clsSMSBefehl In Me
            befehl.Parent = Parent
            knotenBefehle.AppendChild(befehl.toXML(knotenBefehle, 0, Geraet))
        Next
        Return knotenBefehle
    End Function

    ''' <summary>
    ''' Starts from ok and combines each command's result with bitwise Or, so a flag set by any
    ''' command stays in the total. An empty list returns ok.
    ''' </summary>
    Public Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements iBEvalidateable.validate
        Dim ergebnis As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        For Each befehl As clsSMSBefehl In Me
            ergebnis = ergebnis Or befehl.validate(aktlog)
        Next
        Return ergebnis
    End Function

End Class
