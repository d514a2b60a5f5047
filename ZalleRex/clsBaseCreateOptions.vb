''' <summary>
''' Options for creating the device output. The device type's own options derive from it.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(clsTC_Custom))> _
Public Class clsBaseCreateOptions

    Protected myParent As Object
    Protected mybereinigen As Boolean = False

    ''' <summary>
    ''' Deletes unused images from the device folder when the output is created.
    ''' </summary>
    Public Overridable Property bereinigen() As Boolean
        Get
            Return mybereinigen
        End Get
        Set(ByVal Value As Boolean)
            mybereinigen = Value
        End Set
    End Property

    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin), Xml.Serialization.XmlIgnore()> _
    Public Property Parent() As Object
        Get
            Return myParent
        End Get
        Set(ByVal value As Object)
            myParent = value
        End Set
    End Property

End Class
