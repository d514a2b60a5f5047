' Defines the abstract base for command kinds and two helper subclasses for IR and Extron devices.
' Each instance carries a device type, a parent link, a status and a list of visible property
' names. clsTC_Custom reads that list, through the TypeConverter attribute, to decide which
' context-dependent properties the property grid shows. A change status set on an instance travels
' up the parent chain, so the containing objects are also marked as changed. toXMLDoc and
' AfterDeserialize connect the object to XML saving and loading.
Imports System.Xml
Imports System.Xml.Serialization
Imports BE_Attribute
Imports System.ComponentModel

<Serializable()> _
<TypeConverter(GetType(clsTC_Custom))> _
Public MustInherit Class clsBefehlsart
  Implements ICloneable
  Implements Interfaces.IBEXMLDocumentable
  Implements Interfaces.iBEvalidateable
  Implements Interfaces.IBEhierarchical

  ''' <summary>
  ''' Holds the names of properties that clsTC_Custom.GetProperties shows when they carry
  ''' ContextdependingAttribute; FillVisiblePropsListe in each subclass fills it.
  ''' </summary>
  Protected Friend myVisibleProps As New ArrayList
  Public Devicetyp As clsDevicelist.eDevicetype = clsDevicelist.eDevicetype.alle
  <XmlIgnore()> _
  Public SimpleToString As Boolean = False
  Protected Friend myParent As Object
  Protected Friend myVersion As Single = 0
  ''' <summary>
  ''' A new object starts as isnew; AfterDeserialize switches it to issaved and the Status setter
  ''' can move it to ischanged.
  ''' </summary>
  Protected Friend myStatus As GlobalKonstsVars.eStatus = GlobalKonstsVars.eStatus.isnew

  Public MustOverride Sub FillVisiblePropsListe()

  ''' <summary>
  ''' Replaces the field initializer's value alle with System; subclasses call MyBase.New first and
  ''' then overwrite Devicetyp with their own type.
  ''' </summary>
  Public Sub New()
    'foreach befehlsart need to be set in subclass
    'should be set equal to seriell number in case of serieller Befehle
    Devicetyp = clsDevicelist.eDevicetype.System
  End Sub
  <Browsable(False)> _
  <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
  <XmlIgnore()> _
  Public Property VisibleProps() As ArrayList
    Get
      Return myVisibleProps
    End Get
    Set(ByVal visibleProps As ArrayList)
      myVisibleProps = visibleProps
    End Set
  End Property

#Region "Clone"
  ''' <summary>
  ''' MemberwiseClone makes a shallow copy, so the copy shares its parent and other references with
  ''' the original. The visible-props list is cloned separately so that changing the copy's list
  ''' leaves the original's list untouched.
  ''' </summary>
  Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
    Dim TargetObj As New Object
    TargetObj = Me.MemberwiseClone
    TargetObj.VisibleProps = Me.myVisibleProps.Clone
    Return TargetObj
  End Function

#End Region

#Region "Validate"


  ''' <summary>
  ''' The base accepts every object; a subclass needing checks must override this.
  ''' </summary>
  Public Overridable Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements Interfaces.iBEvalidateable.validate
    Return GlobalKonstsVars.eValidateResult.ok
    'nach jeder Objektdefinition testen ob Overload validate nötig ist
  End Function
  Public Overridable Function CreateBefehlRumpf() As String

    CreateBefehlRumpf = ""

  End Function
#End Region

  Public Overrides Function ToString() As String
    'returns devicetyp as string
    Return Devicetyp.ToString
  End Function

#Region "XML"
  ''' <summary>
  ''' When the caller passes no node, a new "Ziel" element is created and handed back through the
  ''' ByRef parameter. The element is not appended to the document here; the caller must place it.
  ''' </summary>
  Public Overridable Overloads Function toXMLDoc(ByRef XMLDoc As XmlDocument, ByRef Knoten As XmlNode) As XmlNode Implements Interfaces.IBEXMLDocumentable.toXMLDoc
    If Knoten Is Nothing Then
      Knoten = XMLDoc.CreateElement("Ziel")
    End If
    Knoten.InnerText = "(Ziel)"
    Return Knoten
  End Function
  ''' <summary>
  ''' Runs after loading from XML, so a loaded object is marked issaved instead of isnew.
  ''' </summary>
  Public Overridable Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
    myStatus = GlobalKonstsVars.eStatus.issaved
  End Sub
#End Region

#Region "Hierarchy"
  <Browsable(False)> _
  <XmlIgnore()> _
  Public Overridable Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
    Set(ByVal Value As Object)
      myParent = Value
    End Set
    Get
      Return myParent
    End Get
  End Property
  <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
  <XmlIgnore()> _
  Public Property Status() As GlobalKonstsVars.eStatus Implements Interfaces.IBEhierarchical.Status
    Set(ByVal Value As GlobalKonstsVars.eStatus)
      myStatus = Value
      ' Only ischanged is passed up, through a late-bound call on the parent's Status. Because
      ' each parent does the same, one change marks the whole ancestor chain; other status values
      ' stay local.
      If Not myParent Is Nothing And myStatus = GlobalKonstsVars.eStatus.ischanged Then myParent.status = myStatus
    End Set
    Get
      Return myStatus
    End Get
  End Property

  ''' <summary>
  ''' Walks up through late-bound Parent properties until it reaches an object without a parent or
  ''' one whose type name equals ZielObjekt. If an ancestor has no Parent member, the
  ''' MissingMemberException is swallowed and the last object reached is returned.
  ''' </summary>
  Public Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
    Dim aktParent As Object = Me
    Try
      Do Until aktParent.parent Is Nothing
        aktParent = aktParent.parent
        If aktParent.GetType.Name = ZielObjekt Then Exit Do
      Loop
    Catch ex As MissingMemberException
    End Try
    Return aktParent
  End Function
#End Region

End Class
#Region "Helper"

<Serializable()> _
Public Class clsBefehlsartIR
  Inherits clsBefehlsartSeriell

  Public Sub New()
    MyBase.New()
    Devicetyp = clsDevicelist.eDevicetype.IRTrans
  End Sub
  Public Overrides Function toXMLDoc(ByRef XMLDoc As XmlDocument, ByRef Knoten As XmlNode) As XmlNode
    If Knoten Is Nothing Then
      Knoten = XMLDoc.CreateElement("Befehlsart")
    End If
    ' The text is "IR " followed by the port value from the serial base class; for example, a port
    ' of 2 gives "IR 2".
    Knoten.InnerText = "IR " & myComPort.ToString
    Return Knoten
  End Function

End Class
<Serializable()> _
Public Class clsBefehlsartExtron
  Inherits clsBefehlsartSeriell

  Public Sub New()
    MyBase.New()
    Devicetyp = clsDevicelist.eDevicetype.EXTRON
  End Sub
End Class
#End Region
