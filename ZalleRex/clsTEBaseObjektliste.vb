' An ArrayList of drawing objects that shows itself in a property grid through
' ICustomTypeDescriptor: each element appears as its own property, followed only by Filter and
' Typname. Filter narrows Count and For Each to objects of one eObjektGruppe, while index-based
' access still reaches every element. The indexer stamps the list's Parent onto each item it
' returns. Lookup, replacement and reordering work by MDrawID through late binding. Parent and
' Status link the list into an object hierarchy, and a change status is passed up that hierarchy.
Imports system.ComponentModel
Imports System.Xml.Serialization
Imports BE_Attribute
imports BE_Attribute.UserLevelAttribute
Imports ZalleRex.GlobalKonstsVars

''' <summary>
''' The XmlInclude attributes let the XmlSerializer write and read elements of these two derived
''' types.
''' </summary>
<Serializable()> _
<RefreshProperties(RefreshProperties.All)> _
<TypeConverter(GetType(ExpandableObjectConverter))> _
<XmlInclude(GetType(clsDALRETROSerKommando))> _
<XmlInclude(GetType(clsIRTransKommando))> _
Public Class clsTEBaseObjektliste
    Inherits ArrayList
    Implements ComponentModel.ICustomTypeDescriptor, Interfaces.IBEhierarchical

#Region "declarations"

    ' Our current filter

    Protected Friend myFilter As eObjektGruppe = eObjektGruppe.alle
    Protected Friend myParent As Object
    ''' <summary>
    ''' AfterDeserialize sets this to issaved, and the Status setter can pass ischanged on to the
    ''' parent.
    ''' </summary>
    Protected Friend myStatus As eStatus = eStatus.isnew

    Enum eObjektGruppe

        alle
        Touchbutton
        StatusControl
        MediaControl
        StaticObject
        Container
    End Enum

#End Region

