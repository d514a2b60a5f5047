' Base for format objects that keep a horizontal and a vertical alignment, place a child object
' inside given bounds from them, and track an edit status within a chain of parent objects.
' Subclasses fill VisibleProps through the FillVisiblePropsListe hook and write XML through toXML,
' and both do nothing here. Parent and Status tie each instance to an owner reached by late
' binding. Setting the status to ischanged forwards it to that parent, and GetToplevelParent
' climbs the same links. AfterDeserialize resets the status to issaved without telling the parent.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports BE_Attribute
Imports ZalleRex.GlobalKonstsVars
Imports ZalleRex.Interfaces


<Serializable(), TypeConverter(GetType(clsTC_Custom))> Public MustInherit Class clsFormat
    Implements IBEConvertToGTMCEXML, IBEhierarchical
    Implements System.ICloneable

#Region " Klassenvariablen "
    '**** Standard Klassenvariablen *****
    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), TypeConverter(GetType(clsTC_Enum))> Public Enum eVerticalAlign
        top
        center
        bottom
    End Enum
    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), TypeConverter(GetType(clsTC_Enum))> Public Enum eHorizontalalign
        left
        center
        right
    End Enum

    ''' <summary>
    ''' Both alignments default to center, so an untouched format centres in both directions.
    ''' </summary>
    Protected Friend myValign As eVerticalAlign = eVerticalAlign.center
    Protected Friend myHalign As eHorizontalalign = eHorizontalalign.center
    ''' <summary>
    ''' Holds property names; in the shown subclasses FillVisiblePropsListe rebuilds it, and this
    ''' setter replaces the list object outright.
    ''' </summary>
    <XmlIgnore()> <UserLevel(UserLevelAttribute.eUserLevel.admin)> Public Property VisibleProps() As ArrayList
        Get
            Return myVisibleProps
        End Get
        Set(ByVal Value As ArrayList)
            myVisibleProps = Value
        End Set
    End Property
    Protected Friend myVisibleProps As New ArrayList
    Protected Friend myParent As Object
    ''' <summary>
    ''' Starts as loading; AfterDeserialize moves it to issaved, and the Status setter moves it to
    ''' any other value.
    ''' </summary>
    Protected myStatus As eStatus = eStatus.loading
#End Region


    ''' <summary>
    ''' MemberwiseClone makes a shallow copy of the runtime type, so the copy shares the
    ''' VisibleProps list and the parent reference with the original.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function

    ''' <summary>
    ''' Returns the top-left offset of an object of Objectsize within Bounds, relative to the origin
    ''' of Bounds, since Bounds.X and Bounds.Y are not read. Rahmen is a margin kept only for left,
    ''' right, top and bottom alignment, and centring ignores it. Example: width 100, object 30 and
    ''' margin 5 give 5 for left, 35 for center and 65 for right. An object larger than the bounds
    ''' yields negative offsets.
    ''' </summary>
    Public Overridable Function GetNewObjectPosition(ByVal Bounds As RectangleF, _
                                        ByVal Objectsize As Size, _
                                        ByVal Rahmen As Integer) As PointF
        ' Both stay 0 if an alignment holds a value outside its enum.
        Dim px, py As Integer


        Rahmen = Rahmen + 0
        Select Case myHalign
            Case eHorizontalalign.left
                px = Rahmen
            Case eHorizontalalign.center
                ' CType to Integer rounds half to even, so a width difference of 71 gives 35.5 and
                ' then 36.
                px = CType((Bounds.Width - Objectsize.Width) / 2, Integer)
            Case eHorizontalalign.right
                px = CType(Bounds.Width - Objectsize.Width - Rahmen, Integer)
        End Select
        Select Case myValign
            Case eVerticalAlign.top
                py = Rahmen
            Case eVerticalAlign.center
                py = CType((Bounds.Height - Objectsize.Height) / 2, Integer)
            Case eVerticalAlign.bottom
                py = CType(Bounds.Height - Objectsize.Height - Rahmen, Integer)
        End Select

        Return New PointF(px, py)
    End Function

    ''' <summary>
    ''' Maps the two alignment fields to a ContentAlignment name such as "TopLeft". Values outside
    ''' the enums keep the preset MiddleCenter.
    ''' </summary>
    Protected Function ConvertObjectAlignment() As String
        Dim ausrichtung As ContentAlignment

        ausrichtung = ContentAlignment.MiddleCenter
        Select Case myValign
            Case eVerticalAlign.top
                Select Case myHalign
                    Case eHorizontalalign.left
                        ausrichtung = ContentAlignment.TopLeft
                    Case eHorizontalalign.center
                        ausrichtung = ContentAlignment.TopCenter
                    Case eHorizontalalign.right
                        ausrichtung = ContentAlignment.TopRight
                End Select
            Case eVerticalAlign.center
                Select Case myHalign
                    Case eHorizontalalign.left
                        ausrichtung = ContentAlignment.MiddleLeft
                    Case eHorizontalalign.center
                        ausrichtung = ContentAlignment.MiddleCenter
                    Case eHorizontalalign.right
                        ausrichtung = ContentAlignment.MiddleRight
                End Select
            Case eVerticalAlign.bottom
                Select Case myHalign
                    Case eHorizontalalign.left
                        ausrichtung = ContentAlignment.BottomLeft
                    Case eHorizontalalign.center
                        ausrichtung = ContentAlignment.BottomCenter
                    Case eHorizontalalign.right
                        ausrichtung = ContentAlignment.BottomRight
                End Select
        End Select
        Return ausrichtung.ToString

    End Function

    ''' <summary>
    ''' Empty hook; the overrides rebuild myVisibleProps from their own settings.
    ''' </summary>
    Public Overridable Sub FillVisiblePropsListe()

    End Sub

    ''' <summary>
    ''' Writes nothing and returns Nothing here; subclasses override it.
    ''' </summary>
    Public Overridable Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML
        Return Nothing
    End Function

    <XmlIgnore(), Browsable(False)> Public Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            Return myParent
        End Get
        Set(ByVal Value As Object)
            myParent = Value
        End Set
    End Property

    <XmlIgnore(), UserLevel(UserLevelAttribute.eUserLevel.admin)> Public Property Status() As eStatus Implements Interfaces.IBEhierarchical.Status
        Get
            Return myStatus
        End Get
        Set(ByVal Value As eStatus)
            myStatus = Value
            ' The parent is called through late binding, so it must expose a writable status
            ' member. Only ischanged is forwarded, so loading or saving states never travel
            ' upward, and a change climbs further only if the parent's own setter forwards it too.
            If Not myParent Is Nothing And myStatus = eStatus.ischanged Then myParent.status = myStatus
        End Set
    End Property

    ''' <summary>
    ''' wird nach der deserialisierung aufgerufen
    ''' </summary>
    Public Sub AfterDeserialize() Implements IBEhierarchical.AfterDeserialize
        ' Sets the field instead of the property, so no status reaches the parent.
        myStatus = GlobalKonstsVars.eStatus.issaved
    End Sub

    ''' <summary>
    ''' gibt die übergeordneten objektklasse zurück, wenn zielobjekt nicht belegt wirdm, wird bis zum obersten elemnt zurückgegeben
    ''' </summary>
    Public Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements IBEhierarchical.GetToplevelParent
        ' The walk starts at the parent, so this instance itself is never matched against
        ' ZielObjekt. It stops at the first ancestor whose type name equals ZielObjekt, and when
        ' no ancestor matches, as with the default, it ends at the topmost object. Without a
        ' parent the instance itself is returned.
        Dim parentObj As Object = Me
        ' An object that has no parent member raises MissingMemberException, which is swallowed,
        ' and the last object reached is returned.
        Try
            While parentObj.parent IsNot Nothing
                parentObj = parentObj.parent 'übergeordnetes objekt holen
                If (parentObj.GetType.Name = ZielObjekt) Then
                    Exit While
                End If
            End While
        Catch ex As MissingMemberException
        End Try
        Return parentObj
    End Function

End Class
