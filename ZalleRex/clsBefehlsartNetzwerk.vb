''' <summary>
''' Container für Verbindung von LCN-Modulen von außen
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class clsBefehlsartNetzwerk
    Inherits clsBefehlsart

    Sub New()
        MyBase.New()
        devicetyp = clsDevicelist.eDevicetype.Netzwerk
    End Sub

    ''' <summary>
    ''' Writes the fixed text "Netzwerk " with a trailing space, creating a Befehlsart element only
    ''' when none is passed in.
    ''' </summary>
    Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Befehlsart")
        End If
        Knoten.InnerText = "Netzwerk "
        Return Knoten
    End Function

    ''' <summary>
    ''' Empty: no property names are added.
    ''' </summary>
    Overrides Sub FillVisiblePropsListe()
    End Sub

End Class
