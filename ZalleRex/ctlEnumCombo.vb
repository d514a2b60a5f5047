' Fills a combo box with sorted, localized names of an enum's members and maps the chosen text
' back to the enum value. Fill must run before EnumValue is set or an entry is picked, because
' both rely on the converter and the enum value that Fill stores.
Option Strict On
Option Explicit On 

Imports System
Imports System.ComponentModel

Public Class ctlEnumCombo
    Inherits System.Windows.Forms.UserControl

    Private myTC As clsTC_Enum
    Private myEnum As [Enum]

    Public Event SelectedEnumChanged(ByVal newvalue As [Enum])

#Region " Vom Windows Form Designer generierter Code "

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

#End Region

    Public Sub Fill(ByVal Daten As [Enum])
        myTC = New clsTC_Enum(Daten.GetType)
        myEnum = Daten
        ' The localizer is chosen by the namespace of the enum's type.
        Dim aktLoc As clsLocalizer = Divers.GetLocalizer(Daten.GetType.Namespace)

        Dim sl As New SortedList
        Dim text As String
        For Each enumitem As [Enum] In [Enum].GetValues(Daten.GetType)
            ' The lookup key is the type name and member name, as in "eMode.Auto".
            text = aktLoc.localize(myEnum.GetType.Name & "." & enumitem.ToString, "")
            ' Admins also see the raw member name, as in "Automatik(Auto)".
            If GlobalKonstsVars.aktUserlevel = GlobalKonstsVars.eUserLevel.admin Then
                text &= "(" & enumitem.ToString & ")"
            End If
            ' A leading "<" marks a restricted entry whose second character is the minimum user
            ' level. For example, "<2>Foo" is shown as "*Foo" only when the level is 2 or higher.
            If text.Substring(0, 1) = "<" Then
                If CInt(GlobalKonstsVars.aktUserlevel) >= Val(text.Substring(1, 1)) Then
                    'ok, User darf diese "freistufe" sehen
                    text = "*" & text.Substring(3)
                    ' SortedList rejects duplicate keys, so two members with identical text would
                    ' throw here.
                    sl.Add(text, text)
                End If
            Else
                sl.Add(text, text)
            End If

        Next
        With Me.ComboBox
            .Items.Clear()
            ' Values come out in key order, so entries appear alphabetically.
            For Each item As String In sl.Values
                .Items.Add(item)
            Next
        End With

    End Sub
    Public Property EnumValue() As [Enum]
        Get
            Return myEnum
        End Get
        Set(ByVal Value As [Enum])
            If Not Value Is Nothing Then
                ComboBox.Text = myTC.ToLocalString(Value, True)
                myEnum = Value
            End If
        End Set
    End Property

    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox.SelectedIndexChanged
        ' This is a reverse lookup, comparing the shown text with each member's localized string.
        ' If nothing matches, myEnum stays as it was and no event is raised.
        For Each enumitem As [Enum] In [Enum].GetValues(myEnum.GetType)
            If Me.ComboBox.Text = myTC.ToLocalString(enumitem, True) Then
                myEnum = enumitem
                RaiseEvent SelectedEnumChanged(myEnum)
                Exit For
            End If
        Next
    End Sub
End Class
