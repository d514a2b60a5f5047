' Starts the application: it prepares the per-user configuration, sets the user level, allows only
' one running instance, checks the license, builds the main forms and then runs the main window.
' The order matters. KonfigLokal must exist before Firstrun and init are called. Info must exist
' before the mutex check, because that check uses it to show its message. The globals set here
' (KonfigLokal, Info, Lizenz, frmMain, AutobackupTimer) are shared with the rest of the program.
Imports System.Threading
Imports System.IO
Imports ZalleRex
Imports LizenzDialog
Module startup


	Sub main()

		Dim Lizenzdatei As String
		Dim lokKonfigLokal As String
		Dim Appmutex As Mutex = Nothing

		Try

			Application.EnableVisualStyles()

			Dim createdNew As Boolean
			Dim lokAutoBackup As Integer

			'Falls noch nicht vorhanden Verzeichnis anlegen
			lokKonfigLokal = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & Application.ProductName

			If Not Directory.Exists(lokKonfigLokal) Then
				Directory.CreateDirectory(lokKonfigLokal)
			End If

			' Konfiguration des lokalen Users
			lokKonfigLokal = Path.Combine(lokKonfigLokal, "MITSE.cfg")
			KonfigLokal = New clsKonfigLokal(lokKonfigLokal)
			Call Firstrun()

			KonfigLokal.init()

			OEMURL = "www.vendor.example"
			'aktUserlevel festsetzen
			If KonfigLokal.Expertenmodus = eJaNein.Ja Then
				aktUserlevel = eUserLevel.advanced
			Else
				aktUserlevel = eUserLevel.user
			End If
			' The test is > 0 rather than >= 0 because the command line begins with the program
			' path. Admin is tested last, so it wins when both words appear.
			If Environment.CommandLine.IndexOf("advanced") > 0 Then aktUserlevel = eUserLevel.advanced
			If Environment.CommandLine.IndexOf("admin") > 0 Then aktUserlevel = eUserLevel.admin
			Info = New clsInfo
			'Falls Anwendung bereits gestartet abbrechen 
			createdNew = False
			' The mutex is named with the Local\ prefix, so it is scoped to the current session.
			' createdNew comes back False when another instance already owns the mutex.
			Appmutex = New Mutex(True, "Local\MITSE4", createdNew)
			If Not createdNew Then
				Info.ShowInfo("M_1121", clsInfo.eMsgBoxFontsizes.medium, False, clsSound.eSounds.Hinweis)
				Info = Nothing
				End
			End If

			'Programm initialisieren
			Info.ProgressInit("M_1028", False)
			Info.GetProgressinfo("M_1027", 5, False)
			Info.Progressinfo("M_1031")

			' Lizenzdatei? 
			Lizenzdatei = "MITSE4.lic"
			' The license file is copied from the install folder only when the data directory
			' lacks it. A failed copy is ignored, and the dialog still gets the data-directory
			' path.
			If Not File.Exists(KonfigLokal.DatenBasisPfad & "\" & Lizenzdatei) Then
				If File.Exists(Application.StartupPath & "\" & Lizenzdatei) Then
					Try
						File.Copy(Application.StartupPath & "\" & Lizenzdatei, KonfigLokal.DatenBasisPfad & "\" & Lizenzdatei, True)
					Catch ex As Exception
					End Try
				End If
			End If
			Lizenz = New frmLizenzDialog("MITSE_V3", KonfigLokal.DatenBasisPfad & "\" & Lizenzdatei)
			With Lizenz
				.LizenzText = Replace(.LizenzText, "<FIRMA>", "Muster+Partner")
				.LizenzLink = OEMURL
				.checkRegistration(frmLizenzDialog.DialogMode.showIfUnlicensed)
			End With

			Info.log("Programmstart : " & Now.ToString)
			Info.log(Environment.OSVersion.ToString & "/" & Environment.OSVersion.Platform.ToString)

			'Allgemeine Funktionen werden später in dieses Objekt verlegt und nur global verfügbar gemacht
			frmAllgemein = New clsfrmAllgemein

			Info.log("Instanzierung frmMain ")
			frmMain = New clsfrmMain
			frmEigenschaften = New clsfrmEigenschaften

			Info.Progressinfo("M_1033")
			System.GC.Collect(System.GC.MaxGeneration)

			Info.Progressinfo("M_1029")
			'Verzeichnisse checken
			With KonfigLokal

				If Not Directory.Exists(.ProjektBasisPfad) Then
					Directory.CreateDirectory(.ProjektBasisPfad)
				End If
				If Not Directory.Exists(.VorlagenBasisPfad) Then
					Directory.CreateDirectory(.VorlagenBasisPfad)
				End If

			End With

			KonfigLokal.Save()
			Info.Meldungsdauer = KonfigLokal.Meldungsdauer
			' Autbackup einrichten
			lokAutoBackup = KonfigLokal.AutosaveIntervall * 1000 * 60
			' The interval is converted from minutes to milliseconds, so 5 becomes 300000. A due
			' time of 0 makes the first backup run immediately.
			AutobackupTimer = New System.Threading.Timer(AddressOf Divers.BackupGeraet, Nothing, 0, lokAutoBackup)
			'Ready here...
			Info.Progressinfo("M_1030")
			Info.ProgressEnd("")
			' Application.Run blocks until the main form closes.
			Application.Run(frmMain)

			frmMain.Dispose()
			End


		Catch ex As Exception

			' Info is still Nothing if the failure happened before it was created, so a plain
			' MsgBox is used instead.
			If Not Info Is Nothing Then
				Info.ShowFehler(ex)
				If frmMain IsNot Nothing Then
					frmMain.Dispose()
				End If
			Else
				MsgBox(ex.Message)
			End If

			End

		Finally
			Appmutex.ReleaseMutex()
		End Try

	End Sub

End Module
