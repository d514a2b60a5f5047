''' <summary>
''' Holds four yes/no transfer options, each with a default, for one node in a hierarchy of objects
''' linked to their parents. The options are plain overridable properties. A status starts as new,
''' becomes saved after deserialization, and is passed up to the parent only when it becomes
''' changed. Parent and Status carry XmlIgnore, so XML deserialization restores neither.
''' GetToplevelParent climbs the parent chain through late-bound calls.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(clsTC_Custom))> _
Public Class clsBaseTransmitOptions
    Implements Interfaces.IBEhierarchical


#Region " Member "
    ''' <summary>
    ''' Defaults: create before transmit is yes, and the other three options are no.
    ''' </summary>
    Protected Friend myCreatebeforeTransmit As GlobalKonstsVars.eJaNein = GlobalKonstsVars.eJaNein.ja
    Protected Friend myupdateFirmware As GlobalKonstsVars.eJaNein = GlobalKonstsVars.eJaNein.nein
    Protected Friend mykeepUsersettings As GlobalKonstsVars.eJaNein = GlobalKonstsVars.eJaNein.nein
    Protected Friend myTransmitProjectfiles As GlobalKonstsVars.eJaNein = GlobalKonstsVars.eJaNein.nein
    ''' <summary>
    ''' Held as Object. Status and GetToplevelParent reach its members late-bound, which needs
    ''' Option Strict Off.
    ''' </summary>
    Protected myParent As Object
    Protected myStatus As GlobalKonstsVars.eStatus = GlobalKonstsVars.eStatus.isnew
#End Region

#Region " Eigenschaften "
    Public Overridable Property CreatebeforeTransmit() As GlobalKonstsVars.eJaNein

        Get
            Return (myCreatebeforeTransmit)
        End Get
        Set(ByVal Value As GlobalKonstsVars.eJaNein)
            myCreatebeforeTransmit = Value
        End Set
    End Property

    Public Overridable Property UpdateFirmware() As GlobalKonstsVars.eJaNein
        Get
            Return (myupdateFirmware)
        End Get
        Set(ByVal Value As GlobalKonstsVars.eJaNein)
            myupdateFirmware = Value
        End Set
    End Property

    Public Overridable Property KeepUsersettings() As GlobalKonstsVars.eJaNein

        Get
            Return (mykeepUsersettings)
        End Get
        Set(ByVal Value As GlobalKonstsVars.eJaNein)
            mykeepUsersettings = Value
        End Set
    End Property

    Public Overridable Property TransmitProjectfiles() As GlobalKonstsVars.eJaNein
        Get
            Return myTransmitProjectfiles
        End Get
        Set(value As GlobalKonstsVars.eJaNein)
            myTransmitProjectfiles = value
        End Set
    End Property

#End Region

#Region " Methode "

    Public Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        ' A freshly loaded object counts as saved rather than new.
        myStatus = GlobalKonstsVars.eStatus.issaved
    End Sub

    Public Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
        Dim itm As Object = Me
        Try
            ' The starting object is never compared with ZielObjekt, because the test runs only
            ' after a step up. With the default empty name, the climb normally runs to the root.
            Do While Not itm.parent Is Nothing
                itm = itm.parent
                If itm.GetType.Name = ZielObjekt Then Exit Do
            Loop
        Catch ex As MissingMemberException
        End Try
        Return itm
    End Function

#End Region

#Region "Interfaces"

    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin), Xml.Serialization.XmlIgnore()> _
    Public Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            Return myParent
        End Get
        Set(ByVal value As Object)
            myParent = value
        End Set
    End Property

    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin), Xml.Serialization.XmlIgnore()> Public Property Status() As GlobalKonstsVars.eStatus Implements Interfaces.IBEhierarchical.Status
        Get
            Return myStatus
        End Get
        Set(ByVal value As GlobalKonstsVars.eStatus)
            myStatus = value
            ' Only ischanged is forwarded. Setting new or saved leaves the parent untouched.
            If Not myParent Is Nothing And myStatus = GlobalKonstsVars.eStatus.ischanged Then
                myParent.status = myStatus
            End If
        End Set
    End Property

#End Region

End Class
