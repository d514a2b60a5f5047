' Holds an owner's infrared commands in a CollectionBase list and shows them in a property grid,
' where each command appears as its own property through clsPD_CollElement. Adding is capped by
' maxIRBefehle, and removing stops at one command; both cases show an info message instead of
' throwing. Commands read or set through Item, or converted by toXML, get the collection's Parent
' rather than the collection itself, so each command sits directly under the collection's owner.
' Validation, XML output and cloning loop over the commands.
Imports System.ComponentModel
Imports System.Xml.XPath
Imports System.Xml

<Editor(GetType(clsSimpleCollectionEditor), GetType(System.Drawing.Design.UITypeEditor))> _
Public Class clsIRBefehlCollection
    Inherits System.Collections.CollectionBase
    Implements ICustomTypeDescriptor, Interfaces.IBEConvertToGTMCEXML, Interfaces.IBEhierarchical, Interfaces.iBEvalidateable, ICloneable

    ''' <summary>
    ''' Both Add overloads check this cap. XmlIgnore keeps the field out of serialized data, so a
    ''' loaded collection starts at 10 again.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public maxIRBefehle As Integer = 10

#Region "membervariables"
    Private myParent As Object
    Private myStatus As eStatus = eStatus.loading

#End Region

    ''' <summary>
    ''' Stores only the owner; the commands receive it later through Item or toXML.
    ''' </summary>
    Public Sub New(ByVal aktParent As Object)
        Parent = aktParent
    End Sub

    Public Sub New()

    End Sub
