''' <summary>
''' Base class for one command of a control button. It keeps the command's display name, the list of
''' property names the editor should show, a parent link and a load/change status that climbs to the
''' parent. Derived commands override CreateBefehl to build the command string and
''' FillVisiblePropsListe to choose their visible properties. They may also override validate and
''' toXMLDoc. CreateBefehlGALDEVIK and the XML text fall back to the plain command string and
''' display name unless a derived class replaces them. Parent and status are reached by late
''' binding, so any parent object with matching members works.
''' </summary>
<Serializable()> _
<System.ComponentModel.TypeConverter(GetType(clsTC_Custom))> _
Public MustInherit Class clsKommando
    Implements ICloneable, Interfaces.IBEXMLDocumentable, Interfaces.IBECreateDALRETRO_CEKommando, Interfaces.IBECreateGALDEVIKKommando, Interfaces.iBEvalidateable, Interfaces.IBEhierarchical

    ''' <summary>
    ''' Holds the property names the editor should display. Each derived class's
    ''' FillVisiblePropsListe clears and refills it, so its contents always reflect the latest call.
    ''' </summary>
    Protected Friend myVisibleProps As New ArrayList
    ''' <summary>
    ''' parent ist immer die Steuerbutton-definition
    ''' </summary>
    Protected Friend myParent As Object
    ''' <summary>
    ''' Stays at loading until AfterDeserialize marks the object saved or the Status setter assigns
    ''' another value.
    ''' </summary>
    Protected Friend myStatus As eStatus = eStatus.loading
    Private myLocalizer As clsLocalizer
    Protected Friend myBezeichnung As String = ""

    Public Sub New()
        ' GetType returns the runtime type even when called through MyBase, so the localizer and
        ' the default display name come from the derived class's namespace and name, not from
        ' clsKommando.
        myLocalizer = GetLocalizer(MyBase.GetType.Namespace)
        myBezeichnung = myLocalizer.localize(MyBase.GetType.Name, "")
    End Sub

    ''' <summary>
    ''' In dieser Liste stehen die Propertynamen drin, die auch angezeigt werden sollen
    ''' </summary>
    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    <System.ComponentModel.Browsable(False)> _
    <System.Xml.Serialization.XmlIgnore()> Public Property VisibleProps() As ArrayList
        Get
            Return myVisibleProps
        End Get
        Set(ByVal Value As ArrayList)
            myVisibleProps = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.Xml.Serialization.XmlIgnore()> Public Property Bezeichnung() As String
        Get
            Return myBezeichnung
        End Get
        Set(ByVal Value As String)
            myBezeichnung = Value
        End Set
    End Property

    ''' <summary>
    ''' Die einzelnen Parameter alle einstellen, die frei änderbar sind, und die Werte fest einstellen die nicht beeinflusst werden kössen
    ''' </summary>
    Public MustOverride Sub FillVisiblePropsListe()

    Public Overrides Function ToString() As String
        Return myBezeichnung
    End Function

#Region "File-Readings"
    Public Overridable Sub CopyDependingFiles(ByVal SrcPfad As String, ByVal DestPfad As String)

    End Sub
#End Region

#Region "IClonable"
    ''' <summary>
    ''' MemberwiseClone copies the fields shallowly, so the copy shares its parent and any
    ''' referenced objects with the original. The visible-properties list gets its own copy, so a
    ''' later FillVisiblePropsListe on the clone cannot clear the original's list. The assignment is
    ''' late bound through the VisibleProps property.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
        Dim newObj As Object
        newObj = New Object
        newObj = MemberwiseClone()
        newObj.visibleprops = myVisibleProps.Clone
        Return newObj
    End Function
#End Region

#Region "IBEXMLDocumentable"
    Public Overridable Function validate(ByRef aktlog As clsLog) As eValidateResult Implements Interfaces.iBEvalidateable.validate
        validate = eValidateResult.ok
    End Function

    Public Overridable Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode Implements Interfaces.IBEXMLDocumentable.toXMLDoc
        ' Knoten is ByRef, so when the caller passes Nothing it receives the newly created
        ' element. An existing node is reused, and only its text is overwritten.
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        Knoten.InnerText = myBezeichnung
        Return Knoten
    End Function
#End Region

    Public Overridable Function CreateBefehl() As String Implements Interfaces.IBECreateDALRETRO_CEKommando.CreateBefehl
        Return ""
    End Function
    ''' <summary>
    ''' Unless overridden, the GALDEVIK form is the same as the plain form.
    ''' </summary>
    Public Overridable Function CreateBefehlGALDEVIK() As String Implements Interfaces.IBECreateGALDEVIKKommando.CreateBefehlGALDEVIK
        Return CreateBefehl()
    End Function

#Region "Interface IBEhierarchical"
    <System.Xml.Serialization.XmlIgnore()> <System.ComponentModel.Browsable(False)> Public Overridable Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            Return myParent
        End Get
        Set(ByVal Value As Object)
            myParent = Value
        End Set
    End Property
#End Region

#Region "IBE_BasicElement-Interface"
    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    <System.Xml.Serialization.XmlIgnore()> Public Property Status() As eStatus Implements Interfaces.IBEhierarchical.Status
        Get
            Return myStatus
        End Get
        Set(ByVal Value As eStatus)
            myStatus = Value
            ' Only the ischanged state is pushed to the parent, through a late-bound call. Loading
            ' or saved states set here stay local, so marking a child saved never marks its parent
            ' saved.
            If Not myParent Is Nothing And myStatus = eStatus.ischanged Then
                myParent.status = myStatus
            End If
        End Set
    End Property

    ''' <summary>
    ''' Called once deserialization is done, so the freshly loaded object counts as unchanged rather
    ''' than loading.
    ''' </summary>
    Public Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        myStatus = eStatus.issaved
    End Sub

    Public Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
        ' Walks up the parent chain until a parent is Nothing or an ancestor's type name equals
        ' ZielObjekt. With the default empty name no type matches, so the walk ends at the topmost
        ' object. If an ancestor has no Parent member, the late-bound access throws
        ' MissingMemberException, the exception is swallowed, and that ancestor is returned.
        Dim aktObjekt As Object = Me
        Try
            Do Until aktObjekt.parent Is Nothing
                aktObjekt = aktObjekt.parent
                If aktObjekt.GetType.Name = ZielObjekt Then Exit Do
            Loop
        Catch ex As System.MissingMemberException
        End Try
        Return aktObjekt
    End Function

#End Region

End Class
