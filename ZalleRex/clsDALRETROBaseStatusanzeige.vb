Option Explicit On 
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>Basisklasse Statusanzeige</summary>
''' <remarks></remarks>
<Serializable(), BE_Attribute.Version(1.2F)> _
Public Class clsDALRETROBaseStatusanzeige
	Inherits clsGrafikObjekt

	Protected Friend myAnzeigeQuelle As clsQuelle
	Protected Friend myAnzeigeQuellelist As ArrayList
	Protected Friend myBereiche As clsLCNStatusCollection
	Protected Friend myAutoUpdate As Boolean = True
	Protected Friend myGlobal As Boolean
	Protected Friend myDevice As clsDevice
	Protected Friend myQuelleAnzeigequelle As GlobalKonstsVars.eDatenQuelle = GlobalKonstsVars.eDatenQuelle.individuell

	''' <summary>
	''' Creates a new instance of the clsDALRETROBaseStatusanzeige class
	''' </summary>
	''' <param name="Typname">Name des zu instanzierenden Objekts</param>
	''' <remarks></remarks>
	Sub New(ByVal Typname As String)
		MyBase.New(Typname)
		ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.StatusControl
		FileEndungDefault = ".sta"
		' The loading status makes the AnzeigeQuelle setter store values during loading
		' without cloning.
		Status = GlobalKonstsVars.eStatus.loading
		myEbene = clsTEObjekt.eEbenen.Steuerung
		myBereiche = New clsLCNStatusCollection
		myAnzeigeQuellelist = New ArrayList
	End Sub

	''' <summary>
	''' Creates a new instance of the clsDALRETROBaseStatusanzeige class
	''' </summary>
	''' <remarks></remarks>
	Sub New()
		' Unlike the named constructor, this one does not create myBereiche, so it must be
		' assigned through Bereiche before use.
		MyBase.New(GetType(clsDALRETROBaseStatusanzeige).FullName)
		ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.StatusControl
		FileEndungDefault = ".sta"
		Status = GlobalKonstsVars.eStatus.loading
		myEbene = clsTEObjekt.eEbenen.Steuerung
		myAnzeigeQuellelist = New ArrayList
	End Sub

	''' <summary>
	''' Überschreibt die Standard ToString-Funktion
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Overrides Function ToString() As String
		Return (myBezeichnung)
	End Function

	''' <summary>
	''' Erzeugt eine Vorschaugrafik der Statusanzeige
	''' </summary>
	''' <returns>Vorschaugrafik als Bitmap</returns>
	''' <remarks></remarks>
	Overrides Function Preview() As System.Drawing.Bitmap
		Dim MatchFound As Boolean = False
		Dim Vorschau As System.Drawing.Bitmap = Nothing
		Dim GraphikRectangle As New Rectangle(0, 0, myBegrenzung.Breite, myBegrenzung.Hoehe)

		Dim zeichenMgr As System.Drawing.Graphics
		' The first range whose limits match the sample value wins. It is given the full
		' preview size before drawing.
		For Each aktbereich As clsLCNBaseStatusbereich In myBereiche
			If AnzeigeQuelle.MatchBeispielwert(aktbereich.Untergrenze, aktbereich.Obergrenze) Then
				MatchFound = True
				aktbereich.Parent = Me
				aktbereich.Begrenzung.Bounds = GraphikRectangle
				Vorschau = aktbereich.Preview
				Exit For
			End If
		Next
		If MatchFound = False Then
			Vorschau = New Bitmap(GraphikRectangle.Width, GraphikRectangle.Height)
			zeichenMgr = Graphics.FromImage(Vorschau)
			Dim Zeichnung As String = GlobalKonstsVars.KonfigLokal.Anwendungsverzeichnis & "\notfound.bmp"
			' Read through File, which follows the backslash path on Mono too.
			Dim Bitmap1 As New System.Drawing.Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(Zeichnung)))
			' DrawRectangle covers Width+1 by Height+1 pixels, hence the -1. A 40x20 preview
			' gets a frame from 0,0 to 39,19.
			zeichenMgr.DrawRectangle(New Pen(Color.Red, 1), 0, 0, (GraphikRectangle.Width - 1), (GraphikRectangle.Height - 1))
			' The image is drawn square with side Height at 1,1. For 40x20 that is 20x20
			' inside the frame.
			zeichenMgr.DrawImage(Bitmap1, 1, 1, GraphikRectangle.Height, GraphikRectangle.Height)
		End If
		Return Vorschau
	End Function

	''' <summary>
	''' Stellt sicher, daß die Statusanzeige neu gezeichnet wird
	''' </summary>
	''' <remarks></remarks>
	Overrides Sub UpdateLook()
		Dim Bild As System.Drawing.Bitmap
		With myMDraw
			' Current must point at this object before LoadPicture so the picture goes to it.
			.Current = CType(myMDrawID, WELRONEX.MetaDraw.ObjHandle)
			Bild = Preview()
			.LoadPicture(Bild, WELRONEX.MetaDraw.PictureSource.Picture)
			' The object keeps its location but takes the size of the bitmap, so the preview
			' size sets the drawn size.
			.ObjSetBounds(New Rectangle(myBegrenzung.Bounds.Location, Bild.Size), WELRONEX.MetaDraw.CoordType.Logic)
			MDrawID = CInt(.Current)
		End With
		MyBase.UpdateLook()
	End Sub

#Region "Properties"
	''' <summary>
	''' Property zur Verfügung stellen, um Device zugänglich zu machen
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	<Browsable(False), XmlIgnore()> _
	Public ReadOnly Property Device() As Object
		Get
			' The lookup is lazy. While no device matches, every read searches again.
			If myDevice Is Nothing Then FindMyDevice()
			Return myDevice
		End Get
	End Property
	''' <summary>
	''' Stellt den Parent der clsDALRETROBaseStatusanzeige ein
	''' </summary>
	''' <value>Parent</value>
	''' <remarks>Parent wird an die Bereichsliste weitergegeben</remarks>
	<Browsable(False), XmlIgnore()> _
	Public Overrides Property Parent() As Object
		Get
			Return MyBase.Parent
		End Get
		Set(ByVal Value As Object)
			MyBase.Parent = Value
			' The range collection gets the indicator's own parent, while the Bereiche getter
			' sets each single range's Parent to this indicator.
			myBereiche.Parent = myParent
		End Set
	End Property

	''' <summary>
	''' Liste aller Bereiche der Statusanzeige
	''' </summary>
	''' <value>Bereichsliste</value>
	''' <returns>Bereichsliste</returns>
	''' <remarks>
	''' Beim Lesen werden Parent und AnzeigeArtList der Bereiche aktualisiert
	''' </remarks>
	Public Property Bereiche() As clsLCNStatusCollection
		Get
			' Reading this property has side effects. Every range gets this indicator as
			' Parent and the source's display types, and ends in status issaved whatever it
			' was before. Without a source yet (the file is read, the source follows the areas)
			' the list is returned as it is.
			If myAnzeigeQuelle Is Nothing Then Return myBereiche
			myBereiche.AnzeigeartList = myAnzeigeQuelle.AnzeigeArtList
			For Each akt As clsLCNBaseStatusbereich In myBereiche
				akt.Parent = Me
				akt.Status = GlobalKonstsVars.eStatus.loading
				akt.AnzeigeArtList = myAnzeigeQuelle.AnzeigeArtList
				akt.Status = GlobalKonstsVars.eStatus.issaved
			Next
			Return myBereiche
		End Get
		Set(ByVal Value As clsLCNStatusCollection)
			myBereiche = Value
		End Set
	End Property

	<BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> _
	Public Overridable Property QuelleAnzeigeQuelle() As GlobalKonstsVars.eDatenQuelle
		Get
			Return myQuelleAnzeigequelle
		End Get
		Set(ByVal Value As GlobalKonstsVars.eDatenQuelle)
			myQuelleAnzeigequelle = Value
		End Set
	End Property

	<BE_Attribute.PropertyOrder("A"), RefreshProperties(RefreshProperties.All), Editor(GetType(clsDropDownEditor), GetType(UITypeEditor)), _
	BE_Attribute.DropDownSourceCollection("AnzeigeQuelleList")> _
	Public Overridable Property AnzeigeQuelle() As clsQuelle
		Get
			Dim aktTyp As System.Type
			'Zielvariable mit Variablenquelle abgleichen
			Select Case myQuelleAnzeigequelle
				Case GlobalKonstsVars.eDatenQuelle.individuell
					If myAnzeigeQuelle Is Nothing Then
						' Any failure, such as an empty list, falls back to a clsQuelleSystem
						' created by name in the namespace of the current device's type. If no
						' such type exists, CreateInstance returns Nothing and the field stays
						' Nothing.
						Try
							myAnzeigeQuelle = CType(AnzeigeQuelleList(0).clone, clsQuelle)
						Catch ex As Exception
							aktTyp = GlobalKonstsVars.aktGeraet.GetType
							myAnzeigeQuelle = CType(aktTyp.Assembly.CreateInstance(aktTyp.Namespace & ".clsQuelleSystem"), clsQuelle)
						End Try
					End If
				' An inherited source comes from the nearest container first, or else from the
				' page. Neither branch reaches the Parent/Bereiche assignment after the
				' Select.
				Case GlobalKonstsVars.eDatenQuelle.geerbt
					'Parent suchen bis eine clsQuelle gefunden ist
					Dim par As Object = GetToplevelParent("clsGrafikObjektContainer")
					' The container's source is returned as it is, without cloning and without
					' changing its Parent or Bereiche.
					If par IsNot Nothing Then Return CType(par.Anzeigequelle, clsQuelle)
					Dim parseite As clsDALRETROBaseSeite = CType(GetToplevelParent("clsSeite"), clsDALRETROBaseSeite)
					If parseite IsNot Nothing Then
						Dim seitenQuelle As clsQuelle = parseite.Anzeigequelle
						If seitenQuelle IsNot Nothing Then
							' The page's own source is pointed at this indicator and its
							' ranges. A clone of it is kept in myAnzeigeQuelle, which
							' Beispielwert, Bereiche and validate read directly.
							seitenQuelle.Parent = Me
							seitenQuelle.Bereiche = myBereiche
						End If
						If seitenQuelle IsNot Nothing Then myAnzeigeQuelle = CType(seitenQuelle.Clone, clsQuelle)
						Return seitenQuelle
					End If
					Return Nothing
				Case Else
					MsgBox("RCQuelleAnzeigequelle nicht implementiert in Anzeigequelle.get")
					Return Nothing
			End Select
			' Only the individuell branch gets here.
			If myAnzeigeQuelle IsNot Nothing Then
				myAnzeigeQuelle.Parent = Me
				myAnzeigeQuelle.Bereiche = myBereiche
			End If
			Return myAnzeigeQuelle
		End Get
		Set(ByVal Value As clsQuelle)
			' While loading, the value is stored exactly as given, with no clone and no
			' Parent. After that, the chosen entry is cloned so the indicator never edits the
			' shared list entry. The device is reset so the next Device read searches again.
			If myStatus = GlobalKonstsVars.eStatus.loading Then
				myAnzeigeQuelle = Value
			Else
				myAnzeigeQuelle = CType(Value.Clone, clsQuelle)
				myAnzeigeQuelle.Parent = Me
				myAnzeigeQuelle.FillVisiblePropsListe()
				myDevice = Nothing
			End If
		End Set
	End Property

	''' <summary>
	''' Liste der verfügbaren Anzeigequellen
	''' </summary>
	''' <value>Liste / Arraylist der Quellen</value>
	''' <remarks>Liste wird vom clsGerät geliefert. </remarks>
	<XmlIgnore(), Browsable(False)> _
	Public ReadOnly Property AnzeigeQuelleList() As ArrayList
		Get
			Try
				' The list is fetched again from the device on each read. If there is no
				' top-level parent, or it is not a clsGeraet, the exception is swallowed and
				' the previous list is kept. The first time, that list is the empty ArrayList
				' from the constructor.
				myAnzeigeQuellelist = CType(GetToplevelParent(""), clsGeraet).DatenQuellenList
			Catch ex As Exception
			End Try

			Return myAnzeigeQuellelist
		End Get
	End Property

	''' <summary>
	''' Flag, ob bei Seitenaufbau automatisch aktualisiert werden soll
	''' </summary>
	''' <value>True = Auto-Update erfolgt</value>
	''' <remarks></remarks>
	<BE_Attribute.PropertyOrder("D"), Description("Aktualisierung bei Seitenaufbau")> _
	Public Overridable Property AutoUpdate() As Boolean
		Get
			Return myAutoUpdate
		End Get
		Set(ByVal Value As Boolean)
			myAutoUpdate = Value
		End Set
	End Property

	''' <summary>
	''' Flag, ob das Control immer bearbeitet werden soll
	''' </summary>
	''' <value>True = immer Auto-Update</value>
	''' <remarks></remarks>
	<BE_Attribute.PropertyOrder("E"), Description("Control wird immer bearbeitet ")> _
	Public Overridable Property [Global]() As Boolean
		Get
			Return myGlobal
		End Get
		Set(ByVal Value As Boolean)
			myGlobal = Value
		End Set
	End Property

	''' <summary>
	'''     Ein Prozeßwert, der den Zustand repräsentiert</summary>
	''' <value>Zahlenwert</value>
	''' <returns>Zeichenkette</returns>
	''' <remarks>
	''' </remarks>
	<XmlIgnore()> _
	<Browsable(False), Category("Darstellung")> <BE_Attribute.PropertyOrder("E0")> _
	<RefreshProperties(RefreshProperties.All)> _
	Public Property Beispielwert() As String
		Get
			Return CType(myAnzeigeQuelle.Beispielwert, String)
		End Get
		Set(ByVal Value As String)
			myAnzeigeQuelle.Beispielwert = Value
		End Set
	End Property
	<XmlIgnore(), Browsable(False)> <BE_Attribute.PropertyOrder("E1")> _
	<Category("Darstellung")> _
	Public ReadOnly Property Beispielwertskaliert() As String
		Get
			Return CType(myAnzeigeQuelle.BeispielwertSkaliert(), String)
		End Get
	End Property
#End Region


	''' <summary>
	''' Validierungsmethode zum Prüfen der Objekteigenschaften
	''' </summary>
	''' <param name="aktlog">Referenz des verwendeten Logbuchs</param>
	''' <returns>Enumeration mit dem Wert des Validierungsergebnis</returns>
	''' <remarks></remarks>
	Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
		' Results are flags combined with Or, so a warning or error from any step survives.
		validate = MyBase.validate(aktlog)
		'Prüfen, ob das Device der Statusanzeige gefunden wird
		If FindMyDevice() = False Then
			aktlog.log(myAnzeigeQuelle.ToString, "M_1074", clsLog.eLogEintragsTyp.Warnung, Me)
			validate = validate Or GlobalKonstsVars.eValidateResult.Warnung
		End If
		validate = validate Or myAnzeigeQuelle.validate(aktlog)
		For Each akt As clsLCNBaseStatusbereich In myBereiche
			' Parent is set before each range validates, because the range works through it.
			akt.Parent = Me
			validate = validate Or akt.validate(aktlog)
		Next
		Return validate
	End Function

	''' <summary>
	''' Finde das Device von der Statusanzeige
	''' </summary>
	''' <returns></returns>
	''' <remarks>Anzeigequelle muss komplett geladen sein</remarks>
	Private Function FindMyDevice() As Boolean
		Dim aktGeraet As clsGeraet = CType(GetToplevelParent(""), clsGeraet)
		FindMyDevice = False
		' Reading AnzeigeQuelle here can replace myAnzeigeQuelle, for example with the page
		' clone in geerbt mode.
		Dim DQuelle As clsQuelle = AnzeigeQuelle
		If aktGeraet IsNot Nothing AndAlso DQuelle IsNot Nothing Then
			' The filter is set on the device's list and stays set after this call.
			aktGeraet.Devices.Filter = clsDevicelist.eDevicetype.alle
			For Each aktDevice As clsDevice In aktGeraet.Devices
				If aktDevice.Datenquelle IsNot Nothing Then
					'Devicetyp nur auf Quelle testen, nicht auf Teilinfos.
					If aktDevice.Datenquelle.Devicetyp = DQuelle.Devicetyp Then
						FindMyDevice = True
						myDevice = aktDevice
						Exit For
					End If
				End If
			Next
		End If
		Return FindMyDevice
	End Function

	''' <summary>
	''' Exportiert die Statusanzeige in ein XML-Dokument. Die Methode wird aus clsTEObjekt aufgerufen, um das XML-Dokument zu vervollständigen.
	''' </summary>
	''' <param name="XMLDoc">Adresse des XML-Dokuments, in das exportiert wird</param>
	''' <param name="Knoten">Adresse des LCNode in den die Eigenschaften des Objekts eingefügt werden sollen</param>
	''' <returns>Adresse des LCNode</returns>
	''' <remarks></remarks>
	Overrides Function toXMLDoc(ByRef XMLDoc As XmlDocument, ByRef Knoten As XmlNode) As XmlNode

		Dim ClassName As String = Me.GetType.Name
		' A root StA element is made only when none is passed. The caller is responsible for
		' attaching it to the document.
		If Knoten Is Nothing Then Knoten = XMLDoc.CreateElement("StA")
		Dim ChildNode As XmlNode = XMLDoc.CreateElement("Bezeichnung")
		Divers.AddAttribute2XMLNode(ChildNode, "local", myLocalizer.localize(ClassName & ".Bezeichnung", ""))
		ChildNode.InnerText = myBezeichnung
		Knoten.AppendChild(ChildNode)

		ChildNode = XMLDoc.CreateElement("Beschreibung")
		' Unlike the other entries, this localization key has no class-name prefix.
		Divers.AddAttribute2XMLNode(ChildNode, "local", myLocalizer.localize("Beschreibung", ""))
		ChildNode.InnerText = myBeschreibung
		Knoten.AppendChild(ChildNode)

		ChildNode = XMLDoc.CreateElement("AnzeigeQuelle")
		Divers.AddAttribute2XMLNode(ChildNode, "local", myLocalizer.localize(ClassName & ".AnzeigeQuelle", ""))
		Knoten.AppendChild(AnzeigeQuelle.toXMLDoc(XMLDoc, ChildNode))

		ChildNode = XMLDoc.CreateElement("Bereiche")
		Divers.AddAttribute2XMLNode(ChildNode, "local", myLocalizer.localize(ClassName & ".Bereiche", ""))
		myBereiche.toXMLDoc(XMLDoc, ChildNode)
		Knoten.AppendChild(ChildNode)

		Return (Knoten)
	End Function


	''' <summary>
	''' Kopiert die Bereichsdateien. 
	''' </summary>
	''' <param name="SrcPfad">Name des Quellpfades zum Kopieren</param>
	''' <param name="DestPfad">Name des Zielpfades zum Hineinkopieren</param>
	''' <remarks></remarks>
	Overrides Sub CopyDependingFiles(ByVal SrcPfad As String, ByVal DestPfad As String)
		For Each akt As clsLCNBaseStatusbereich In myBereiche
			akt.CopyDependingFiles(SrcPfad, DestPfad)
		Next
	End Sub

	''' <summary>
	''' Update der Statusanzeige
	''' </summary>
	''' <param name="Quelle"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Overrides Function Update(ByRef Quelle As XmlNode) As Boolean
		Dim aktVersion As Single = Version
		' Each step raises myVersion so the loop always ends. For example, 1.0 goes to 1.1 and
		' then to 1.2. A stored version that is exactly 1.1F is the only one the second step
		' sees. Any other value below the target jumps straight to Version.
		Do While (myVersion < aktVersion)
			Select Case myVersion
				Case Is <= 1.0F
					' Files up to 1.0 kept the interval on the indicator itself. It is moved
					' into the source, so myAnzeigeQuelle must already be loaded.
					Dim aktXNode As XmlElement = CType(Quelle.SelectSingleNode("Intervall"), XmlElement)
					If aktXNode IsNot Nothing Then myAnzeigeQuelle.Intervall = CInt(aktXNode.InnerText)
					myVersion = 1.1F
				Case 1.1F
					Dim aktXNode As XmlElement = CType(Quelle.SelectSingleNode("QuelleAnzeigeQuelle"), XmlElement)
					'Wenn keine Anzeigequelle angegeben ist, wird die Anzeigequelle von der Seite übernommen
					If aktXNode IsNot Nothing Then
						' Any stored QuelleAnzeigeQuelle marks the object as changed. Only the
						' text "Seite" switches to geerbt; any other text keeps the current
						' setting.
						myStatus = GlobalKonstsVars.eStatus.ischanged
						If aktXNode.InnerText = "Seite" Then myQuelleAnzeigequelle = GlobalKonstsVars.eDatenQuelle.geerbt
					End If
					myVersion = 1.2F
				Case Else
					If myVersion < aktVersion Then myVersion = aktVersion
			End Select
		Loop
	End Function

End Class

''' <summary>
''' Sammlung der im Projekt defininierte Timer
''' </summary>
<Description("Liste der definierten Timer"), _
TypeConverter(GetType(ExpandableObjectConverter)), _
Editor(GetType(clsDALRETROTimerlistEditor), GetType(UITypeEditor))> _
Public Class clsDALRETROBaseTimerList
	Inherits ArrayList
	Implements System.ComponentModel.ICustomTypeDescriptor, Interfaces.IBEXMLDocumentable, Interfaces.iBEvalidateable

	<XmlIgnore()> Public maxTimer As Integer = 64
	<XmlIgnore()> Public Parent As Object

	''' <summary>
	''' Instanziert eine neue Timerliste
	''' </summary>
	''' <param name="aktParent">ParentReferenz</param>
	''' <remarks></remarks>
	Sub New(ByVal aktParent As Object)
		Parent = aktParent
	End Sub
	''' <summary>
	''' New-Default für Serialisation
	''' </summary>
	Sub New()
	End Sub

