' Specialises the serial command type for infrared codes. IRCode is another name for
' Kommandosequenz, and IRCodeReceive derives a shortened receive form from the stored sequence.
Imports System.ComponentModel
Imports System.Xml.XPath
Imports BE_Attribute

<TypeConverter(GetType(clsTC_Custom)), _
Editor(GetType(clsIRKommandoEditor), GetType(System.Drawing.Design.UITypeEditor))> _
Public Class clsIRTransKommando
    Inherits clsDALRETROSerKommando

    <UserLevel(UserLevelAttribute.eUserLevel.advanced)> _
Public Property IRCode() As String
        Get
            Return Me.Kommandosequenz
        End Get
        Set(ByVal value As String)
            Kommandosequenz = value
        End Set
    End Property
    <Browsable(False)> _
    Public Overrides Property Kommandosequenz() As String
        Get
            Return myKommandosequenz
        End Get
        Set(ByVal value As String)
            myKommandosequenz = value
        End Set
    End Property

    <UserLevel(UserLevelAttribute.eUserLevel.advanced)> _
    Public ReadOnly Property IRCodeReceive() As String
        Get
            Dim ret As String = Me.Kommandosequenz
            ' Sequences of 45 characters or fewer are converted whole. Longer ones keep only the
            ' text from index 220 on, or an empty string if they are shorter than that. That text
            ' is then cut before the first <000> found after position 0. For example, 300
            ' characters with <000> at index 250 leave the 30 characters from 220 to 249.
            If Me.Kommandosequenz.Length > 45 Then
                ret = Me.Kommandosequenz
                If ret.Length >= 220 Then ret = ret.Substring(220) Else ret = String.Empty
                If ret.IndexOf("<000>") > 0 Then
                    ret = ret.Substring(0, ret.IndexOf("<000>"))
                End If
            End If
            Return ConvertFromDecimalview(ret)
        End Get
    End Property

    Public Overrides Function Clone() As Object
        Return MemberwiseClone()
    End Function

End Class
