' clsPalette is a color list that maps colors to their indexes, sending transparent colors to the
' reserved index 255. It copies colors 32 to 39 into its top-level parent's userpalette and passes
' changed status up its parent chain. clsSimpleTerminalelementList looks up terminal elements by
' their Data text.
Imports System.Xml.Serialization

Public Class clsPalette
    Inherits system.collections.arraylist
    Implements Interfaces.IBEhierarchical
    Public Const TransparentIndex As Integer = 255
    Public myParent As Object
    Private myStatus As eStatus = eStatus.loading
    ''' <summary>
    ''' Compares ARGB integers, so items must expose ToArgb; returns the first matching index, or -1
    ''' when no item matches.
    ''' </summary>
    Function Paletteindex(ByVal aktcolor As clsColorlight) As Integer
        Dim aktint As Integer = aktcolor.toColor.ToArgb
        If aktint = Color.Transparent.ToArgb Then
            Return TransparentIndex
        Else
            For i As Integer = 0 To Me.Count - 1
                If Me.Item(i).ToArgb = aktcolor.ARGBcolor Then Return i

            Next
        End If
        Return -1
    End Function
    Function Paletteindex(ByVal aktcolor As System.Drawing.Color) As Integer
        Dim aktint As Integer = aktcolor.ToArgb
        If aktint = Color.Transparent.ToArgb Then
            Return TransparentIndex
        Else
            For i As Integer = 0 To Me.Count - 1
                If Me.Item(i).ToArgb = aktcolor.ToArgb Then Return i

            Next
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Copies only the fields, so the clone shares its parent and the list's item storage with the
    ''' original.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return MemberwiseClone()
    End Function
    ''' <summary>
    ''' Clears the top-level object's userpalette and fills it with eight ARGB integers taken from
    ''' items 32 to 39, so the palette needs at least 40 entries.
    ''' </summary>
    Public Sub Update()
        Dim toplevelParent As Object = GetToplevelParent
        If toplevelParent IsNot Nothing Then
            toplevelParent.userpalette.clear()
            For i As Integer = 32 To 39
                toplevelParent.Userpalette.Add(Me.item(i).ToArgb)
            Next
        End If
    End Sub

    <System.ComponentModel.Browsable(False)> <XmlIgnore()> Public Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Set(ByVal Value As Object)
            myParent = Value
        End Set
        Get
            Return myParent
        End Get
    End Property
    ''' <summary>
    ''' Only ischanged is passed to the parent, so a parent marked changed stays changed when a
    ''' child is later saved.
    ''' </summary>
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> <XmlIgnore()> Public Property Status() As eStatus Implements Interfaces.IBEhierarchical.Status
        Set(ByVal Value As eStatus)


            myStatus = Value
            If Not myParent Is Nothing And myStatus = eStatus.ischanged Then
                myParent.status = myStatus
            End If
        End Set
        Get
            Status = myStatus
        End Get
    End Property

    Public Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        myStatus = eStatus.issaved
    End Sub

    ''' <summary>
    ''' Stops at the first ancestor whose type name equals ZielObjekt; if no ancestor matches, it
    ''' climbs to the top. An ancestor without a parent member ends the walk through the caught
    ''' MissingMemberException, and that ancestor is returned.
    ''' </summary>
    Public Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
        Dim aktParent As Object = Me
        Try
            While Not aktParent.parent Is Nothing
                aktParent = aktParent.parent
                If aktParent.GetType.Name = ZielObjekt Then Exit While
            End While
        Catch ex As System.MissingMemberException

        End Try
        Return aktParent
    End Function
End Class
<XmlInclude(GetType(clsTerminalElement))> Public Class clsSimpleTerminalelementList
    Inherits clsHierarchicalElementlist
    <XmlIgnore()> Public AllowAddRemove As Boolean = True
    Public Overrides Function Clone() As Object
        Return MemberwiseClone()
    End Function
    ''' <summary>
    ''' Never returns Nothing: a miss yields a new placeholder element with data "0" that is not
    ''' added to the list.
    ''' </summary>
    Public Function FindFromData(ByVal aktData As String) As clsTerminalElement
        Dim aktElement As clsTerminalElement
        For Each aktElement In Me
            If aktData = aktElement.Data Then Return aktElement
        Next
        Return New clsTerminalElement("Entry not found for Data " & aktData, "0")

    End Function
End Class
