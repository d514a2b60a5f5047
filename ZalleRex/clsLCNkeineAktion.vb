''' <summary>
''' Placeholder command for newly created control buttons. It produces an empty command string and
''' empty XML text and shows no editable properties.
''' </summary>
Public Class clsLCNkeineAktion : Inherits clsKommando

    Public Overrides Function CreateBefehl() As String
        Return ""
    End Function

    Public Overrides Sub FillVisiblePropsListe()
    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.ParenthesizePropertyName(True)> _
    <System.ComponentModel.Description("standardfunktion für neu erstellte Steuerbuttons")> _
    Public ReadOnly Property Info() As String
        Get
            Info = "Blindfunktion"
        End Get
    End Property

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        Knoten.InnerText = ""
        Return Knoten
    End Function
End Class
