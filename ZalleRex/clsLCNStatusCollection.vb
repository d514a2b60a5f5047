' A list of status-range objects that shows each element to the property grid as its own property,
' creates new elements by reflection in the parent's namespace, and writes the elements to XML in
' two formats. Parent and Status tie the list into a hierarchy: setting Parent walks up to the
' top-level object to read the allowed maximum, and a changed status is passed up to the parent.
' Before each XML export and each validation, every element is given the list's current parent.
' Status starts as loading until AfterDeserialize runs, and while it is loading, setting Parent
' skips the maximum lookup.
Imports System.ComponentModel
Imports System.Drawing.Design

<Serializable()> _
<Description("Liste der definierten StatusBereiche")> _
<TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
<Editor(GetType(clsStACollectionEditor), GetType(UITypeEditor))> _
Public Class clsLCNStatusCollection ' die Sammlung verwaltet aller Statusbereiche einer Statusart, einer Graphischen Einheit 
    Inherits ArrayList
    Implements Interfaces.IBEConvertToGTMCEXML
    Implements ICustomTypeDescriptor
    Implements Interfaces.IBEhierarchical
    Implements Interfaces.iBEvalidateable


    ''' <summary>
    ''' Not serialized; the Parent setter overwrites the default of 1 only when the top-level object
    ''' converts to clsGeraet, and Clone copies it.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public maxStatusBereiche As Integer = 1
    ''' <summary>
    ''' Not serialized; apart from its default of 1, only Clone touches it in this class.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public minStatusBereiche As Integer = 1

    Public Function GetComponentName() As String _
                     Implements System.ComponentModel.ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)

    End Function
    Public Function GetClassName() As String _
                     Implements System.ComponentModel.ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)

    End Function
    Public Function GetAttributes() As System.ComponentModel.AttributeCollection _
                     Implements System.ComponentModel.ICustomTypeDescriptor.GetAttributes
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function
    Public Function GetConverter() As System.ComponentModel.TypeConverter _
                     Implements System.ComponentModel.ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function
    Public Function GetDefaultEvent() As System.ComponentModel.EventDescriptor _
                     Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function
    Public Function GetDefaultProperty() As _
            System.ComponentModel.PropertyDescriptor Implements _
            System.ComponentModel.ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function
    Public Function GetEditor(ByVal Editorbasetype As System.Type) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, Editorbasetype, True)
    End Function

    Public Function GetEvents(ByVal att() As System.Attribute) _
                     As System.ComponentModel.EventDescriptorCollection _
                     Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, att, True)
    End Function

    Public Function GetEvents() As System.ComponentModel.EventDescriptorCollection _
                     Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    ''' <summary>
    ''' The attribute filter is ignored: the result holds one clsPD_CollElement per element, in list
    ''' order, so the grid lists the elements rather than the collection's own members; an empty
    ''' list gives an empty collection.
    ''' </summary>
    Public Function GetProperties(ByVal att() As System.Attribute) _
                     As PropertyDescriptorCollection _
                     Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
        Dim mypropdesc As PropertyDescriptor
        Dim Properties As New PropertyDescriptorCollection(Nothing)

        ' jedem enthaltenen Objekt eine eigene PropertyDescripor zuordnen

        For Each Statusbereich As Object In Me
            mypropdesc = New clsPD_CollElement(Statusbereich)
            Properties.Add(mypropdesc)
        Next
        Return Properties
    End Function

    ''' <summary>
    ''' Same result as the filtered overload, since that one ignores its argument.
    ''' </summary>
    Public Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
        Return GetProperties(Nothing)
    End Function

    ''' <summary>
    ''' Every descriptor, including those wrapping elements, reports the collection as its owner.
    ''' </summary>
    Public Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function


    ''' <summary>
    ''' Parent must be set first, because the new element's type is looked up in the parent's
    ''' assembly and namespace.
    ''' </summary>
    Public Overloads Function Add() As Integer
        ' zunächst ein Leeres Statusb,ereichsobjekt anlegen
        ' dann ein Objekt der Liste hinzufügen
        Dim TMPstAbereich As Object
        ' If no clsLCNStatusbereich exists in that namespace, CreateInstance returns Nothing and
        ' the late-bound assignment below throws.
        TMPstAbereich = Parent.GetType.Assembly.CreateInstance(Parent.GetType.Namespace & ".clsLCNStatusbereich")

        TMPstAbereich.Status = eStatus.issaved
        TMPstAbereich.Parent = Parent
        ' jetzt hinzufügen
        Add(TMPstAbereich)
        Return IndexOf(TMPstAbereich) 'gebe Index des angefügten Items zurück
    End Function

    Public Overrides Function toString() As String
        Return "Statusbereiche"
    End Function

    ''' <summary>
    ''' The copy shares AnzeigeartList and Parent by reference, while each element is cloned; the
    ''' copy's status is still loading, so assigning Parent does not overwrite the copied maximum.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim kopie As New clsLCNStatusCollection
        With kopie
            .minStatusBereiche = Me.minStatusBereiche
            .maxStatusBereiche = Me.maxStatusBereiche
            .AnzeigeartList = Me.AnzeigeartList
            .Parent = Me.Parent
            ' Any element that is not a clsLCNBaseStatusbereich raises InvalidCastException here.
            For Each Statusbereich As clsLCNBaseStatusbereich In Me
                .Add(Statusbereich.Clone)
            Next
        End With
        Return kopie
    End Function

    <Xml.Serialization.XmlIgnore()> _
    Public Property AnzeigeartList() As ArrayList
        Get
            Return myAnzeigeArtlist
        End Get
        Set(ByVal Value As ArrayList)
            myAnzeigeArtlist = Value
        End Set
    End Property

    ''' <summary>
    ''' erzeugt einen XML-Knoten für die Statusbereiche der LCN-Variable
    ''' Knoten Statusbereiche mit Kindknoten jeweils Statusbereich
    ''' </summary>
    ''' <param name="XMLDoc"></param>
    ''' <param name="Knoten"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        ' Knoten must already exist; each element's node is appended to it, and the same node is
        ' returned.
        For Each tmpstbereich As clsLCNBaseStatusbereich In Me
            tmpstbereich.Parent = Me.Parent
            Knoten.AppendChild(tmpstbereich.toXMLDoc(XMLDoc, Nothing))

        Next
        Return Knoten
    End Function

    ''' <summary>
    ''' The WerteBereiche element is created in aktKnoten's document but not attached to it; the
    ''' caller has to append the returned node.
    ''' </summary>
    Public Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML
        Dim Wertebereiche As System.Xml.XmlNode
        Dim DocXML As Xml.XmlDocument
        Dim tmpstBereichID As Integer
        DocXML = aktKnoten.OwnerDocument

        Wertebereiche = DocXML.CreateElement("WerteBereiche")

        ' hier durchs Array gehen und alle Mitglieder nach XML überführen

        tmpstBereichID = 0 ' für eindeutiges Nachschlagen der StatBereiche im XML-File künstlich durchnumerieren (1-2-3 ... 33 unabhängig vom Wert)
        ' The first element gets ID 0, the second 1, and so on, counting by position and ignoring
        ' the element's own value.
        For Each TMPstAbereich As clsLCNBaseStatusbereich In Me
            TMPstAbereich.Parent = Me.myParent
            Wertebereiche.AppendChild(TMPstAbereich.toXML(Wertebereiche, tmpstBereichID, Geraet))
            tmpstBereichID = tmpstBereichID + 1
        Next

        Return Wertebereiche
    End Function
    <Xml.Serialization.XmlIgnore(), Browsable(False)> _
    Public Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            ' das darf "nur" das hinzugefügte gerät zurückliefern
            Return myParent
        End Get
        Set(ByVal Value As Object)
            ' Even while loading the parent is stored; only the maximum lookup is deferred.
            myParent = Value
            If mystatus <> eStatus.loading Then
                ' Versuchen die maximal zulässige Anzahl von Statusbereichen festzustellen
                Dim tmpobj As Object = GetToplevelParent()
                ' If the top-level object is missing, is not a clsGeraet or lacks the member, the
                ' exception is swallowed and maxStatusBereiche keeps its previous value.
                Try
                    maxStatusBereiche = CType(tmpobj, clsGeraet).MaxStatusbereiche
                Catch ex1 As MissingMemberException
                Catch ex2 As NullReferenceException
                Catch ex3 As InvalidCastException
                End Try
            End If
        End Set
    End Property


    <Xml.Serialization.XmlIgnore(), BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public Property Status() As eStatus Implements Interfaces.IBEhierarchical.Status
        Get
            Return mystatus
        End Get
        Set(ByVal Value As eStatus)
            mystatus = Value
            ' Only ischanged is pushed upward through a late-bound call; setting any other value
            ' stays local.
            If Not myParent Is Nothing And mystatus = eStatus.ischanged Then
                myParent.status = mystatus
            End If
        End Set
    End Property


    ''' <summary>
    ''' call after deserialisation
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        ' Assigns the field directly so nothing is propagated, and ends the loading phase so later
        ' Parent assignments read the maximum.
        mystatus = eStatus.issaved
    End Sub

    Private myParent As Object
    Private mystatus As eStatus = eStatus.loading
    Private myAnzeigeArtlist As ArrayList

    ''' <summary>
    ''' Follows parent links late-bound until one is Nothing or a type name equals ZielObjekt; with
    ''' the default empty name it goes to the top, e.g. collection, then variable, then device
    ''' returns the device, and with no parent it returns Me.
    ''' </summary>
    Public Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
        ' TopLevelobjekt erfragen 
        ' Normalerweise  das Geräteobjekt
        Dim tmpobj As Object
        tmpobj = Me
        Try
            ' An object without a parent member raises MissingMemberException, and the last object
            ' reached is returned.
            Do While Not tmpobj.parent Is Nothing
                tmpobj = tmpobj.parent
                If tmpobj.GetType.Name = ZielObjekt Then
                    Exit Do ' Schleife verlassen
                End If
            Loop
        Catch ex As MissingMemberException
        End Try
        Return tmpobj
    End Function

    Public Function validate(ByRef aktlog As clsLog) As eValidateResult Implements Interfaces.iBEvalidateable.validate
        Dim mychildsValidate As eValidateResult = eValidateResult.ok
        ' Each element gets this list's parent before validating; an empty list returns ok.
        For Each AktStA As clsLCNBaseStatusbereich In Me
            AktStA.Parent = myParent
            ' The results are combined with a bitwise Or, so a flag set by any element stays in
            ' the final result.
            mychildsValidate = mychildsValidate Or AktStA.validate(aktlog)
        Next

        Return mychildsValidate
    End Function
End Class
