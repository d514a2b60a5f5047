' Represents one incoming SMS text together with the list of control commands it triggers, for
' editing in a property grid and export to device XML. The object sits in a parent chain: Status
' changes bubble up to the parent, and GetToplevelParent walks the chain through late-bound parent
' members. The command collection's Parent is reset at several points: to the SMS object when it
' is read through Kommandos, and to this object's own parent just before toXML collects the
' commands.
Imports ZalleRex.Interfaces
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel.TypeConverter
Imports System.ComponentModel
Imports System.Drawing.Design
Imports BE_Attribute

<TypeConverter(GetType(ZalleRex.clsTC_Custom))> Public Class clsSMSBefehl
    Implements ICloneable
    Implements IBEConvertToGTMCEXML
    Implements IBEhierarchical
    Implements iBEvalidateable

    Public Sub New()
        myKommandoliste = New clsDALRETROSteuerbefehlCollection
        myKommandoliste.Parent = Me
        myKommandoliste.Tastenereignis = eSTBTastenereignis.ohne
    End Sub
    ''' <summary>
    ''' The collection first receives the given parent, but the next read of Kommandos resets its
    ''' Parent to this object.
    ''' </summary>
    Public Sub New(ByVal aktParent As Object)
        Parent = aktParent
        myKommandoliste = New clsDALRETROSteuerbefehlCollection
        myKommandoliste.Parent = Parent
        myKommandoliste.Tastenereignis = eSTBTastenereignis.ohne
    End Sub

    Private mySMSBefehl As String
    <PropertyOrder("A1")> Public Property SMSBefehl() As String
        Get
            Return mySMSBefehl
        End Get
        Set(ByVal value As String)
            mySMSBefehl = value
        End Set
    End Property

    Private myKommandoliste As clsDALRETROSteuerbefehlCollection
    <PropertyOrder("A2")> Public Property Kommandos() As clsDALRETROSteuerbefehlCollection
        Get
            myKommandoliste.Parent = Me
            Return myKommandoliste
        End Get
        Set(ByVal value As clsDALRETROSteuerbefehlCollection)
            myKommandoliste = value
            myKommandoliste.Parent = Me
            myKommandoliste.Tastenereignis = eSTBTastenereignis.ohne
        End Set
    End Property

#Region "Interfaces"
#Region "ICloneable"
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim tmpobj As New clsSMSBefehl
        ' MemberwiseClone copies fields shallowly, including Status. Assigning Kommandos then
        ' gives the copy its own cloned command list, whose Parent the setter points at the copy.
        tmpobj = CType(MyBase.MemberwiseClone, clsSMSBefehl)
        tmpobj.Parent = Parent
        tmpobj.Kommandos = CType(myKommandoliste.Clone, clsDALRETROSteuerbefehlCollection)
        Return tmpobj
    End Function
    Public Overrides Function ToString() As String
        Return "SMS : " & mySMSBefehl
    End Function

#End Region
#Region "IBEconvertToGTMCEXML"
    ''' <summary>
    ''' Builds a readable report node, creating an SMSBefehl element when none is given, and appends
    ''' the command collection's own report node beneath it.
    ''' </summary>
    Public Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then Knoten = XMLDoc.CreateElement("SMSBefehl")
        Dim Neuknoten As XmlNode
        Dim localizer As clsLocalizer = GetLocalizer(Me.GetType.Namespace)
        'Bezeichnung
        Neuknoten = XMLDoc.CreateElement("Bezeichnung")
        AddAttribute2XMLNode(Neuknoten, "local", localizer.localize("SMSBefehl", ""))
        Neuknoten.InnerText = mySMSBefehl
        Knoten.AppendChild(Neuknoten)
        Knoten.AppendChild(myKommandoliste.toXMLDoc(XMLDoc, Nothing))
        Return Knoten
    End Function
    Public Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML
        Dim Knoten As XmlNode
        Knoten = aktKnoten.OwnerDocument.CreateElement("SmsCommand")
        AddAttribute2XMLNode(Knoten, "SmsText", SMSBefehl)

        ' The commands are collected with this object's parent as their Parent rather than this
        ' object.
        myKommandoliste.Parent = Parent
        Knoten.InnerText = myKommandoliste.CollectBefehle(Geraet)
        ' The node is already appended to aktKnoten, so a caller must not append the returned node
        ' again.
        aktKnoten.AppendChild(Knoten)
        Return Knoten

    End Function

    Public Sub AfterDeserialize() Implements IBEhierarchical.AfterDeserialize
        ' Writes the field directly, so loading never marks the parent as changed.
        myStatus = eStatus.issaved
    End Sub
#End Region
#Region "IBEhierarchical"
    <XmlIgnore()> <Browsable(False)> Public Overridable Property Parent() As Object Implements IBEhierarchical.Parent
        Set(ByVal value As Object)
            myParent = value
        End Set
        Get
            Return myParent
        End Get
    End Property
    Dim myParent As Object
#End Region
#Region "IBEstatus"
    <XmlIgnore(), UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> Public Property Status() As eStatus Implements IBEhierarchical.Status
        Get
            Return myStatus
        End Get
        Set(ByVal value As eStatus)
            myStatus = value
            ' Only a change to ischanged is passed upward, through a late-bound status member on
            ' the parent.
            If Not myParent Is Nothing And myStatus = eStatus.ischanged Then
                myParent.status = myStatus
            End If
        End Set
    End Property
    Private myStatus As eStatus = eStatus.loading
#End Region
    ''' <summary>
    ''' Climbs through parent members until it reaches an object whose type name equals ZielObjekt,
    ''' or one with no parent. An object without a parent member ends the walk at that object.
    ''' </summary>
    Public Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements IBEhierarchical.GetToplevelParent
        Dim tmpObj As Object = Me
        Try

            While Not tmpObj.parent Is Nothing
                tmpObj = tmpObj.parent
                If tmpObj.GetType.Name = ZielObjekt Then Exit While
            End While
        Catch mme As MissingMemberException

        End Try

        Return tmpObj
    End Function


    ''' <summary>
    ''' An empty SMS text is an error, and the command list's result is ORed in, so both kinds of
    ''' findings survive.
    ''' </summary>
    Public Function validate(ByRef aktlog As clsLog) As eValidateResult Implements iBEvalidateable.validate
        Dim result As eValidateResult = eValidateResult.ok
        If mySMSBefehl = "" Then
            aktlog.log("M_1110", clsLog.eLogEintragsTyp.Fehler)
            result = eValidateResult.Fehler
        End If
        'Kommandos validieren
        result = result Or myKommandoliste.validate(aktlog)
        Return result

    End Function
#End Region
End Class
