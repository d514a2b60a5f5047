''' <summary>
''' Container für Befehlsart SMS
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class clsBefehlsartSMS
    Inherits clsBefehlsartSeriell

    Sub New()
        MyBase.New()
        Me.devicetyp = clsDevicelist.eDevicetype.SMS_MC35
    End Sub

    ''' <summary>
    ''' Node text is "SMS" plus the port from the serial base, e.g. port 3 gives "SMS3"; a
    ''' Befehlsart element is created only when none is passed in.
    ''' </summary>
    Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Befehlsart")
        End If
        Knoten.InnerText = "SMS" & myComPort.ToString
        Return Knoten
    End Function

End Class
