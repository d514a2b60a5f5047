Imports System.ComponentModel

<Serializable()> Public Class clsDALRETROMedienwiedergabe
	Inherits clsKommando

	' Mediendateien abspielen j = Sounds
	<Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), TypeConverter(GetType(clsTC_Enum))> Enum eDALRETROMedientyp
		Audio	'j
	End Enum

	Private myMediendatei As String = ""
	Private myMedientyp As eDALRETROMedientyp
	Public Overrides Function CreateBefehl() As String
		Dim VT52 As String = ""
		Dim oGeraet
		Select Case myMedientyp 'sämtliche Audio- und Video-Codes siehe Tabelle Kap. 1.1 " Audio Kommandos"
			Case eDALRETROMedientyp.Audio
				'j unterstützt .mwv, .ewv, .wav, .mp3, .wma (nur auf dem 55a) Format
				'myMediendatei wird als text eingesetzt, weil das Audio -Kommando einen dateinamen als text erwartet.
				VT52 = "W:" & myMediendatei
				'wenn es sich beim toplevelparent um ein Geraet handelt, dann trage die Datei in deren Audiofile-Liste ein
				oGeraet = GetToplevelParent("")
				If TypeOf (oGeraet) Is clsGeraet Then
					oGeraet.TerminalSounds.add(myMediendatei)
				End If
			Case Else : MsgBox("nicht implementierter Medientyp " & myMedientyp.ToString)
		End Select
		Return VT52
	End Function
	Public Overrides Sub FillVisiblePropsListe()
		With myVisibleProps
			.Clear()
		End With
	End Sub

	<Editor(GetType(clsObjektauswahleditor), GetType(System.Drawing.Design.UITypeEditor)), BE_Attribute.ObjektlistTyp(GlobalKonstsVars.eObjektListTyp.Multimedia)> Public Property Mediendatei() As String
		Get
			Mediendatei = myMediendatei
		End Get
		Set(Value As String)
			' Only the file name is kept and any path is dropped. The file is looked up later
			' under the device's "Dateien" folder or the copy source.
			myMediendatei = System.IO.Path.GetFileName(Value)
		End Set
	End Property
	Public Property Medientyp() As eDALRETROMedientyp
		Get
			Medientyp = myMedientyp
		End Get
		Set(Value As eDALRETROMedientyp)
			myMedientyp = Value
		End Set
	End Property
	Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
		validate = eValidateResult.ok
		If myMediendatei = "" Then
			aktlog.log("M_1067", clsLog.eLogEintragsTyp.Warnung, Me)
			validate = validate Or eValidateResult.Warnung
		Else
			Dim oGeraet = GetToplevelParent()
			' A missing top-level parent and a non-device parent are both reported as errors. The
			' file check needs the device's Basispfad.
			If oGeraet Is Nothing Then
				aktlog.log("kein Zugriff auf Geraeteinstanz", clsLog.eLogEintragsTyp.Fehler, Me)
				validate = validate Or eValidateResult.Fehler
			ElseIf TypeOf (oGeraet) Is clsGeraet Then
				Dim Audiofile As String = oGeraet.Basispfad & "\Dateien\" & myMediendatei
				If System.IO.File.Exists(Audiofile) Then
					Dim filedetail As New System.IO.FileInfo(Audiofile)
					' The limit is 5,000,000 bytes, which is a little under 5 MiB (5,242,880).
					If filedetail.Length > 5000000 Then
						aktlog.log("5 MB", "M_1061", clsLog.eLogEintragsTyp.Fehler, Me)
						validate = validate Or eValidateResult.Fehler
					End If
				Else
					aktlog.log(Audiofile, "E_1003", clsLog.eLogEintragsTyp.Fehler, Me)
					validate = validate Or eValidateResult.Fehler
				End If
			Else
				aktlog.log("kein Zugriff auf Geraeteinstanz", clsLog.eLogEintragsTyp.Fehler, Me)
				validate = validate Or eValidateResult.Fehler
			End If
		End If
	End Function
	Public Overrides Sub CopyDependingFiles(ByVal SrcPfad As String, ByVal DestPfad As String)
		Dim SrcFilenameVoll As String = SrcPfad & "\" & myMediendatei
		Dim DestFilenameVoll As String = DestPfad & "\" & myMediendatei
		' wenn die Mediendatei nicht lokal liegt, dann holen
		If Not System.IO.File.Exists(SrcFilenameVoll) Then
			' eventuell muss nach der Mediendatei gesucht werden
			Dim DirInfo As System.IO.DirectoryInfo
			Dim FileInfo() As System.IO.FileInfo
			DirInfo = New System.IO.DirectoryInfo(KonfigLokal.VorlagenBasisPfad)
			' Searches all subfolders of the template base path and takes the first file with a
			' matching name.
			FileInfo = DirInfo.GetFiles(myMediendatei, IO.SearchOption.AllDirectories)
			If FileInfo.Length > 0 Then
				SrcFilenameVoll = FileInfo(0).FullName
			Else
				SrcFilenameVoll = ""
			End If
		End If
		'kopiere die Mediendatei
		If SrcFilenameVoll <> "" Then
			Try
				' Overwrites an existing target. An IOException is logged in the device's log.
				System.IO.File.Copy(SrcFilenameVoll, DestFilenameVoll, True)
			Catch ex As System.IO.IOException
				Dim CopyGeraet As clsDALRETROGeraet = TryCast(GetToplevelParent(), clsDALRETROGeraet)
				If CopyGeraet IsNot Nothing AndAlso CopyGeraet.myLog IsNot Nothing Then
					CopyGeraet.myLog.log(DestFilenameVoll & ": " & ex.Message, clsLog.eLogEintragsTyp.Fehler, Me)
				End If
			End Try
		Else
			' This is only reached when no source file was found. It is logged only if the
			' top-level parent is a device that has a log.
			Dim Geraet As clsDALRETROGeraet = CType(GetToplevelParent(), clsDALRETROGeraet)
			' sind wir schon ganz oben
			If Geraet IsNot Nothing Then
				If Geraet.myLog IsNot Nothing Then
					Geraet.myLog.log(myMediendatei, "E_1003", clsLog.eLogEintragsTyp.Fehler, Me)
				End If
			End If
		End If
	End Sub
	Public Overrides Function toXMLDoc(ByRef XMLDoc As Xml.XmlDocument, ByRef Knoten As Xml.XmlNode) As Xml.XmlNode
		If Knoten Is Nothing Then
			Knoten = XMLDoc.CreateElement("Kommando")
		End If
		' Example: "Audio/ding.wav".
		Knoten.InnerText = myMedientyp.ToString & "/" & myMediendatei
		Return Knoten
	End Function

End Class
