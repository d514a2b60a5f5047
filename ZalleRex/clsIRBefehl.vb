' Represents one infrared command: an IR code object plus a list of control commands tied to it.
' toXML emits an IrTransCommand element whose Text attribute is the received-code form and whose
' text is the collected command list. toXMLDoc records only the IR command's name. validate
' reports an empty IR code and merges in the list's own result. Parent, Status and
' GetToplevelParent follow the same late-bound hierarchy pattern as the timer.
Imports System.ComponentModel
Imports BE_Attribute

''' <summary>
''' Infrared-Steuerbefehl
''' </summary>
''' <remarks></remarks>
<Version(1.0F), _
TypeConverter(GetType(clsTC_Custom))> _
Public Class clsIRBefehl
    Implements ICloneable, Interfaces.IBEConvertToGTMCEXML, Interfaces.IBEhierarchical, Interfaces.iBEvalidateable

#Region "Membervariables"

    Private myIRKommando As New clsIRTransKommando
    Private myKommandoliste As clsDALRETROSteuerbefehlCollection
    Private myParent As Object
    ''' <summary>
    ''' Starts as loading; only AfterDeserialize moves it to issaved.
    ''' </summary>
    Private myStatus As eStatus = eStatus.loading

#End Region

    <PropertyOrder("A2")> _
    Public Property Kommandos() As clsDALRETROSteuerbefehlCollection
        Get
            ' The getter attaches the list to this command on every read, which undoes the
            ' re-parenting done in toXML.
            myKommandoliste.Parent = Me
            Return myKommandoliste
        End Get
        Set(ByVal value As clsDALRETROSteuerbefehlCollection)
            myKommandoliste = value
            myKommandoliste.Parent = Me
            myKommandoliste.Tastenereignis = eSTBTastenereignis.ohne
        End Set
    End Property

    Public Sub New()
        ' Neither constructor sets the list's Parent or Tastenereignis; the Kommandos property
        ' does that when it is read or assigned.
        myKommandoliste = New clsDALRETROSteuerbefehlCollection
    End Sub

    Public Sub New(ByVal aktParent As Object)
        myKommandoliste = New clsDALRETROSteuerbefehlCollection
        myParent = aktParent
    End Sub

    <PropertyOrder("A1")> _
    Public Property IRKommando() As clsIRTransKommando
        Get
            Return myIRKommando
        End Get
        Set(ByVal value As clsIRTransKommando)
            myIRKommando = value
        End Set
    End Property

#Region "IClonable"
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' This is a shallow copy: the clone shares the IR code object and the command list with
        ' the original, so edits to either show in both.
        Return MemberwiseClone()
    End Function
#End Region

    Public Overrides Function ToString() As String
        Return "IR : " & myIRKommando.Bezeichnung
    End Function

    ''' <summary>
    ''' When Knoten is Nothing, the result is an IRBefehl element wrapping a child of the same name.
    ''' The child carries the localized label and the IR command's name; the command list is not
    ''' written.
    ''' </summary>
    Public Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("IRBefehl")
        End If

        Dim local As clsLocalizer = ZalleRex.GetLocalizer(Me.GetType.Namespace)
        Dim aktKnoten As System.Xml.XmlNode
        aktKnoten = XMLDoc.CreateElement("IRBefehl")
        AddAttribute2XMLNode(aktKnoten, "local", local.localize("IRBefehl", ""))
        aktKnoten.InnerText = myIRKommando.Bezeichnung
        Knoten.AppendChild(aktKnoten)

        Return Knoten
    End Function


#Region "IBEConvertToGTMCEXML"

    ''' <summary>
    ''' convert a clsIRBefehl into an XML - BEGerät Device variable
    ''' </summary>
    ''' <param name="aktKnoten">XML father node</param>
    ''' <param name="ID">idnummer of upper structure or device</param>
    ''' <param name="Geraet">optional parameter is the BE-Device element  </param>
    ''' <returns>XML element representing the clsIRBefehl</returns>
    ''' <remarks></remarks>
    Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML
        Dim mynewKnoten As System.Xml.XmlNode
        mynewKnoten = aktKnoten.OwnerDocument.CreateElement("IrTransCommand")
        AddAttribute2XMLNode(mynewKnoten, "Text", myIRKommando.IRCodeReceive)
        ' Before CollectBefehle reads the list with Geraet, the list is placed under this
        ' command's parent instead of under the command itself. The next read of Kommandos points
        ' it back here.
        myKommandoliste.Parent = Parent

        mynewKnoten.InnerText = myKommandoliste.CollectBefehle(Geraet)
        ' The element is appended to aktKnoten here and is also returned.
        aktKnoten.AppendChild(mynewKnoten)
        Return mynewKnoten
    End Function

#End Region

#Region "IBEhierarchical"
    Public Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        myStatus = eStatus.issaved
    End Sub

    <System.Xml.Serialization.XmlIgnore(), _
    ComponentModel.Browsable(False)> _
    Public Overridable Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            Return myParent
        End Get
        Set(ByVal value As Object)
            myParent = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore(), _
    UserLevel(UserLevelAttribute.eUserLevel.admin)> _
    Public Property Status() As eStatus Implements Interfaces.IBEhierarchical.Status
        Get
            Return myStatus
        End Get
        Set(ByVal value As eStatus)
            myStatus = value
            ' Only ischanged is forwarded. The call is late bound, so the parent needs a status
            ' member.
            If ((Not myParent Is Nothing) And (myStatus = eStatus.ischanged)) Then
                myParent.status = myStatus
            End If
        End Set
    End Property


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

#Region "IBEvalidate"
    ''' <summary>
    ''' An empty IR code logs M_1113 as an error. The list's own result is then combined with this
    ''' one by a bitwise Or.
    ''' </summary>
    Public Function validate(ByRef aktlog As clsLog) As eValidateResult Implements Interfaces.iBEvalidateable.validate
        Dim retcode As eValidateResult = eValidateResult.ok
        If Me.myIRKommando.IRCode = "" Then
            aktlog.log("M_1113", clsLog.eLogEintragsTyp.Fehler)
            retcode = eValidateResult.Fehler
        End If
        retcode = retcode Or myKommandoliste.validate(aktlog)
        Return retcode
    End Function
#End Region

End Class
