' Base for command types that need only a COM port, defaulting to port 1. ToString shows the
' device type name and port, e.g. "StandardCom (Com1)", while toXMLDoc writes the same without the
' space, "StandardCom(Com1)". Subclasses mainly replace the device type, and some override ComPort
' or toXMLDoc.
Imports BE_Attribute

''' <summary>
''' Container für alle die Befehlsarten, die nur einen COM-Port verwenden
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class clsBefehlsartSeriell
    Inherits clsBefehlsart

    ''' <summary>
    ''' Protected Friend so subclasses read the port directly.
    ''' </summary>
    Protected Friend myComPort As Integer = 1

    <UserLevel(UserLevelAttribute.eUserLevel.admin)> _
    Overridable Property ComPort() As Integer
        Get
            Return myComPort
        End Get
        Set(ByVal value As Integer)
            myComPort = value
        End Set
    End Property

    Sub New()
        MyBase.New()
        Me.Devicetyp = clsDevicelist.eDevicetype.StandardCom
    End Sub

    Overrides Function ToString() As String
        Return Devicetyp.ToString & " (Com" & myComPort.ToString & ")"
    End Function

    Overrides Sub FillVisiblePropsListe()
    End Sub

    Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Befehlsart")
        End If
        Knoten.InnerText = Devicetyp.ToString & "(Com" & myComPort.ToString & ")"
        Return Knoten
    End Function

End Class
