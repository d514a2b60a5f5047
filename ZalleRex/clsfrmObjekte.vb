''' <summary>
''' Lets the user browse template object files in a tree control, preview them as a picture or as
''' audio, add new files to the template folders, and pick one. It works in two modes. In direct
''' mode, a double-click adds the file straight to the current device. SelectObjekt switches to
''' property mode, shows the form modally and returns the chosen path after copying the file into
''' the device's base path. The OK, Cancel and double-click handlers set aktObjektdatei and the ok
''' flag before closing, and SelectObjekt reads them once ShowDialog returns. FillVorlagenListe
''' reloads the tree on load, after a type change and after each added file.
''' </summary>
Public Class clsfrmObjekte
	
	''' <summary>
	''' direct means a double-click adds the object to the current device; viaProperty means the
	''' form closes and hands the path back to SelectObjekt.
	''' </summary>
	Public Enum eObjektSelectmode
		direct
		viaProperty
	End Enum
	
	Private Vorschauobjekt As Object
	''' <summary>
	''' Holds the path of the last file node that was clicked or double-clicked; directory nodes
	''' never overwrite it.
	''' </summary>
	Public aktObjektdatei As String
	''' <summary>
	''' Starts as direct; only SelectObjekt switches it, and nothing switches it back for this
	''' instance.
	''' </summary>
	Dim Selectmode As eObjektSelectmode = eObjektSelectmode.direct
	''' <summary>
	''' Set by OK and by a double-click in property mode, and cleared by Cancel; closing the form
	''' any other way leaves its earlier value.
	''' </summary>
	Dim ok As Boolean = False
	
	Public Sub New()
		
		' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
		InitializeComponent()
		
	End Sub
	
	''' <summary>
	''' Sets the type first so the reload that follows runs with the new type in effect.
	''' </summary>
	Public Sub SetObjektlistTyp(ByVal Objekttyp As GlobalKonstsVars.eObjektListTyp)
		CtlObjektliste.ObjektListtyp = Objekttyp
		FillVorlagenListe()
	End Sub
	
	''' <summary>
	''' OK stays disabled until a file node is clicked, so it cannot confirm an empty selection; the
	''' type defaults to Bilder.
	''' </summary>
	Public Function SelectObjekt(Optional ByVal Objekttyp As GlobalKonstsVars.eObjektListTyp=GlobalKonstsVars.eObjektListTyp.Bilder) As String
		Selectmode = eObjektSelectmode.viaProperty
		CtlObjektliste.ObjektListtyp =Objekttyp
		cmdOK.Visible = true
		cmdOK.Enabled  = false
		cmdCancel.Visible = true
		Me.ShowDialog()
		If ok Then
			' The file is copied into the device's base path before its path is returned; on
			' cancel the caller gets Nothing.
			Divers.CopyProjektfile(aktObjektdatei, CType(GlobalKonstsVars.aktGeraet,clsGeraet).Basispfad)
			Return aktObjektdatei
		Else
			Return Nothing
		End If
	End Function
	
	Public Sub FillVorlagenListe()
		' A relative Vorlagenpfad is resolved against the current directory, so it is pinned to
		' the startup folder before the Exists and CreateDirectory calls.
		If Not (System.IO.Path.IsPathRooted((CType(GlobalKonstsVars.aktGeraet, clsGeraet)).Vorlagenpfad)) Then
			System.IO.Directory.SetCurrentDirectory(System.Windows.Forms.Application.StartupPath)
		End If
		If Not (System.IO.Directory.Exists(CType(GlobalKonstsVars.aktGeraet,clsGeraet).Vorlagenpfad)) Then
			System.IO.Directory.CreateDirectory(CType(GlobalKonstsVars.aktGeraet,clsGeraet).Vorlagenpfad)
		End If
		' The tree is rooted at the local configuration's VorlagenBasisPfad, not at the device
		' folder created above.
		CtlObjektliste.Basispfad = CType(GlobalKonstsVars.KonfigLokal,clsKonfigLokal).VorlagenBasisPfad
		CtlObjektliste.Lastnode = "Buttons"
		CtlObjektliste.Fill()
	End Sub
	
	Private Sub clsfrmObjekte_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' The preview control is chosen here, so a type set before ShowDialog applies; every type
		' except Multimedia gets a picture scaled to fit without scrollbars.
		Select Case CtlObjektliste.ObjektListtyp
			Case GlobalKonstsVars.eObjektListTyp.Multimedia
				CtlAudioPreview.Visible = true
				ctlObjektvorschau.Visible = false 
			Case Else
				CtlAudioPreview.Visible = false 
				ctlObjektvorschau.Visible = true 
				with ctlObjektvorschau
					.AutoScale = WELRONEX.MetaDraw.AutoScaleMode.FitToWindow
					.ScrollBars = WELRONEX.MetaDraw.ScrollBarStyle.None 
				end with 
		End Select
		FillVorlagenListe()
	End Sub
	
	Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
		Dim ofd As New OpenFileDialog 
		Dim sfd As New SaveFileDialog 
		Dim sSuchmuster As String = ""
		Dim sSelectedFilename As String
		
		' Joins the patterns with ";"; for example, "*.png" and "*.jpg" give the filter "Bilder
		' |*.png;*.jpg".
		For Each s As String In CtlObjektliste.Suchmuster 
			If sSuchmuster = "" Then 
				sSuchmuster = s
			Else
				sSuchmuster &= ";" & s
			End If
		Next 
		
		With ofd
			.InitialDirectory = CType(GlobalKonstsVars.KonfigLokal, clsKonfigLokal).Anwendungsverzeichnis
			.DefaultExt =  CtlObjektliste.Suchmuster(0)
			.Filter =  CtlObjektliste.ObjektListtyp.ToString & " |" & sSuchmuster
			.FilterIndex = 0
			.Title = "Objektdatei auswählen"
			If .ShowDialog = Windows.Forms.DialogResult.OK Then 
				sSelectedFilename = .FileName
				' At user level the file is copied without asking, into the Icons, Bilder or Media
				' subfolder of VorlagenBasisPfad, or for other types into the device's
				' Vorlagenpfad, replacing any file with the same name. Other levels pick the
				' target in a save dialog.
				Select Case GlobalKonstsVars.aktUserlevel
					Case GlobalKonstsVars.eUserLevel.user
						Select Case CtlObjektliste.ObjektListtyp
							Case GlobalKonstsVars.eObjektListTyp.Icon
								If Not IO.Directory.Exists(System.IO.Path.Combine(CType(GlobalKonstsVars.KonfigLokal, clsKonfigLokal).VorlagenBasisPfad, "Icons")) Then 
									IO.Directory.CreateDirectory(System.IO.Path.Combine(CType(GlobalKonstsVars.KonfigLokal, clsKonfigLokal).VorlagenBasisPfad, "Icons"))
								End If
								IO.File.Copy(sSelectedFilename, System.IO.Path.Combine(CType(GlobalKonstsVars.KonfigLokal, clsKonfigLokal).VorlagenBasisPfad, "Icons") & "\" & System.IO.Path.GetFileName(sSelectedFilename), True)
							Case GlobalKonstsVars.eObjektListTyp.Bilder
								If Not (IO.Directory.Exists(System.IO.Path.Combine(CType(GlobalKonstsVars.KonfigLokal, clsKonfigLokal).VorlagenBasisPfad, "Bilder"))) Then 
									IO.Directory.CreateDirectory(System.IO.Path.Combine(CType(GlobalKonstsVars.KonfigLokal, clsKonfigLokal).VorlagenBasisPfad, "Bilder"))
								End If
								IO.File.Copy(sSelectedFilename, System.IO.Path.Combine(CType(GlobalKonstsVars.KonfigLokal, clsKonfigLokal).VorlagenBasisPfad, "Bilder") & "\" & System.IO.Path.GetFileName(sSelectedFilename), True)
							Case GlobalKonstsVars.eObjektListTyp.Multimedia
								If Not (IO.Directory.Exists(System.IO.Path.Combine(CType(GlobalKonstsVars.KonfigLokal, clsKonfigLokal).VorlagenBasisPfad, "Media"))) Then 
									IO.Directory.CreateDirectory(System.IO.Path.Combine(CType(GlobalKonstsVars.KonfigLokal, clsKonfigLokal).VorlagenBasisPfad, "Media"))
								End If
								IO.File.Copy(sSelectedFilename, System.IO.Path.Combine(CType(GlobalKonstsVars.KonfigLokal, clsKonfigLokal).VorlagenBasisPfad, "Media") & "\" & System.IO.Path.GetFileName(sSelectedFilename), True)
							Case Else
								IO.File.Copy(sSelectedFilename, CType (GlobalKonstsVars.aktGeraet,clsGeraet).Vorlagenpfad & "\" & System.IO.Path.GetFileName(sSelectedFilename), True)
						End Select
						FillVorlagenListe()
					Case Else
						With sfd
							.ValidateNames = True
							.InitialDirectory =  CType(GlobalKonstsVars.aktGeraet, clsGeraet).Vorlagenpfad
							.Title = "Objektdatei ablegen"
							.FileName = IO.Path.GetFileName(sSelectedFilename)
							If .ShowDialog = Windows.Forms.DialogResult.OK Then 
								IO.File.Copy(sSelectedFilename, .FileName, True)
								FillVorlagenListe()
							End If
						End With 
				End Select
			End If
		End With 
	End Sub
	
	Private Sub CtlObjektliste_DoubleClick(Sender As Object, e as ctlObjectTree.eObjektTreeEventArgs) handles CtlObjektliste.DoubleClick
		' The path is stored before the mode is checked, so both modes see the same selection.
		aktObjektdatei    = e.SelectedObjectPath
		Select Case Selectmode
			Case eObjektSelectmode.direct
				If GlobalKonstsVars.aktGeraet IsNot Nothing Then 
					Try 
						' A failure to add is only shown as a message; the form stays open for
						' further picks.
						GlobalKonstsVars.aktGeraet.AddObject(aktObjektdatei)
					Catch ex As Exception
						Msgbox (ex.Message)
					End Try
				End If
			Case eObjektSelectmode.viaProperty
				' Setting ok before closing makes SelectObjekt return this path.
				ok = true
				Me.Close  
			Case else 
				Msgbox ("unimplemented SelectMode")
		End Select 
	End Sub
	
	Private Sub CtlObjektliste_SelectedNodeChanged(Sender As Object, e as ctlObjectTree.eObjektTreeEventArgs) Handles CtlObjektliste.NodeClicked
		' Clicking a directory disables OK again.
		If Not (e.isDirectoryEntry) Then
			aktObjektdatei    = e.SelectedObjectPath
			cmdOK.Enabled = true
			Select Case CtlObjektliste.ObjektListtyp
				Case GlobalKonstsVars.eObjektListTyp.Multimedia
					CtlAudioPreview.Visible = true
					ctlObjektvorschau.Visible = false
					CtlAudioPreview.Soundfile(False) = e.SelectedObjectPath
				Case 0, 5
				Case Else
					CtlAudioPreview.Visible = false
					ctlObjektvorschau.Visible = True
					Try
						ctlObjektvorschau.LoadPicture(e.SelectedObjectPath)
					Catch ex As Exception
						
					End Try
			End Select
		Else
			cmdOK.Enabled = False
		End If
	End Sub
	
	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		ok = True
		Me.Close  
	End Sub
	
	Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		ok = False
		Me.Close 
	End Sub
	
	Private Sub clsfrmObjekte_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' Stops any audio preview so playback does not outlast the form.
		CtlAudioPreview.StopSound()
	End Sub
	
End Class
