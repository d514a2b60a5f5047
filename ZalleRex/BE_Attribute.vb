' Defines custom attributes that tag properties and other members with metadata: an eObjektListTyp
' value, drop-down value and display member names, a sort order, transparency permission, a source
' collection, user levels, a context marker and a version number. Most of them only store a
' constructor argument behind a read-only property. Three of them also act on data.
' DropDownValueMemberAttribute reads a named property off list items to pick a ListBox entry.
' AllowTransparentAttribute and DropDownSourceCollectionAttribute take an edited instance, or a
' selection array, and read a named property from it through TypeDescriptor.
Imports System
Imports System.Reflection
Imports System.ComponentModel
Imports Attribute = System.Attribute
Public Module BE_Attribute
    ''' <summary>
    ''' Restricted to properties; it holds one eObjektListTyp value that is fixed at construction.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)> _
    Public Class ObjektlistTypAttribute
        Inherits Attribute
        '
        Private myObjektlisttyp As GlobalKonstsVars.eObjektListTyp
        Public ReadOnly Property ObjektListTyp() As GlobalKonstsVars.eObjektListTyp
            Get
                Return myObjektlisttyp
            End Get
        End Property

        Public Sub New(ByVal ObjektListTyp As GlobalKonstsVars.eObjektListTyp)
            myObjektlisttyp = ObjektListTyp
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.All)> _
    Public Class DropDownValueMemberAttribute
        Inherits Attribute

        Private valMemb As String
        Public ReadOnly Property ValuePropertyName() As String
            Get
                Return valMemb
            End Get
        End Property

        ''' <summary>
        ''' Clears the selection first, then selects the first item whose value from GetValue equals
        ''' val; if nothing matches, the ListBox is left with nothing selected. The = between two
        ''' Objects is a late-bound comparison, so an Integer 3 and a Double 3.0 count as equal.
        ''' </summary>
        Public Sub SelectByValue(ByVal lb As ListBox, ByVal val As Object)
            lb.SelectedItem = Nothing
            For Each obj As Object In lb.Items
                If Me.GetValue(obj) = val Then
                    lb.SelectedItem = obj
                    Exit For
                End If
            Next
        End Sub
        Public Function GetValue(ByVal obj As Object) As Object
            ' A Nothing or empty member name means the item itself is the value, because VB string
            ' = treats Nothing as empty.
            If valMemb = String.Empty Then Return obj
            ' Looks up a public property by exact name on the item's runtime type; a name that
            ' does not exist yields Nothing rather than an exception.
            Dim pi As PropertyInfo = obj.GetType().GetProperty(valMemb)
            If pi Is Nothing Then Return Nothing
            Return pi.GetValue(obj, Nothing)
        End Function

        Public Sub New(ByVal valueMemberPropertyName As String)
            valMemb = valueMemberPropertyName
        End Sub
    End Class
    '
    <AttributeUsage(AttributeTargets.All)> _
    Public Class DropDownDisplayMemberAttribute
        Inherits Attribute

        Private dispMemb As String
        ''' <summary>
        ''' Only stores the name of the display property; unlike DropDownValueMemberAttribute, it
        ''' has no helper that reads that property.
        ''' </summary>
        Public ReadOnly Property DisplayPropertyName() As String
            Get
                Return dispMemb
            End Get
        End Property

        Public Sub New(ByVal displayMemberPropertyName As String)
            dispMemb = displayMemberPropertyName
        End Sub
    End Class

    ''' <summary>
    ''' Erlaubt bestimmte eigene Sortierreihenfolge für Eigenschaften
    ''' aber ermittelte, automatisch zugewiesene Order überschreiben
    ''' </summary>
    ''' <remarks></remarks>
    <AttributeUsage(System.AttributeTargets.Property)> _
    Public Class PropertyOrderAttribute
        Inherits Attribute
        '
        Private myOrder As String
        ''' <summary>
        ''' The order is stored as the String given, and nothing here parses or checks it.
        ''' </summary>
        Public ReadOnly Property PropertyOrder() As String
            Get
                Return myOrder
            End Get
        End Property
        Public Sub New(ByVal PropertyOrder As String)
            myOrder = PropertyOrder
        End Sub
    End Class

    ''' <summary>
    ''' This class can be used to look up a bool property in the objects 
    ''' parent object to determine if transparency should be allowed.
    ''' </summary>
    ''' <remarks></remarks>
    <AttributeUsage(AttributeTargets.Property)> _
    Public Class AllowTransparentAttribute
        Inherits Attribute
        '
        Public ReadOnly Property allowtransparent() As Boolean
            Get
                Return myallowtransparent
            End Get
        End Property
        '
        Public ReadOnly Property allowtransparent(ByVal instance As Object) As Boolean
            Get
                Dim myPropertyInstance As Object
                Try
                    myPropertyInstance = instance(0)
                Catch exc As System.MissingMemberException
                    myPropertyInstance = instance
                End Try

                Dim pdc As PropertyDescriptorCollection = TypeDescriptor.GetProperties(myPropertyInstance)

                ' Scans the instance's properties for the configured name and converts that
                ' property's value with CBool; when no property matches, the result is True, so
                ' transparency is allowed.
                For Each pd As PropertyDescriptor In pdc
                    If pd.Name = myallowtransparentProperty Then
                        Return CBool(pd.GetValue(myPropertyInstance))
                    End If
                Next
                Return True
            End Get
        End Property
        ''' <summary>
        ''' Each constructor sets only one of the two fields: the Boolean one fills this field for
        ''' the parameterless allowtransparent, and the String one sets the property name used by
        ''' the indexed form. The other field keeps its initial value.
        ''' </summary>
        Private myallowtransparent As Boolean
        Private myallowtransparentProperty As String = ""
        Public ReadOnly Property allowtransparentProperty() As String
            Get
                Return myallowtransparentProperty
            End Get
        End Property

        Public Sub New(ByVal TransparentPropertyname As String)
            myallowtransparentProperty = TransparentPropertyname
        End Sub

        Public Sub New(ByVal allowtransparent As Boolean)
            myallowtransparent = allowtransparent
        End Sub

    End Class

    <AttributeUsage(AttributeTargets.All), _
    Description("Service attribute to point to the source collection.")> _
    Public Class DropDownSourceCollectionAttribute
        Inherits Attribute
        '
        Private srcCollName As String
        ''' <summary>
        ''' These defaults apply when the one-argument constructor is used: DropDownOnly is True and
        ''' Sorted is False.
        ''' </summary>
        Private myDropDownOnly As Boolean = True
        Private mysorted As Boolean = False

        Public ReadOnly Property CollectionName() As String
            Get
                Return srcCollName
            End Get
        End Property
        Public ReadOnly Property DropDownOnly() As Boolean
            Get
                Return myDropDownOnly
            End Get
        End Property
        Public ReadOnly Property Sorted() As Boolean
            Get
                Return mysorted
            End Get
        End Property


        Default Public ReadOnly Property Collection(ByVal instance As Object) As System.Collections.ICollection
            Get
                Dim myPropertyInstance As Object
                Try
                    ' Several selected objects come as an array, which gives its first element. A
                    ' page or container is indexable itself (its default property nextObjektSize)
                    ' and stays as it is.
                    myPropertyInstance = If(TypeOf instance Is Array, instance(0), instance)
                Catch exc As System.MissingMemberException
                    myPropertyInstance = instance
                End Try

                ' Returns the value of the property named CollectionName, cast to ICollection.
                ' CType throws InvalidCastException if that value is not an ICollection, and the
                ' result is Nothing when no property has that name.
                Dim pdc As PropertyDescriptorCollection = TypeDescriptor.GetProperties(myPropertyInstance)
                For Each pd As PropertyDescriptor In pdc
                    If pd.Name = srcCollName Then
                        Return CType(pd.GetValue(myPropertyInstance), System.Collections.ICollection)
                    End If
                Next
                Return Nothing
            End Get
        End Property


        Public Sub New(ByVal sourceCollectionPropertyName As String)
            srcCollName = sourceCollectionPropertyName
        End Sub

        Public Sub New(ByVal sourceCollectionPropertyName As String, ByVal DropDownOnly As Boolean, ByVal Sorted As Boolean)
            srcCollName = sourceCollectionPropertyName
            myDropDownOnly = DropDownOnly
            mysorted = Sorted
        End Sub

    End Class

    <AttributeUsage(AttributeTargets.All)> _
    Public Class UserLevelAttribute
        Inherits Attribute
        ''' <summary>
        ''' Numeric values rise with privilege (user 0, advanced 1, admin 2), so levels can be
        ''' compared with &lt; and &gt;.
        ''' </summary>
        Public Enum eUserLevel
            user = 0
            advanced = 1
            admin = 2
        End Enum

        ''' <summary>
        ''' Instanziierung des neuen Attributes
        ''' </summary>
        ''' <param name="bothLevel">Sichtbarkeit= ab diesem Userlevel</param>
        ''' <remarks></remarks>
        <ComponentModel.Description("Initialisierung mit Sichtbarkeit ab UserLevel x und Readonly bis UserLevel x")> _
        Public Sub New(ByVal bothLevel As eUserLevel)
            ' One level serves as both the visibility threshold and the read-only threshold.
            myisvisibleLevel = bothLevel
            myisreadonlyLevel = bothLevel
        End Sub

        ''' <summary>
        ''' Instanziierung des neuen Attributes
        ''' </summary>
        ''' <param name="visibleLevel">Sichtbarkeit ab diesem Userlevel</param>
        ''' <param name="readonlyLevel">Readonly bis dieses Leverl einschließlich</param>
        ''' <remarks></remarks>
        <ComponentModel.Description("Initialisierung mit getrennten Userlevel für Sichtbarkeit und Readonly")> _
        Public Sub New(ByVal visibleLevel As eUserLevel, ByVal readonlyLevel As eUserLevel)
            myisvisibleLevel = visibleLevel
            myisreadonlyLevel = readonlyLevel
        End Sub

        ''' <summary>
        ''' Field initializers run before any constructor body, and both constructors assign both
        ''' fields, so these user defaults are never seen from outside.
        ''' </summary>
        Private myisvisibleLevel As eUserLevel = eUserLevel.user
        Private myisreadonlyLevel As eUserLevel = eUserLevel.user

        Public ReadOnly Property isvisibleLevel() As eUserLevel
            Get
                Return myisvisibleLevel
            End Get
        End Property

        Public ReadOnly Property isreadonlyLevel() As eUserLevel
            Get
                Return myisreadonlyLevel
            End Get
        End Property
    End Class

    ''' <summary>
    ''' ermittelt Kontextabhängigkeit des Items
    ''' </summary>
    ''' <remarks></remarks>
    <AttributeUsage(AttributeTargets.Property)> _
    Public Class ContextdependingAttribute
        Inherits Attribute
    End Class

    ''' <summary>
    ''' Holds a Single version number; because it is allowed on all targets, it can mark types as
    ''' well as members.
    ''' </summary>
    <AttributeUsage(AttributeTargets.All)> _
    Public Class VersionAttribute
        Inherits Attribute
        '
        Private myVersion As Single
        Public Sub New(ByVal aktVersion As Single)
            myVersion = aktVersion
        End Sub
        Public ReadOnly Property Version() As Single
            Get
                Return myVersion
            End Get
        End Property
    End Class
End Module
