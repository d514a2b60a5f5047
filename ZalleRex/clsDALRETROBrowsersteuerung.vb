Imports System.ComponentModel

''' <summary>
''' Builds the terminal command text for one browser action, chosen through Funktion, and supplies
''' it to the property grid, validation and XML export. Funktion's setter rebuilds the visible
''' property list, so ZielAdresse appears only for Navigate. CreateBefehl turns the function and
''' target into a short command string, validate warns when Navigate has no target, and toXMLDoc
''' records only the function name.
''' </summary>
<Serializable()> Public Class clsDALRETROBrowsersteuerung
	Inherits clsKommando

	<Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), TypeConverter(GetType(clsTC_Enum))> Enum eDALRETROBrowsersteuerung
		Home
		back
		forward
		Navigate
		Refresh
	End Enum
	' Browser-Steuer
	Private myFunktion As eDALRETROBrowsersteuerung

	Sub New()
		' Home is the default, and the list is built at once so a new command shows no target
		' field.
		myFunktion = eDALRETROBrowsersteuerung.Home
		FillVisiblePropsListe()
	End Sub

	Public Overrides Function CreateBefehl() As String
		Dim VT52 As String
		Select Case myFunktion
			Case eDALRETROBrowsersteuerung.Home : VT52 = ""
			Case eDALRETROBrowsersteuerung.back : VT52 = ""
			Case eDALRETROBrowsersteuerung.Navigate : VT52 = "I:N,"
				If myNavigationsziel.IndexOf("http://", StringComparison.OrdinalIgnoreCase) < 0 AndAlso myNavigationsziel.IndexOf("https://", StringComparison.OrdinalIgnoreCase) < 0 Then VT52 = VT52 & "http://"
				VT52 = VT52 & myNavigationsziel
			Case eDALRETROBrowsersteuerung.Refresh : VT52 = "I:R"
			Case Else : MsgBox("nicht implementierte interne Funktion in clsDALRETROBrowsersteuerung") : VT52 = ""
		End Select
		Return VT52
	End Function

	Private myNavigationsziel As String = ""
	<BE_Attribute.Contextdepending()> Public Property ZielAdresse() As String
		Get
			ZielAdresse = myNavigationsziel
		End Get
		Set(Value As String)
			myNavigationsziel = Value
		End Set
	End Property

	Public Overrides Sub FillVisiblePropsListe()
		With myVisibleProps
			.Clear()
			' The target address is listed for Navigate only. Funktion's setter rebuilds this
			' list, so the property grid follows the chosen function.
			Select Case myFunktion
				Case eDALRETROBrowsersteuerung.Navigate : .Add("ZielAdresse")
				Case Else
			End Select
		End With
	End Sub
	<RefreshProperties(ComponentModel.RefreshProperties.All)> Public Property Funktion() As eDALRETROBrowsersteuerung
		Get
			Funktion = myFunktion
		End Get
		Set(Value As eDALRETROBrowsersteuerung)
			myFunktion = Value
			FillVisiblePropsListe()
		End Set
	End Property

	Public Overrides Function toXMLDoc(ByRef XMLDoc As Xml.XmlDocument, ByRef Knoten As Xml.XmlNode) As Xml.XmlNode
		If Knoten Is Nothing Then
			Knoten = XMLDoc.CreateElement("Kommando")
		End If
		' Only the function name is written, so a Navigate command is exported as "Navigate"
		' without its target address.
		Knoten.InnerText = myFunktion.ToString
		Return Knoten
	End Function
	Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
		validate = eValidateResult.ok
		Select Case myFunktion
			Case eDALRETROBrowsersteuerung.Navigate
				' The display name is read through clsTC_Custom so the warning shows the same
				' label as the property grid.
				Dim colPropDescriptor As ComponentModel.PropertyDescriptorCollection
				With New clsTC_Custom
					colPropDescriptor = .GetProperties(Nothing, Me, Nothing)
				End With
				' An empty target warns only for Navigate. The other functions carry no address.
				If myNavigationsziel = "" Then
					aktlog.log(colPropDescriptor("ZielAdresse").DisplayName, "M_1129", clsLog.eLogEintragsTyp.Warnung, Me)
					' Or keeps any flags already in the result while adding the warning.
					validate = validate Or eValidateResult.Warnung
				End If
			Case Else
		End Select
	End Function
End Class
