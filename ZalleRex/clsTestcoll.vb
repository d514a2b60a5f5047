' A simple holder for an Integer, an enum and a Font. The class is marked with the clsTC_Custom
' converter, and the enum carries clsTC_Enum and the clsEnumEditor UI editor.
Option Strict On

<System.ComponentModel.TypeConverter(GetType(clsTC_Custom))> _
Public Class clsTestcoll

    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum)), _
    System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum etestenum
        ''' <summary>
        ''' Members start at 1, so the enum's default 0 is not a named value; myProperty2 is
        ''' initialized to eins so that new instances start with a named value.
        ''' </summary>
        eins = 1
        zwei = 2
        drei = 3
    End Enum

    Private myProperty1 As Integer = 0
    Public Property Prop1() As Integer
        Get
            Return myProperty1
        End Get
        Set(ByVal Value As Integer)
            myProperty1 = Value
        End Set
    End Property
    Private myProperty2 As etestenum = etestenum.eins
    Public Property Prop2() As etestenum
        Get
            Return myProperty2
        End Get
        Set(ByVal Value As etestenum)
            myProperty2 = Value
        End Set
    End Property

    Private myfont As Font
    Public Property Font() As Font
        Get
            Return myfont
        End Get
        Set(ByVal Value As Font)
            myfont = Value
        End Set
    End Property

End Class
