' Holds one switching timer: a name, a switching time, a weekday pattern and a list of control
' commands that have this timer as their parent. toXMLDoc writes the name and the commands into a
' document. toXML writes a Timer element that carries the time and weekdays. toGALDEVIKMacro
' builds an escape-code macro string whose last index comes from the timer's position in the
' device's Timer list. A status of ischanged is passed up the parent chain, and GetToplevelParent
' walks that chain by late binding.
Imports System.ComponentModel
Imports BE_Attribute

''' <summary>
''' Class clsDALRETROTimer for generating a command level
''' </summary>
''' <remarks>
''' </remarks>
<TypeConverter(GetType(clsTC_Custom)), _
Version(1.0F)> _
Public Class clsDALRETROTimer
    Implements System.ICloneable, Interfaces.IBEConvertToGTMCEXML, Interfaces.IBEConvertToGALDEVIKMacro, Interfaces.IBEhierarchical

#Region "Membervariables"

    Protected Friend myStatus As eStatus = eStatus.isnew
    Protected Friend myparent As Object
    Private myBefehle As clsDALRETROSteuerbefehlCollection
    ''' <summary>
    ''' Set to the moment of construction, so a new timer switches at the time it was created until
    ''' Schaltzeit is assigned.
    ''' </summary>
    Private mySchaltzeit As Date = Now
    ''' <summary>
    ''' toXML reads this pattern one position per weekday and turns each underscore into a dot.
    ''' </summary>
    Private myWochentage As String = "_______"
    Private myBezeichnung As String = "Timer"

    Public Event BezeichnungChanged(ByVal OldBezeichnung As String, ByRef NewBezeichnung As String)