#Region "Properties"

    ' Component Name

    Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName

        Return TypeDescriptor.GetComponentName(Me, True)

    End Function

    ' Class Name

    Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName

        Return TypeDescriptor.GetClassName(Me, True)

    End Function

    ' Attributes

    Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes

        Return TypeDescriptor.GetAttributes(Me, True)

    End Function

    ' GetConverter

    Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter

        Return TypeDescriptor.GetConverter(Me, True)

    End Function

    ' Method GetDefaultEvent 

    Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent

        Return TypeDescriptor.GetDefaultEvent(Me, True)

    End Function

    ' Method GetDefaultProperty  

    Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty

        Return TypeDescriptor.GetDefaultProperty(Me, True)

    End Function

    ' Method GetEditor    

    Function GetEditor(ByVal Editorbasetype As Type) As Object Implements ICustomTypeDescriptor.GetEditor

        Return TypeDescriptor.GetEditor(Me, Editorbasetype, True)

    End Function

    ' Method GetEvents 

    Function GetEvents(ByVal att() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents

        Return TypeDescriptor.GetEvents(Me, att, True)

    End Function

    ' Method GetEvents 

    Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents

        Return TypeDescriptor.GetEvents(Me, True)

    End Function

    ''' <summary>
    ''' Element descriptors come first, in list order and unfiltered. Of the list's own properties,
    ''' only those named Filter or Typname are added, so all other ArrayList properties stay hidden
    ''' from the grid. A missing name simply adds nothing.
    ''' </summary>
    Function GetProperties(ByVal att() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        'restliche props bereitstellen
        Dim aPropdescrSum As New PropertyDescriptorCollection(Nothing)
        Dim i As Integer

        Dim devPropDescrColl As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, att, True)

        For Each aktItem As Object In Me
            Dim aPropdesc As PropertyDescriptor = New clsPD_CollElement(aktItem)
            aPropdescrSum.Add(aPropdesc)
        Next

        For i = 0 To devPropDescrColl.Count - 1
            If (devPropDescrColl(i).Name = "Filter") Then
                aPropdescrSum.Add(devPropDescrColl(i))
            End If
            If (devPropDescrColl(i).Name = "Typname") Then
                aPropdescrSum.Add(devPropDescrColl(i))
            End If
        Next

        Return aPropdescrSum

    End Function

    Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties

        Return GetProperties(Nothing)

    End Function

    ''' <summary>
    ''' Every descriptor, including the per-element ones, reports the list itself as its owner.
    ''' </summary>
    Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner

        Return Me

    End Function

#End Region

#Region "Properties (new)"
#End Region

#Region "Methods"

    ''' <summary>
    ''' The items themselves are not filtered. Through late binding, the getter sets each returned
    ''' item's Parent to the list's parent, so callers reach the owning object rather than the list.
    ''' A Nothing element shows a message box and is still returned as Nothing.
    ''' </summary>
    Default Public Overrides Property Item(ByVal index As Int32) As Object
        Get
            Dim aResult As Object = MyBase.Item(index)

            If Not (Me.myParent Is Nothing) Then
                If Not (aResult Is Nothing) Then
                    aResult.Parent = Me.myParent

                Else
                    MsgBox("Fehler , leeres item in Objektliste")
                End If

            End If
            Return aResult

        End Get
        Set(ByVal Value As Object)
            MyBase.Item(index) = Value
        End Set
    End Property

    ' Our filter property   

    <UserLevelAttribute(CType(8, BE_Attribute.UserLevelAttribute.eUserLevel)), RefreshPropertiesAttribute(RefreshProperties.All)> _
    Property Filter() As eObjektGruppe
        Get
            Return myFilter
        End Get
        Set(ByVal value As eObjektGruppe)
            myFilter = value
        End Set
    End Property

    Public Overrides Function GetEnumerator() As IEnumerator
        Return New clsTEObjektEnumerator(Me.myFilter, Me)
    End Function

    ''' <summary>
    ''' With a filter set, this count differs from the stored element count. For that reason, the
    ''' loops in this class use ToArray.Length to cover every element, and counting goes through
    ''' Item, which also sets each item's Parent.
    ''' </summary>
    Public Overrides ReadOnly Property Count() As Integer
        Get
            Dim iCount As Integer = 0
            Dim i As Integer
            Select Case myFilter
                Case eObjektGruppe.alle
                    iCount = Me.ToArray.Length
                Case Else
                    For i = 0 To Me.ToArray.Length - 1
                        If CType(Me.Item(i), clsTEObjekt).ObjektGruppe = myFilter Then
                            iCount += 1
                        End If
                    Next i
            End Select
            Return iCount
        End Get
    End Property

    ''' <summary>
    ''' Steps only over elements whose ObjektGruppe equals the filter taken at creation. Current
    ''' goes through the list's overridden Item, so enumerated items also get the Parent assigned.
    ''' </summary>
    Class clsTEObjektEnumerator
        Implements IEnumerator

        Private myFilter As eObjektGruppe
        Private aktIndex As Integer = -1
        Private myListe As ArrayList

        Public Sub New(ByVal aktfilter As eObjektGruppe, ByVal aktListe As ArrayList)

            myFilter = aktfilter
            myListe = aktListe

        End Sub

        Public ReadOnly Property Current() As Object Implements IEnumerator.Current

            Get
                Return Me.myListe.Item(Me.aktIndex)

            End Get

        End Property

        ''' <summary>
        ''' For example, with filter Touchbutton and elements Container, Touchbutton, Touchbutton,
        ''' the first call skips index 0 and stops at 1, the next stops at 2, and the third passes
        ''' the end and returns False.
        ''' </summary>
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext

            aktIndex += 1
            If (aktIndex >= Me.myListe.ToArray.Length) Then Return False
            'filter

            Select Case Me.myFilter
                Case eObjektGruppe.alle
                Case Else
                    While aktIndex < Me.myListe.ToArray.Length
                        If Me.myFilter <> CType(Me.myListe.Item(Me.aktIndex), ZalleRex.clsGrafikObjekt).ObjektGruppe Then
                            aktIndex += 1

                        Else
                            Exit While
                        End If
                    End While
            End Select
            If aktIndex >= Me.myListe.ToArray.Length Then Return False

            Return True

        End Function

        Public Sub Reset() Implements IEnumerator.Reset

            Me.aktIndex = -1

        End Sub

    End Class


    ''' <summary>
    ''' The return value is untyped, so callers bind late. The search covers all elements regardless
    ''' of the filter and returns the first with a matching MDrawID, or Nothing.
    ''' </summary>
    Public Overloads Function Find(ByVal aktCurrent As Int64)
        Dim i As Integer
        Dim aktObjekt As Object
        For i = 0 To Me.ToArray.Length - 1
            aktObjekt = Me.Item(i)
            If aktObjekt.MDrawID = aktCurrent Then
                If Not (myParent Is Nothing) Then
                    aktObjekt.Parent = myParent
                End If
                Return aktObjekt
            End If
        Next i
        Return Nothing

    End Function
    ''' <summary>
    ''' Returns the position of the first matching MDrawID, or -1 when there is none.
    ''' </summary>
    Private Function FindIndex(ByVal aktMdrawID As Int64) As Integer
        Dim i As Integer
        Dim aktObjekt As Object
        For i = 0 To Me.ToArray.Length - 1
            aktObjekt = Me.Item(i)
            If aktObjekt.MDrawid = aktMdrawID Then
                Return i
            End If
        Next i
        Return -1

    End Function

    ''' <summary>
    ''' Removes only the first element with the given MDrawID, and does nothing when there is no
    ''' match.
    ''' </summary>
    Public Overloads Sub Delete(ByVal aktMdrawID As Int64)
        Dim i As Integer
        Dim aktObjekt As Object
        For i = 0 To Me.ToArray.Length - 1
            aktObjekt = Me.Item(i)
            If aktObjekt.MDrawID = aktMdrawID Then
                Remove(aktObjekt)
                System.Diagnostics.Debug.WriteLine("removed " & aktMdrawID.ToString())

                Exit For
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Keeps the new object at the old position, and does nothing when no element has its MDrawID.
    ''' </summary>
    Public Overloads Sub Replace(ByVal aktobjekt As clsGrafikObjekt)
        Dim index As Integer
        index = FindIndex(aktobjekt.MDrawid)
        If Not index < 0 Then
            RemoveAt(index)
            Insert(index, aktobjekt)
        End If
    End Sub

    Public Overridable Overloads Sub ToFront(ByVal aktMdrawID As Int64)
        ' toFront of drawing manager 
        Dim temp As Object
        temp = Me.Find(aktMdrawID)

        If Not (temp Is Nothing) Then
            ' The clone is inserted before the original is removed, and index 0 is the front.
            Me.Insert(0, temp.clone())
            Me.Remove(temp)

        Else
            System.Diagnostics.Debug.WriteLine("toFront fehlgeschlagen")
        End If

    End Sub


    Public Overridable Overloads Sub ToBack(ByVal aktMdrawID As Int64)
        '  Move an object to the back by adding a clone and deleting the original 
        Dim temp As Object
        temp = Me.Find(aktMdrawID)
        If Not temp Is Nothing Then
            ' Appending puts the clone at the back, then the original is removed.
            Me.Add(temp.clone())
            Me.Remove(temp)
        Else
            System.Diagnostics.Debug.WriteLine("toBack fehlgeschlagen")

        End If

    End Sub

#End Region

#Region "Methods (new)"
    Public Overloads Overrides Function ToString() As String
        Return "Objektliste"
    End Function

    Public Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        'Status holen

        myStatus = eStatus.issaved

    End Sub

#End Region

#Region "parent/status"
    ''' <summary>
    ''' Follows Parent late-bound until it reaches Nothing or an object whose type name equals
    ''' ZielObjekt. For example, the chain list, A, B with B's Parent Nothing returns B when
    ''' ZielObjekt is empty. An object in the chain without a Parent member raises
    ''' MissingMemberException, and the walk then returns that object.
    ''' </summary>
    Public Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
        Dim aktparent As Object = Me
        Try
            While aktparent.parent IsNot Nothing
                aktparent = aktparent.parent
                If aktparent.GetType.Name = ZielObjekt Then
                    Exit While
                End If
            End While
        Catch ex As MissingMemberException
            'alles tutti
        End Try
        Return aktparent
    End Function

    ''' <summary>
    ''' XmlIgnore keeps the parent out of the XML, so after deserialization it is Nothing until set
    ''' again.
    ''' </summary>
    <UserLevelAttribute(CType(8, BE_Attribute.UserLevelAttribute.eUserLevel))> _
    <XmlIgnore()> _
    Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            Return myParent
        End Get
        Set(ByVal value As Object)
            myParent = value
        End Set
    End Property

    <XmlIgnore()> _
<UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public Property Status() As eStatus Implements Interfaces.IBEhierarchical.Status
        Get
            Return myStatus
        End Get
        Set(ByVal value As eStatus)
            myStatus = value
            ' Only ischanged is passed up, and the parent's status setter may pass it further up
            ' the chain.
            If myParent IsNot Nothing And myStatus = eStatus.ischanged Then
                myParent.status = myStatus
            End If
        End Set
    End Property


#End Region

End Class
