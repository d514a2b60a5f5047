Imports System.Drawing
Imports System.Reflection
Imports Mono.Data.Sqlite
Imports ZalleRex

' The main window's menus: the main window is built behind the
' licence check as at the start (see StartTests), shown, and driven through its menu items.
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance of this class for each test, so each test gets its own TestData
    ''' and its own folder, and Dispose runs after each test and releases it.
    ''' </summary>
    Private ReadOnly data As New TestData

    ''' <summary>
    ''' The licence state is set on this test's data first, and then the shared builder makes the
    ''' main window that the tests reach through the global frmMain.
    ''' </summary>
    Private Sub Hauptfenster()
        data.Unlizenziert()
        TestData.Hauptfenster()
    End Sub

    ''' <summary>
    ''' Searches depth first by Tag, starting at the main menu when items is Nothing, and returns
    ''' the first match in pre-order. For example, "Sprache.en" is found inside the submenu of its
    ''' parent item. An unknown tag returns Nothing, so the caller's PerformClick then fails with a
    ''' null reference.
    ''' </summary>
    Private Function Menue(tag As String, Optional items As Menu.MenuItemCollection = Nothing) As MenuItem
        For Each item As MenuItem In If(items, frmMain.Menu.MenuItems)
            If CStr(item.Tag) = tag Then Return item
            Dim unten = Menue(tag, item.MenuItems)
            If unten IsNot Nothing Then Return unten
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens &lt;Folder&gt;\System\&lt;katalog&gt;.lang, runs one statement and returns the first
    ''' column of the first row. An INSERT returns no row, so nothing useful comes back from it.
    ''' SQLite integers come back as Long, which is why the Showmode check compares with 2L.
    ''' </summary>
    Private Function Sql(katalog As String, text As String) As Object
        Using con As New SqliteConnection("Data Source=" & Path.Combine(data.Folder, "System", katalog & ".lang")), cmd As New SqliteCommand(text, con)
            con.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' The config file on disk. Tests read it through a fresh clsKonfigLokal, so they check what
    ''' was written to disk, not what is held in memory.
    ''' </summary>
    Private ReadOnly Property Cfg As String
        Get
            Return Path.Combine(data.Folder, "MITSE.cfg")
        End Get
    End Property

    ''' <summary>
    ''' The size and position set here must come back as the rectangle (40, 30, 700, 500) after
    ''' exit.
    ''' </summary>
    <Fact>
    Public Sub ExitSavesWindowPositionAndConfig()
        Hauptfenster()
        frmMain.Location = New Point(40, 30)
        frmMain.Size = New Size(700, 500)
        Menue("mnuFileEnd").PerformClick()
        Assert.True(frmMain.IsDisposed)
        Assert.Equal(New Rectangle(40, 30, 700, 500), New clsKonfigLokal(Cfg).FensterPos)
    End Sub

    ' The last project (as opening one of its devices sets it) keeps its umlaut at the next start.
    <Fact>
    Public Sub ExitSavesTheLastProjectWithItsUmlaut()
        Hauptfenster()
        ' The global KonfigLokal is set directly. Reading it back from the file checks that the
        ' non-ASCII ü survives the write and the read.
        KonfigLokal.lastProjekt = "Küche"
        Menue("mnuFileEnd").PerformClick()
        Assert.Equal("Küche", New clsKonfigLokal(Cfg).lastProjekt)
    End Sub

    ' With a device open its pages and tool windows are docked: they are detached and the program ends.
    <Fact>
    Public Sub ExitWithAnOpenDeviceEnds()
        Hauptfenster()
        Dim geraet = CType(Divers.LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod"), ""), TE_QUAREZO.clsQUAREZO)
        ' The project folder must exist before CreateNew makes the device inside it.
        Directory.CreateDirectory(Path.Combine(KonfigLokal.ProjektBasisPfad, "Haus"))
        geraet.CreateNew("Panel", Path.Combine(KonfigLokal.ProjektBasisPfad, "Haus"))
        frmMain.InitDelegaten(geraet)
        geraet.Load()
        frmMain.Location = New Point(40, 30)
        ' The docked forms are collected before the click, because after exit they can only be
        ' reached through this list.
        Dim fenster = frmMain.ctlDockPanel.Contents.Select(Function(c) c.DockHandler.Form).ToList
        Menue("mnuFileEnd").PerformClick()
        ' The detached windows outlive the window here (the program ends with it).
        fenster.ForEach(Sub(f) f.Dispose())
        Assert.True(frmMain.IsDisposed)
        ' Only the location is compared, because this test never sets the size.
        Assert.Equal(New Point(40, 30), New clsKonfigLokal(Cfg).FensterPos.Location)
    End Sub

    <Fact>
    Public Sub AnsichtAdminAndAdvancedBringTheirWindowsToFront()
        ' The admin level is set before the window is built, and the assertion below relies on
        ' frmAdmin already being docked.
        aktUserlevel = eUserLevel.admin
        Hauptfenster()
        frmAdvanced = New TE_QUAREZO.clsfrmAdvanced
        frmMain.AddForm2Main(frmAdvanced, eAddFormMode.modal)
        Assert.Contains(frmAdmin, frmMain.ctlDockPanel.Contents.Cast(Of Object))
        ' A window is in front when it is the active tab of its own pane.
        Dim vorn = Function(f As WeifenLuo.WinFormsUI.Docking.DockContent) f.Pane.ActiveContent Is f
        For Each item In {"mnuAnsichtAdmin", "mnuAnsichtAdvanced"}
            ' Each round first brings the overview forward and checks that neither window is in
            ' front, so only the menu click can bring the expected one to the front.
            frmAllgemein.Activate()
            Assert.False(vorn(frmAdmin) OrElse vorn(frmAdvanced))
            Menue(item).PerformClick()
            Assert.True(vorn(If(item = "mnuAnsichtAdmin", frmAdmin, frmAdvanced)))
        Next
    End Sub

    ' A press on the document strip (the theme's tab strip) at the window's tab or at the X, and the
    ' release there or, held, at the X.
    Private Shared Sub Klicken(fenster As WeifenLuo.WinFormsUI.Docking.DockContent, Optional vonX As Boolean = False, Optional bisX As Boolean = False)
        ' Works on the pane's single tab strip at half its height. The strip's non-public HitTest
        ' is called by reflection and returns the tab index at a point. The first x whose index
        ' equals the window's index among the displayed tabs, plus 2, lands inside that tab. First
        ' throws if the window has no tab there.
        Dim strip = fenster.Pane.Controls.OfType(Of WeifenLuo.WinFormsUI.Docking.DockPaneStripBase).Single
        Dim y = strip.Height \ 2
        Dim hitTest = GetType(WeifenLuo.WinFormsUI.Docking.DockPaneStripBase).GetMethod("HitTest", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(Point)}, Nothing)
        Dim tab = Enumerable.Range(0, strip.Width).First(Function(i) CInt(hitTest.Invoke(strip, {New Point(i, y)})) = fenster.Pane.DisplayingContents.IndexOf(fenster)) + 2
        ' The X is taken to sit y pixels from the right edge. With a strip 500 wide and 24 high, y
        ' is 12, so the point is x = 488.
        Dim x = If(vonX, strip.Width - y, tab)
        Cursor.Position = strip.PointToScreen(New Point(x, y))
        ' MouseDown and then MouseUp are raised by reflection. With bisX, x moves to the X after
        ' the press, so the release lands there even when the press started on the tab.
        For Each ereignis In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(ereignis, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(strip, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
            If bisX Then x = strip.Width - y
        Next
        ' Lets the queued messages from the clicks run before the caller asserts.
        Application.DoEvents()
    End Sub

    ' Quick info, docked by the device's shipped layout, is shown for an active page and hidden for any
    ' other document, as a window is added or closed and as a tab is clicked; the page stays the
    ' active document. Closing the page with the strip's X hides it too.
    <Fact>
    Public Sub QuickInfoFollowsTheActivePage()
        Hauptfenster()
        Dim geraet As New TE_QUAREZO.clsQUAREZO
        ' A device with one system sub-device that has a 320x240 display, saved under a file name
        ' inside the test folder.
        geraet.Devices.Add(New TE_QUAREZO.clsDeviceSystem With {.Devicetyp = clsDevicelist.eDevicetype.system, .Display = New Size(320, 240)})
        geraet.Dateiname = data.Folder & "\Projekte\P\D\QUAREZO.mod"
        frmQuickInfo = New clsfrmQuickInfo
        frmQuickInfo.Init(KonfigLokal.HardwarePfad & "\QUAREZO_MITSE_DOC.xsl")
        ' The layout is loaded before quick info is added, so quick info takes its docked place
        ' from that layout.
        frmMain.ProgLayoutladen(Path.Combine(KonfigLokal.SystemBasisPfad, "QUAREZO.layout"))
        frmMain.AddForm2Main(frmQuickInfo, eAddFormMode.addincontainer)
        frmAdmin = New clsfrmAdmin
        frmMain.AddForm2Main(frmAdmin, eAddFormMode.asDocumentWindow)
        Application.DoEvents()
        ' With only the admin document open, quick info stays hidden.
        Assert.True(frmQuickInfo.IsHidden)
        Dim seite As New TE_QUAREZO.clsfrmSeite(KonfigLokal.VorlagenBasisPfad & "\clsQUAREZO\Start.pgx", geraet)
        frmMain.AddForm2Main(seite, eAddFormMode.NewForm)
        Application.DoEvents()
        Assert.False(frmQuickInfo.IsHidden)
        Assert.Same(seite, seite.Pane.ActiveContent)
        Klicken(frmAllgemein)
        Assert.True(frmQuickInfo.IsHidden)
        Klicken(seite)
        Assert.False(frmQuickInfo.IsHidden)
        Assert.Same(seite, seite.Pane.ActiveContent)
        ' A press on the tab released at the X does not close the page. Only a press and release
        ' both at the X, two lines below, closes it.
        Klicken(seite, bisX:=True)
        Assert.False(seite.IsDisposed)
        Klicken(seite, vonX:=True, bisX:=True)
        Assert.True(seite.IsDisposed)
        Assert.True(frmQuickInfo.IsHidden)
    End Sub

    ' The overview hides its close button: a click where the X sits leaves it open.
    <Fact>
    Public Sub OverviewWithoutCloseButtonStaysOpen()
        Hauptfenster()
        ' Pressing and releasing where the X would be leaves the overview open and still the
        ' active document.
        Klicken(frmAllgemein, vonX:=True, bisX:=True)
        Assert.False(frmAllgemein.IsDisposed)
        Assert.Same(frmAllgemein, frmMain.ctlDockPanel.ActiveDocument)
    End Sub

    ' The panel keeps the stylesheet's path: "Reload Stylesheet" reads the file again.
    <Fact>
    Public Sub ReloadStylesheetReadsTheFileAgain()
        ' The shipped stylesheet is copied so that overwriting it only affects the test folder.
        Dim xsl = Path.Combine(data.Folder, "QUAREZO_MITSE_DOC.xsl")
        File.Copy(Path.Combine(Application.StartupPath, "Hardware", "QUAREZO_MITSE_DOC.xsl"), xsl)
        Using panel As New clsfrmQuickInfo
            panel.Init(xsl)
            ' After Init the file is replaced by something that is not an XSLT stylesheet. Reload
            ' can then only fail if it reads the path again instead of reusing what it already
            ' loaded.
            File.WriteAllText(xsl, "<kein/>")
            Assert.ThrowsAny(Of Exception)(Sub() panel.ContextMenu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Reload Stylesheet").PerformClick())
        End Using
    End Sub

    ' The panel shows a node that sits in a loaded document, and the node stays in its document.
    <Fact>
    Public Sub QuickInfoShowsANodeOfALoadedDocumentAndLeavesItThere()
        Dim doc As New Xml.XmlDocument
        doc.LoadXml("<Seite><TEObjekt>Knopf</TEObjekt></Seite>")
        Dim knoten = doc.DocumentElement.FirstChild
        Using panel As New clsfrmQuickInfo
            panel.Init(Path.Combine(Application.StartupPath, "Hardware", "QUAREZO_MITSE_DOC.xsl"))
            panel.ShowQuickInfoXML(knoten)
        End Using
        ' The panel is disposed first. The node must still have the document element as its parent
        ' afterwards.
        Assert.Same(doc.DocumentElement, knoten.ParentNode)
    End Sub

    <Fact>
    Public Sub LanguageMenuRelabelsTheMainWindow()
        ' The catalogue row is inserted before the window is built, so the menu label is read from
        ' it.
        Sql("ZalleRex", "INSERT INTO TEXTE (ID, orig, Status, de, en) VALUES ('menue.mnuFile', 'Datei', 0, 'Datei', 'File')")
        Hauptfenster()
        Assert.Equal("Datei", frmMain.mnuFile.Text)
        Menue("Sprache.en").PerformClick()
        Assert.Equal("File", frmMain.mnuFile.Text)
        Assert.Equal("en", KonfigLokal.lastSprache)
        ' The language submenu lists exactly these four, in this order.
        Assert.Equal({"de", "en", "pl", "es"}, Menue("mnuExtrasSprache").MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
    End Sub

    <Fact>
    Public Sub OptionsAreSavedAndReadAtTheNextStart()
        Hauptfenster()
        ' The answer is registered before the click because the dialog is modal. It sets
        ' AutosaveIntervall through TypeDescriptor, whatever the type of the grid's object is, and
        ' then presses the dialog's only button.
        TestData.AnswerDialog(Of Form)(Sub(f)
                                           Dim grid = f.Controls.OfType(Of PropertyGrid).Single
                                           ComponentModel.TypeDescriptor.GetProperties(grid.SelectedObject)("AutosaveIntervall").SetValue(grid.SelectedObject, 7)
                                           f.Controls.OfType(Of Button).Single.PerformClick()
                                       End Sub, "frmEdit")
        Menue("mnuExtrasOptionen").PerformClick()
        Assert.Equal(7, New clsKonfigLokal(Cfg).AutosaveIntervall)
    End Sub

    <Fact>
    Public Sub LayoutIsSavedAndLoadedWithTheSameWindows()
        Hauptfenster()
        ' The layout is saved with Eigenschaften docked on the left, then the window is moved into
        ' the document area. Loading must dock it on the left again.
        frmEigenschaften.DockState = WeifenLuo.WinFormsUI.Docking.DockState.DockLeft
        Menue("mnuExtrasLayoutSpeichern").PerformClick()
        Assert.True(File.Exists(Path.Combine(data.Folder, "System", "MainLayout.layout")))
        frmEigenschaften.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Document
        Menue("mnuExtrasLayoutLaden").PerformClick()
        Assert.Equal(WeifenLuo.WinFormsUI.Docking.DockState.DockLeft, frmEigenschaften.DockState)
        ' After loading, the dock panel holds exactly these two windows, sorted by type name, with
        ' no duplicates.
        Assert.Equal({"clsfrmAllgemein", "clsfrmEigenschaften"}, frmMain.ctlDockPanel.Contents.Select(Function(c) c.GetType.Name).OrderBy(Function(n) n))
    End Sub

    ' No manual ships: the code's own message names the file it looked for.
    <Fact>
    Public Sub HelpWithoutManualSaysWhichFileIsMissing()
        Hauptfenster()
        Dim text As String = Nothing
        ' The info dialog's text is captured and the dialog is closed, so the menu click can
        ' return.
        TestData.AnswerDialog(Of clsfrmInfo)(Sub(f)
                                                 text = f.Controls.Find("lblInfotext", True)(0).Text
                                                 f.Close()
                                             End Sub)
        Menue("mnuHilfeHilfe").PerformClick()
        Assert.Equal("Helpfile <user_manual_de.pdf> not found", text)
    End Sub

    <Fact>
    Public Sub AboutShowsVersionAndLicensee()
        Hauptfenster()
        Dim texte As String() = Nothing
        TestData.AnswerDialog(Of Form)(Sub(f)
                                           ' Both labels are read while the About dialog is open,
                                           ' then the dialog is closed.
                                           texte = {f.Controls.Find("lbl_version", True)(0).Text, f.Controls.Find("lblLizenznehmer", True)(0).Text}
                                           f.Close()
                                       End Sub, "clsfrmAbout")
        Menue("mnuHilfeAbout").PerformClick()
        Assert.Equal({Application.ProductVersion, Lizenz.UserName}, texte)
    End Sub

    ' The admin window's buttons export every catalogue to Sprachfiles\<catalogue>_<language>.csv and
    ' import it back; its combo sets the user level for the session.
    <Fact>
    Public Sub AdminWindowExportsAndImportsTheCataloguesAndSetsTheLevel()
        ' The row has only a German text, so the export line is the quoted ID followed by orig and
        ' de.
        Sql("ZalleRex", "INSERT INTO TEXTE (ID, orig, Status, de) VALUES ('menue.mnuFile', 'Datei', 0, 'Datei')")
        aktUserlevel = eUserLevel.admin
        Hauptfenster()
        frmAdmin.Activate()
        Dim knopf = Function(name As String) CType(frmAdmin.Controls.Find(name, True)(0), Button)
        knopf("cmdExportSprachdatei").PerformClick()
        Dim csv = Path.Combine(data.Folder, "Sprachfiles", "ZalleRex_de.csv")
        Dim zeilen = File.ReadAllLines(csv)
        Assert.Contains("""menue.mnuFile"";Datei;Datei;", zeilen)
        ' Only the de column is changed, from Datei to Akte. The import must write Akte back into
        ' the catalogue.
        File.WriteAllLines(csv, zeilen.Select(Function(z) z.Replace(";Datei;Datei;", ";Datei;Akte;")))
        knopf("cmdImportSprachdatei").PerformClick()
        Assert.Equal("Akte", Sql("ZalleRex", "SELECT de FROM TEXTE WHERE ID = 'menue.mnuFile'"))
        ' Index 0 of the combo maps to the user level.
        CType(frmAdmin.Controls.Find("cbotempUserlevel", True)(0), ComboBox).SelectedIndex = 0
        Assert.Equal(eUserLevel.user, aktUserlevel)
    End Sub

    ' A device log (as "Gerät erstellen" shows it): saved as Log.xml beside the LogStylesheet.xsl it
    ' names, in the log window "Protokoll", which a second Show reuses.
    <Fact>
    Public Sub DeviceLogIsSavedWithItsStylesheetAndShownInOneWindow()
        Dim log As New clsLog(data.Folder & "\Projekte\P\D\Log.txt", "D")
        log.log("Seite fehlt", clsLog.eLogEintragsTyp.Fehler, Nothing)
        ' The second Show must reuse the window: Single below fails if there are two.
        log.Show()
        log.Show()
        Try
            Dim xml = File.ReadAllText(Path.Combine(data.Folder, "Projekte", "P", "D", "Log.xml"))
            Assert.Contains("LogStylesheet.xsl", xml)
            Assert.Contains("Seite fehlt", xml)
            Assert.True(File.Exists(Path.Combine(data.Folder, "Projekte", "P", "D", "LogStylesheet.xsl")))
            Assert.Equal("Protokoll", Application.OpenForms.OfType(Of clsfrmLog).Single.Text)
        Finally
            ' Log windows are not owned by the main window, so the test disposes every open one
            ' itself.
            Application.OpenForms.OfType(Of clsfrmLog).ToList.ForEach(Sub(f) f.Dispose())
        End Try
    End Sub

    ' Once the log window has saved the device log as Log.xml, later entries still go to Log.txt.
    <Fact>
    Public Sub DeviceLogKeepsWritingItsTextLogAfterTheLogWindowSavedIt()
        Dim log As New clsLog(data.Folder & "\Projekte\P\D\Log.txt", "D")
        ' The window is shown and saves Log.xml before the entry is logged, so the check covers
        ' entries written after that save.
        log.Show()
        Try
            log.log("Seite fehlt", clsLog.eLogEintragsTyp.Fehler, Nothing)
            Assert.Contains("Seite fehlt", File.ReadAllText(Path.Combine(data.Folder, "Projekte", "P", "D", "Log.txt")))
        Finally
            Application.OpenForms.OfType(Of clsfrmLog).ToList.ForEach(Sub(f) f.Dispose())
        End Try
    End Sub

    ' Mono's browser has no print preview: "drucken" shows its error and the log window stays usable.
    <Fact>
    Public Sub LogPrintErrorGoesToTheErrorDialog()
        ' The error dialog path needs a live Info object.
        Info = New clsInfo
        Dim log As New clsLog(data.Folder & "\Projekte\P\D\Log.txt", "D")
        log.Show()
        Dim fenster = Application.OpenForms.OfType(Of clsfrmLog).Single
        Try
            Dim fehler As String = Nothing
            TestData.AnswerDialog(Of ExceptionHandling.frmExceptionInfo)(Sub(f)
                                                                             ' The label carrying the "not implemented" text is
                                                                             ' picked out. If there is none, fehler stays Nothing
                                                                             ' and the assertion fails.
                                                                             fehler = f.Controls.OfType(Of Label).Select(Function(l) l.Text).FirstOrDefault(Function(t) t.Contains("not implemented"))
                                                                             f.Close()
                                                                         End Sub)
            Dim drucken = fenster.Controls.Find("cmdPrint", True)(0)
            CType(drucken, Button).PerformClick()
            Assert.NotNull(fehler)
            Assert.True(drucken.Enabled)
        Finally
            fenster.Dispose()
        End Try
    End Sub

    ' A message the catalogue marks user-selectable offers "show again"; unticked, it is not shown again.
    ' Each message goes to the program log.
    <Fact>
    Public Sub UntickedMessageIsStoredAsDontShowAndLogged()
        ' Showmode 1 marks the message as one whose display the user can choose.
        Sql("Messages", "INSERT INTO TEXTE (ID, orig, Showmode, de) VALUES ('M_9000', 'Gerät fehlt', 1, 'Gerät fehlt')")
        Info = New clsInfo
        Dim angeboten As Boolean
        TestData.AnswerDialog(Of clsfrmInfo)(Sub(f)
                                                 Dim wieder = CType(f.Controls.Find("ctlShowMessageagain", True)(0), CheckBox)
                                                 angeboten = wieder.Visible
                                                 wieder.Checked = False
                                                 f.Close()
                                             End Sub)
        Info.ShowInfo("M_9000")
        Assert.True(angeboten)
        ' Unticking "show again" stores Showmode 2 for this message.
        Assert.Equal(2L, Sql("Messages", "SELECT Showmode FROM TEXTE WHERE ID = 'M_9000'"))
        ' The program log is named after the product, and its last line ends with the type Info,
        ' an empty field and the message text.
        Assert.EndsWith(",Info,,Gerät fehlt", File.ReadAllLines(Path.Combine(data.Folder, Application.ProductName & ".log")).Last)
    End Sub

    ''' <summary>
    ''' The main window is closed only if it is still open, because exit tests dispose it
    ''' themselves. Then every shared form and global is reset, and the user level goes back to user
    ''' after the admin tests. This way the next test starts from nothing, and data is disposed
    ''' last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If frmMain IsNot Nothing AndAlso Not frmMain.IsDisposed Then frmMain.Close()
        frmMain?.Dispose()
        frmMain = Nothing
        aktGeraet = Nothing
        frmAdmin?.Dispose()
        frmAdmin = Nothing
        frmAdvanced?.Dispose()
        frmAdvanced = Nothing
        frmQuickInfo?.Dispose()
        frmQuickInfo = Nothing
        frmVorlagen?.Dispose()
        frmVorlagen = Nothing
        frmAllgemein?.Dispose()
        frmAllgemein = Nothing
        frmEigenschaften?.Dispose()
        frmEigenschaften = Nothing
        Lizenz = Nothing
        aktUserlevel = eUserLevel.user
        Info = Nothing
        data.Dispose()
    End Sub
End Class
