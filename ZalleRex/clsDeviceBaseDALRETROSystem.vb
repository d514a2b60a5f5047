' Base system device for DALRETRO displays: it adds horizontal and vertical resolution and a color
' count, which subclasses set through the Protected Friend fields since FarbAnzahl is read-only,
' and supplies a default palette of 32 entries, 16 named colors followed by 16 gray steps.
Imports System.ComponentModel
Imports System.Drawing
Imports BE_Attribute

<Serializable()> _
<TypeConverter(GetType(clsTC_Custom))> _
<Xml.Serialization.XmlInclude(GetType(System.Drawing.Color))> _
Public Class clsDeviceBaseDALRETROSystem
    Inherits clsDeviceBaseSystem


    Protected Friend myDPI_X As Integer
    Protected Friend myDPI_Y As Integer
    Protected Friend myFarbanzahl As Integer

    Private myTouchDelay As Integer
    Private myDebugOptions As String

    Enum eHardware
        MTGR_mono
        MTGR_color
        MTGR_CE
    End Enum


    <UserLevel(UserLevelAttribute.eUserLevel.user, UserLevelAttribute.eUserLevel.advanced), System.ComponentModel.Description("Auflösung des Display horizontal")> _
    Property DPI_X() As Integer
        Get
            Return myDPI_X
        End Get
        Set(ByVal value As Integer)
            myDPI_X = value
        End Set
    End Property

    <UserLevel(UserLevelAttribute.eUserLevel.user, UserLevelAttribute.eUserLevel.advanced), System.ComponentModel.Description("Auflösung des Display vertikal")> _
    Property DPI_Y() As Integer
        Get
            Return myDPI_Y
        End Get
        Set(ByVal value As Integer)
            myDPI_Y = value
        End Set
    End Property

    <UserLevel(UserLevelAttribute.eUserLevel.user, UserLevelAttribute.eUserLevel.admin), System.ComponentModel.Description("Farbanzahl für das Display")> _
    ReadOnly Property FarbAnzahl() As Integer
        Get
            Return myFarbanzahl
        End Get
    End Property


    Overrides Function CreateDefaultPalette() As clsPalette
        Dim aktColor As Color
        Dim result As New clsPalette
        result.Add(Color.Black)
        result.Add(Color.DarkBlue)
        result.Add(Color.DarkGreen)
        result.Add(Color.DarkCyan)
        result.Add(Color.DarkRed)
        result.Add(Color.DarkMagenta)
        result.Add(Color.Brown)
        result.Add(Color.DarkGray)
        result.Add(Color.Gray)
        result.Add(Color.Blue)
        ' Full-intensity green, built from ARGB values.
        result.Add(Color.FromArgb(255, 0, 255, 0))      'lime
        result.Add(Color.Cyan)
        result.Add(Color.Red)
        result.Add(Color.Magenta)
        result.Add(Color.Yellow)
        result.Add(Color.White)
        'Grauskala
        For n As Integer = 0 To 15
            ' Indices 16 to 31 are grays of n*16: n = 0 gives black, n = 15 gives 240, so the ramp
            ' never reaches pure white, which sits only at index 15.
            aktColor = Color.FromArgb(255, n * 16, n * 16, n * 16)
            result.Add(aktColor)
        Next
        Return result
    End Function

End Class
