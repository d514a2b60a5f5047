Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports ZalleRex
Imports TE_QUAREZO

' Pages and the page designer clsfrmSeite on a QUAREZO device in a temp folder that
' a MITSE.cfg there names (free choice), with the catalogues the build ships. The device opens and makes
' pages itself; the test stands in for the main window only in showing the designer (AddForm2Main).
' The quick info shows each selection through the device's stylesheet, as with the device opened.
' Mouse and context menu act on the designer's MetaDraw as the user does. The page's objects are
' rectangles, which draw without picture files.
Public Class PageDesignerTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own randomly named folder under the temp path, and Dispose
    ''' deletes it with everything beneath it, so tests never see one another's files.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly geraet As clsQUAREZO
    ''' <summary>
    ''' Collects every form that AddForm2Main shows, so the tests can assert the designer was shown
    ''' and Dispose can dispose each of them.
    ''' </summary>
    Private ReadOnly gezeigt As New List(Of Form)

    ''' <summary>
    ''' The order matters: the config file must be written and closed before clsKonfigLokal reads
    ''' it, and KonfigLokal must exist before the quick info reads HardwarePfad from it.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.Combine(folder, "System"))
        ' Free-choice storage with the temp folder as data base path keeps everything the device
        ' writes inside the folder that Dispose removes.
        Dim props As New clsKonfigLokal.clsKonfigProps With {.Speicherort = eSpeicherort.freieWahl, .DatenBasispfad = folder, .lastSprache = "de"}
        Dim cfg = Path.Combine(folder, "MITSE.cfg")
        Using w As New StreamWriter(cfg)
            Call New Xml.Serialization.XmlSerializer(props.GetType).Serialize(w, props)
        End Using
        KonfigLokal = New clsKonfigLokal(cfg)
        For Each katalog In Directory.GetFiles(Path.Combine(Path.GetDirectoryName(Me.GetType.Assembly.Location), "System"), "*.lang")
            File.Copy(katalog, Path.Combine(folder, "System", Path.GetFileName(katalog)))
        Next
        frmEigenschaften = New clsfrmEigenschaften
        frmQuickInfo = New clsfrmQuickInfo
        frmQuickInfo.Init(KonfigLokal.HardwarePfad & "\QUAREZO_MITSE_DOC.xsl")
        geraet = New clsQUAREZO
        geraet.Devices.Add(New clsDeviceSystem With {.Devicetyp = clsDevicelist.eDevicetype.system, .Display = New Size(320, 240)})
        geraet.Dateiname = folder & "\Projekt\Test\QUAREZO.mod"
        ' These folders are created under the paths the device reports once Dateiname is set,
        ' because pages, files and templates are written there by the tests.
        Directory.CreateDirectory(geraet.Basispfad & "\Seiten")
        Directory.CreateDirectory(geraet.Basispfad & "\Dateien")
        Directory.CreateDirectory(geraet.Vorlagenpfad)
        ' The device becomes the global current device, which Dispose clears again.
        aktGeraet = geraet
        TEClipboard = New clsTEObjektliste
        ' The designer is sized to the display so that mouse coordinates given in page pixels hit
        ' the same page points; it is then shown and recorded.
        KonstsVars.AddForm2Main = Sub(f, modus)
                                      f.ClientSize = New Size(320, 240)
                                      f.Show()
                                      gezeigt.Add(f)
                                  End Sub
    End Sub

    ''' <summary>
    ''' The shown forms and the global windows are disposed and the globals reset before the folder
    ''' is deleted recursively, so the next test starts without leftovers.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In gezeigt
            f.Dispose()
        Next
        frmEigenschaften.Dispose()
        frmQuickInfo.Dispose()
        frmQuickInfo = Nothing
        aktGeraet = Nothing
        Info = Nothing
        Directory.Delete(folder, True)
    End Sub

    ' A page file holding one shape (a rectangle unless given) at 0,0,100,50.
    Private Sub SeiteSchreiben(datei As String, Optional form As clsDALRETROShape = Nothing)
        ' The parent is set to the device before the shape is added, and SaveObjecttoFile writes
        ' the page to the given path.
        Dim seite As New clsSeite With {.XMLHintergrund = New clsColorlight(Color.White)}
        seite.Parent = geraet
        ' The two-argument If takes the given shape unless it is Nothing, so callers can pass a
        ' line instead of the default rectangle.
        seite.TEObjekte.Add(If(form, Rechteck()))
        SaveObjecttoFile(seite, datei)
    End Sub

    Private Function Rechteck() As clsDALRETROShape
        ' A filled, resizeable rectangle at 0,0 of width 100 and height 50, inside a 320x240
        ' bound. The click points 50,25 and the drag corner 100,50 used below follow from these
        ' bounds.
        Return New clsDALRETROShape With {
            .ShapeTyp = clsDALRETROBaseShape.eShapeTypen.FilledRectangle, .resizeable = True,
            .Begrenzung = New clsObjektBegrenzung(New Size(320, 240)) With {.Bounds = New Rectangle(0, 0, 100, 50)}}
    End Function

    Private ReadOnly Property Designer As clsfrmSeite
        Get
            ' Whichever form the device holds as its active user form. The cast throws if that
            ' form is not a page designer.
            Return CType(geraet.aktUserform, clsfrmSeite)
        End Get
    End Property

    Private ReadOnly Property Zeichnung As WELRONEX.MetaDraw.MetaDraw
        Get
            ' Only the designer's direct children are searched; Single throws unless exactly one
            ' MetaDraw is there.
            Return Designer.Controls.OfType(Of WELRONEX.MetaDraw.MetaDraw).Single
        End Get
    End Property

    ' The mouse at a point of the page (the window is as large as the display).
    Private Sub Maus(ereignis As String, x As Integer, y As Integer)
        ' Calls the protected Control.On<event> method by reflection, for example "MouseDown"
        ' becomes OnMouseDown, with the left button, one click and no wheel delta.
        GetType(Control).GetMethod("On" & ereignis, BindingFlags.Instance Or BindingFlags.NonPublic) _
            .Invoke(Zeichnung, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' One move between press and release. Dragging from 50,25 to 80,45 shifts the object by 30,20,
    ''' as the tests below expect.
    ''' </summary>
    Private Sub Ziehen(von As Point, nach As Point)
        Maus("MouseDown", von.X, von.Y)
        Maus("MouseMove", nach.X, nach.Y)
        Maus("MouseUp", nach.X, nach.Y)
    End Sub

    Private Sub Befehl(text As String)
        ' The menu item must match the text exactly; Single throws if it is missing or appears
        ' twice.
        Zeichnung.ContextMenu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = text).PerformClick()
    End Sub

    Private Function Objekte(seite As clsDALRETROBaseSeite) As clsGrafikObjekt()
        Return seite.TEObjekte.Cast(Of clsGrafikObjekt).ToArray
    End Function

    Private Function Gelesen(name As String) As clsSeite
        ' Reads the page from its file into a fresh MetaDraw, so the result reflects what was
        ' saved, not what the open designer holds.
        Return geraet.LoadSeitefromFile(name, New WELRONEX.MetaDraw.MetaDraw)
    End Function

    <Fact>
    Public Sub OpenedPageShowsItsObjectAndAClickSelectsIt()
        SeiteSchreiben(geraet.Basispfad & "\Seiten\Wohnen.pgx")
        geraet.Seiteladen("Wohnen")
        Assert.Contains(Designer, gezeigt)
        Assert.Equal("Wohnen", Designer.Text)
        Dim rechteck = Objekte(Designer.mySeite).Single
        Maus("MouseDown", 50, 25)
        Maus("MouseUp", 50, 25)
        Assert.Same(rechteck, frmEigenschaften.ctlEigenschaften.SelectedObject)
        Maus("MouseDown", 300, 200)
        Maus("MouseUp", 300, 200)
        Assert.Same(Designer.mySeite, frmEigenschaften.ctlEigenschaften.SelectedObject)
    End Sub

    <Fact>
    Public Sub NewPageFromTemplateIsSavedWithPreviewAndReadsBack()
        SeiteSchreiben(geraet.Vorlagenpfad & "\standard.pgx")
        ' A page made from a template gets a name other than the template's, and the page file and
        ' its .jpg preview are written under that name.
        geraet.NeueSeitevonVorlage(geraet.Vorlagenpfad & "\standard.pgx")
        Dim name = Designer.mySeite.Bezeichnung
        Assert.NotEqual("standard", name)
        Assert.Equal(name, Designer.Text)
        Assert.True(File.Exists(geraet.Basispfad & "\Seiten\" & name & ".jpg"))
        Dim rechteck = Objekte(Gelesen(name)).Single
        Assert.Equal(New Rectangle(0, 0, 100, 50), rechteck.Begrenzung.Bounds)
    End Sub

    <Fact>
    Public Sub DeletedPageLosesFileAndPreview()
        Dim datei = geraet.Basispfad & "\Seiten\Wohnen.pgx"
        SeiteSchreiben(datei)
        ' An empty file is enough for the preview, since the test only checks that it is gone
        ' afterwards.
        File.WriteAllText(geraet.Basispfad & "\Seiten\Wohnen.jpg", "")
        Info = New clsInfo
        Using seiten As New clsfrmSeiten
            ' the confirmation answered Yes
            TestData.JaZuAllem(Sub() seiten.GetType.GetMethod("CtlSeitenliste_MenuDeleteClick", BindingFlags.Instance Or BindingFlags.NonPublic) _
                .Invoke(seiten, {Nothing, New ctlObjectTree.eObjektTreeEventArgs(False, datei, "Wohnen")}))
        End Using
        Assert.False(File.Exists(datei))
        Assert.False(File.Exists(geraet.Basispfad & "\Seiten\Wohnen.jpg"))
    End Sub

    <Fact>
    Public Sub AddedObjectIsMovedAndThePageKeepsItsBounds()
        SeiteSchreiben(geraet.Basispfad & "\Seiten\Wohnen.pgx")
        SaveObjecttoFile(Rechteck(), geraet.Vorlagenpfad & "\Rechteck.stb")
        geraet.Seiteladen("Wohnen")
        ' The added object becomes the page's second object and is selected at once.
        geraet.AddObject(geraet.Vorlagenpfad & "\Rechteck.stb")
        Dim neu = Objekte(Designer.mySeite)(1)
        Assert.Same(neu, frmEigenschaften.ctlEigenschaften.SelectedObject)
        ' Both rectangles cover 50,25. Only the new, selected one moves by 30,20, giving
        ' 30,20,100,50, while the first keeps 0,0,100,50 in the saved file.
        Ziehen(New Point(50, 25), New Point(80, 45))
        Assert.Equal(New Rectangle(30, 20, 100, 50), neu.Begrenzung.Bounds)
        Designer.Save()
        Assert.Equal({New Rectangle(0, 0, 100, 50), New Rectangle(30, 20, 100, 50)},
                     Objekte(Gelesen("Wohnen")).Select(Function(o) o.Begrenzung.Bounds))
    End Sub

    <Fact>
    Public Sub ObjectIsResizedAtItsCorner()
        SeiteSchreiben(geraet.Basispfad & "\Seiten\Wohnen.pgx")
        geraet.Seiteladen("Wohnen")
        Dim rechteck = Objekte(Designer.mySeite).Single
        Maus("MouseDown", 50, 25)
        Maus("MouseUp", 50, 25)
        ' After selecting the rectangle, dragging its bottom-right corner 100,50 to 120,70 grows
        ' it by 20 in each direction. The origin stays put: 0,0,120,70.
        Ziehen(New Point(100, 50), New Point(120, 70))
        Assert.Equal(New Rectangle(0, 0, 120, 70), rechteck.Begrenzung.Bounds)
    End Sub

    <Fact>
    Public Sub MovedLineIsDrawnAtItsSavedPlaceAndOutputAtItsNewPoints()
        Dim linie = Rechteck()
        linie.ShapeTyp = clsDALRETROBaseShape.eShapeTypen.Line
        SeiteSchreiben(geraet.Basispfad & "\Seiten\Wohnen.pgx", linie)
        geraet.Seiteladen("Wohnen")
        ' The line's bounds become 30,20,100,50. Saving and reopening the page then checks that
        ' the drawing is rebuilt from the saved bounds.
        Ziehen(New Point(50, 25), New Point(80, 45))
        Designer.Save()
        geraet.Seiteladen("Wohnen")
        linie = CType(Objekte(Designer.mySeite).Single, clsDALRETROShape)
        ' The MetaDraw reports bounds for its current object, so the line's handle is made current
        ' first.
        Zeichnung.Current = CType(linie.MDrawID, WELRONEX.MetaDraw.ObjHandle)
        Assert.Equal(New Rectangle(30, 20, 100, 50), Zeichnung.ObjGetBounds())
        ' as the output makes it (the terminal counts Y from the display's bottom, 240)
        geraet.GALDEVIKColorAttribute = New clsQUAREZO.clsGALDEVIKColorAttribute
        ' With bounds 30,20,100,50 on a 240-high display, the start is X 30 and Y 240−20 = 220,
        ' and the end is X 30+100 = 130 and Y 240−(20+50) = 170. Chr(27) is the escape character
        ' before each command.
        Assert.EndsWith(Chr(27) & "GP30,220;" & Chr(27) & "GL130,170;", linie.toGALDEVIKMacro(0, geraet))
    End Sub

    <Fact>
    Public Sub CopiedObjectIsPastedAsANewOneAndDeleted()
        SeiteSchreiben(geraet.Basispfad & "\Seiten\Wohnen.pgx")
        geraet.Seiteladen("Wohnen")
        Dim original = Objekte(Designer.mySeite).Single
        Maus("MouseDown", 50, 25)
        Maus("MouseUp", 50, 25)
        ' Copy and paste act on the current selection, so the rectangle is clicked first. The
        ' paste yields a second, distinct object with equal bounds, and it becomes the selection.
        Befehl("Kopieren")
        Befehl("Einfügen")
        Dim kopie = Objekte(Designer.mySeite)(1)
        Assert.NotSame(original, kopie)
        Assert.Equal(original.Begrenzung.Bounds, kopie.Begrenzung.Bounds)
        Assert.Same(kopie, frmEigenschaften.ctlEigenschaften.SelectedObject)
        ' Delete removes the selected copy only. The saved page then holds the single original.
        Befehl("Löschen")
        Assert.Same(original, Objekte(Designer.mySeite).Single)
        Designer.Save()
        Assert.Single(Objekte(Gelesen("Wohnen")))
    End Sub

End Class
