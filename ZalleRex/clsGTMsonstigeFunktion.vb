' Maps one selected device function to a fixed command string, or to nothing when "ohne" is
' selected. toXMLDoc summarises the command by the enum name. The Funktion setter asks the
' property grid to refresh everything.
Imports System.Xml
Imports System.ComponentModel
Imports System.Drawing.Design

<Serializable()> Public Class clsGTMsonstigeFunktion
    Inherits clsKommando

#Region "Enumerations"
    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), GetType(UITypeEditor))> _
    Public Enum eGTMsonstigeFunktion
        ohne = 0
        Quit = 1
        refreshStatus = 2
        KopplerSperren = 3
    End Enum
#End Region

#Region "Variable"
    Private myFunktion As eGTMsonstigeFunktion = eGTMsonstigeFunktion.ohne
#End Region

#Region "Methoden"
    ''' <summary>
    ''' Quit gives "Q:", refreshStatus gives "A:" and KopplerSperren gives "L:UC". A value outside
    ''' the enum shows a message box and yields an empty string.
    ''' </summary>
    Public Overrides Function CreateBefehl() As String
        Dim ret As String
        Select Case myFunktion
            Case eGTMsonstigeFunktion.Quit
                ret = "Q:"
            Case eGTMsonstigeFunktion.ohne
                ret = ""
            Case eGTMsonstigeFunktion.refreshStatus
                ret = "A:"
            Case eGTMsonstigeFunktion.KopplerSperren
                ret = "L:UC"
            Case Else
                MsgBox("nicht implementierte interne Funktion in clsGTMinterneFunktion")
                ret = ""
        End Select

        Return ret

    End Function

    Public Overrides Sub FillVisiblePropsListe()
        myVisibleProps.Clear()
    End Sub

#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' RefreshProperties.All makes the property grid re-read all properties after a change. The
    ''' visible list is then cleared again.
    ''' </summary>
    <RefreshProperties(RefreshProperties.All)> _
    Public Property Funktion() As eGTMsonstigeFunktion
        Set(Value As eGTMsonstigeFunktion)
            myFunktion = Value
            FillVisiblePropsListe()
        End Set
        Get
            Funktion = myFunktion
        End Get
    End Property
#End Region

#Region "überladene Methoden"
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode

        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If

        ' The stored text is the enum member name, e.g. "Quit".
        Knoten.InnerText = myFunktion.ToString
        Return Knoten
    End Function

#End Region

End Class
