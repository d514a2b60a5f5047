' Describes one serial command: manufacturer, type, a label and the command sequence, each with
' user-level and ordering attributes and edited through clsSerKommandoEditor. ToString returns the
' label, so lists and drop-downs show that.
Imports System.ComponentModel
Imports BE_Attribute
<TypeConverter(GetType(clsTC_Custom)), Editor(GetType(clsSerKommandoEditor), GetType(Drawing.Design.UITypeEditor))> _
    Public Class clsDALRETROSerKommando
    Implements ICloneable
    ''' <summary>
    ''' Defaults mark a new command as user-defined, with an empty sequence and label.
    ''' </summary>
    Protected Friend myKommandosequenz As String = ""
    Protected Friend myHersteller As String = "User"
    Protected Friend myTyp As String = "User"
    Protected Friend myBezeichnung As String = ""

    ''' <summary>
    ''' Z.B. Leica oder Zeiss oder Custom oder User
    ''' </summary>
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.user, UserLevelAttribute.eUserLevel.admin)> _
    <PropertyOrderAttribute("A")> _
    Public Property Hersteller() As String
        Get
            Return Me.myHersteller
        End Get
        Set(ByVal Value As String)
            Me.myHersteller = Value
        End Set
    End Property
    ''' <summary>
    ''' z.B. Northstar oder Makron
    ''' </summary>
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.user, UserLevelAttribute.eUserLevel.admin)> _
    <PropertyOrderAttribute("B")> _
    Public Property Typ() As String
        Get
            Return Me.myTyp
        End Get
        Set(ByVal Value As String)
            Me.myTyp = Value
        End Set
    End Property
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.user, UserLevelAttribute.eUserLevel.admin)> _
    <PropertyOrderAttribute("C")> _
    Public Property Bezeichnung() As String
        Get
            Return Me.myBezeichnung
        End Get
        Set(ByVal Value As String)
            Me.myBezeichnung = Value
        End Set
    End Property
    Public Sub New()
    End Sub
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.advanced, UserLevelAttribute.eUserLevel.admin)> _
    <PropertyOrderAttribute("D")> _
    Public Overridable Property Kommandosequenz() As String
        Get
            Return Me.myKommandosequenz
        End Get
        Set(ByVal Value As String)
            Me.myKommandosequenz = Value
        End Set
    End Property


    ''' <summary>
    ''' MemberwiseClone copies the four fields; because they are all strings, which do not change,
    ''' the clone is fully independent.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone
    End Function

    ''' <summary>
    ''' An unnamed command shows as an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.myBezeichnung
    End Function

End Class
