' Builds the DALRETRO backlight command. Its single function value, set to ein in the constructor,
' becomes the terminal command "s:" in CreateBefehl and the node text in toXMLDoc. The command
' shows no extra properties in the editor, so FillVisiblePropsListe only empties the visible list.
Imports System.ComponentModel

<Serializable()> Public Class clsDALRETROBacklightsteuerung
	Inherits clsKommando

	<TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> Enum eDALRETROBacklightsteuerung
		ein = 1
	End Enum
	Private myFunktion As eDALRETROBacklightsteuerung
	Sub New()
		myFunktion = eDALRETROBacklightsteuerung.ein
	End Sub

	Public Overrides Function CreateBefehl() As String
		Select Case myFunktion
			Case eDALRETROBacklightsteuerung.ein
				Return "s:"
			Case Else
				MsgBox("nicht implementierte interne Funktion in DALRETROBacklightsteuerung")
				Return ""
		End Select
	End Function

	Public Overrides Sub FillVisiblePropsListe()
		With myVisibleProps
			.Clear()
		End With
	End Sub

	<RefreshProperties(ComponentModel.RefreshProperties.All)> Public Property Funktion() As eDALRETROBacklightsteuerung
		Get
			Funktion = myFunktion
		End Get
		Set(Value As eDALRETROBacklightsteuerung)
			myFunktion = Value
			FillVisiblePropsListe()
		End Set
	End Property
	Public Overrides Function toXMLDoc(ByRef XMLDoc As Xml.XmlDocument, ByRef Knoten As Xml.XmlNode) As Xml.XmlNode
		If Knoten Is Nothing Then
			Knoten = XMLDoc.CreateElement("Kommando")
		End If
		' The node stores only the enum name, such as "ein". A node passed in is reused and its
		' text is replaced.
		Knoten.InnerText = myFunktion.ToString
		Return Knoten
	End Function

End Class
