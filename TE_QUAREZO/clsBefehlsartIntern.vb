' Describes the internal command kind. It marks its device type as System and shows as "intern".
' It adds no command prefix and writes itself to XML as a Befehlsart element whose text is intern.
Imports System.Xml.Serialization
Imports ZalleRex

<Serializable()> _
Public Class clsBefehlsartIntern
  Inherits clsBefehlsart
  Public Sub New()
    MyBase.New()
    Devicetyp = clsDevicelist.eDevicetype.System
  End Sub

  Public Overrides Function ToString() As String
    Return "intern"
  End Function 'ToString

  Public Overrides Function CreateBefehlRumpf() As String

    Return ""
  End Function ' CreateBefehlRumpf

  Public Overrides Sub FillVisiblePropsListe()
  End Sub

	''' <summary>
	''' Reuses a node passed in by the caller and creates one only when none is given; either way
	''' its text is overwritten.
	''' </summary>
	Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
		If Knoten Is Nothing Then Knoten = XMLDoc.CreateElement("Befehlsart")
		Knoten.InnerText = "intern"
		Return Knoten
	End Function
End Class ' clsBefehlsartIntern
