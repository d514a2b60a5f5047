''' <summary>
''' Shows a docked window that lists projects and, for the chosen project, its devices, and runs
''' device actions on the selected device. Selecting a project loads it into aktProjekt and fills
''' the device list. Selecting a device loads it into tempGeraet, which the buttons for output
''' creation, transmission, documentation, export, support mail, firmware update and opening then
''' act on; aktGeraet is the device currently open in the editor. While lists are rebuilt or batch
''' actions run, bFillFlag is set so that both selection handlers return at once. Long actions first
''' disable the device buttons through EnableGeraeteControls, save the open device and turn off its
''' allowBackup, then restore both when they finish.
''' </summary>
Public Class clsfrmAllgemein
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Dim tempProjekt As clsProjekt
    ''' <summary>
    ''' Declared without a type, so it is Object: members such as Bezeichnung, CreateNew or myLog
    ''' are bound at run time, while other calls cast it to clsGeraet explicitly.
    ''' </summary>
    Dim tempGeraet
    ''' <summary>
    ''' While True, the SelectedIndexChanged handlers of both lists exit at once, so programmatic
    ''' clearing, adding, sorting or checking of items does not load projects or devices.
    ''' </summary>
    Public bFillFlag As Boolean = False

    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' When the window closes, the selected device is closed with Close(True), whether or not it is
    ''' also the open device.
    ''' </summary>
    Private Sub clsfrmAllgemein_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not tempGeraet Is Nothing Then
            CType(tempGeraet, clsGeraet).Close(True)
        End If
    End Sub

    Private Sub clsfrmAllgemein_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Divers.SetControlsBeschriftung(Me, Nothing, "")
        Try
            ' The first file in the startup folder whose name matches logo.* becomes the logo
            ' image. A missing or unreadable file raises an error that is ignored, and the
            ' designer image is kept.
            Dim files() As String = IO.Directory.GetFiles(Application.StartupPath, "logo.*")
            If files.Length > 0 Then ctlOEMLogo.Image = New Bitmap(files(0))
        Catch ex As Exception

        End Try

        ' The new-device button stays off until a project's device list has been filled, because
        ' FillGeraeteListe turns it on and the new device is created in aktProjekt.Basispfad.
        cmdneuesGeraet.Enabled = False
        EnableGeraeteControls(False)
        FillProjektliste()
        FillHardwareliste()
        ' The refresh button is shown only when the platform is Win32Windows and is hidden on
        ' every other platform.
        Select Case Environment.OSVersion.Platform
            Case PlatformID.Win32Windows
                cmdAktualisieren.Visible = True
            Case Else
                cmdAktualisieren.Visible = False
        End Select
        ' Both lists get their own ColumnSorter. The ColumnClick handlers and the transmit handler
        ' cast the sorter back to Divers.ColumnSorter, so it must not be replaced with another
        ' comparer type.
        ctlGeraeteListe.ListViewItemSorter = New Divers.ColumnSorter
        ctlProjektliste.ListViewItemSorter = New Divers.ColumnSorter
    End Sub

    ''' <summary>
    ''' Needs a device in tempGeraet, since its Bezeichnung becomes the suggested file name. The
    ''' export menu entry is enabled only while tempGeraet is set. If the dialog is cancelled,
    ''' nothing is written.
    ''' </summary>
    Public Sub ExportGeraet()
        Dim dlg As New SaveFileDialog
        Dim Dateiname As String = ""
        With dlg
            .ValidateNames = True
            .AddExtension = True
            .FileName = tempGeraet.Bezeichnung
            .DefaultExt = ".teb"
            .Filter = "Backup |*.teb"
            .FilterIndex = 1
            .Title = "Export "

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dateiname = .FileName
                ' The backup is written as a .teb file at the chosen path. AddExtension appends
                ' .teb when the user types a name without an extension.
                CType(tempGeraet, clsGeraet).Backup(Dateiname, True)
            Else
                'nix tun..
            End If

        End With
    End Sub

    ''' <summary>
    ''' Unpacks a .teb backup into a device folder of the current project and registers it there.
    ''' The folder is named after the file, so C:\x\Anlage1.teb goes to
    ''' aktProjekt.Basispfad\Anlage1. Nothing is unpacked unless the M_1124 question is answered
    ''' with Ok. Needs aktProjekt to be set.
    ''' </summary>
    Public Sub ImportGeraet()
        Dim dlg As New OpenFileDialog
        Dim Dateiname As String = ""
        Dim Geraetename As String = ""
        Dim Zielpfad As String

        With dlg
            .DefaultExt = ".teb"
            .Filter = "Backup |*.teb"
            .FilterIndex = 1
            .Title = "Import "

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dateiname = .FileName
                Geraetename = IO.Path.GetFileNameWithoutExtension(Dateiname)
                If Info.ask("M_1124", Geraetename) = MsgBoxResult.Ok Then
                    Zielpfad = aktProjekt.Basispfad & "\" & Geraetename
                    ' An existing folder of that name is reused, and the archive is extracted into
                    ' it.
                    If Not IO.Directory.Exists(Zielpfad) Then IO.Directory.CreateDirectory(Zielpfad)
                    Me.Cursor = Cursors.WaitCursor
                    Divers.ExtractZip(Dateiname, Zielpfad)
                    ' Import runs only after extraction, because it works on the files now in
                    ' Zielpfad. The device list is refilled afterwards so the new folder appears.
                    clsDALRETROGeraet.Import(Zielpfad)
                    FillGeraeteListe(aktProjekt.Basispfad)
                    Me.Cursor = Cursors.Default
                End If
            Else
                'nix tun..
            End If
        End With

    End Sub

    ''' <summary>
    ''' Fills the device-type combo box with the name, without extension, of each .mod template in
    ''' the template folder.
    ''' </summary>
    Public Sub FillHardwareliste()
        bFillFlag = True
        ' Load runs again when the window is docked anew (Mono recreates its handle), so the list
        ' is rebuilt rather than appended to.
        cboGeraetetypen.Items.Clear()
        For Each f As String In IO.Directory.GetFiles(KonfigLokal.VorlagenBasisPfad, "*.mod")
            cboGeraetetypen.Items.Add(IO.Path.GetFileNameWithoutExtension(f))
        Next
        bFillFlag = False
        ' At least one template must exist, because the first entry is selected once the list is
        ' filled.
        cboGeraetetypen.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Lists each subfolder of the project base path that holds at least one .pjt file. The item
    ''' text is the folder name, and the Tag holds the full folder path.
    ''' </summary>
    Public Sub FillProjektliste()
        Dim basispfad As String = KonfigLokal.ProjektBasisPfad
        Dim di As New IO.DirectoryInfo(basispfad & "\")
        Dim bHatProjekte As Boolean = True
        Dim lvItem As System.Windows.Forms.ListViewItem
        Me.Cursor = Cursors.WaitCursor
        ctlProjektliste.Items.Clear()

        bFillFlag = True
        Try

            For Each dir As IO.DirectoryInfo In di.GetDirectories()
                ' The flag is reset for every folder, so a folder is listed only when its own .pjt
                ' files are found.
                bHatProjekte = False
                If dir.GetFiles("*.pjt").Length > 0 Then bHatProjekte = True
                If bHatProjekte Then
                    lvItem = New System.Windows.Forms.ListViewItem
                    lvItem.Text = dir.Name
                    ' The selection handler and the delete handler use this full path, not the
                    ' displayed name.
                    lvItem.Tag = dir.FullName
                    ctlProjektliste.Items.Add(lvItem)
                End If
            Next
        Catch ex As IO.DirectoryNotFoundException
            ' A missing base path shows a message and leaves the list empty. Other exceptions are
            ' not caught here. Sorting and the flag reset still run after this message.
            MsgBox("Cannot list folders of " & basispfad & ": " & ex.ToString)
        End Try
        ' Sorts with the ColumnSorter set in Load, using its current column and direction.
        ctlProjektliste.Sort()
        bFillFlag = False
        di = Nothing
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Refreshes the device list of the current project. Needs aktProjekt to be set.
    ''' </summary>
    Public Sub RefreshGeräteliste()
        FillGeraeteListe(aktProjekt.Basispfad)
    End Sub


    ''' <summary>
    ''' Lists each subfolder of the project folder whose first .mod file is XML with a Typname
    ''' element under the root. Column one shows the folder name, and column two the variant or the
    ''' device type.
    ''' </summary>
    Public Sub FillGeraeteListe(ByVal Projektverzeichnis As String)
        Dim di As New IO.DirectoryInfo(Projektverzeichnis & "\")
        Dim fi() As IO.FileInfo
        Dim dateiname As String
        Dim xmlNode As System.Xml.XmlElement
        Dim ItemView As System.Windows.Forms.ListViewItem
        ' One XmlDocument is reused for every folder; each Load replaces the previous content.
        Dim xmlDoc As New System.Xml.XmlDocument
        bFillFlag = True

        Me.Cursor = Cursors.WaitCursor
        ctlGeraeteListe.Items.Clear()

        Try

            For Each dir As IO.DirectoryInfo In di.GetDirectories()

                dateiname = ""
                Diagnostics.Debug.WriteLine(dir.FullName)
                fi = dir.GetFiles("*.mod")
                ' Only the first .mod file of a folder is read; folders without one are skipped.
                If fi.Length > 0 Then dateiname = fi(0).FullName

                If Not dateiname = "" Then
                    Try
                        xmlDoc.Load(dateiname)
                        xmlNode = xmlDoc.DocumentElement.SelectSingleNode("Typname")
                        If Not xmlNode Is Nothing Then
                            ItemView = New System.Windows.Forms.ListViewItem
                            ItemView.Text = dir.Name
                            ' Tag keeps the full .mod path. The selection handler loads the device
                            ' from it and compares it with aktGeraet.Dateiname.
                            ItemView.Tag = dateiname
                            Dim ObjektvariantNode As System.Xml.XmlElement
                            ' The second column shows the Objektvariante text when that element
                            ' exists. Otherwise it shows the Typname text localized by the
                            ' localizer for the type name without extension: a Typname of Pump.mod
                            ' uses the localizer for Pump to localize Pump.mod.
                            ObjektvariantNode = xmlDoc.DocumentElement.SelectSingleNode("Objektvariante")
                            If Not ObjektvariantNode Is Nothing Then
                                ItemView.SubItems.Add(ObjektvariantNode.InnerText)
                            Else
                                Dim Geraetetyp As String = IO.Path.GetFileNameWithoutExtension(xmlNode.InnerText)
                                ItemView.SubItems.Add(Divers.GetLocalizer(Geraetetyp).localize(xmlNode.InnerText, ""))
                            End If

                            ctlGeraeteListe.Items.Add(ItemView)
                        Else
                            'kein TE-Ordner...
                        End If
                    Catch ex As Exception
                        ' A broken .mod file in one folder is reported, and the loop goes on with
                        ' the next folder.
                        Info.ShowFehler(ex)
                    End Try
                End If
            Next
            ' These controls are enabled only when the folder could be listed; a
            ' DirectoryNotFoundException skips them.
            cmdneuesGeraet.Enabled = True
            GlobalKonstsVars.frmMain.MnuImportTE2Projekt.Enabled = True
            frmMain.mnuFileImport.Enabled = True
            ' Both property grids get an empty info object, since no device is selected after a
            ' refill.
            ctlTransmitOptions.SelectedObject = New clsInfoObjekt(clsInfoObjekt.eInfoObjektTyp.keinObjekt)
            ctlCreateOptions.SelectedObject = New clsInfoObjekt(clsInfoObjekt.eInfoObjektTyp.keinObjekt)
        Catch ex As IO.DirectoryNotFoundException
            MsgBox("Cannot list folders of " & Projektverzeichnis & ": " & ex.ToString)
        End Try
        di = Nothing
        ' The list was rebuilt, so the previous device selection is dropped; none is left to export.
        tempGeraet = Nothing
        frmMain.mnuFileExport.Enabled = False
        bFillFlag = False
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The button is disabled while the project is created so that a second click cannot start
    ''' another creation. The project list is then rebuilt, which drops the selection, so the device
    ''' buttons are switched off.
    ''' </summary>
    Private Sub cmdneuesProjekt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdneuesProjekt.Click
        Me.cmdneuesProjekt.Enabled = False
        Dim p As New clsProjekt
        p.CreateNew("", "")
        FillProjektliste()
        EnableGeraeteControls(False)
        Me.cmdneuesProjekt.Enabled = True
    End Sub


    ''' <summary>
    ''' Creates the output files for the selected device. The open device and its user form are
    ''' saved first, and its backups are paused. The selected device then serves as aktGeraet for
    ''' the run, and the previous open device is restored afterwards, also after an error.
    ''' </summary>
    Private Sub cmdCreaetGeraetAusgabe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreaetGeraetAusgabe.Click
        EnableGeraeteControls(False)
        Dim savedGeraet As clsGeraet = Nothing
        Try
            If ctlGeraeteListe.SelectedItems.Count > 0 Then
                If Not aktGeraet Is Nothing Then
                    savedGeraet = aktGeraet
                    aktGeraet.Save()
                    aktGeraet.allowBackup = False
                    '07.12.2010
                    If Not aktGeraet.aktUserform Is Nothing Then aktGeraet.aktUserform.save()
                End If

                Info.ProgressInit("M_1036", True)
                ' The progress bar has as many steps as there are selected items, and one step is
                ' advanced, labelled with the device name.
                Dim pI As ctlProgressinfo = Info.GetProgressinfo("", ctlGeraeteListe.SelectedItems.Count, False)
                bFillFlag = True
                pI.Inc(tempGeraet.Bezeichnung)
                With CType(tempGeraet, clsGeraet)
                    ' aktGeraet points at the processed device while Init and CreateAusgabe run.
                    ' It is set to Nothing and then back to savedGeraet after the run.
                    aktGeraet = CType(tempGeraet, clsGeraet)
                    .Init()
                    .allowBackup = False
                    .CreateAusgabe()
                    ' Shortens the log title to the tail of Basispfad. InStrRev searches backwards
                    ' from 30 characters before the end, so Kuerzen is the last backslash at or
                    ' before that point, and Right keeps everything after it. For a 70-character
                    ' path with that backslash at 35, 35 characters remain. If the path has 30
                    ' characters or fewer, or no backslash is found, Kuerzen is 0 and the whole
                    ' path is kept.
                    Dim Kuerzen As Integer = If(Len(.Basispfad) > 30, InStrRev(.Basispfad, "\", Len(.Basispfad) - 30), 0)
                    .myLog.log(Strings.Right(.Basispfad, Len(.Basispfad) - Kuerzen) & "\Log.xml", "M_1103", clsLog.eLogEintragsTyp.Info, Me)
                    ' The log is shown after the entry naming the device's Log.xml has been added.
                    .myLog.Show()
                End With
                Info.ProgressStop(pI, False)
                Info.ProgressEnd("")
                ' It is cleared first so that, when no device was open before, aktGeraet ends as
                ' Nothing and not as the processed device.
                aktGeraet = Nothing
                If Not savedGeraet Is Nothing Then
                    aktGeraet = savedGeraet
                    aktGeraet.allowBackup = True
                End If
            Else
                Info.ShowInfo("M_1047")
            End If
            bFillFlag = False
        Catch ex As Exception
            Info.ProgressEnd("")
            Info.ShowFehler(ex)
            bFillFlag = False
            ' On an error, the device that was open before becomes aktGeraet again and its backups
            ' are resumed. If none was open, aktGeraet becomes Nothing.
            aktGeraet = savedGeraet
            If Not savedGeraet Is Nothing Then savedGeraet.allowBackup = True
        End Try
        EnableGeraeteControls(True)
    End Sub

    ''' <summary>
    ''' Loads the file Projekt.pjt from the folder in the selected item's Tag into aktProjekt, shows
    ''' its properties and lists its devices. Import is enabled and export disabled, because no
    ''' device is selected yet.
    ''' </summary>
    Private Sub ctlProjektliste_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlProjektliste.SelectedIndexChanged
        Dim lvItem As ListViewItem
        Dim ctl As ListView
        If bFillFlag Then Exit Sub
        frmMain.mnuFileImport.Enabled = True
        frmMain.mnuFileExport.Enabled = False
        ctl = ctlProjektliste
        If ctl.SelectedItems.Count > 0 Then
            lvItem = ctl.SelectedItems(0)
            aktProjekt = CType(Global.ZalleRex.Divers.LoadObjectfromFile(lvItem.Tag & "\Projekt" & ".pjt", ""), ZalleRex.clsProjekt)
            ' If the project cannot be loaded, message M_1038 is shown with the folder name, and
            ' the device list keeps its old content.
            If aktProjekt Is Nothing Then
                Info.ShowInfo(lvItem.Text, "M_1038", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Hinweis)
            Else
                Divers.ShowObjektProps(aktProjekt, True)
                FillGeraeteListe(lvItem.Tag)
            End If
        End If
        ctl = Nothing
    End Sub

    ''' <summary>
    ''' Makes the selected device the current tempGeraet, shows its properties and fills the two
    ''' option grids.
    ''' </summary>
    Private Sub ctlGeraeteListe_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlGeraeteListe.SelectedIndexChanged
        If bFillFlag Then Exit Sub
        With ctlGeraeteListe
            Diagnostics.Debug.WriteLine("CtlGeraeteliste.selIndexChanged " & .SelectedItems.Count)
            If .SelectedItems.Count > 0 Then
                Diagnostics.Debug.WriteLine("Tag : " & .SelectedItems(0).Tag)
                Me.Cursor = Cursors.WaitCursor
                aktHardwareAssembly = Nothing
                ' The previously selected device is closed before another one is assigned, unless it
                ' is the open device, which stays open in its editor.
                If Not tempGeraet Is Nothing AndAlso Not tempGeraet Is aktGeraet Then CType(tempGeraet, clsGeraet).Close(True)
                If Not aktGeraet Is Nothing Then
                    Diagnostics.Debug.WriteLine("Tag 2: " & .SelectedItems(0).Tag)
                    ' If the selected file is the open device, the same object is used so that
                    ' both share their state; otherwise a separate copy is loaded from the file.
                    If aktGeraet.Dateiname = .SelectedItems(0).Tag Then
                        tempGeraet = aktGeraet
                    Else
                        tempGeraet = Global.ZalleRex.Divers.LoadObjectfromFile(.SelectedItems(0).Tag, "")
                    End If
                Else
                    tempGeraet = Global.ZalleRex.Divers.LoadObjectfromFile(.SelectedItems(0).Tag, "")
                End If
                If Not tempGeraet Is Nothing Then
                    ' Each selection runs Init and then Save, so selecting a device writes its
                    ' file.
                    CType(tempGeraet, clsGeraet).Init()
                    CType(tempGeraet, clsGeraet).Save()
                    Divers.ShowObjektProps(tempGeraet, False)
                    ctlTransmitOptions.SelectedObject = tempGeraet.TransmitOptions
                    ctlCreateOptions.SelectedObject = tempGeraet.createOptions
                    ctlTransmitOptions.Visible = True
                    ' A grid is hidden when its object is Nothing or its type has no public
                    ' properties, because there is nothing to edit.
                    If ctlTransmitOptions.SelectedObject Is Nothing Then
                        ctlTransmitOptions.Visible = False
                    ElseIf ctlTransmitOptions.SelectedObject.GetType().GetProperties.Length = 0 Then
                        ctlTransmitOptions.Visible = False
                    End If
                    ctlCreateOptions.Visible = True
                    If ctlCreateOptions.SelectedObject Is Nothing Then
                        ctlCreateOptions.Visible = False
                    ElseIf ctlCreateOptions.SelectedObject.GetType().GetProperties.Length = 0 Then
                        ctlCreateOptions.Visible = False
                    End If
                Else
                    ' If the device cannot be loaded, the property view and both grids are
                    ' emptied.
                    Divers.ShowObjektProps(Nothing, False)
                    ctlTransmitOptions.SelectedObject = New clsInfoObjekt(clsInfoObjekt.eInfoObjektTyp.keinObjekt)
                    ctlCreateOptions.SelectedObject = New clsInfoObjekt(clsInfoObjekt.eInfoObjektTyp.keinObjekt)
                End If
                ' Passing Me.Enabled re-enables the buttons only when the form itself is enabled.
                ' Since tempGeraet may now be set, it also updates the export menu entry.
                EnableGeraeteControls(Me.Enabled)
                Me.Cursor = Cursors.Default
            End If
        End With
    End Sub

    ''' <summary>
    ''' Double-clicking shows the project and device in the status bar, then opens the device. Needs
    ''' aktProjekt and tempGeraet to be set.
    ''' </summary>
    Private Sub ctlGeraeteListe_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlGeraeteListe.DoubleClick
        frmMain.ShowStatusinfo(1, aktProjekt.Bezeichnung & " -> " & tempGeraet.Bezeichnung)
        LoadGeraet()
    End Sub

    Private Sub cmdneuesGeraet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdneuesGeraet.Click
        Dim vorlage As String

        ' The template path is built from the combo text: a type ABC gives
        ' VorlagenBasisPfad\ABC.mod.
        vorlage = KonfigLokal.VorlagenBasisPfad & "\" & cboGeraetetypen.Text & ".mod"
        If cboGeraetetypen.Text = "DALRETRO 015C" Then
            ' For this one device type, the user must confirm with Yes before the device is
            ' created.
            If Info.ask("", "M_1139", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        End If
        EnableGeraeteControls(False)
        tempGeraet = Global.ZalleRex.Divers.LoadObjectfromFile(vorlage, "")
        Try
            ' CreateNew creates the new device in the project folder. If loading or creating
            ' fails, the error is reported with E_1007. The refill then clears tempGeraet, so no
            ' device is selected afterwards.
            tempGeraet.CreateNew("", aktProjekt.Basispfad)
            FillGeraeteListe(aktProjekt.Basispfad)
        Catch ex As Exception
            Info.ShowFehler(ex, "E_1007")
        End Try
        EnableGeraeteControls(True)
    End Sub

    ''' <summary>
    ''' Deletes the one selected device folder by moving it to the recycle bin. A device whose name
    ''' equals the open device's Bezeichnung is refused with M_1105.
    ''' </summary>
    Private Sub cmdDeleteGeraet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDeleteGeraet.Click
        EnableGeraeteControls(False)
        Select Case ctlGeraeteListe.SelectedItems.Count
            Case 0
                'nichts...
            Case 1
                'löschen
                With ctlGeraeteListe.SelectedItems(0)
                    If Not aktGeraet Is Nothing Then
                        If .Text = aktGeraet.Bezeichnung Then
                            Info.ShowInfo("M_1105")
                            Me.cmdDeleteGeraet.Enabled = True
                            Exit Sub
                        End If
                    End If
                    Try
                        If Not tempGeraet Is Nothing Then
                            CType(tempGeraet, clsGeraet).Close(True)
                        End If
                        ' The selected device is closed before the folder is moved. DoEvents lets
                        ' pending window messages run in between. Errors during deletion are
                        ' ignored.
                        System.Windows.Forms.Application.DoEvents()
                        ' The folder path is the project base path plus the item text, because the
                        ' text is the folder name.
                        Divers.DeleteToRecycleBin(aktProjekt.Basispfad & "\" & .Text, True)
                        FillGeraeteListe(aktProjekt.Basispfad)
                    Catch ex As Exception

                    End Try

                End With
            ' If more than one device is selected, M_1104 is shown and nothing is deleted.
            Case Else
                'Fehlermeldung
                Info.ShowInfo("M_1104")
        End Select
        EnableGeraeteControls(True)
    End Sub

    ''' <summary>
    ''' Moves the selected project's folder, taken from the item's Tag, to the recycle bin, after
    ''' closing the selected device. Errors are ignored. The device list is cleared because its
    ''' project is gone.
    ''' </summary>
    Private Sub cmdDeleteProjekt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDeleteProjekt.Click
        Select Case ctlProjektliste.SelectedItems.Count
            Case 0
                'nichts...
            Case 1    'löschen
                With ctlProjektliste.SelectedItems(0)
                    Try
                        If Not tempGeraet Is Nothing Then
                            CType(tempGeraet, clsGeraet).Close(True)
                            System.Windows.Forms.Application.DoEvents()
                        End If
                        Divers.DeleteToRecycleBin(.Tag, True)
                        FillProjektliste()
                        Me.ctlGeraeteListe.Items.Clear()
                        EnableGeraeteControls(False)
                    Catch ex As Exception

                    End Try

                End With
            Case Else
                'Fehlermeldung
                Info.ShowInfo("M_1104")
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the project list and disables the import and export menu entries until a project is
    ''' chosen again.
    ''' </summary>
    Private Sub cmdAktualisieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAktualisieren.Click
        FillProjektliste()
        frmMain.MnuImportTE2Projekt.Enabled = False
        frmMain.mnuFileExport.Enabled = False
        frmMain.mnuFileImport.Enabled = False
    End Sub


    ''' <summary>
    ''' Transmits the selected device. The steps run in order: optionally create the output, then
    ''' the firmware update, then the transmission, then optionally the backup of the project files,
    ''' and finally the log entry is shown. The cancel flag is checked before the firmware,
    ''' transmission and backup steps.
    ''' </summary>
    Private Sub cmdTransmitGeraet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTransmitGeraet.Click
        Dim pI As ctlProgressinfo
        Dim pI1 As ctlProgressinfo
        Dim colSorter As Divers.ColumnSorter
        Dim runit As Boolean
        Dim Kuerzen As Integer
        EnableGeraeteControls(False)
        Try
            With ctlGeraeteListe
                If .SelectedItems.Count > 0 Then
                    Dim savedGeraet As clsGeraet = Nothing
                    Dim Dateiname As Object = Nothing
                    runit = True
                    If Not aktGeraet Is Nothing Then
                        savedGeraet = aktGeraet
                        aktGeraet.Save()
                        aktGeraet.allowBackup = False
                        '07.12.2010
                        If Not aktGeraet.aktUserform Is Nothing Then
                            aktGeraet.aktUserform.save()
                        End If

                    End If

                    colSorter = .ListViewItemSorter
                    ' The sort column is set to 1, the second column. The list is re-sorted only
                    ' when more than one item is selected.
                    colSorter.Sortspalte = 1
                    If .SelectedItems.Count > 1 Then .Sort()
                    Info.ProgressInit("M_1035", True)
                    ' The outer bar has 2 steps and the inner bar 5, one step for each stage
                    ' reached.
                    pI = Info.GetProgressinfo("", 2, False)
                    pI1 = Info.GetProgressinfo("", 5, False)
                    bFillFlag = True

                    With CType(tempGeraet, clsGeraet)
                        ' Options edited in the grid are written back to the device before any of
                        ' them is read.
                        .TransmitOptions = ctlTransmitOptions.SelectedObject
                        pI.Inc(tempGeraet.Bezeichnung)
                        pI1.Inc("M_1099")
                        .myLog = New clsLog
                        ' Without CreatebeforeTransmit, runit stays True and the firmware step
                        ' still runs. With it, the firmware step runs only if CreateAusgabe
                        ' returns True.
                        If .TransmitOptions.CreatebeforeTransmit Then
                            .Init()
                            .allowBackup = False
                            runit = .CreateAusgabe()
                        End If
                        If runit Then
                            System.Windows.Forms.Application.DoEvents()
                            If Not Info.ProgressCanceled Then
                                pI1.Inc("Firmware")
                                If .TransmitOptions.UpdateFirmware Then .UpdateFirmware(Dateiname)
                            End If
                        End If

                        System.Windows.Forms.Application.DoEvents()
                        ' Transmission depends only on the cancel flag, not on runit, and its
                        ' result overwrites runit.
                        If Not Info.ProgressCanceled Then
                            pI1.Inc("M_1094")
                            runit = .Transmit(Dateiname)
                        End If


                        If Not Info.ProgressCanceled Then
                            If .TransmitOptions.TransmitProjectfiles Then
                                pI1.Inc("Backup")
                                .Backup(Dateiname, False)
                            End If

                        End If

                        With tempGeraet
                            ' The log title is shortened the same way as in the output creation
                            ' handler.
                            Kuerzen = If(Len(.Basispfad) > 30, InStrRev(.Basispfad, "\", Len(.Basispfad) - 30), 0)
                            .myLog.log(Strings.Right(.Basispfad, Len(.Basispfad) - Kuerzen) & "\Log.xml", "M_1103", clsLog.eLogEintragsTyp.Info, Me)
                            .myLog.Show()
                        End With


                    End With

                    Info.ProgressStop(pI1, False)
                    Info.ProgressEnd("")
                    ' Unlike output creation, aktGeraet is not reassigned during the transmission;
                    ' only its allowBackup is restored here.
                    If Not savedGeraet Is Nothing Then
                        aktGeraet = savedGeraet
                        aktGeraet.allowBackup = True
                    End If

                Else
                    Info.ShowInfo("M_1047")
                End If
            End With
            bFillFlag = False
        Catch ex As Exception
            Info.ShowFehler(ex)
            Info.ProgressEnd("")
            bFillFlag = False
            ' After an error, backups are resumed on whatever device is open.
            If Not aktGeraet Is Nothing Then aktGeraet.allowBackup = True
        End Try
        EnableGeraeteControls(True)
    End Sub


    ''' <summary>
    ''' Clicking the current sort column reverses the direction. Clicking another column sorts by it
    ''' and keeps the current direction.
    ''' </summary>
    Private Sub ctlGeraeteListe_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ctlGeraeteListe.ColumnClick
        With CType(Me.ctlGeraeteListe.ListViewItemSorter, Divers.ColumnSorter)
            If e.Column = .Sortspalte Then
                .SortReverse = Not (.SortReverse)
            Else
                .Sortspalte = e.Column
            End If
        End With
        ctlGeraeteListe.Sort()
    End Sub

    ''' <summary>
    ''' Switches all device buttons and the export menu entry together; called with False around
    ''' long actions. The export menu entry is enabled only while a device is selected.
    ''' </summary>
    Private Sub EnableGeraeteControls(ByVal enabled As Boolean)
        Me.cmdCreaetGeraetAusgabe.Enabled = enabled
        Me.cmdTransmitGeraet.Enabled = enabled
        Me.cmdDeleteGeraet.Enabled = enabled
        Me.cmdneuesGeraet.Enabled = enabled
        Me.cmdOpenGeraet.Enabled = enabled
        Me.cmdCreaeteDoku.Enabled = enabled
        Me.cmdSupportEmail.Enabled = enabled
        Me.cmdUpdateFirmware.Enabled = enabled
        frmMain.mnuFileExport.Enabled = enabled AndAlso Not tempGeraet Is Nothing

    End Sub

    Private Sub ctlProjektliste_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ctlProjektliste.ColumnClick
        With CType(Me.ctlProjektliste.ListViewItemSorter, Divers.ColumnSorter)
            If e.Column = .Sortspalte Then
                .SortReverse = Not (.SortReverse)
            Else
                .Sortspalte = e.Column
            End If
        End With
        ctlProjektliste.Sort()
    End Sub

    ''' <summary>
    ''' Checks every device. The ItemCheck handler calls the selection handler for each item, and
    ''' bFillFlag makes that handler return at once.
    ''' </summary>
    Private Sub cmdSelectAllGeraete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAllGeraete.Click
        Dim lvItem As ListViewItem
        bFillFlag = True
        For Each lvItem In ctlGeraeteListe.Items
            lvItem.Checked = True
        Next
        bFillFlag = False
    End Sub

    Private Sub cmdDeselectAllGeraete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDeselectAllGeraete.Click
        Dim lvItem As ListViewItem
        bFillFlag = True
        For Each lvItem In ctlGeraeteListe.Items
            lvItem.Checked = False
        Next
        bFillFlag = False
    End Sub

    ''' <summary>
    ''' Opens OEMURL through the shell; any error, such as no handler for the link, is ignored.
    ''' </summary>
    Private Sub lblOEMURL_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblOEMURL.LinkClicked
        Try
            System.Diagnostics.Process.Start(OEMURL)
        Catch ex As Exception
            'Fehler ignorieren
        End Try
    End Sub

    Private Sub ctlGeraeteListe_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ctlGeraeteListe.ItemCheck
        ' Checking an item also selects the focused item, if any, and reruns the selection handler.
        If Not Me.ctlGeraeteListe.FocusedItem Is Nothing Then Me.ctlGeraeteListe.FocusedItem.Selected = True
        ' While the select-all or deselect-all buttons run, bFillFlag is set and the called
        ' handler returns without loading anything.
        ctlGeraeteListe_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Makes tempGeraet the open device. The previous open device is closed and its forms are
    ''' removed from the main window first, and the main form's delegates are wired to the device
    ''' before Load runs. Does nothing when no device is selected.
    ''' </summary>
    Private Sub LoadGeraet()
        If Not tempGeraet Is Nothing Then
            If Not aktGeraet Is Nothing Then
                CType(aktGeraet, clsGeraet).Close(True)
                frmMain.RemoveGeraeteforms()
            End If
            aktGeraet = CType(tempGeraet, clsGeraet)
            frmMain.InitDelegaten(aktGeraet)
            aktGeraet.Load()
            Diagnostics.Debug.WriteLine(ctlGeraeteListe.SelectedItems.Count)
            ' Stores the project name as the last used project in the local configuration.
            KonfigLokal.lastProjekt = aktProjekt.Bezeichnung
            frmMain.ShowStatusinfo(1, aktProjekt.Bezeichnung & " -> " & aktGeraet.Bezeichnung)

        End If
    End Sub

    Private Sub cmdOpenGeraet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpenGeraet.Click
        LoadGeraet()
    End Sub

    ''' <summary>
    ''' Creates the documentation of the selected device through toXMLDoc. The open device is saved
    ''' first and its backups are paused during the run.
    ''' </summary>
    Private Sub cmdCreaeteDoku_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreaeteDoku.Click
        EnableGeraeteControls(False)
        Dim pI As ctlProgressinfo
        If ctlGeraeteListe.SelectedItems.Count > 0 Then

            If Not aktGeraet Is Nothing Then
                aktGeraet.Save()
                aktGeraet.allowBackup = False
                ' aktuserform speichern
                If Not aktGeraet.aktUserform Is Nothing Then aktGeraet.aktUserform.save()
            End If

            pI = Info.GetProgressinfo("M_1062", ctlGeraeteListe.SelectedItems.Count, False)
            bFillFlag = True
            pI.Inc(tempGeraet.Bezeichnung)

            With CType(tempGeraet, clsGeraet)
                .Init()
                .allowBackup = False
                ' The documentation is built from the selected device after Init, with its backups
                ' paused.
                .toXMLDoc(Nothing, Nothing)
            End With
            If Not aktGeraet Is Nothing Then
                aktGeraet.allowBackup = True
            End If
            Info.ProgressEnd("")
        Else
            Info.ShowInfo("M_1047")
        End If
        bFillFlag = False
        EnableGeraeteControls(True)
    End Sub

    ''' <summary>
    ''' Prepares a support request for the one selected device. A backup is made, a mail is opened
    ''' through a mailto link, and the backup file is put on the clipboard so the user can paste it
    ''' as an attachment.
    ''' </summary>
    Private Sub cmdSupportEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSupportEmail.Click
        cmdSupportEmail.Enabled = False

        Dim EmailTo As String = Info.getString("SupportEmail")
        Dim Subj As String = "Supportanfrage " & Application.ProductName
        Dim Dateiname As String = ""
        Dim body As String
        If ctlGeraeteListe.SelectedItems.Count = 1 Then


            Info.ProgressInit("Support", False)

            Info.GetProgressinfo("Backup...", 2, False)
            Application.DoEvents()
            ' A fresh copy is loaded from the selected item's Tag and replaces tempGeraet, so
            ' changes to it not yet saved are not included.
            tempGeraet = Global.ZalleRex.Divers.LoadObjectfromFile(ctlGeraeteListe.SelectedItems(0).Tag, "")
            CType(tempGeraet, clsGeraet).Backup(Dateiname, True)
            If Not aktGeraet Is Nothing Then
                aktGeraet.allowBackup = True
            End If

            Info.Progressinfo("Email...")
            Application.DoEvents()
            ' %0D%0A is the URL-encoded line break, so each part of the body starts on a new line
            ' in the mail program.
            body = "Bitte die Projektedatei (s.u.) manuell einfügen (befindet sich in der Zwischenablage <STRG>+V oder Rechtsclick/Einfügen)  %0D%0A"
            body = body & "Sehr geehrtes Support-Team, %0D%0A%0D%0A wir bitten um Unterstützung bei dem beigefügten Projekt."
            body = body & " %0D%0A (" & Dateiname & ")"
            body = body & " %0D%0A%0D%0A Prog Version      : " & Application.ProductVersion
            body = body & " %0D%0A%0D%0A Lizenzinhaber     : " & Lizenz.UserName
            body = body & " %0D%0A%0D%0A Betriebsystem     : " & Environment.OSVersion.ToString
            body = body & " %0D%0A%0D%0A Ansprechpartner   : "
            body = body & " %0D%0A%0D%0A (Name/Telefon) "
            body = body & " %0D%0A%0D%0A Fehlerbeschreibung: "

            Dim maile As String = "mailto:" & EmailTo & "?subject=" & Subj & "&body=" & body
            Try
                System.Diagnostics.Process.Start(maile)
            Catch ex As Exception
                ' If no program handles mailto links, the user is asked to write the mail by hand.
                ' The clipboard step still runs afterwards.
                Info.ShowInfo("No Mail-Application found. Please create manually", clsInfo.eMsgBoxFontsizes.medium, True, clsSound.eSounds.Hinweis)
            End Try
            Dim DropFilelist As New System.Collections.Specialized.StringCollection
            DropFilelist.Add(Dateiname)
            ' A mailto link cannot carry an attachment, so the file is placed on the clipboard as
            ' a file drop list, and M_1134 tells the user to paste it.
            System.Windows.Forms.Clipboard.SetFileDropList(DropFilelist)
            Info.ShowInfo("M_1134")    'mime info
            Info.ProgressEnd("")

        Else
            Info.ShowInfo("M_1047")
        End If
        cmdSupportEmail.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs a firmware update on a freshly loaded copy of the one selected device, without
    ''' transmitting the output, and then shows the log of that run.
    ''' </summary>
    Private Sub cmdUpdateFirmware_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdateFirmware.Click
        cmdUpdateFirmware.Enabled = False
        If ctlGeraeteListe.SelectedItems.Count = 1 Then
            tempGeraet = Global.ZalleRex.Divers.LoadObjectfromFile(ctlGeraeteListe.SelectedItems(0).Tag, "")
            ' As for a transmission, the update gets a new log, which is the one shown.
            tempGeraet.myLog = New clsLog
            tempGeraet.UpdateFirmware(Nothing)
            tempGeraet.mylog.show()
        Else
            Info.ShowInfo("M_1047")
        End If
        cmdUpdateFirmware.Enabled = True

    End Sub

End Class