#End Region

    ''' <summary>
    ''' Tastenereignis is set to ohne here and again in the Ziele setter, so any list a timer holds
    ''' carries that value.
    ''' </summary>
    Public Sub New()
        myBefehle = New clsDALRETROSteuerbefehlCollection
        myBefehle.Parent = Me
        myBefehle.Tastenereignis = eSTBTastenereignis.ohne
    End Sub
    Public Overrides Function ToString() As String
        Return myBezeichnung
    End Function

    ''' <summary>
    ''' Knoten is ByRef, so when Nothing is passed the caller's variable receives the new Timer
    ''' element. Only the name and the command list are written here; time and weekdays are left
    ''' out.
    ''' </summary>
    Public Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Timer")
        End If
        Dim local As clsLocalizer = ZalleRex.GetLocalizer(Me.GetType.Namespace)
        Dim aktKnoten As System.Xml.XmlNode
        aktKnoten = XMLDoc.CreateElement("Bezeichnung")
        AddAttribute2XMLNode(aktKnoten, "local", local.localize("Bezeichnung", ""))
        aktKnoten.InnerText = myBezeichnung
        Knoten.AppendChild(aktKnoten)
        Knoten.AppendChild(myBefehle.toXMLDoc(XMLDoc, Nothing))
        Return Knoten
    End Function

    <Category("Allgemein"), _
    Description("Bezeichnung")> _
Public Overridable Property Bezeichnung() As String
        Get
            Return myBezeichnung
        End Get
        Set(ByVal NewBez As String)
            Dim oldBez As String = myBezeichnung
            myBezeichnung = NewBez
            ' NewBezeichnung is ByRef and the field itself is passed, so a handler can replace the
            ' name that is kept.
            RaiseEvent BezeichnungChanged(oldBez, myBezeichnung)
        End Set
    End Property

    <UserLevel(UserLevelAttribute.eUserLevel.admin)> _
    Public Property Ziele() As clsDALRETROSteuerbefehlCollection
        Get
            Return myBefehle
        End Get
        Set(ByVal value As clsDALRETROSteuerbefehlCollection)
            ' Assigning a list sets its parent and Tastenereignis again; Clone relies on this to
            ' attach the copied list to the copy.
            myBefehle = value
            myBefehle.Parent = Me
            myBefehle.Tastenereignis = eSTBTastenereignis.ohne
        End Set
    End Property
    <Editor(GetType(clsTimeEditor), GetType(Drawing.Design.UITypeEditor))> _
    Public Property Schaltzeit() As String
        Get
            Return mySchaltzeit.ToShortTimeString
        End Get
        Set(ByVal value As String)
            mySchaltzeit = Date.Parse(value)
        End Set
    End Property

    <Editor(GetType(clsLCNWochentagEditor), GetType(Drawing.Design.UITypeEditor))> _
    Public Property Wochentage() As String
        Get
            Return myWochentage
        End Get
        Set(ByVal value As String)
            myWochentage = value
        End Set
    End Property


    Public Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML
        Dim xmlDoc As System.Xml.XmlDocument = aktKnoten.OwnerDocument
        Dim mynewKnoten As System.Xml.XmlNode
        mynewKnoten = xmlDoc.CreateElement("Timer")
        AddAttribute2XMLNode(mynewKnoten, "ID", ID)
        Dim szeit As Date = Nothing
        szeit = Date.Parse(mySchaltzeit)
        Dim tstring As String = szeit.ToString("HH:mm")
        ' Worked example: MDMDF__ becomes MTMTF__ after D is replaced by T. Mid$ counts from 1, so
        ' the third letter M then becomes W, giving MTWTF__. Underscores then become dots, so a
        ' time of 19:05 gives the text 19:05,MTWTF..
        Dim wochentagstring As String = Replace(myWochentage, "D", "T")
        If Mid$(wochentagstring, 3, 1) = "M" Then
            Mid$(wochentagstring, 3, 1) = "W"
        End If
        wochentagstring = Replace(wochentagstring, "_", ".")
        mynewKnoten.InnerText = tstring & "," & wochentagstring
        Return mynewKnoten
    End Function
#Region "IClonable"
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim retklasse As New clsDALRETROTimer
        ' MemberwiseClone replaces the instance created above, so the copy shares the parent
        ' reference. Assigning Ziele then gives the copy its own command list, whose Parent is the
        ' copy.
        retklasse = MemberwiseClone()
        With retklasse
            .Ziele = myBefehle.Clone
        End With
        Return retklasse
    End Function

#End Region

#Region "IBEConvertToGALDEVIKMacro"
    ''' <summary>
    ''' comvert to GALDEVIK Device Macro Code
    ''' </summary>
    ''' <param name="ObjektID">ID of Macro command</param>
    ''' <param name="Geraet">Output reference to Device</param>
    ''' <returns>String of macrocode</returns>
    ''' <remarks></remarks>
    Public Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String Implements Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro
        Dim retstring As String
        Dim ID As Integer
        retstring = vbEsc & "#S0;"
        retstring &= vbEsc & "PE0;"
        retstring &= vbEsc & "PD;" & vbEsc & "Gc" & vbEsc & "VD" & vbEsc & "!L16;"
        retstring &= vbEsc & "#S" & Geraet.TIMEOUTTIMEREINSTELLUNG & ",1;"
        ' This is the 1-based position of the timer in the device's Timer list. If the timer is
        ' not in that list, IndexOf gives -1 and the ID becomes 0.
        ID = Geraet.Timer.IndexOf(Me) + 1
        retstring &= vbEsc & "CA" & ID & ";"
        Return retstring
    End Function

#End Region

#Region "IBEhierarchical"
    Public Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        myStatus = eStatus.issaved
    End Sub

    ''' <summary>
    ''' Moves up parent by parent and stops at the first ancestor whose type name equals ZielObjekt;
    ''' the start object itself is never tested. With the default empty name, the top of the chain
    ''' is returned. An object without a parent member raises MissingMemberException, which is
    ''' swallowed, so the last object reached is returned.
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

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            Return myparent
        End Get
        Set(ByVal value As Object)
            myparent = value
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
            ' Only ischanged is passed up to the parent; isnew and issaved stay on this timer.
            If ((Not myparent Is Nothing) And (myStatus = eStatus.ischanged)) Then
                myparent.status = myStatus
            End If
        End Set
    End Property

#End Region

End Class
