Imports System.Xml.Serialization

''' <summary>
''' Liste von Elementen, die ihr übergeordnetes Objekt kennt.
''' </summary>
Public Class clsHierarchicalElementlist
    Inherits ArrayList

    Private myParent As Object

    <XmlIgnore()> Public Property Parent() As Object
        Get
            Return myParent
        End Get
        Set(ByVal value As Object)
            myParent = value
        End Set
    End Property

End Class
