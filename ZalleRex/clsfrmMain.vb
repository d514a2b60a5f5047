''' <summary>
''' Hosts the program's dock panel as the main window. It loads a saved dock layout, rebuilding each
''' docked form through a callback that maps persisted type names to shared form instances, and
''' lists docked windows in the View menu so that hidden ones can be shown again. Devices receive
''' the window's functions as delegates through InitDelegaten, which lets them add forms, reload
''' layouts, remove documents and write status text. A language change updates every localizer, then
''' relabels the menus and each open document. On closing, document forms and then dock forms are
''' detached from the panel before the configuration is saved.
''' </summary>
Public Class clsfrmMain

  ''' <summary>
  ''' Localizer returned by SetControlsBeschriftung for this form. SetSprachmenue reads its language
  ''' list and SetMenueBeschriftung labels the menu through it, so Load and SetSprache assign it
  ''' before calling either.
  ''' </summary>
  Private myLocalizer As clsLocalizer

  ''' <summary>
  ''' Set True by ProgLayoutladen only while an existing layout file is being loaded. It is reset at
  ''' the end of that method, also after a caught error.
  ''' </summary>
  Private bFillFlag As Boolean = False

  Public Sub New()
    MyBase.New()

    'Dieser Aufruf wird vom Windows Form-Designer benötigt.
    InitializeComponent()

    'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu

  End Sub

  Private Sub clsfrmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Debug.WriteLine("form closing")
  End Sub

  ''' <summary>
  ''' AddControls runs first so that the status bar exists when ProgLayoutladen writes the user
  ''' level into it through ShowStatusinfo.
  ''' </summary>
  Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' The icon file beside the executable is optional; without it the current icon is kept.
    If IO.File.Exists(Application.StartupPath & "\main.ico") Then
      Me.Icon = New Drawing.Icon(Application.StartupPath & "\main.ico")
    End If

    AddControls()

    myLocalizer = SetControlsBeschriftung(Me, Nothing, "")
    SetSprachmenue()
    SetMenueBeschriftung(Me.ctlmenue, myLocalizer, "")


    ' ProgLayoutladen also stores this path as the current layout file, which the layout save and
    ' load menu items then use.
    ProgLayoutladen(IO.Path.Combine(KonfigLokal.SystemBasisPfad, "MainLayout.layout"))

    Info.ProgressInit("", False)
    Info.Progressinfo("M_1032")
    Info.Progressinfo("M_1034")

    ' The title gets the product version in parentheses, plus an "(unlicensed)" marker when the
    ' license check fails.
    Me.Text &= " (" & Application.ProductVersion & ")"
    If Not Lizenz.LizenzOK Then Me.Text &= " (unlicensed)"
    Me.ActivateMdiChild(frmAllgemein)

    Info.ProgressEnd("")
  End Sub

  ''' <summary>
  ''' Panel indexes the status bar's panel collection. This method is also handed to devices as a
  ''' delegate in InitDelegaten.
  ''' </summary>
  Public Sub ShowStatusinfo(ByVal Panel As Integer, ByVal Text As String)
    ctlStatusbar.Panels(Panel).Text = Text
  End Sub

  ''' <summary>
  ''' Shows a form in the dock panel unless an equal one is already there. Documents are matched by
  ''' caption and activated; other panes are matched by type name and left as they are. A new form
  ''' is shown as a document for both asDockwindow and asDocumentWindow, and with the panel's
  ''' default state otherwise. Layout is suspended for the whole search and resumed at the end.
  ''' </summary>
  Public Sub AddForm2Main(ByVal SrcForm As WeifenLuo.WinFormsUI.Docking.DockContent, ByVal Addmode As eAddFormMode)
    ' erstmal aus dem Form den Titel holen .......
    ctlDockPanel.SuspendLayout(True)
    Dim Found As Boolean = False
    Dim DCont As WeifenLuo.WinFormsUI.Docking.DockContent
    Dim Cont As Control
    Debug.WriteLine("Adding " & SrcForm.Text & " ,typ: " & SrcForm.GetType.Name)
    ' first search in documents...
    ' all DockContent in documents are forms visible in Documentpanel
    For Each DCont In ctlDockPanel.DocumentsToArray
      ' Two documents with the same Text count as one, so the existing one is brought to the front
      ' instead of a second being shown.
      If DCont.DockHandler.Form.Text = SrcForm.Text Then
        Found = True
        DCont.Activate()
        Debug.WriteLine("gefunden in Documents anhand Klasse")
        Exit For
      End If
    Next
    ' in Documents nicht gefunden .. nun in contents .. 
    ' DockPanes are Windows visible in top-level; document panes hold the documents already
    ' matched by caption above (so a second page designer is shown, not taken for the first).
    If Not Found Then
      For Each Pane As WeifenLuo.WinFormsUI.Docking.DockPane In ctlDockPanel.Panes
        If Pane.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Document Then Continue For
        For Each Cont In Pane.Controls
          If TypeOf Cont Is WeifenLuo.WinFormsUI.Docking.DockContent Then
            ' Outside document panes a match is either the content's Name or the control's
            ' FullName equalling the form's type name; a match there is not activated, only not
            ' shown again.
            If CType(Cont, WeifenLuo.WinFormsUI.Docking.DockContent).Name = SrcForm.GetType.Name Then
              Found = True
              Exit For
            End If
          End If
          If Cont.GetType.FullName = SrcForm.GetType.Name Then
            Found = True
            Exit For
          End If
        Next
        ' The Exit For statements above leave only the control loop; this one also leaves the pane
        ' loop.
        If Found Then Exit For
      Next
    End If

    If Not Found Then
      ' Show errors are reported and the method goes on, so the menu steps and ResumeLayout still
      ' run.
      Try
        Select Case Addmode
          Case eAddFormMode.asDockwindow
            SrcForm.Show(ctlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Document)
          Case eAddFormMode.asDocumentWindow
            SrcForm.Show(ctlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Document)
          Case Else
            SrcForm.Show(ctlDockPanel)
        End Select
      Catch ex As Exception
        Info.ShowFehler(ex)
      End Try
    End If

    ' The Admin and Advanced view entries become visible whenever these forms pass through here,
    ' even when they were found already present.
    If SrcForm.GetType.Name = "clsfrmAdmin" Then mnuAnsichtAdmin.Visible = True
    If SrcForm.GetType.Name = "clsfrmAdvanced" Then mnuAnsichtAdvanced.Visible = True

    ' ins View-Menü auch einfügen
    If Addmode = eAddFormMode.asDockwindow Then
      ' das Formular als Dockwindow dem Viewmenue hinzufügen
      Dim found2 As Boolean = False
      ' View menu entries are deduplicated by caption. Tag holds the form's Name, while
      ' mnuAnsichtDockform finds the window by the menu text.
      For Each Menüeintrag As MenuItem In mnuAnsicht.MenuItems
        If Menüeintrag.Text = SrcForm.Text Then
          found2 = True : Exit For
        End If
      Next
      If Not found2 Then
        Dim myMenu As New MenuItem(SrcForm.Text, AddressOf mnuAnsichtDockform)
        myMenu.Tag = SrcForm.Name
        mnuAnsicht.MenuItems.Add(myMenu)

      End If
    End If

    ctlDockPanel.ResumeLayout(True, True)

  End Sub

  ''' <summary>
  ''' Closes the first document whose close button is visible and then returns. Documents without a
  ''' close button, such as frmAllgemein after ProgLayoutladen, are not closed here.
  ''' </summary>
  Public Sub RemoveGeraeteforms()
    Dim DCont As WeifenLuo.WinFormsUI.Docking.IDockContent

    Dim bFlag As Boolean = False

    For Each DCont In ctlDockPanel.DocumentsToArray
      If DCont.DockHandler.CloseButtonVisible Then
        DCont.DockHandler.Close()

        Exit Sub
      End If
    Next

  End Sub

  ''' <summary>
  ''' Has no body, so the activate-form delegate given to devices does nothing.
  ''' </summary>
  Public Sub ActivateForm(ByVal DstFormName As String)
  End Sub

  ''' <summary>
  ''' Gives the device the main window's functions, in the order its InitDelegaten reads them:
  ''' status info, add form, load layout, remove forms, activate form.
  ''' </summary>
  Public Sub InitDelegaten(ByVal Geraet As clsGeraet)
    ' VB relaxed delegate conversion lets the parameterless RemoveDocumentForms bind to a
    ' string-parameter delegate type; the string passed in is dropped.
    Geraet.InitDelegaten(New Object() {New Divers.dShowStatusinfo(AddressOf ShowStatusinfo), _
      New Divers.dAddForm2Main(AddressOf AddForm2Main), _
      New Divers.dStringparameterDelegate(AddressOf ProgLayoutladen), _
      New Divers.dStringparameterDelegate(AddressOf RemoveDocumentForms), _
      New Divers.dStringparameterDelegate(AddressOf ActivateForm)})
  End Sub

  ''' <summary>
  ''' Detaches dock contents from the panes by setting their DockPanel to Nothing, always trying the
  ''' last control of a pane. A control that is not a DockContent fails the cast, which is caught,
  ''' and the scan position moves on. i and j start at 0 by VB default.
  ''' </summary>
  Private Sub RemoveDockForms()
    Dim Pane As WeifenLuo.WinFormsUI.Docking.DockPane
    Dim i As Integer, j As Integer
    Dim ControlCount As Integer
    Dim blDocCollectionFehler As Boolean = True
    Dim FormCount As Integer = ctlDockPanel.Panes.Count
    Dim bDscont_found As Boolean = True
    ControlCount = 0
    ' The properties window is detached explicitly before the pane walk.
    frmEigenschaften.DockPanel = Nothing
    ' A pane whose walk ends on a successful detach restarts the walk at the first pane, because
    ' the pane and control collections being walked change as content is detached.
    While i < ctlDockPanel.Panes.Count
      Debug.WriteLine("Panecount : " & ctlDockPanel.Panes.Count)
      Pane = ctlDockPanel.Panes(i)
      Dim DCont As WeifenLuo.WinFormsUI.Docking.DockContent
      ControlCount = Pane.Controls.Count
      bDscont_found = False
      While j < Pane.Controls.Count
        bDscont_found = False
        Try
          Debug.WriteLine(Pane.Controls(Pane.Controls.Count - 1).Name)
          CType(Pane.Controls(Pane.Controls.Count - 1), WeifenLuo.WinFormsUI.Docking.DockContent).DockPanel = Nothing
          bDscont_found = True
        Catch ex As Exception
          ' tu nix
        End Try
        ' A successful detach resets j to 0 so that the shrinking control list is scanned again. A
        ' failed cast advances j until it reaches the control count, which ends the inner loop.
        If bDscont_found Then j = 0 Else j += 1
      End While
      If bDscont_found Then
        i = 0
      Else
        i += 1
      End If

    End While

  End Sub

  ''' <summary>
  ''' Deserialization callback for LoadFromXml; persiststring identifies each saved content. The
  ''' current device gets the first chance through GetGeraeteforms, and known full type names then
  ''' map to the shared form instances. Unknown strings and clsfrmAdmin, whose Case is empty, return
  ''' Nothing, so LoadFromXml gets no form for them. ProgLayoutladen adds the admin form afterwards
  ''' according to the user level.
  ''' </summary>
  Private Function LoadDockcontent(ByVal persiststring As String) As WeifenLuo.WinFormsUI.Docking.IDockContent
    Debug.WriteLine("Layout load from : " & persiststring)
    Dim DummyDockcontent As WeifenLuo.WinFormsUI.Docking.DockContent = Nothing

    If aktGeraet IsNot Nothing Then DummyDockcontent = aktGeraet.GetGeraeteforms(persiststring)
    If DummyDockcontent Is Nothing Then
      Select Case persiststring
        ' Cases compare against GetType(...).FullName, so a persisted string must contain the
        ' namespace-qualified type name to match.
        Case GetType(clsfrmEigenschaften).FullName : DummyDockcontent = frmEigenschaften
        Case GetType(clsfrmAllgemein).FullName : DummyDockcontent = frmAllgemein
        Case GetType(clsfrmAdmin).FullName
        Case GetType(clsfrmQuickInfo).FullName : DummyDockcontent = frmQuickInfo
        Case GetType(clsfrmObjekte).FullName : DummyDockcontent = frmVorlagen

        Case Else
      End Select
    End If

    If DummyDockcontent IsNot Nothing Then
      Debug.Print("Dockcontent : " & DummyDockcontent.Name & "/ " & DummyDockcontent.DockState.ToString)

      ' Its Handle is not read here: that made the window of the still hidden form, whose child windows
      ' Mono then may stack in the order they were made (after a second device open the templates
      ' window's splitter lay over its lower panel with "neu...").
    End If
    Return (DummyDockcontent)
  End Function

  ''' <summary>
  ''' When the file exists, every content is disposed and the layout is rebuilt from XML through
  ''' LoadDockcontent. After that, whether or not the file existed, the properties and general forms
  ''' are added, the admin form is added by user level, window geometry is restored and the View
  ''' menu is filled. Finally the path is remembered as the current layout file.
  ''' </summary>
  Public Sub ProgLayoutladen(ByVal Layoutfile As String)
    Try
      Debug.WriteLine(frmAllgemein.ctlGeraeteListe.SelectedItems.Count)
      Debug.WriteLine(frmAllgemein.ctlProjektliste.SelectedItems.Count)

      If System.IO.File.Exists(Layoutfile) Then
        bFillFlag = True
        ' Cleared because all contents are disposed next; mnuAnsichtAdvanced_Click tests it for
        ' Nothing before activating.
        frmAdvanced = Nothing
        Dim m As WeifenLuo.WinFormsUI.Docking.DeserializeDockContent = AddressOf LoadDockcontent
        ctlDockPanel.SuspendLayout(True)
        frmAllgemein.bFillFlag = True
        ' Index 0 is disposed repeatedly; the loop ends only because each Dispose takes its
        ' content out of Contents.
        While ctlDockPanel.Contents.Count > 0
          ctlDockPanel.Contents(0).DockHandler.Dispose()
        End While
        Try
          ' A broken layout file is reported and loading continues; the forms added below still
          ' give a usable window.
          ctlDockPanel.LoadFromXml(Layoutfile, m)
        Catch ex As Exception
          Info.ShowFehler(ex)
        End Try
        ctlDockPanel.ResumeLayout(True, True)
      End If

      ' wird nicht geladen wenn nicht in .... 2+2
      System.Windows.Forms.Application.DoEvents()

      ' Added after every load so that both forms are present even when the layout lacked them;
      ' AddForm2Main only activates them if LoadDockcontent already placed them.
      Me.AddForm2Main(frmEigenschaften, eAddFormMode.asDockwindow)
      Me.AddForm2Main(frmAllgemein, eAddFormMode.asDocumentWindow)

      frmAllgemein.bFillFlag = False
      ' Hiding the close button keeps this form out of RemoveGeraeteforms and stops the user from
      ' closing it.
      frmAllgemein.CloseButtonVisible = False

      ShowStatusinfo(2, aktUserlevel.ToString())
      ' The window is kept in frmAdmin (read by Ansicht→Admin) and added again on each load;
      ' a new one is made only when there is none or it was closed.
      If aktUserlevel > eUserLevel.advanced Then
        If frmAdmin Is Nothing OrElse frmAdmin.IsDisposed Then frmAdmin = New clsfrmAdmin
        AddForm2Main(frmAdmin, eAddFormMode.asDocumentWindow)
      End If
      With Me
        .Size = KonfigLokal.FensterPos.Size
        .WindowState = KonfigLokal.FensterZustand
        .Location = KonfigLokal.FensterPos.Location
      End With
      ' Every DockContent in any pane, documents included, gets a View menu entry, deduplicated by
      ' caption as in AddForm2Main.
      For Each Pane As WeifenLuo.WinFormsUI.Docking.DockPane In ctlDockPanel.Panes
        For Each FormControl As Control In Pane.Controls
          Debug.WriteLine("    pane:" & ctlDockPanel.Panes.IndexOf(Pane) & "/" & FormControl.Name & " / " & FormControl.GetType.Name)
          ' Formname auch in das View-Menü übertragen
          If TypeOf FormControl Is WeifenLuo.WinFormsUI.Docking.DockContent Then
            ' das Formular als Dockwindow dem Viewmenue hinzufügen
            Dim found2 As Boolean = False
            For Each Menüeintrag As MenuItem In mnuAnsicht.MenuItems
              If Menüeintrag.Text = FormControl.Text Then
                found2 = True : Exit For
              End If
            Next
            If Not found2 Then
              Dim myMenu As New MenuItem(FormControl.Text, AddressOf mnuAnsichtDockform)
              myMenu.Tag = FormControl.Name
              mnuAnsicht.MenuItems.Add(myMenu)

            End If
          End If
        Next
      Next

    Catch ex As System.Exception
      Info.ShowFehler(ex)

    End Try

    ' Stored even when the file was missing or loading failed, so a later layout save writes to
    ' this path.
    KonfigLokal.aktLayoutfile = Layoutfile

    bFillFlag = False

  End Sub

  ''' <summary>
  ''' Rebuilds the language submenu from the localizer's list. Each item's Tag is "Sprache." plus
  ''' the code; for "de" that is "Sprache.de", which mnuExtrasSpracheSelected reads back. The item
  ''' matching lastSprache is checked.
  ''' </summary>
  Private Sub SetSprachmenue()
    Dim Sprachen As ArrayList = myLocalizer.GetSprachen
    Dim Sprachmenu As MenuItem
    Dim Submenu As MenuItem
    mnuExtrasSprache.MenuItems.Clear()

    For Each sprache As String In Sprachen
      Submenu = New MenuItem("Sprache." & sprache, AddressOf mnuExtrasSpracheSelected)
      Submenu.Tag = "Sprache." & sprache
      If sprache = KonfigLokal.lastSprache Then
        Submenu.Checked = True
      Else
        Submenu.Checked = False
      End If

      mnuExtrasSprache.MenuItems.Add(Submenu)


    Next
  End Sub

  ''' <summary>
  ''' Creates the status bar in code with the user level panel, docked to the bottom. Each call
  ''' makes a new bar, and Load calls it once.
  ''' </summary>
  Private Sub AddControls()
    Userlevel = New System.Windows.Forms.StatusBarPanel
    Userlevel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
    Userlevel.MinWidth = 100
    Userlevel.Text = "(userlevel)"
    Userlevel.ToolTipText = "aktueller Userlevel"
    Userlevel.Width = 504

    Me.ctlStatusbar = New Divers.ProgressStatusBar
    Me.ctlStatusbar.Location = New System.Drawing.Point(0, 513)
    Me.ctlStatusbar.Size = New System.Drawing.Size(904, 16)
    Me.ctlStatusbar.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.ctlStatusbar.Name = "ctlStatusbar"
    Me.ctlStatusbar.Panels.Add(Userlevel)
    Me.ctlStatusbar.TabIndex = 4

    Me.Controls.Add(Me.ctlStatusbar)

  End Sub

  ''' <summary>
  ''' Detaches every document from the panel. In DockingMdi style each MDI child is cast to
  ''' DockContent, so every child is expected to be one; otherwise the snapshot from
  ''' DocumentsToArray is walked, so detaching does not alter the list being iterated.
  ''' </summary>
  Public Sub RemoveDocumentForms()
    Dim Prog As WeifenLuo.WinFormsUI.Docking.DockContent
    If ctlDockPanel.DocumentStyle = WeifenLuo.WinFormsUI.Docking.DocumentStyle.DockingMdi Then
      For Each Prog In Me.MdiChildren
        Prog.DockHandler.DockPanel = Nothing
        If Prog.CloseButtonVisible Then

        End If
      Next
    Else
      For Each DocProg As WeifenLuo.WinFormsUI.Docking.IDockContent In ctlDockPanel.DocumentsToArray
        DocProg.DockHandler.DockPanel = Nothing
      Next
    End If
  End Sub

  ''' <summary>
  ''' Late-bound call through Object: documents without ReloadSeite throw, which is swallowed, so
  ''' only forms that have the method reload.
  ''' </summary>
  Public Sub ReloadAllPageforms()
    Dim Prog As WeifenLuo.WinFormsUI.Docking.IDockContent
    Dim DummyForm As Object
    For Each Prog In ctlDockPanel.DocumentsToArray
      Try
        DummyForm = Prog.DockHandler.Form
        DummyForm.ReloadSeite()
      Catch ex As Exception
        ' tu nix ..
      End Try
    Next

  End Sub
  ''' <summary>
  ''' Same late-bound pattern: documents without a Save method are silently passed over.
  ''' </summary>
  Public Sub SaveAllPageforms()
    Dim Prog As WeifenLuo.WinFormsUI.Docking.IDockContent
    Dim DummyForm As Object
    For Each Prog In ctlDockPanel.DocumentsToArray
      Try
        DummyForm = Prog.DockHandler.Form
        DummyForm.Save()
      Catch ex As Exception
        ' tu nix ..
      End Try
    Next

  End Sub
