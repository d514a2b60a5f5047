Imports System.Drawing
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports ZalleRex
Imports TE_QUAREZO
Imports MD = WELRONEX.MetaDraw
Imports Tests.TestData

' Pages in the running main window (objects drawn into the page's MetaDraw):
' the main window behind the licence check (unlicensed), a QUAREZO device made from the shipped
' device-type template and opened as the program opens it (its layout docks the page list, the
' start page opens in the page designer). Objects come from the shipped templates through the templates
' window's tree, as the user double-clicks them.
Public Class PageJobsTests
    Implements IDisposable

    ''' <summary>
    ''' Provides the data folder and the unlicensed main window, and is disposed last in Dispose.
    ''' </summary>
    Private ReadOnly data As New TestData
    Private ReadOnly geraet As clsQUAREZO

    ''' <summary>
    ''' The device is loaded from the shipped QUAREZO.mod template and created as "Panel" in a Haus
    ''' folder under the project base path. That folder must exist before CreateNew. The main
    ''' window's delegates are then bound to this device.
    ''' </summary>
    Public Sub New()
        data.Unlizenziert()
        TestData.Hauptfenster()
        geraet = CType(Divers.LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod"), ""), clsQUAREZO)
        Directory.CreateDirectory(Path.Combine(KonfigLokal.ProjektBasisPfad, "Haus"))
        geraet.CreateNew("Panel", Path.Combine(KonfigLokal.ProjektBasisPfad, "Haus"))
        frmMain.InitDelegaten(geraet)
    End Sub

    ' The main window is disposed without closing it (closing has a test of its own).
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The globals are reset so that the next test's constructor builds a new main window and
        ' device.
        frmMain.Dispose()
        frmMain = Nothing
        aktGeraet = Nothing
        Info = Nothing
        data.Dispose()
    End Sub

    ' A page file made in a watched folder joins its page list on the main window's thread, which
    ' reads that list, and not beside it.
    <Fact>
    Public Sub PageFileJoinsThePageListOnTheWindowsThread()
        Dim ordner = Path.Combine(data.Folder, "Seiten")
        Directory.CreateDirectory(ordner)
        ' The list watches the folder given here; close at the end stops it.
        Dim seiten As New clsTerminalElementList(ordner, eDALRETROVorlagentyp.bitmaps)
        File.WriteAllBytes(Path.Combine(ordner, "Licht.pgx"), {})
        ' For one second no messages are pumped, so the list must still be empty afterwards. This
        ' shows the new page is not added from the watcher's own thread.
        Threading.Thread.Sleep(1000)
        Assert.Empty(seiten)
        Dim bis = Now.AddSeconds(5)
        ' Pumps the window's messages until the page arrives or five seconds pass. The assertion
        ' after the loop reports a timeout.
        Do Until seiten.Contains("Licht") OrElse Now > bis
            Application.DoEvents()
        Loop
        Assert.True(seiten.Contains("Licht"))
        seiten.close()
    End Sub

    Private ReadOnly Property Designer As clsfrmSeite
        Get
            Return CType(geraet.aktUserform, clsfrmSeite)
        End Get
    End Property

    Private Shared Function Zeichnung(f As Control) As MD.MetaDraw
        ' Single throws unless exactly one MetaDraw is found among the controls AlleControls
        ' returns for the form.
        Return AlleControls(f).OfType(Of MD.MetaDraw).Single
    End Function

    ' The templates window's tree, its tab chosen in the main window.
    Private Shared Function Vorlagenbaum() As TreeView
        frmVorlagen.Activate()
        ' Lets the activation's messages be handled before the tree is looked up.
        Application.DoEvents()
        Return AlleControls(frmVorlagen).OfType(Of TreeView).Single
    End Function

    ' A double click as the user makes it: the node clicked, then the double click.
    Private Shared Sub Doppelklicken(baum As TreeView, text As String)
        Klicken(baum, text)
        ' The protected OnDoubleClick is called by reflection after the node is clicked, so the
        ' click's selection is in place when the double click is handled.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(baum, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ButtonLandsInThePagesDrawingWithItsBounds()
        ' Opening the device shows the start page in the designer. The one template added must be
        ' its only object, drawn as a picture at 10,10,80,40, and the object's own bounds must
        ' agree with the drawing.
        geraet.Load()
        Doppelklicken(Vorlagenbaum, "Steuerbutton")
        Dim knopf = Designer.mySeite.TEObjekte.Cast(Of clsGrafikObjekt).Single
        Dim seite = Zeichnung(Designer)
        seite.Current = CType(knopf.MDrawID, MD.ObjHandle)
        Assert.Equal(MD.ObjectTypes.Picture, seite.ObjType)
        Assert.Equal(New Rectangle(10, 10, 80, 40), seite.ObjGetBounds())
        Assert.Equal(seite.ObjGetBounds(), knopf.Begrenzung.Bounds)
    End Sub

    <Fact>
    Public Sub ButtonImageIsReducedToThePagePalette()
        ' The button style's picture: a colour gradient, more colours than the terminal shows.
        Dim stil = Path.Combine(KonfigLokal.DatenBasisPfad, "Styles", geraet.Buttondarstellung.ButtonStyle)
        Directory.CreateDirectory(stil)
        Using b As New Bitmap(32, 32)
            For x = 0 To 31
                For y = 0 To 31
                    ' Red runs 0 to 248, green 0 to 248 and blue 255 down to 131 across the 32x32
                    ' pixels, giving up to 1024 colours.
                    b.SetPixel(x, y, Color.FromArgb(x * 8, y * 8, 255 - x * 4))
                Next
            Next
            ' The picture is written before the device is opened, into the folder of the device's
            ' button style.
            b.Save(Path.Combine(stil, "Button_up.PNG"), Imaging.ImageFormat.Png)
        End Using
        geraet.Load()
        Doppelklicken(Vorlagenbaum, "Steuerbutton")
        Designer.Save()
        ' The page is saved and reopened, so the pixels checked are those of the stored page's
        ' image.
        geraet.Seiteladen("Start")
        ' Colours are compared as ARGB integers, because Color equality also compares whether a
        ' colour is named, not just its value.
        Dim palette = Designer.mySeite.Palette.Cast(Of Color).Select(Function(c) c.ToArgb).ToList
        Using bild = CType(Zeichnung(Designer).Picture.Image, Bitmap)
            ' x from 10 to 89 and y from 10 to 49 are exactly the pixels of the button's bounds
            ' 10,10,80,40.
            For x = 10 To 89
                For y = 10 To 49
                    Assert.Contains(bild.GetPixel(x, y).ToArgb, palette)
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EachShippedTemplateIsAddedToThePageAndReadBack()
        geraet.Load()
        Dim baum = Vorlagenbaum()
        ' The names of the children of the "Buttons" node, each double-clicked below.
        Dim vorlagen = baum.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Buttons").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList
        For Each vorlage In vorlagen
            Doppelklicken(baum, vorlage)
        Next
        Dim typen = Designer.mySeite.TEObjekte.Cast(Of Object).Select(Function(o) o.GetType).ToList
        ' The page's types are sorted by name here, so the check ignores the order of adding. Nine
        ' distinct types are expected.
        Assert.Equal({GetType(clsDALRETROBaseMediacontrol), GetType(clsDALRETRONavigationsbutton), GetType(clsDALRETRONavigationsLeiste),
                      GetType(clsDALRETROShape), GetType(clsDALRETROSlider), GetType(clsDALRETROStatusAnzeige), GetType(clsDALRETROSteuerbutton),
                      GetType(clsDALRETROText), GetType(clsDALRETROTimerbutton)}, typen.OrderBy(Function(t) t.Name))
        ' One drawing object per page object in the MetaDraw's container.
        Assert.Equal(typen.Count, Zeichnung(Designer).ObjCount(MD.ObjHandle.Container))
        ' A format value is changed on the single text object before saving, to check that it
        ' survives the file.
        Designer.mySeite.TEObjekte.OfType(Of clsDALRETROText).Single.Format.Underline = eJaNein.Ja
        Designer.Save()
        Dim gelesen = geraet.LoadSeitefromFile("Start", New MD.MetaDraw)
        ' Here typen is compared unsorted, so the read-back page must keep the objects in their
        ' order.
        Assert.Equal(typen, gelesen.TEObjekte.Cast(Of Object).Select(Function(o) o.GetType))
        Assert.Equal(eJaNein.Ja, gelesen.TEObjekte.OfType(Of clsDALRETROText).Single.Format.Underline)
    End Sub

    <Fact>
    Public Sub TemplateGoesToTheOpenPageAfterThePageListOpensItAgain()
        geraet.Load()
        Dim offen = Designer
        Dim seiten = KonstsVars.frmSeiten
        ' The page list opens the already open start page again; the template must still reach the
        ' same designer, exactly once, both in its objects and in its drawing.
        Doppelklicken(AlleControls(seiten).OfType(Of TreeView).Single, "Start")
        Doppelklicken(Vorlagenbaum, "Steuerbutton")
        Assert.Single(offen.mySeite.TEObjekte)
        Assert.Equal(1, Zeichnung(offen).ObjCount(MD.ObjHandle.Container))
        offen.Save()
        Assert.Single(geraet.LoadSeitefromFile("Start", New MD.MetaDraw).TEObjekte)
    End Sub

    ' The page list opens the start page again (its tab only comes to front); the user then moves the button on the tab shown.
    <Fact>
    Public Sub OutputSavesThePageTheUserWorksOnAfterThePageListOpensItAgain()
        geraet.Load()
        Dim offen = Designer
        Doppelklicken(Vorlagenbaum, "Steuerbutton")
        offen.Save()
        Doppelklicken(AlleControls(KonstsVars.frmSeiten).OfType(Of TreeView).Single, "Start")
        Dim seite = Zeichnung(offen)
        seite.Focus()
        ' Scans client points along the diagonal in steps of 5 until one maps, through
        ' ClientToDrawing, onto a drawing object. First throws if none of the 100 points hits one.
        Dim knopf = Enumerable.Range(0, 100).Select(Function(i) New Point(i * 5, i * 5)).First(Function(p) seite.ObjectAt(seite.ClientToDrawing(p)) <> MD.ObjHandle.Null)
        For Each ereignis In {"OnMouseDown", "OnMouseMove", "OnMouseUp"}
            ' Press at the found point, then move and release 40,30 further.
            Dim p = If(ereignis = "OnMouseDown", knopf, knopf + New Size(40, 30))
            GetType(Control).GetMethod(ereignis, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(seite, {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
        Next
        Dim verschoben = offen.mySeite.TEObjekte.Cast(Of clsGrafikObjekt).Single.Begrenzung.Bounds
        ' Only a change of bounds is checked, since the drawing-to-client mapping is not fixed
        ' here.
        Assert.NotEqual(New Rectangle(10, 10, 80, 40), verschoben)
        ' as "Gerät erstellen", "Gerät übertragen" and the documentation do first
        geraet.aktUserform.save()
        Assert.Equal(verschoben, geraet.LoadSeitefromFile("Start", New MD.MetaDraw).TEObjekte.Cast(Of clsGrafikObjekt).Single.Begrenzung.Bounds)
    End Sub

    ' A new device offers its terminal's System source, and a display showing it finds its device (no M_1074 when it is built).
    <Fact>
    Public Sub StatusDisplayOffersTheSystemSourceAndFindsTheTerminal()
        geraet.Load()
        Doppelklicken(Vorlagenbaum, "Statusanzeige")
        Dim anzeige = Designer.mySeite.TEObjekte.OfType(Of clsDALRETROStatusAnzeige).Single
        ' The display's source list must hold exactly one source, of the system type.
        Assert.IsType(Of clsQuelleSystem)(anzeige.AnzeigeQuelleList.Cast(Of clsQuelle).Single)
        Dim log As New clsLog
        ' An empty log after validate means the display found its device, which is checked to be
        ' the system device.
        anzeige.validate(log)
        Assert.Empty(log.LogEintraege)
        Assert.IsType(Of clsDeviceSystem)(anzeige.Device)
    End Sub

    <Fact>
    Public Sub DoubleClickedSoundEndsInNoErrorBox()
        Dim media = Path.Combine(KonfigLokal.VorlagenBasisPfad, "Media")
        Directory.CreateDirectory(media)
        ' The test assembly's Hinweis.wav is copied into the template Media folder as Gong.wav
        ' before the device opens.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(TestData).Assembly.Location), "Hinweis.wav"), Path.Combine(media, "Gong.wav"))
        geraet.Load()
        Dim baum = Vorlagenbaum()
        ' Switches the templates window to its multimedia list. Fehlerbox must return Nothing for
        ' the double click, and the page must stay empty.
        AlleControls(frmVorlagen).OfType(Of ComboBox).Single.SelectedItem = eObjektListTyp.Multimedia
        Assert.Null(Fehlerbox(Sub() Doppelklicken(baum, "Gong")))
        Assert.Empty(Designer.mySeite.TEObjekte)
    End Sub

    <Fact>
    Public Sub PictureAddedToTheLibraryIsListedPreviewedAndPutOnThePage()
        Dim bild = Path.Combine(data.Folder, "Sonne.png")
        Using b As New Bitmap(30, 20)
            b.Save(bild, Imaging.ImageFormat.Png)
        End Using
        geraet.Load()
        Dim baum = Vorlagenbaum()
        AlleControls(frmVorlagen).OfType(Of ComboBox).Single.SelectedItem = eObjektListTyp.Bilder
        ' The answer for the file dialog is registered before "neu..." opens it, and it picks the
        ' 30x20 picture.
        Antworten("Objektdatei auswählen", Sub(d) DateiWaehlen(d, bild))
        AlleControls(frmVorlagen).OfType(Of Button).Single(Function(b) b.Text = "neu...").PerformClick()
        Doppelklicken(baum, "Sonne")
        Dim vorschau = Zeichnung(frmVorlagen)
        Assert.True(vorschau.Visible)
        ' The preview MetaDraw must show the picture at its own size, and the object on the page
        ' must be a picture object of that size.
        Assert.Equal(New Size(30, 20), New Size(vorschau.PicWidth, vorschau.PicHeight))
        Dim neu = Designer.mySeite.TEObjekte.Cast(Of clsGrafikObjekt).Single
        Assert.IsType(Of clsDALRETROBild)(neu)
        Dim seite = Zeichnung(Designer)
        seite.Current = CType(neu.MDrawID, MD.ObjHandle)
        Assert.Equal(New Size(30, 20), seite.ObjGetBounds().Size)
    End Sub

    <Fact>
    Public Sub ClosedTemplatesWindowComesBackFromTheViewMenu()
        geraet.Load()
        ' the close button of its pane, on the active tab
        Vorlagenbaum()
        ' Closes the active content of the templates window's pane, which must leave the window
        ' hidden. The View menu's "Vorlagen" item must show it again inside the dock panel.
        frmVorlagen.Pane.CloseActiveContent()
        Assert.True(frmVorlagen.IsHidden)
        frmMain.mnuAnsicht.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Vorlagen").PerformClick()
        Assert.False(frmVorlagen.IsHidden)
        Assert.Contains(frmVorlagen, frmMain.ctlDockPanel.Contents.Cast(Of Object))
    End Sub

    <DllImport("libX11")>
    Private Shared Function XTranslateCoordinates(d As IntPtr, von As IntPtr, nach As IntPtr, x As Integer, y As Integer, ByRef nx As Integer, ByRef ny As Integer, ByRef kind As IntPtr) As Boolean
    End Function

    ' The control whose window the pointer reaches at a screen point, through the X server's stacking of the windows.
    Private Shared Function ControlAn(punkt As Point) As Control
        ' Reads private static fields of the WinForms X11 backend by name to get the display and
        ' root window handles.
        Dim x11 As Func(Of String, IntPtr) = Function(feld) CType(GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11") _
            .GetField(feld, BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), IntPtr)
        Dim d = x11("DisplayHandle"), wurzel = x11("RootWindow")
        Dim fenster As IntPtr, kind = wurzel, x, y As Integer
        ' Starting at the root, each call translates the point into the current window and returns
        ' the child that contains it. The loop descends until no child is left, so the last window
        ' is the deepest one under the point.
        Do While kind <> IntPtr.Zero
            fenster = kind
            XTranslateCoordinates(d, wurzel, fenster, punkt.X, punkt.Y, x, y, kind)
        Loop
        ' Control.FromHandle gives Nothing if that window belongs to no control, which would fail
        ' the Same assertion.
        Return Control.FromHandle(fenster)
    End Function

    <Fact>
    Public Sub TemplatesWindowsNewButtonTakesTheClickAfterTheDeviceIsOpenedAgain()
        ' Set before Load, so the main window opens at this position and size.
        KonfigLokal.FensterPos = New Rectangle(0, 0, 1280, 1000) ' the main window as large as the screen: "neu..." beside the preview
        geraet.Load()
        ' the first open's windows stay hidden; disposed, they read no deleted data folder in a later test
        Using vorlagen = frmVorlagen, seiten = KonstsVars.frmSeiten
            Vorlagenbaum()
            geraet.Load()
            Vorlagenbaum()
            Dim neu = AlleControls(frmVorlagen).OfType(Of Button).Single(Function(b) b.Text = "neu...")
            ' A point 5,5 inside the button must reach the button itself and not a window stacked
            ' above it.
            Assert.Same(neu, ControlAn(neu.PointToScreen(New Point(5, 5))))
        End Using
    End Sub

    ' "neu... > Seite" from the page list's menu, picked while the right-click's press is pumped (where Mono shows the menu).
    <Fact>
    Public Sub NewPageOpensBesideTheStartPage()
        geraet.Load()
        Dim baum = AlleControls(KonstsVars.frmSeiten).OfType(Of TreeView).Single
        Dim wurzel = baum.Nodes(0).Bounds.Location
        ' BeginInvoke posts the menu click to the message queue, so it runs while the right-button
        ' press below pumps messages.
        baum.BeginInvoke(Sub() baum.ContextMenu.MenuItems(0).MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Seite").PerformClick())
        ' A right press 2 pixels inside the root node's bounds, made through the protected
        ' OnMouseDown.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(baum, {New MouseEventArgs(MouseButtons.Right, 1, wurzel.X + 2, wurzel.Y + 2, 0)})
        ' The document tabs must be exactly the start page followed by the new page, in that
        ' order.
        Assert.Equal({"Start", Designer.Text}, frmMain.ctlDockPanel.Documents.OfType(Of clsfrmSeite).Select(Function(d) d.Text))
    End Sub

    <Fact>
    Public Sub ClickInThePageListShowsThePagesPreview()
        geraet.Load()
        geraet.NeueSeitevonVorlage(geraet.Vorlagenpfad & "\standard.pgx")
        Dim neu = Designer.Text
        Dim seiten = KonstsVars.frmSeiten
        ' The list is refreshed so that the new page appears before it is clicked.
        AlleControls(seiten).OfType(Of Button).Single(Function(b) b.Text = "refresh").PerformClick()
        Klicken(AlleControls(seiten).OfType(Of TreeView).Single, neu)
        Dim vorschau = Zeichnung(seiten)
        ' The page list's preview must draw the page's one object at 320x240.
        Assert.Equal(1, vorschau.ObjCount(MD.ObjHandle.Container))
        Assert.Equal(New Size(320, 240), New Size(vorschau.PicWidth, vorschau.PicHeight))
    End Sub

    <Fact>
    Public Sub RenamedPageIsSavedUnderItsNewNameAndItsReferencesFollow()
        Dim keller As New clsSeite With {.XMLHintergrund = New clsColorlight(Color.White), .Parent = geraet}
        ' A second page whose navigation button targets "Start", so the rename can be checked to
        ' reach references in other pages.
        keller.TEObjekte.Add(New clsDALRETRONavigationsbutton With {.Zielseite = "Start"})
        SaveObjecttoFile(keller, geraet.Basispfad & "\Seiten\Keller.pgx")
        geraet.Load()
        ' The page is selected in the properties window, its name changed there, then saved.
        frmEigenschaften.ctlEigenschaften.SelectedObject = Designer.mySeite
        Designer.mySeite.Bezeichnung = "Wohnen"
        ' Raises the grid's value-changed handling with "Start" as the old value, as the grid does
        ' after an edit.
        GetType(PropertyGrid).GetMethod("OnPropertyValueChanged", BindingFlags.Instance Or BindingFlags.NonPublic) _
            .Invoke(frmEigenschaften.ctlEigenschaften, {New PropertyValueChangedEventArgs(Nothing, "Start")})
        frmEigenschaften.Activate()
        ' Lets the activation be handled before the save button is clicked.
        Application.DoEvents()
        frmEigenschaften.cmdSpeichern.PerformClick()
        ' Start.pgx and its preview are gone, and both now exist under the new name. The device's
        ' start page, the tab title and Keller's button target follow the new name.
        Assert.Equal({"Keller.pgx", "Wohnen.jpg", "Wohnen.pgx"}, Directory.GetFiles(geraet.Basispfad & "\Seiten").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Equal("Wohnen", geraet.Startseite)
        Assert.Equal("Wohnen", Designer.Text)
        Dim knopf = geraet.LoadSeitefromFile("Keller", New MD.MetaDraw).TEObjekte.Cast(Of clsDALRETRONavigationsbutton).Single
        Assert.Equal("Wohnen", knopf.Zielseite)
    End Sub

    ' A copy of a page given a background picture of its own leaves the page's background as it was.
    <Fact>
    Public Sub PageCopyTakesABackgroundPictureOfItsOwn()
        ' Loaded without a MetaDraw. Changing the clone's background picture must leave the
        ' original's empty.
        Dim seite = geraet.LoadSeitefromFile("Start", Nothing)
        CType(seite.Clone, clsSeite).Hintergrundbild = "Keller.bmp"
        Assert.Equal("", seite.Hintergrundbild)
    End Sub

    <Fact>
    Public Sub SoundAddedToTheLibraryIsListedPreviewedAndChosen()
        Dim klang = Path.Combine(data.Folder, "Gong.wav")
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(TestData).Assembly.Location), "Hinweis.wav"), klang)
        geraet.Load()
        Dim gewaehlt As String = Nothing
        Dim vorschau As ctlAudio = Nothing
        Dim sichtbar As Boolean
        ' The answer for the "Vorlagen" dialog is registered before SelectObjekt opens it. The
        ' nested answer for the file dialog is registered inside, before "neu..." is clicked.
        Antworten("Vorlagen", Sub(dlg)
                                  Antworten("Objektdatei auswählen", Sub(d) DateiWaehlen(d, klang))
                                  AlleControls(dlg).OfType(Of Button).Single(Function(b) b.Text = "neu...").PerformClick()
                                  Klicken(AlleControls(dlg).OfType(Of TreeView).Single, "Gong")
                                  vorschau = AlleControls(dlg).OfType(Of ctlAudio).Single
                                  ' Visibility is read while the dialog is open, and the preview
                                  ' is kept for the comparison after the dialog closes.
                                  sichtbar = vorschau.Visible
                                  AlleControls(vorschau).OfType(Of Button).Single(Function(b) b.Text = "Play").PerformClick()
                                  AlleControls(dlg).OfType(Of Button).Single(Function(b) b.Text = "OK").PerformClick()
                              End Sub)
        Using objekte As New clsfrmObjekte
            gewaehlt = objekte.SelectObjekt(eObjektListTyp.Multimedia)
        End Using
        Dim bibliothek = Path.Combine(KonfigLokal.VorlagenBasisPfad, "Media", "Gong.wav")
        ' Separators are normalised because the expected path comes from Path.Combine while the
        ' chosen one may use backslashes.
        Assert.Equal(bibliothek.Replace("\", "/"), gewaehlt.Replace("\", "/"))
        Assert.True(sichtbar)
        Assert.Equal(gewaehlt, vorschau.Soundfile(False))
        ' Choosing the sound also puts a copy of it into the device's Dateien folder.
        Assert.True(File.Exists(geraet.Basispfad & "\Dateien\Gong.wav"))
    End Sub
End Class
