' Base class for a project device: it holds the device's command type, data source and command
' list, which subclass constructors fill in, plus editing status, parent link, sort position,
' version and removability. Status starts as loading, AfterDeserialize marks it saved, and setting
' it to ischanged is passed on to the parent. Devices sort by SortOrder, and GetToplevelParent
' walks the parent chain upward. Most other members are defaults returning Nothing, ok or False.
Imports System.ComponentModel
Imports BE_Attribute

''' <summary>
''' Container für Devices:
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.TypeConverter(GetType(ZalleRex.clsTC_Custom))> _
<VersionAttribute(1.1)> _
Public Class clsDevice
    Implements Interfaces.iBEvalidateable, Interfaces.IBEupdateable, Interfaces.IBEhierarchical, System.ICloneable, System.IComparable


    Protected Friend myBefehlsart As clsBefehlsart
    Protected Friend myDatenquelle As clsQuelle
    Protected Friend myKommandoliste As New ArrayList
    ''' <summary>
    ''' These three public fields are XmlIgnore, so they are not serialized and keep their
    ''' constructor values; SortOrder 99 sorts after lower values.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Devicetyp As clsDevicelist.eDevicetype = clsDevicelist.eDevicetype.alle
    <System.Xml.Serialization.XmlIgnore()> _
    Public AllowMultiple As Boolean = False
    <System.Xml.Serialization.XmlIgnore()> _
    Public SortOrder As Integer = 99
    Protected Friend myversion As Single = 1
    Protected Friend myParent As Object
    Protected Friend myStatus As GlobalKonstsVars.eStatus = eStatus.loading
    Protected Friend myremoveableLevel As GlobalKonstsVars.eUserLevel = eUserLevel.user

    Sub New()
        MyBase.new()
    End Sub

    Overrides Function ToString() As String
        Return "(" & Devicetyp.ToString & ")"
    End Function

    ''' <summary>
    ''' True when the current user level is not below myremoveableLevel, comparing enum values; with
    ''' the default user level, every level from user upward can remove.
    ''' </summary>
    <UserLevel(UserLevelAttribute.eUserLevel.admin)> _
    ReadOnly Property removable() As Boolean
        Get
            Dim result As Boolean
            If Not aktUserlevel < myremoveableLevel Then
                result = True
            Else
                result = False
            End If
            Return result
        End Get
    End Property

    <UserLevel(UserLevelAttribute.eUserLevel.admin)> _
    Overridable ReadOnly Property Objekttyp() As String
        Get
            Return Devicetyp.ToString
        End Get
    End Property


    <System.ComponentModel.Browsable(False)> _
    Overridable ReadOnly Property Befehlsart() As clsBefehlsart
        Get
            Return myBefehlsart
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Overridable ReadOnly Property Datenquelle() As clsQuelle
        Get
            Return myDatenquelle
        End Get
    End Property

    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> _
    Property KommandoList() As ArrayList
        Get
            Return myKommandoliste
        End Get
        Set(ByVal Value As ArrayList)
            myKommandoliste = Value
        End Set
    End Property


    ''' <summary>
    ''' Sequence hooks return Nothing here; subclasses can override them.
    ''' </summary>
    Overridable Function CreateProjectStartSequence(ByRef Parameter As Object) As Object
        Return Nothing
    End Function
    Overridable Function CreatePageStartSequence(ByRef Parameter As Object) As Object
        Return Nothing
    End Function
    Overridable Function CreatePageEndSequence(ByRef Parameter As Object) As Object
        Return Nothing
    End Function


    Overridable Function validate(ByRef aktlog As clsLog) As eValidateResult Implements Interfaces.iBEvalidateable.validate
        Return eValidateResult.ok
    End Function

    ''' <summary>
    ''' Shallow copy: the clone shares the command type, data source, command list and parent
    ''' objects with the original.
    ''' </summary>
    Overridable Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function

    Overridable Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        Me.myStatus = eStatus.issaved
    End Sub

    ''' <summary>
    ''' Returns False without reading the node.
    ''' </summary>
    Overridable Function Update(ByRef Quelle As System.Xml.XmlNode) As Boolean Implements Interfaces.IBEupdateable.Update
        Dim Result As Boolean
        Return Result
    End Function

    ''' <summary>
    ''' The getter reads the VersionAttribute, inherited ones included, so clsDevice reports 1.1; if
    ''' not exactly one is found, Nothing becomes 0 for Single.
    ''' </summary>
    <System.ComponentModel.Description("Objektversion"), System.ComponentModel.Category("Allgemein"), UserLevel(UserLevelAttribute.eUserLevel.user)> _
    Overridable Property Version() As Single Implements Interfaces.IBEupdateable.Version
        Get
            Dim Attribute As VersionAttribute() = Me.GetType.GetCustomAttributes(GetType(VersionAttribute), True)
            If Attribute.Length = 1 Then
                Return Attribute(0).Version
            End If
            Return Nothing
        End Get
        Set(ByVal value As Single)
            myversion = value
        End Set
    End Property

    ''' <summary>
    ''' Ascending by SortOrder, equal values give 0; the argument is cast to clsDevice, so a
    ''' non-device object raises an InvalidCastException.
    ''' </summary>
    Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If SortOrder < CType(obj, clsDevice).SortOrder Then
            Return -1
        ElseIf SortOrder > CType(obj, clsDevice).SortOrder Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Only ischanged is passed up; the parent is called late-bound, so its own status setter may
    ''' pass it further.
    ''' </summary>
    <UserLevel(UserLevelAttribute.eUserLevel.admin), System.Xml.Serialization.XmlIgnore()> _
    Property Status() As eStatus Implements Interfaces.IBEhierarchical.Status
        Get
            Return myStatus
        End Get
        Set(ByVal value As eStatus)
            myStatus = value
            If (Not myParent Is Nothing) And (myStatus = eStatus.ischanged) Then
                myParent.status = myStatus
            End If
        End Set
    End Property

    ''' <summary>
    ''' parent zum Unterscheidungsversuch, ob das Objekt direkt / er indirekt geändert wurde
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False), System.Xml.Serialization.XmlIgnore()> _
    Property Parent() As Object Implements Interfaces.ibehierarchical.parent
        Get
            Return myParent
        End Get
        Set(ByVal Value As Object)
            myParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Walks parent links late-bound; the start object is never compared with ZielObjekt. It stops
    ''' at the first ancestor whose type name matches, at an object without parent, or when an
    ''' object lacks a parent member, and returns the last object reached.
    ''' </summary>
    Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
        Dim tmpItem As Object = Me
        Try
            Do Until tmpItem.parent Is Nothing
                tmpItem = tmpItem.parent
                If tmpItem.GetType.Name = ZielObjekt Then Exit Do
            Loop
        Catch ex As System.MissingMemberException
        End Try
        Return tmpItem
    End Function

End Class
