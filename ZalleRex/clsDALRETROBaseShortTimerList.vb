' Holds clsDALRETROShortTimer objects in an ArrayList and shows them in a property grid, where the
' attribute overload of GetProperties turns each timer into one clsPD_CollElement descriptor, so
' the timers appear as child entries. A single parent reference, myparent, is written onto each
' timer whenever it is read through Item or checked in validate, so the timers report the list's
' owner. Lookups by Bezeichnung ignore case. XML export appends each timer's node under a node the
' caller supplies. Setting Status to ischanged is passed on to the parent.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports BE_Attribute


''' <summary>
''' Timer list for the property grid. It is an ArrayList whose elements are expected to be
''' clsDALRETROShortTimer, and every cast in this class throws InvalidCastException on any other element
''' type.
''' </summary>
<Description("Liste der definierten Timer")> _
<TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
<Editor(GetType(clsDALRETROShortTimerListEditor), GetType(System.Drawing.Design.UITypeEditor))> _
Public Class clsDALRETROBaseShortTimerList
    Inherits ArrayList
    Implements ICustomTypeDescriptor
    Implements Interfaces.IBEXMLDocumentable
    Implements Interfaces.iBEvalidateable
    Implements Interfaces.IBEhierarchical

    ''' <summary>
    ''' Only validate reads this limit, and it only logs a warning, so adding more timers is never
    ''' blocked; XmlIgnore keeps it out of serialized output.
    ''' </summary>
    <XmlIgnore()> Public maxTimer As Integer = 5
    Protected friend myStatus As GlobalKonstsVars.eStatus = GlobalKonstsVars.eStatus.isnew
    Protected friend myparent As Object


    ''' <summary>
    ''' The list's owner; every timer read through Item or passed through validate gets this object
    ''' as its Parent.
    ''' </summary>
    Sub New(ByVal aktParent As Object)
        myparent = aktParent
    End Sub

    ''' <summary>
    ''' Leaves myparent Nothing, so any timer read through Item then gets Parent set to Nothing
    ''' until Parent is assigned.
    ''' </summary>
    Sub New()
    End Sub


#Region "Icustomtypedescriptor-Implementierung"
    ''' <summary>
    ''' These members hand off to TypeDescriptor with noCustomTypeDesc True, which returns the
    ''' default reflected information instead of calling back into this implementation.
    ''' </summary>
    Function GetComponentName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function
    Function GetClassName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetClassName
        Return System.ComponentModel.TypeDescriptor.GetClassName(Me, True)
    End Function
    Function GetAttributes() As System.ComponentModel.AttributeCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetAttributes
        Return System.ComponentModel.TypeDescriptor.GetAttributes(Me, True)
    End Function
    Function GetConverter() As System.ComponentModel.TypeConverter Implements System.ComponentModel.ICustomTypeDescriptor.GetConverter
        Return System.ComponentModel.TypeDescriptor.GetConverter(Me, True)
    End Function
    Function GetDefaultEvent() As System.ComponentModel.EventDescriptor Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultEvent
        Return System.ComponentModel.TypeDescriptor.GetDefaultEvent(Me, True)
    End Function
    Function GetDefaultProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultProperty
        Return System.ComponentModel.TypeDescriptor.GetDefaultProperty(Me, True)
    End Function
    Function GetEditor(ByVal Editorbasetype As System.Type) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetEditor
        Return System.ComponentModel.TypeDescriptor.GetEditor(Me, Editorbasetype, True)
    End Function
    Function GetEvents(ByVal att() As System.Attribute) As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
        Return System.ComponentModel.TypeDescriptor.GetEvents(Me, att, True)
    End Function
    Function GetEvents() As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
        Return System.ComponentModel.TypeDescriptor.GetEvents(Me, True)
    End Function


    ''' <summary>
    ''' The collection is rebuilt on every call, and att is not used as a filter; an empty list
    ''' gives an empty collection, so the grid shows no child entries.
    ''' </summary>
    Overloads Function GetProperties(ByVal att() As System.Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
        Dim retCollection As New PropertyDescriptorCollection(Nothing)
        Dim myTimer As clsDALRETROShortTimer
        For Each myTimer In Me
            Dim testpropd As PropertyDescriptor = New clsPD_CollElement(myTimer)
            retCollection.Add(testpropd)
        Next
        Return retCollection
    End Function
    ''' <summary>
    ''' Unlike the attribute overload, this one returns the class's normal reflected properties
    ''' rather than one entry per timer.
    ''' </summary>
    Overloads Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
        Return System.ComponentModel.TypeDescriptor.GetProperties(Me, True)
    End Function
    Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function
#End Region

    ' definieren, dass es eine Collection mit weiteren Subobjekten
    ' gibt oder aus Subobjekten besteht
    Default Public Property Item(ByVal index As Integer) As clsDALRETROShortTimer
        Get
            Dim obj As clsDALRETROShortTimer
            ' Because Parent is written on every read, a timer fetched by index always carries the
            ' list's current parent; an index outside 0 to Count-1 throws from ArrayList.
            obj = DirectCast(MyBase.Item(index), clsDALRETROShortTimer)
            obj.Parent = myparent
            Return obj
        End Get
        Set(ByVal Value As clsDALRETROShortTimer)
            ' Stores the timer as given without touching its Parent, which is set on the next read
            ' through the getter.
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares lower-cased names and returns the first match, so "Timer1" matches an element named
    ''' "TIMER1"; returns -1 when nothing matches or the list is empty; each element visited gets
    ''' its Parent set via Item.
    ''' </summary>
    Public Function IndexOf(ByVal value As String) As Integer
        ' index der Element bestimmen, dessen Eigenschaft Bezeichnung mit value übereinstimmt
        Dim myTimer As clsDALRETROShortTimer
        Dim i As Integer
        For i = 0 To Me.Count - 1
            myTimer = Me.Item(i)
            If myTimer.Bezeichnung.ToLower = value.ToLower Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Same case-insensitive scan as IndexOf, but returns the first matching timer, or Nothing when
    ''' none matches.
    ''' </summary>
    Public Function Find(ByVal TimerBezeichnung As String) As clsDALRETROShortTimer
        ' element bestimmen, dessen Eigenschaft Bezeichnung mit value übereinstimmt
        Dim myTimer As clsDALRETROShortTimer
        Dim i As Integer
        For i = 0 To Me.Count - 1
            myTimer = Me.Item(i)
            If myTimer.Bezeichnung.ToLower = TimerBezeichnung.ToLower Then
                Return myTimer
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Fixed text shown in the grid cell for the whole list.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "Timerliste"
    End Function

    ''' <summary>
    ''' Speicherung der Timer als Plaintext
    ''' </summary>
    ''' <param name="Ausgabepfad"></param>
    ''' <param name="Geraet"></param>
    ''' <param name="keepSettings"></param>
    ''' <remarks></remarks>
    Public Overridable Sub SaveTimersettings(ByVal Ausgabepfad As String, ByVal Geraet As Object, ByVal keepSettings As GlobalKonstsVars.eJaNein)

    End Sub


    ''' <summary>
    ''' Each timer builds its own node, with Nothing as the node argument, and that node is appended
    ''' under Knoten in list order; the method returns Knoten itself, so the caller gets back the
    ''' node it passed in.
    ''' </summary>
    Public Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode Implements Interfaces.IBEXMLDocumentable.toXMLDoc
        Dim myTimer As clsDALRETROShortTimer
        For Each myTimer In Me
            Knoten.AppendChild(myTimer.toXMLDoc(XMLDoc, Nothing))
        Next
        Return Knoten
    End Function

    ''' <summary>
    ''' Starts at ok and combines each timer's result into retval with Or. With maxTimer 5 and six
    ''' timers, warning M_1013 is logged once, all six are still validated, and the warning alone
    ''' does not change retval.
    ''' </summary>
    Public Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements Interfaces.iBEvalidateable.validate
        Dim retval As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        If Me.Count > maxTimer Then
            aktlog.log("M_1013", clsLog.eLogEintragsTyp.Warnung, Parent)
        End If
        Dim myTimer As clsDALRETROShortTimer
        For Each myTimer In Me
            ' Sets the owner before validating, so a timer's own checks see the same parent as the
            ' list.
            myTimer.Parent = myparent
            retval = retval Or myTimer.validate(aktlog)
        Next
        Return retval
    End Function

    Public Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
    End Sub

    ''' <summary>
    ''' Climbs the parent chain by late binding and stops at the first ancestor whose type name
    ''' equals ZielObjekt, or at the top when parent is Nothing. With the default empty name no type
    ''' name matches, so it climbs to the top. If an ancestor has no parent member, the
    ''' MissingMemberException is caught and the last object reached is returned.
    ''' </summary>
    Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
        Dim retParent As Object = Me
        Try
            Do Until retParent.parent Is Nothing
                retParent = retParent.parent
                If retParent.GetType.Name = ZielObjekt Then
                    Exit Do
                End If
            Loop
        Catch ex As MissingMemberException
        End Try
        Return retParent
    End Function

    ''' <summary>
    ''' das Eltern-Geräteobjekt, kann NOTHING sein!!! Wichtig für Datenkonsistenz, z.B. der Kontaktdef.
    ''' </summary>
    ''' <value>As Object</value>
    ''' <returns>Object</returns>
    ''' <remarks></remarks>
    <XmlIgnore()> <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> Public Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            Return myparent
        End Get
        Set(ByVal value As Object)
            myparent = value
        End Set
    End Property

    ''' <summary>
    ''' Editierstatus des Objekts
    ''' </summary>
    ''' <value>GlobalKonstsVars.eStatus</value>
    ''' <returns>GlobalKonstsVars.eStatus</returns>
    ''' <remarks></remarks>
    <XmlIgnore()> <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> Public Property Status() As GlobalKonstsVars.eStatus Implements Interfaces.IBEhierarchical.Status
        Get
            Return myStatus
        End Get
        Set(ByVal value As GlobalKonstsVars.eStatus)
            myStatus = value

            ' wenn geändert, dann ist Parent (DialyFile) auch geändert!
            If Not myparent Is Nothing And myStatus = GlobalKonstsVars.eStatus.ischanged Then
                myparent.status = myStatus
            End If
        End Set
    End Property

End Class