#Region "TypeDescriptor"
	'ICustomTypeDescriptor
	Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
		Return TypeDescriptor.GetComponentName(Me, True)
	End Function

	Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
		Return TypeDescriptor.GetClassName(Me, True)
	End Function

	Public Function GetAttributes() As System.ComponentModel.AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
		Return TypeDescriptor.GetAttributes(Me, True)
	End Function

	Public Function GetConverter() As System.ComponentModel.TypeConverter Implements ICustomTypeDescriptor.GetConverter
		Return TypeDescriptor.GetConverter(Me, True)
	End Function

	Public Function GetDefaultEvent() As System.ComponentModel.EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
		Return TypeDescriptor.GetDefaultEvent(Me, True)
	End Function

	Public Function GetDefaultProperty() As System.ComponentModel.PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
		Return TypeDescriptor.GetDefaultProperty(Me, True)
	End Function

	Public Function GetEditor(ByVal Editorbasetype As System.Type) As Object Implements ICustomTypeDescriptor.GetEditor
		Return TypeDescriptor.GetEditor(Me, Editorbasetype, True)
	End Function

	Public Function GetEvents(ByVal att() As System.Attribute) As System.ComponentModel.EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
		Return TypeDescriptor.GetEvents(Me, att, True)
	End Function

	Public Function GetEvents() As System.ComponentModel.EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
		Return TypeDescriptor.GetEvents(Me, True)
	End Function

	Public Function GetProperties(ByVal att() As System.Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
		Dim myMyPropertyDescriptor As PropertyDescriptor
		Dim mypropColl As New PropertyDescriptorCollection(Nothing)
		' The grid shows one entry per timer instead of the list's own properties, and the
		' attribute filter is not applied. An element that is not a clsDALRETROTimer throws here.
		For Each aktTimer As clsDALRETROTimer In Me
			myMyPropertyDescriptor = New clsPD_CollElement(aktTimer)
			mypropColl.Add(myMyPropertyDescriptor)
		Next
		Return mypropColl
	End Function

	Public Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
		Return TypeDescriptor.GetProperties(Me, True)
	End Function

	Public Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
		Return Me
	End Function
#End Region
	Default Public Shadows Property Item(ByVal index As Integer) As clsDALRETROTimer
		Get
			Dim aktTimer As clsDALRETROTimer = CType(MyBase.Item(index), clsDALRETROTimer)
			' Every indexed read gives the timer the list's Parent. IndexOf and Find pass
			' through here too.
			aktTimer.Parent = Parent
			Return aktTimer
		End Get
		Set(ByVal Value As clsDALRETROTimer)
			MyBase.Item(index) = Value
		End Set
	End Property

	''' <summary>
	''' Timer anhand Bezeichnung suchen
	''' </summary>
	''' <param name="value">Name des Timers, case insensitive <see cref="clsDALRETROTimer.Bezeichnung">Bezeichnung</see></param>
	''' <returns>Index des Timers in der Timerliste</returns>
	''' <remarks></remarks>
	Public Shadows Function IndexOf(ByVal value As String) As Integer
		Dim i As Integer
		Dim aktTimer As clsDALRETROTimer
		For i = 0 To Count - 1
			aktTimer = (Me(i))
			' The match ignores case and the first hit wins. IndexOf returns -1 when nothing
			' matches.
			If aktTimer.Bezeichnung.ToLower = value.ToLower Then Return (i)
		Next
		Return -1
	End Function

	''' <summary>
	''' Finde einen Timer nach Namen 
	''' </summary>
	''' <param name="TimerBezeichnung">Name des gesuchten Timers</param>
	''' <returns>Referenz auf den Timer</returns>
	''' <remarks></remarks>
	Public Function Find(ByVal TimerBezeichnung As String) As clsDALRETROTimer
		Dim i As Integer
		Dim aktTimer As clsDALRETROTimer
		For i = 0 To Count - 1
			aktTimer = (Me(i))
			If aktTimer.Bezeichnung.ToLower = TimerBezeichnung.ToLower Then Return (aktTimer)
		Next
		Return (Nothing)
	End Function

	''' <summary>
	''' Überschreibt die Standard ToString-Funktion
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Overrides Function ToString() As String
		Return "Timerliste"
	End Function

	Public Overridable Sub SaveTimersettings(ByVal Ausgabepfad As String, ByVal Geraet As Object, ByVal keepSettings As GlobalKonstsVars.eJaNein)
	End Sub

	Public Function toXMLDoc(ByRef XMLDoc As XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode Implements Interfaces.IBEXMLDocumentable.toXMLDoc
		For Each akt As clsDALRETROTimer In Me
			' Each timer builds its own node. Knoten must be supplied.
			Knoten.AppendChild(akt.toXMLDoc(XMLDoc, Nothing))
		Next
		Return Knoten
	End Function

	Public Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements Interfaces.iBEvalidateable.validate
		Dim result As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok

		' Exceeding maxTimer is logged as an error against the list's parent.
		If Count > maxTimer Then
			aktlog.log(maxTimer, "M_1013", clsLog.eLogEintragsTyp.Fehler, Parent)
			result = result Or GlobalKonstsVars.eValidateResult.Fehler
		End If
		For Each akt As clsDALRETROTimer In Me
			akt.Parent = Parent
			' A timer with no targets gives a warning, and its empty Ziele is not validated.
			If akt.Ziele.Count = 0 Then
				aktlog.log("M_1041", clsLog.eLogEintragsTyp.Warnung, akt)
				result = result Or GlobalKonstsVars.eValidateResult.Warnung
			Else
				result = result Or akt.Ziele.validate(aktlog)
			End If
		Next
		Return result
	End Function
End Class
