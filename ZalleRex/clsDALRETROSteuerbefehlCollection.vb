' Holds the control commands (clsSteuerbefehl objects) of one key event or command list inside a
' device tree. It exposes each command as its own row in a property grid and turns the list into
' XML, validation results, terminal ID lists and RC macro strings. Setting Parent pushes the
' parent down to every element, and most loops set each element's Parent again before using it. A
' change of Status to ischanged is passed up to the parent. Status starts as loading, so the
' Parent setter only stores the value until AfterDeserialize or an Add moves the status on.
Option Explicit On

<Serializable(), ComponentModel.Editor(GetType(clsStBCollectionEditor), GetType(Drawing.Design.UITypeEditor)), ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter)), ComponentModel.Description("Liste der definierten Steuerbefehle")> _
Public Class clsDALRETROSteuerbefehlCollection
  Inherits ArrayList
  Implements System.ComponentModel.ICustomTypeDescriptor, Interfaces.IBEXMLDocumentable, Interfaces.IBEhierarchical, Interfaces.iBEvalidateable, Interfaces.IBEConvertToRCMacro


  ''' <summary>
  ''' Base count limit used by Add(). The Parent setter replaces it with the device's
  ''' MaxSteuerbefehlziele once the status is no longer loading, and Clone copies it.
  ''' </summary>
  Friend maxSteuerbefehlziele As Integer = 3
  Public maxInterneBefehle As Integer = 0
  Public maxexterneBefehle As Integer = 10


  ''' <summary>
  ''' The value ohne means no key event: Bezeichnung then shows "Befehle", and toRCMacro writes no
  ''' leading event character.
  ''' </summary>
  Private mytastenereignis As GlobalKonstsVars.eSTBTastenereignis = GlobalKonstsVars.eSTBTastenereignis.ohne
  Private myParent As Object

  'für iBEhierachical
  Private myStatus As GlobalKonstsVars.eStatus = GlobalKonstsVars.eStatus.loading

  ''' <summary>
  ''' Set by validate only when still Nothing, so the first log passed in is kept.
  ''' </summary>
  <Xml.Serialization.XmlIgnore()> Public mylog As clsLog

  Public ReadOnly Property Bezeichnung() As String
    Get
      If mytastenereignis = GlobalKonstsVars.eSTBTastenereignis.ohne Then
        Return "Befehle"
      Else
        Return mytastenereignis.ToString
      End If
    End Get
  End Property

  Public Property Tastenereignis() As GlobalKonstsVars.eSTBTastenereignis
    Get
      Return mytastenereignis
    End Get
    Set(ByVal Value As GlobalKonstsVars.eSTBTastenereignis)
      mytastenereignis = Value
    End Set
  End Property


  Public Overloads Function GetComponentName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetComponentName
    GetComponentName = ComponentModel.TypeDescriptor.GetComponentName(Me, True)
  End Function

  Public Overloads Function GetClassName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetClassName
    GetClassName = ComponentModel.TypeDescriptor.GetClassName(Me, True)
  End Function

  Public Overloads Function GetAttributes() As System.ComponentModel.AttributeCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetAttributes
    GetAttributes = ComponentModel.TypeDescriptor.GetAttributes(Me, True)
  End Function

  Public Overloads Function GetConverter() As System.ComponentModel.TypeConverter Implements System.ComponentModel.ICustomTypeDescriptor.GetConverter
    GetConverter = ComponentModel.TypeDescriptor.GetConverter(Me, True)
  End Function

  Public Overloads Function GetDefaultEvent() As System.ComponentModel.EventDescriptor Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultEvent
    GetDefaultEvent = ComponentModel.TypeDescriptor.GetDefaultEvent(Me, True)
  End Function

  Public Overloads Function GetDefaultProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultProperty
    GetDefaultProperty = ComponentModel.TypeDescriptor.GetDefaultProperty(Me, True)
  End Function

  Public Overloads Function GetEditor(ByVal Editorbasetype As System.Type) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetEditor
    GetEditor = ComponentModel.TypeDescriptor.GetEditor(Me, Editorbasetype, True)
  End Function

  Public Overloads Function GetEvents(ByVal att() As Attribute) As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
    GetEvents = ComponentModel.TypeDescriptor.GetEvents(Me, att, True)
  End Function

  Public Overloads Function GetEvents() As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
    GetEvents = ComponentModel.TypeDescriptor.GetEvents(Me, True)
  End Function

  ''' <summary>
  ''' Builds one clsPD_CollElement per element so the grid lists the commands themselves instead of
  ''' ArrayList properties. The attribute filter is ignored, and each element must be a
  ''' clsSteuerbefehl or the typed loop throws InvalidCastException.
  ''' </summary>
  Public Overloads Function GetProperties(ByVal att() As Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
    Dim os As System.ComponentModel.PropertyDescriptor
    Dim PDC As New ComponentModel.PropertyDescriptorCollection(Nothing)
    Dim asb As clsSteuerbefehl

    For Each asb In Me
      os = New clsPD_CollElement(asb)
      PDC.Add(os)
    Next

    Return PDC

  End Function

  Public Overloads Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
    Return GetProperties(Nothing)
  End Function

  ''' <summary>
  ''' The collection owns every descriptor it hands out.
  ''' </summary>
  Public Overloads Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetPropertyOwner
    Return Me
  End Function

  ''' <summary>
  ''' Reading an element gives it this collection's parent, not the collection itself, so callers
  ''' get a command already linked into the device tree. Writing through the setter does not mark
  ''' the status as changed.
  ''' </summary>
  Public Overloads Overrides Property Item(ByVal index As Integer) As Object
    Get
      Dim asb As clsSteuerbefehl = CType(MyBase.Item(index), clsSteuerbefehl)
      asb.Parent = myParent
      Return asb
    End Get
    Set(ByVal value As Object)
      MyBase.Item(index) = value
    End Set
  End Property

  Public Overloads Function Add() As Integer
    '*****************************************************************************************
    'hinzufügen eines SteuerbefehlDALRETRO als Objekt
    '****************************************************************************************
    Dim MAXBefehlsziele As Integer

    Dim Geraet As clsGeraet
    Dim typ As Type
    Dim asb As Object

    ' The limit is maxSteuerbefehlziele for normal users, double that for advanced users and 99 for
    ' admin. With the default of 3 this gives 3, 6 or 99. Only this overload checks the limit.
    ' Add(value) always adds.
    MAXBefehlsziele = maxSteuerbefehlziele
    Select Case GlobalKonstsVars.aktUserlevel
      Case GlobalKonstsVars.eUserLevel.advanced
        MAXBefehlsziele *= 2
      Case GlobalKonstsVars.eUserLevel.admin
        MAXBefehlsziele = 99
    End Select
    ' Example: a normal user with 3 entries and the default limit of 3 gets message M_1002, which
    ' is shown with the limit value, and the result is -1 with nothing added.
    If Me.Count >= MAXBefehlsziele Then
      GlobalKonstsVars.Info.ShowInfo(MAXBefehlsziele, "M_1002", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Hinweis)
      Add = -1
    Else
      ' Set before the device lookup, so the tree is marked changed even when no device is found
      ' and -1 is returned.
      Me.Status = GlobalKonstsVars.eStatus.ischanged
      ' With no target name this climbs to the root. TryCast yields Nothing when the root is not a
      ' device, and the command is then not created.
      Geraet = TryCast(Me.GetToplevelParent(), clsGeraet)
      If Not Geraet Is Nothing Then
        typ = Geraet.GetType
        ' The command type is created by name in the device's own assembly and namespace. That
        ' namespace must therefore contain clsSteuerbefehlDALRETRO.
        asb = typ.Assembly.CreateInstance(typ.Namespace & ".clsSteuerbefehlDALRETRO")
        ' asb is typed Object, so this assignment and the later member calls are late-bound. Here
        ' the new command's parent is the collection itself.
        asb.parent = Me
        Try
          ' The first entries of the command type's own lists are cloned as defaults, so the new
          ' command does not share those instances. If either list is empty or the access fails,
          ' Befehlsart is replaced by a new clsBefehlsartIntern even when it was already set, and
          ' Kommando stays as the constructor left it.
          CType(asb, clsSteuerbefehl).Befehlsart = CType(CType(asb, clsSteuerbefehl).BefehlsartList(0).clone, clsBefehlsart)
          CType(asb, clsSteuerbefehl).Kommando = CType(CType(asb, clsSteuerbefehl).KommandoList(0).clone, clsKommando)
        Catch ex As Exception
          CType(asb, clsSteuerbefehl).Befehlsart = CType(typ.Assembly.CreateInstance(typ.Namespace & ".clsBefehlsartIntern"), clsBefehlsart)
        End Try
        Add = MyBase.Add(asb)
      Else
        Add = -1
      End If
    End If
  End Function

  ''' <summary>
  ''' Adds any object with no type check and no limit check. Clone relies on this so copies are
  ''' never refused.
  ''' </summary>
  Public Overloads Function Add(ByVal value As Object) As Integer
    '*****************************************************************************************
    'hinzufügen eines Objektes als Steuerbefehl, Status wird gesetzt
    '****************************************************************************************
    Me.Status = GlobalKonstsVars.eStatus.ischanged
    Add = MyBase.Add(value)
  End Function

  ''' <summary>
  ''' ArrayList.Remove does nothing for an absent item, but the status is still set to changed.
  ''' </summary>
  Public Overrides Sub Remove(ByVal value As Object)
    '***************************************************************************************************
    ' Entfernen eines Steuerbefehls aus der Steuerbefehlliste
    '******************************************************************************************************

    MyBase.Remove(value)

    Me.Status = GlobalKonstsVars.eStatus.ischanged
  End Sub
 
  Public Overloads Overrides Function ToString() As String
    '*****************************************************************************************
    'Text der Objektliste im Browser
    '****************************************************************************************
    Return "Befehlsliste"
  End Function

  ''' <summary>
  ''' Geraet is late-bound and must offer TerminalStrings.Add, which returns an element with a
  ''' TerminalID when passed a string. Example: a Xantech command whose sequence gets ID 5 and whose
  ''' request gets ID 6 adds "5,999,999,6". A Niles command adds "5,999,6", and each later command
  ''' starts with a comma. An empty list returns "".
  ''' </summary>
  Public Function CollectBefehle(ByVal Geraet As Object) As String
    '***************************************************************************************************
    ' Zusammensuchen aller Steuerbefehle zu einem String
    '******************************************************************************************************
    Dim buf As String = ""
    Dim bs As clsSteuerbefehl
    Dim rs As String

    Dim ts As String
    Dim ate As clsTerminalElement

    Dim rsTyp As String

    For Each bs In Me

      bs.Parent = myParent

      'Steuerkommandos nur für TUI XAN im Time sharing mode zu senden!
      '
      'für den Nilesbefehl wirs der Befehl als Marker in der String eintragen um später die Drillpage aktivieren zu können!

      If Not buf = "" Then
        buf &= ","
      End If

      ' The type is matched by class name only, so a class with the same name in another namespace
      ' takes the same branch.
      rsTyp = (bs.Befehlsart.GetType.Name)

      If rsTyp = GetType(clsBefehlsartXantech).Name Then
        buf &= Geraet.TerminalStrings.Add(bs.BefehlsSequenz).TerminalID.ToString

        'Steuerkommandos nur für TUI-XAN im Time sharingmode senden
        rs = CType(bs.Kommando, clsXantechsteuerung).Requeststring

        If Not rs = "" Then
          buf &= ",999,999,"
          buf &= Geraet.TerminalStrings.Add(rs).TerminalID.ToString
        End If

      ElseIf rsTyp = GetType(clsBefehlsartNiles).Name Then
        buf &= Geraet.TerminalStrings.Add(bs.BefehlsSequenz).TerminalID.ToString

        rs = CType(bs.Kommando, clsNilessteuerung).Requeststring

        If Not rs = "" Then
          buf &= ",999,"
          buf &= Geraet.TerminalStrings.Add(rs).TerminalID.ToString
        End If

      Else

        'für den Fall, daß irgendein Terminalelement aufgefunden wird, als Vorbereitung für den Ser2Net/RFC2217 Modus
        ate = New clsTerminalElement(bs.BefehlsSequenz, bs.Bezeichnung)
        ' Whatever this overload of TerminalStrings.Add returns is appended directly as text, not
        ' its TerminalID.
        buf &= Geraet.TerminalStrings.Add(ate)

      End If
    Next

    Return buf
  End Function

  ''' <summary>
  ''' Joins the raw command sequences with no separator. Example: "AB" and "CD" give "ABCD".
  ''' </summary>
  Public Function CollectBefehleGALDEVIK() As String
    '***************************************************************************************************
    ' Zusammensuchen aller Terminalstrings (Steuerbefehle) zu einem String
    '******************************************************************************************************
    Dim buf As String = ""
    Dim bs As clsSteuerbefehl

    For Each bs In Me
      bs.Parent = myParent
      buf = buf & bs.BefehlsSequenz
    Next
    Return buf
  End Function

  ''' <summary>
  ''' The copy's Parent is set while its status is still loading, so nothing is passed to elements
  ''' or recomputed at that point. Each Add(value) then sets the copy to ischanged, which reaches
  ''' the shared parent as well. An empty source list leaves the copy in loading.
  ''' </summary>
  Public Overrides Function Clone() As Object
    '**************************************************************************************************************
    ' Klont die diese Steuerbefehlliste !!einschließlich der Elemente (neu angelegte Steuerbefehle!!) 
    '**************************************************************************************************************
    Dim myclone As New clsDALRETROSteuerbefehlCollection
    Dim myZeiger As clsSteuerbefehl

    With myclone
      .Tastenereignis = mytastenereignis
      .Parent = myParent
      .maxSteuerbefehlziele = Me.maxSteuerbefehlziele
      For Each myZeiger In Me
        .Add(myZeiger.Clone)
      Next
    End With

    Return myclone
  End Function

  ''' <summary>
  ''' Knoten is ByRef, so when it is Nothing the caller receives the newly created "Befehlsliste"
  ''' node. Each command writes its own new child node. Tastenereignis is not written here.
  ''' </summary>
  Public Overloads Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode Implements Interfaces.IBEXMLDocumentable.toXMLDoc
    '***************************************************************************************************************
    'Rückgabe der Objektdaten als XML-Knoten
    '****************************************************************************************************************
    Dim os As clsSteuerbefehl

    If Knoten Is Nothing Then
      Knoten = XMLDoc.CreateElement("Befehlsliste")
    End If

    'alle Objekte weitergeben
    For Each os In Me
      os.Parent = myParent
      Knoten.AppendChild(os.toXMLDoc(XMLDoc, Nothing))
    Next

    Return Knoten
  End Function

#Region "Parent handling"
  '**************************************************************************************************
  ' Parent Handling
  '**************************************************************************************************

  'für Serialisierung
  <System.ComponentModel.Browsable(False), Xml.Serialization.XmlIgnore()> _
  Public Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
    Get
      Parent = myParent
    End Get
    Set(ByVal value As Object)
      Dim toplevelParent As Object
      Dim os As clsSteuerbefehl

      ' While loading, only the reference is stored. After that, the limit is taken from a device
      ' root and every element gets the new parent.
      myParent = value
      If Not myStatus = GlobalKonstsVars.eStatus.loading Then
        toplevelParent = GetToplevelParent()
        If TypeOf (toplevelParent) Is clsGeraet Then
          maxSteuerbefehlziele = CType(toplevelParent, clsGeraet).MaxSteuerbefehlziele
        End If

        'an alle Objekt weitergeben
        For Each os In Me
          os.Parent = myParent
        Next
      End If
    End Set
  End Property

  'für Serialisierung
  <Xml.Serialization.XmlIgnore(), BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
  Public Property Status() As GlobalKonstsVars.eStatus Implements Interfaces.IBEhierarchical.Status
    '*************************************************************************************************
    'Statehandling 
    '*************************************************************************************************
    Get
      Return myStatus
    End Get
    Set(ByVal value As GlobalKonstsVars.eStatus)
      myStatus = value
      ' Only ischanged travels upward, through a late-bound status member on the parent; setting
      ' issaved or loading stays local.
      If Not myParent Is Nothing And myStatus = GlobalKonstsVars.eStatus.ischanged Then myParent.status = myStatus
    End Set
  End Property

  ''' <summary>
  ''' Moving off loading lets later Parent assignments reach the elements and refresh the limit. The
  ''' elements' own status is not touched here.
  ''' </summary>
  Public Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
    '*************************************************************************************************
    'Statehandling. wird nach der Deserialisierung aufgerufen
    '*************************************************************************************************
    myStatus = GlobalKonstsVars.eStatus.issaved
  End Sub

  ''' <summary>
  ''' Follows the late-bound parent chain and stops at the root or at the first ancestor whose type
  ''' name equals ZielObjekt. The collection's own type name is never compared. If an object has no
  ''' parent member, the MissingMemberException ends the walk and the last object reached is
  ''' returned.
  ''' </summary>
  Public Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
    '**************************************************************************************************
    'Rückgabe des Geräteobjektes
    '**************************************************************************************************
    GetToplevelParent = Me
    Try
      Do Until GetToplevelParent.parent Is Nothing
        GetToplevelParent = GetToplevelParent.parent
        If GetToplevelParent.GetType.Name = ZielObjekt Then Exit Do
      Loop
    Catch ex As MissingMemberException
    End Try
  End Function
#End Region

#Region "IBEvalidateable Members"

  ''' <summary>
  ''' Results are combined with Or, so any flag set by one command stays in the total. An empty list
  ''' returns ok, and every command receives aktlog rather than mylog.
  ''' </summary>
  Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements Interfaces.iBEvalidateable.validate
    '****************************************************************************************
    'Überprüfung auf Plausibilität
    '****************************************************************************************
    Dim bf As clsSteuerbefehl

    validate = GlobalKonstsVars.eValidateResult.ok
    If mylog Is Nothing Then mylog = aktlog

    'Validierung aller Befehlssätze
    For Each bf In Me
      bf.Parent = myParent
      validate = validate Or bf.validate(aktlog)
    Next
  End Function

#End Region

#Region "IBEConvertToRCMacro Members"

  ''' <summary>
  ''' Geraet must offer a late-bound RCbefehlsdefinition whose Add returns an integer code. An empty
  ''' list returns "" with no event character.
  ''' </summary>
  Public Function toRCMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String Implements Interfaces.IBEConvertToRCMacro.toRCMacro
    '*****************************************************************************************
    'Definition müssen in RCbefdef mit einem Objekt klassifiziert werden
    'nur Zeichen der Steuerbefehle an RCinterface
    '***************************************************************************************** 
    Dim bs As clsSteuerbefehl
    Dim stbBuf As String = ""
    Dim stbVBuf As String = ""
    Dim stbCode As Integer = 0

    If Me.Count > 0 Then
      If Not Me.mytastenereignis = GlobalKonstsVars.eSTBTastenereignis.ohne Then
        ' The enum's numeric value becomes a single character at the start of the macro.
        stbBuf = Chr(mytastenereignis)
      End If

      For Each bs In Me
        bs.Parent = myParent

        stbVBuf = bs.BefehlsSequenz

        ' Commands with an empty sequence add nothing to the macro and are not registered.
        If Not stbVBuf = "" Then
          stbCode = Geraet.RCbefehlsdefinition.Add(New clsTerminalElement(Divers.ConvertToDecimalview(stbVBuf, True), stbVBuf)) 'aufpassen, ich les hier mehrfach die task, eventuell effektiver, erst komplett al string auf zu bauen, dann mit einem lesen in task
          ' The code is stored as two characters, high byte then low byte. Example: code 300 gives
          ' Chr(1) followed by Chr(44).
          stbBuf = stbBuf & Chr(stbCode \ 256) & Chr(stbCode Mod 256)
        Else
          Debug.WriteLine("")
        End If
      Next
    End If
    Return stbBuf
  End Function

#End Region

End Class