#Region "ICustomTypeDescriptor-Implementation"
    'Implementation der notwendigen Funktionen, die in dieser Klasse nur rudimentär ausgeführt
    'werden. Die Funktionen dienen zur Verzweigung auf die Customtypedescriptor-Funktionen des
    'Default-Type-Descriptors

    Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
        ' Passing True as noCustomTypeDesc makes TypeDescriptor use the type's default description
        ' instead of calling back into this implementation, which would recurse.
        Return System.ComponentModel.TypeDescriptor.GetComponentName(Me, True)
    End Function


    Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
        Return System.ComponentModel.TypeDescriptor.GetClassName(Me, True)
    End Function

    Function GetAttributes() As System.ComponentModel.AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
        Return System.ComponentModel.TypeDescriptor.GetAttributes(Me, True)
    End Function

    Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
        Return System.ComponentModel.TypeDescriptor.GetConverter(Me, True)
    End Function

    Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
        Return System.ComponentModel.TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
        Return System.ComponentModel.TypeDescriptor.GetDefaultProperty(Me, True)
    End Function

    Function GetEditor(ByVal Editorbasetype As Type) As Object Implements ICustomTypeDescriptor.GetEditor
        Return System.ComponentModel.TypeDescriptor.GetEditor(Me, Editorbasetype, True)
    End Function

    Function GetEvents(ByVal att() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return System.ComponentModel.TypeDescriptor.GetEvents(Me, att, True)
    End Function

    Function GetEvents() As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
        Return System.ComponentModel.TypeDescriptor.GetEvents(Me, True)
    End Function

    ''' <summary>
    ''' The att filter is ignored. The grid sees one descriptor per stored command and none of the
    ''' collection's own properties, so three commands give three entries. For Each casts every item
    ''' to clsIRBefehl, so an item of any other type throws InvalidCastException.
    ''' </summary>
    Function GetProperties(ByVal att() As Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Dim retcolle As New System.ComponentModel.PropertyDescriptorCollection(Nothing)
        For Each aktBefehl As clsIRBefehl In Me
            Dim newPD As PropertyDescriptor = New clsPD_CollElement(aktBefehl)
            retcolle.Add(newPD)
        Next
        Return retcolle
    End Function

    Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Return GetProperties(Nothing)
    End Function

    ''' <summary>
    ''' The collection is reported as owner for every descriptor, including the per-command ones
    ''' built above.
    ''' </summary>
    Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function
#End Region

#Region "CollectionOverrides"
    Default Public Property Item(ByVal index As Integer) As clsIRBefehl
        Get
            Dim aktItem As clsIRBefehl
            ' Each read sets the item's parent to the collection's owner, so a command moved here
            ' takes its new owner on first access.
            aktItem = CType(List.Item(index), clsIRBefehl)
            aktItem.Parent = Me.Parent
            Return aktItem
        End Get
        Set(ByVal Value As clsIRBefehl)
            Value.Parent = Me.Parent
            List.Item(index) = Value
        End Set
    End Property

    Public Overloads Function Add(ByVal value As clsIRBefehl) As Integer
        ' With the default cap of 10, adding an 11th command shows M_1021 and returns -1 instead
        ' of an index, so callers have to check for -1.
        If List.Count < maxIRBefehle Then
            Return (List.Add(value))
        Else
            Info.ShowInfo("M_1021")
            Return -1
        End If
    End Function
    Public Overloads Function Add() As Integer
        ' The cap is enforced only at user level. At any other level, a new empty command is added
        ' even beyond maxIRBefehle.
        If (aktUserlevel = GlobalKonstsVars.eUserLevel.user) Then
            If Not (List.Count < maxIRBefehle) Then
                Info.ShowInfo("M_1021")
                Return -1
            End If
        End If
        Dim aktBef As New clsIRBefehl
        Return (List.Add(aktBef))
    End Function

    Public Overloads Sub Remove(ByVal value As clsIRBefehl)
        ' This method refuses to remove the last command and shows M_1003 instead, so removals
        ' through it always leave at least one entry.
        If List.Count > 1 Then
            List.Remove(value)
        Else
            Info.ShowInfo("M_1003")
        End If
    End Sub
#End Region

#Region "Overrides ToString"
    Public Overrides Function ToString() As String
        Return "IR-Befehle"
    End Function
#End Region

#Region "ICloneable"
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' The copy keeps the same owner. Commands are copied with clsIRBefehl.Clone, which is
        ' shallow, so the copies share their IR code objects and command lists with the originals.
        Dim retcltn As New clsIRBefehlCollection(Parent)
        retcltn.Parent = Parent
        For Each aktbe As clsIRBefehl In Me
            ' Copies go straight into the list, so every command is copied, even beyond
            ' maxIRBefehle.
            retcltn.List.Add(aktbe.Clone())
        Next
        Return retcltn
    End Function
#End Region

#Region "IBEConvertToGTMCEXML"

    ''' <summary>
    ''' convert a clsIRBefehlcollection to XML Doc string
    ''' </summary>
    ''' <param name="XMLDoc"></param>
    ''' <param name="Knoten"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        ' Knoten must already exist, because children are appended to it directly. Each command
        ' adds its own IRBefehl element.
        For Each aktBefehl As clsIRBefehl In Me
            Knoten.AppendChild(aktBefehl.toXMLDoc(XMLDoc, Nothing))
        Next
        Return Knoten
    End Function

    ''' <summary>
    ''' convert a clsIRBefehlCollection into an XML - BEGerät Device variable
    ''' </summary>
    ''' <param name="aktKnoten">XML father node</param>
    ''' <param name="ID">idnummer of upper structure or device</param>
    ''' <param name="Geraet">optional parameter is the BE-Device element  </param>
    ''' <returns>XML element representing the clsIRBefehlCollection</returns>
    ''' <remarks></remarks>
    Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML
        Dim mynewKnoten As System.Xml.XmlNode
        ' The IrTransCommands element is returned but not attached to aktKnoten; the caller has to
        ' place it.
        mynewKnoten = aktKnoten.OwnerDocument.CreateElement("IrTransCommands")
        For Each aktBefehl As clsIRBefehl In Me
            aktBefehl.Parent = Parent
            ' Every command is converted with ID 0. clsIRBefehl.toXML already appends its element
            ' to this node. Appending the same node again still leaves a single child, because the
            ' DOM moves a node that is already in the tree.
            mynewKnoten.AppendChild(aktBefehl.toXML(mynewKnoten, 0, Geraet))
        Next
        Return mynewKnoten
    End Function
#End Region

#Region "IBEhierarchical"
    Public Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        myStatus = eStatus.issaved
    End Sub

    ''' <summary>
    ''' Parent of clsIRBefehlCollection
    ''' </summary>
    ''' <remarks></remarks>
    <Xml.Serialization.XmlIgnore(), _
    ComponentModel.Browsable(False)> _
Public Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            Return myParent
        End Get
        Set(ByVal value As Object)
            myParent = value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property Status() As eStatus Implements Interfaces.IBEhierarchical.Status
        Get
            Return myStatus
        End Get
        Set(ByVal value As eStatus)
            myStatus = value
            ' Only ischanged reaches the owner, through a late-bound status call.
            If Not myParent Is Nothing And myStatus = eStatus.ischanged Then
                myParent.status = myStatus
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same walk as the commands' own GetToplevelParent. It stops at the first ancestor
    ''' whose type name matches ZielObjekt, or else at the top, or at the first object that has no
    ''' parent member.
    ''' </summary>
    Public Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
        Dim ret As Object
        ret = Me
        Try
            Do While Not ret.parent Is Nothing
                ret = ret.parent
                If ret.GetType.Name = ZielObjekt Then Exit Do
            Loop
        Catch mex As MissingMemberException

        End Try
        Return ret
    End Function

#End Region

#Region "Ivalidateable"
    ''' <summary>
    ''' validate all command collections
    ''' </summary>
    ''' <param name="aktlog"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function validate(ByRef aktlog As clsLog) As eValidateResult Implements Interfaces.iBEvalidateable.validate
        Dim retcode As eValidateResult = eValidateResult.ok
        ' The results of all commands are combined by bitwise Or; an empty collection returns ok.
        For Each aktbef As clsIRBefehl In Me
            retcode = retcode Or aktbef.validate(aktlog)
        Next
        Return retcode
    End Function
#End Region

End Class