#Region " Menü-Ereignishandler "

  Private Sub mnuExtrasOptionen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExtrasOptionen.Click
    KonfigLokal.Edit()
  End Sub

  ''' <summary>
  ''' Window geometry is stored and saved before closing; the Closing handler saves the
  ''' configuration once more.
  ''' </summary>
  Private Sub mnuFileEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileEnd.Click
    KonfigLokal.FensterPos = New Rectangle(Me.Location, Me.Size)
    KonfigLokal.FensterZustand = Me.WindowState
    KonfigLokal.Save()
    Me.Close()

  End Sub

  ''' <summary>
  ''' Writes the current dock arrangement to the current layout file, then saves the window geometry
  ''' with the configuration.
  ''' </summary>
  Private Sub mnuExtrasLayoutspeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExtrasLayoutspeichern.Click
    ctlDockPanel.SaveAsXml(KonfigLokal.aktLayoutfile)

    KonfigLokal.FensterPos = New Rectangle(Me.Location, Me.Size)
    KonfigLokal.FensterZustand = Me.WindowState

    ' Konfig selbst speichern ...
    KonfigLokal.Save()

  End Sub

  ''' <summary>
  ''' The main layout is reloaded first, then the current device loads its own part from the same
  ''' file.
  ''' </summary>
  Private Sub mnuExtrasLayoutLaden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExtrasLayoutLaden.Click
    ProgLayoutladen(KonfigLokal.aktLayoutfile)
    If aktGeraet IsNot Nothing Then aktGeraet.Layoutladen(KonfigLokal.aktLayoutfile)
  End Sub

  Private Sub mnuExtrasSpracheSelected(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ' For Tag "Sprache.en" the dot is at index 7, and Substring(8) gives "en". A tag without a
    ' dot, or with the dot first, changes nothing.
    Dim start As Integer = CStr(sender.tag).IndexOf(".")
    If start > 0 Then
      SetSprache(CStr(sender.tag).Substring(start + 1))
    Else
      ' nix
    End If
  End Sub

  ''' <summary>
  ''' Finds the docked window whose caption equals the menu text and shows it. A disposed window is
  ''' no longer in any pane, so its entry then does nothing.
  ''' </summary>
  Private Sub mnuAnsichtDockform(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim pNeu_menue As New MenuItem
    Dim bFound As Boolean = False
    pNeu_menue = CType(sender, MenuItem)
    Dim DCont As WeifenLuo.WinFormsUI.Docking.IDockContent
    For Each Pane As WeifenLuo.WinFormsUI.Docking.DockPane In ctlDockPanel.Panes
      For Each Cont As Control In Pane.Controls
        If TypeOf Cont Is WeifenLuo.WinFormsUI.Docking.IDockContent Then
          DCont = CType(Cont, WeifenLuo.WinFormsUI.Docking.IDockContent)
          If DCont.DockHandler.Form.Text = pNeu_menue.Text Then
            bFound = True
            DCont.DockHandler.Show()
            Exit For
          End If
          DCont = Nothing
        End If
      Next
      If bFound Then Exit For
    Next
    pNeu_menue = Nothing
  End Sub

  Private Sub mnuAnsichtAdmin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAnsichtAdmin.Click
    ' This menu item only becomes visible after AddForm2Main has handled the admin form.
    frmAdmin.Activate()
  End Sub

  Private Sub mnuAnsichtAdvanced_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAnsichtAdvanced.Click
    If frmAdvanced IsNot Nothing Then
      frmAdvanced.Activate()
    Else

    End If

  End Sub

  Private Sub mnuHilfeHilfe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHilfeHilfe.Click
    ' The manual name follows the language; "de" gives "user_manual_de.pdf" in the system base
    ' path. It is opened through the shell, and start errors are ignored.
    Dim ManualPDF As String = "user_manual_"
    ManualPDF &= KonfigLokal.lastSprache & ".pdf"
    If IO.File.Exists(IO.Path.Combine(KonfigLokal.SystemBasisPfad, ManualPDF)) Then
      Try
        Process.Start(IO.Path.Combine(KonfigLokal.SystemBasisPfad, ManualPDF))
      Catch ex As Exception

      End Try

    Else
      Info.ShowInfo("Helpfile <" & ManualPDF & "> not found")
    End If

  End Sub

  Private Sub mnuHilfeAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHilfeAbout.Click
    ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
    ' explicitly.
    Dim myfrm As New clsfrmAbout
    myfrm.ShowDialog()
    myfrm.Dispose()
  End Sub

  ''' <summary>
  ''' The user picks a project folder, and the database must be named after that folder; a folder
  ''' Anlage1 gives Anlage1\Anlage1.mdb. A template object is loaded and, if CreateNew succeeds with
  ''' the folder name and project base path, it imports the database and the device list is
  ''' refreshed.
  ''' </summary>
  Private Sub MnuImportTE2Projekt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuImportTE2Projekt.Click
    Dim folderDialog As New System.Windows.Forms.FolderBrowserDialog
    Dim ProjektDb As String
    Dim Vorlagendatei As String = ""
    With folderDialog
      If IO.Directory.Exists("c:\programme\Mitse3\Projekte") Then
        .SelectedPath = "c:\programme\Mitse3\Projekte"
      End If
      Vorlagendatei = "TTC 320x240.mod"
      .ShowNewFolderButton = False
      If .ShowDialog() = DialogResult.OK Then
        ProjektDb = .SelectedPath & "\" & IO.Path.GetFileName(.SelectedPath) & ".mdb"
      Else
        Exit Sub
      End If
      If Not IO.File.Exists(ProjektDb) Then
        MsgBox("keine Projektdatenbank gefunden")
        Exit Sub
      End If
      Try
        Dim dummy As Object
        dummy = LoadObjectfromFile(IO.Path.Combine(KonfigLokal.VorlagenBasisPfad, Vorlagendatei), "TE_QUAREZO")
        If dummy IsNot Nothing Then
          If dummy.CreateNew(IO.Path.GetFileName(.SelectedPath), aktProjekt.Basispfad) Then
            dummy.ImportTE2Projekt(ProjektDb)
            frmAllgemein.RefreshGeräteliste()
          End If
        End If
      Catch ex As Exception
        Info.ShowFehler(ex, "E_1007")
      End Try
    End With

  End Sub
#End Region

  Private Sub clsfrmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    ' Documents are detached before the dock windows, and the configuration is saved last.
    ' Detaching makes another document active; its handler would dock QuickInfo again after its own
    ' detach, and RemoveDockForms would then take it from its pane forever.
    RemoveHandler ctlDockPanel.ActiveDocumentChanged, AddressOf ctlDockPanel_ActiveDocumentChanged
    RemoveDocumentForms() ' jedes Unterprogramm versuchen zu schliessen
    RemoveDockForms() ' jedes Unterprogramm versuchen zu schliessen

    ' Konfiguration abspeichern
    KonfigLokal.Save()

  End Sub

  ''' <summary>
  ''' Stores the language, sets it on every localizer, and relabels the main form before
  ''' SetSprachmenue reads myLocalizer. The menu and each document in the panel are then relabelled;
  ''' dock windows that are not documents are not passed to SetControlsBeschriftung here.
  ''' </summary>
  Private Sub SetSprache(ByVal aktSprache As String)
    Dim myFrm As Control
    Me.Cursor = Cursors.WaitCursor
    Dim Lang As String = ""

    KonfigLokal.lastSprache = aktSprache

    For Each loc As clsLocalizer In Localizers
      loc.Sprache = aktSprache
    Next

    myLocalizer = SetControlsBeschriftung(Me, Nothing, "")
    SetSprachmenue()
    SetMenueBeschriftung(Me.ctlmenue, myLocalizer, "")

    For Each myForm As WeifenLuo.WinFormsUI.Docking.DockContent In Me.ctlDockPanel.Documents
      SetControlsBeschriftung(myForm, Nothing, "")
    Next


    Me.Cursor = Cursors.Default

  End Sub

  Private Sub cmdSpracheDE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpracheDE.Click
    SetSprache("de")
  End Sub

  Private Sub cmdSpracheEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpracheEN.Click
    SetSprache("en")
  End Sub

  Private Sub cmdSprachePL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSprachePL.Click
    SetSprache("pl")
  End Sub

  Private Sub cmdSpracheES_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpracheES.Click
    SetSprache("es")
  End Sub

  Private Sub mnuFileExport_Click(sender As Object, e As EventArgs) Handles mnuFileExport.Click
    frmAllgemein.ExportGeraet()
  End Sub

  Private Sub mnuFileImport_Click(sender As Object, e As EventArgs) Handles mnuFileImport.Click
    frmAllgemein.ImportGeraet()
  End Sub

  ''' <summary>
  ''' QuickInfo is shown when a form named "clsfrmSeite" becomes the active document and left alone
  ''' when QuickInfo itself is active; any other document hides it. With no active document nothing
  ''' changes.
  ''' </summary>
  Private Sub ctlDockPanel_ActiveDocumentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ctlDockPanel.ActiveDocumentChanged
    If frmQuickInfo IsNot Nothing Then
      If ctlDockPanel.ActiveDocument IsNot Nothing Then
        Select Case ctlDockPanel.ActiveDocument.DockHandler.Form.Name
          Case "clsfrmSeite"
            frmQuickInfo.DockHandler.Show()

          Case "clsfrmQuickInfo"
            ' frmQuickinfo ist new inited..
            ' just Show and move on

          Case Else
            frmQuickInfo.Hide()

        End Select

      End If
    End If
  End Sub

End Class
