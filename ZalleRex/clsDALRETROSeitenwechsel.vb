' Builds a page-change command whose target is either a user page name or one of the fixed page
' targets of the enumeration, and turns it into a terminal command string. The Zielseite and
' ZielseiteIntern setters keep both forms in step, writing fixed targets as a name in angle
' brackets; the Zielseite setter also decides whether the PIN property is offered. CreateBefehl
' and CreateBefehlGALDEVIK build the command for two command syntaxes. Both resolve user pages to
' terminal IDs through the page list of the top-level parent and record the target in its
' navigation targets. validate checks the target name and the PIN range.
Imports System.ComponentModel

<Serializable()> Public Class clsDALRETROSeitenwechsel
	Inherits clsKommando

	' es kann nur zu Seiten gewechselt werden, welche als Fenster eingestuft sind
	Private myZielseite As String = ""
	Private myPagePin As String = ""
	''' <summary>
	''' Defaults to User, so a new command treats myZielseite as a page name until a bracketed fixed
	''' target is set.
	''' </summary>
	Private myzielseiteIntern As GlobalKonstsVars.eDALRETROSeitenziele = GlobalKonstsVars.eDALRETROSeitenziele.User
	Public Overrides Function CreateBefehl() As String
		Dim VT52 As String = ""
		Dim aktSeite As Integer = 0
		Select Case myzielseiteIntern
			Case GlobalKonstsVars.eDALRETROSeitenziele.User
				aktSeite = Seitenliste.TerminalIDof(myZielseite)
				' TerminalIDof gives a negative value for a name it cannot find, for example an
				' empty or removed page, so the command falls back to the device's start page.
				If aktSeite < 0 Then
					With CType(GetToplevelParent(), clsDALRETROGeraet)
						aktSeite = .Seitenliste.item(.Startseite).TerminalID
					End With
				End If
				VT52 = "P:" & aktSeite.ToString
				GetToplevelParent().Navigationsziele.add(myZielseite)
			Case GlobalKonstsVars.eDALRETROSeitenziele.neueSeiteOeffnen : VT52 = "Q:"
			Case GlobalKonstsVars.eDALRETROSeitenziele.Startseite : With CType(GetToplevelParent(), clsDALRETROGeraet) : VT52 = "P:" & .Seitenliste.item(.Startseite).TerminalID : End With
			Case GlobalKonstsVars.eDALRETROSeitenziele.Timersetup : VT52 = "C:"
			Case GlobalKonstsVars.eDALRETROSeitenziele.TabletopSeite : VT52 = "V:"
			Case GlobalKonstsVars.eDALRETROSeitenziele.SeitenTab : VT52 = "T:Timer Setup"
			Case GlobalKonstsVars.eDALRETROSeitenziele.VorherigeSeite : VT52 = "P:-1"
		End Select
		' The PIN is appended to whatever command was built, e.g. "P:3" with PIN "0042" gives
		' "P:3:0042".
		If myPagePin <> "" Then VT52 = VT52 & ":" & myPagePin
		Return VT52
	End Function
	Public Overrides Sub FillVisiblePropsListe()
		With myVisibleProps
			.Clear()
			Dim ConvZielseiten As New clsTC_Enum(GetType(GlobalKonstsVars.eDALRETROSeitenziele))
			If myZielseite IsNot Nothing Then
				' Fixed targets take no PIN, so it is cleared; user pages get the SeitenPIN
				' property shown instead.
				If Left(myZielseite, 1) = "<" Then
					myPagePin = ""
				Else
					.Add("SeitenPIN")
				End If
			End If
		End With
	End Sub
	<RefreshProperties(ComponentModel.RefreshProperties.All), ComponentModel.Description("Seite auf welche gewechselt werden soll"), ComponentModel.TypeConverter(GetType(clsTC_DropDown)), BE_Attribute.DropDownSourceCollection("Seitenliste", False, False)> Public Property Zielseite() As String
		Get
			Zielseite = myZielseite
		End Get
		Set(Value As String)
			myZielseite = Value
			' Order matters: SetZielseiteintern runs last and may empty myZielseite again when a
			' bracketed name is not a known target.
			FillVisiblePropsListe()
			SetZielseiteintern(Value)
		End Set
	End Property
	<ComponentModel.Browsable(False)> Public Property ZielseiteIntern() As GlobalKonstsVars.eDALRETROSeitenziele
		Get
			ZielseiteIntern = myzielseiteIntern
		End Get
		Set(Value As GlobalKonstsVars.eDALRETROSeitenziele)
			myzielseiteIntern = Value
			If myzielseiteIntern <> GlobalKonstsVars.eDALRETROSeitenziele.User Then
				Dim schnellsymbol As String
				With New clsTC_Enum(GetType(GlobalKonstsVars.eDALRETROSeitenziele))
					schnellsymbol = .ToLocalString(myzielseiteIntern, True)
				End With
				' Writes the bracketed local name so Zielseite shows the fixed target and
				' SetZielseiteintern can map it back to the enum value.
				myZielseite = "<" & schnellsymbol & ">"
			End If
		End Set
	End Property
	<BE_Attribute.PropertyOrder("A"), ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> Public ReadOnly Property Seitenliste() As clsTerminalElementList
		Get
			Dim myGeraet = GetToplevelParent()
			Return myGeraet.Seitenliste
		End Get

	End Property
	<BE_Attribute.PropertyOrder("B"), BE_Attribute.Contextdepending(), ComponentModel.Browsable(False)> Public Property SeitenPIN() As String
		Get
			Return myPagePin
		End Get
		Set(Value As String)
			If Value <> "" Then
				' Normalises to four digits: "42" becomes "0042", and non-numeric text gives
				' "0000" because Val returns 0.
				myPagePin = Format(Val(Value), "0000")
			Else
				myPagePin = Value
			End If
		End Set
	End Property
	Private Sub SetZielseiteintern(ByVal aktZielseite As String)
		Dim IntZielseite As Integer
		'Bei Zielseiten, die als Schnell Symbol an eine PICT_Seite angefügt sind: (Zielseite in <> wie z.B.: <DeviceRC>
		myzielseiteIntern = GlobalKonstsVars.eDALRETROSeitenziele.User
		' Only strings starting with "<" are looked up; anything else stays a User page name.
		If aktZielseite.IndexOf("<") = 0 Then
			With New clsTC_Enum(GetType(GlobalKonstsVars.eDALRETROSeitenziele))
				IntZielseite = .ConvertFromLocalString(aktZielseite)
				If IntZielseite >= 0 Then
					myzielseiteIntern = [Enum].Parse(GetType(GlobalKonstsVars.eDALRETROSeitenziele), IntZielseite)
				Else
					myZielseite = ""
				End If
			End With
		End If
	End Sub

	Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
		Dim intPin As Integer
		validate = eValidateResult.ok
		If myZielseite = "" Then
			aktlog.log("M_1051", clsLog.eLogEintragsTyp.Warnung, Me)
			validate = eValidateResult.Warnung
		ElseIf myZielseite.Substring(0, 1) <> "<" Then
			If Not Seitenliste.Contains(myZielseite) Then
				'Das Ziel kann nicht existieren, well Seitenliste.Ziehlen als Liste mit ganzen Seiten definiert ist
				aktlog.log(myZielseite, "M_1043", clsLog.eLogEintragsTyp.Warnung, Me)
				validate = eValidateResult.Warnung
			End If
		End If
		' An empty PIN counts as 0 and passes. The result is assigned rather than combined, so
		' this Fehler replaces an earlier Warnung.
		intPin = Val(myPagePin) : If intPin < 0 Or intPin > 9999 Then aktlog.log("M_1065", clsLog.eLogEintragsTyp.Fehler, Me) : validate = eValidateResult.Fehler
	End Function

	Public Overrides Function toXMLDoc(ByRef XMLDoc As Xml.XmlDocument, ByRef Knoten As Xml.XmlNode) As Xml.XmlNode
		If Knoten Is Nothing Then
			Knoten = XMLDoc.CreateElement("Kommando")
		End If
		Knoten.InnerText = myBezeichnung & ": " & myZielseite
		Return Knoten
	End Function

	Public Overrides Function CreateBefehlGALDEVIK() As String
		Dim Terminalgeraet As Object = GetToplevelParent()
		Dim aktSeite As Integer = 0
		Dim VT52 As String = ""
		Select Case myzielseiteIntern
			Case GlobalKonstsVars.eDALRETROSeitenziele.User
				Dim aktpage As clsTEObjekt = CType(GetToplevelParent("clsSeite"), clsTEObjekt)
				' Inside a page, the current page's terminal ID is first stored in the last-page
				' variable, which VorherigeSeite later reads to jump back.
				If Not aktpage Is Nothing Then
					'Vor dem Seitenwechsel muss die VARIABLE gesetzt werden: MTCOVAR_LETZTESEITE
					VT52 = vbEsc & "v!" & Terminalgeraet.MTCOVAR_LETZTESEITE & "," & Terminalgeraet.Seitenliste.TerminalIDof(aktpage.Bezeichnung) & ";"
				End If
				aktSeite = Terminalgeraet.Seitenliste.TerminalIDof(myZielseite)
				' Same fallback as CreateBefehl: an unknown target name jumps to the start page.
				If aktSeite < 0 Then aktSeite = Terminalgeraet.Seitenliste(Terminalgeraet.Startseite).TerminalID
				VT52 = VT52 & vbEsc & "SCM" & aktSeite & ";"
				Terminalgeraet.Navigationsziele.add(myZielseite)
			Case GlobalKonstsVars.eDALRETROSeitenziele.Startseite : VT52 = vbEsc & "SCM" & Terminalgeraet.Seitenliste(Terminalgeraet.Startseite).TerminalID & ";"
			Case GlobalKonstsVars.eDALRETROSeitenziele.Timersetup : VT52 = vbEsc & "SCM" & Terminalgeraet.UHRSETUPMAKRONR & ";"
			Case GlobalKonstsVars.eDALRETROSeitenziele.VorherigeSeite : VT52 = vbEsc & "SCM" & Terminalgeraet.MTCOVAR_LETZTESEITE & "v;"
			' Targets without a case here, such as neueSeiteOeffnen, give an empty command.
			Case GlobalKonstsVars.eDALRETROSeitenziele.TabletopKlappe : VT52 &= vbEsc & "R"
		End Select
		Return VT52
	End Function
End Class
