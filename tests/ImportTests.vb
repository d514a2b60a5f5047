Imports System.Drawing
Imports Mono.Data.Sqlite
Imports ZalleRex
Imports TE_QUAREZO
Imports WELRONEX.MetaDraw

' Datei→Importieren…: what clsfrmMain.MnuImportTE2Projekt_Click does once its folder dialog has
' named the old project's folder (Demo\Demo.mdb): the template "TTC 320x240.mod" through the program's
' loader, CreateNew, ImportTE2Projekt. The old project is made here: its database with Mono.Data.Sqlite,
' its page drawings with the drawing control, which tags an object of the database "ID/Type".
Public Class ImportTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh instance of this class, so each one gets its own TestData, whose
    ''' folder holds both the old project and the imported one.
    ''' </summary>
    Private ReadOnly data As New TestData
    ''' <summary>
    ''' Old project folder: AltesProjekt writes the database and drawings here, Importieren reads
    ''' Demo.mdb from here, and HorizontalBarGraphStaysHorizontal adds to the same database
    ''' afterwards.
    ''' </summary>
    Private ReadOnly alt As String = Path.Combine(data.Folder, "Alt", "Demo")

    Public Sub New()
        data.Unlizenziert()
        TestData.Hauptfenster()
    End Sub

    ''' <summary>
    ''' Runs after each test. Log windows are closed first because DatabaseOlderThan312IsRefused
    ''' asserts exactly one, so a window left over from an earlier test would break that count;
    ''' ToArray takes a copy because disposing changes OpenForms during the loop.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.OfType(Of clsfrmLog).ToArray
            f.Dispose()
        Next
        ' An opened device's windows are detached as the window closes and outlive it (its page list would
        ' still read the device's folder).
        Dim fenster = frmMain.ctlDockPanel.Contents.Select(Function(c) c.DockHandler.Form).ToList
        frmMain.Close()
        frmMain.Dispose()
        fenster.ForEach(Sub(f) f.Dispose())
        ' The shared globals are cleared so the next test's main window starts from nothing; data
        ' is disposed last, after every window that could still read its folder.
        frmMain = Nothing
        frmAllgemein = Nothing
        frmEigenschaften = Nothing
        Lizenz = Nothing
        Info = Nothing
        data.Dispose()
    End Sub

    Private Shared Sub Sql(con As SqliteConnection, text As String, ParamArray werte() As Object)
        Using cmd As New SqliteCommand(text, con)
            For Each w In werte
                cmd.Parameters.Add(New SqliteParameter With {.Value = w})
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' Page "Start": a filled rectangle, a navigation button to "Licht" with a text on it, a text
    ' of its own; page "Licht": a line. A user macro (from 5000 on) and a macro of the system.
    Private Sub AltesProjekt(version As String)
        ' Creating a folder that already exists is harmless.
        Directory.CreateDirectory(alt)
        Using con As New SqliteConnection("Data Source=" & Path.Combine(alt, "Demo.mdb"))
            con.Open()
            Sql(con, "CREATE TABLE Version (DBVersion TEXT)")
            ' The import reads this version: "3.1.2" is accepted, while "3.1.1" is refused by
            ' DatabaseOlderThan312IsRefused.
            Sql(con, "INSERT INTO Version VALUES (?)", version)
            Sql(con, "CREATE TABLE Projekte (Beschreibung TEXT)")
            Sql(con, "INSERT INTO Projekte VALUES (?)", "Haus")
            Sql(con, "CREATE TABLE Seiten (ID INTEGER, Bezeichnung TEXT, filename TEXT, Quittungston INTEGER, invertieren INTEGER, ZeitTastelang INTEGER, PreSeitenmakro TEXT, PostSeitenmakro TEXT, ZeitBacklightoff INTEGER, geheaufStartseite INTEGER, Backcolorindex INTEGER, Hintergrundbild_ID INTEGER)")
            For Each s In {"Start", "Licht"}
                ' Start gets ID 1 and Licht gets ID 2; the filename column names the drawings
                ' saved below.
                Sql(con, "INSERT INTO Seiten VALUES (?, ?, ?, 1, 0, 2, NULL, NULL, 60, 0, 1, NULL)", If(s = "Start", 1, 2), s, s & ".pge")
            Next
            Sql(con, "CREATE TABLE Makros (NrImDisplay INTEGER, Bezeichnung TEXT, Makrotext TEXT)")
            ' Only the macro numbered 5000 should appear in UserMakros; the one numbered 12 is
            ' left out, as the first test asserts.
            Sql(con, "INSERT INTO Makros VALUES (?, ?, ?)", 5000, "Alles aus", "M1")
            Sql(con, "INSERT INTO Makros VALUES (?, ?, ?)", 12, "intern", "M2")
            Sql(con, "CREATE TABLE Objekte (ID INTEGER, Seiten_ID INTEGER, Objekttyp TEXT, Bezeichnung TEXT, Forecolorindex INTEGER, Backcolorindex INTEGER, Specialcolorindex1 INTEGER)")
            Sql(con, "INSERT INTO Objekte VALUES (1, 1, 'Navigationsbutton', 'Taste Licht', 0, 1, 2)")
            Sql(con, "INSERT INTO Objekte VALUES (2, 1, 'Textfeld', 'Beschriftung', 0, 1, 2)")
            Sql(con, "INSERT INTO Objekte VALUES (3, 1, 'Textfeld', 'Titel', 0, 1, 2)")
            Sql(con, "CREATE TABLE NavButtons (Objekt_ID INTEGER, hatrahmen INTEGER, Zielseiten_ID INTEGER)")
            ' Zielseiten_ID 2 is page "Licht", which is why the imported button's Zielseite is
            ' "Licht".
            Sql(con, "INSERT INTO NavButtons VALUES (1, 1, 2)")
            Sql(con, "CREATE TABLE Texte (Objekt_ID INTEGER, Text TEXT, FontNr INTEGER, XZoom INTEGER, YZoom INTEGER, Underline INTEGER, invers INTEGER)")
            ' Object 2's text "Licht" becomes the button's caption, because its rectangle
            ' (210,25,40,12) lies inside the button's (200,20,80,30); it then no longer counts as
            ' a text of its own.
            Sql(con, "INSERT INTO Texte VALUES (2, 'Licht', 1, 1, 1, 0, 0)")
            Sql(con, "INSERT INTO Texte VALUES (3, 'Willkommen', 1, 1, 1, 0, 0)")
        End Using
        Using md As New MetaDraw
            md.AddObject(clsDALRETROBaseShape.eShapeTypen.FilledRectangle, New Rectangle(10, 10, 100, 50))
            md.AddObject(clsDALRETROBaseShape.eShapeTypen.Rectangle, New Rectangle(200, 20, 80, 30))
            ' Each tag is set right after its AddObject and goes to the object just added, so the
            ' filled rectangle stays untagged and imports as a plain shape.
            md.ObjTag = "1/Navigationsbutton"
            md.AddObject(clsDALRETROBaseShape.eShapeTypen.Rectangle, New Rectangle(210, 25, 40, 12))
            md.ObjTag = "2/Textfeld"
            md.AddObject(clsDALRETROBaseShape.eShapeTypen.Rectangle, New Rectangle(10, 100, 120, 16))
            md.ObjTag = "3/Textfeld"
            md.SavePicture(Path.Combine(alt, "Start.pge"), PictureSource.Picture, PictureType.MetaDraw)
            ' Clearing the control leaves the Licht drawing with only the line.
            md.Clear()
            md.AddObject(clsDALRETROBaseShape.eShapeTypen.Line, New Rectangle(0, 120, 320, 1))
            md.SavePicture(Path.Combine(alt, "Licht.pge"), PictureSource.Picture, PictureType.MetaDraw)
        End Using
    End Sub

    ' The steps of the menu handler after its dialog.
    Private Function Importieren() As clsQUAREZO
        ' The new device is created in its own folder, apart from the old project under Alt.
        Dim ziel = Path.Combine(data.Folder, "Projekt")
        Directory.CreateDirectory(ziel)
        ' The assertion fails the test unless the loader returns a clsQUAREZO.
        Dim geraet = Assert.IsType(Of clsQUAREZO)(Divers.LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "TTC 320x240.mod"), "TE_QUAREZO"))
        Assert.True(geraet.CreateNew("Demo", ziel))
        geraet.ImportTE2Projekt(Path.Combine(alt, "Demo.mdb"))
        Return geraet
    End Function

    <Fact>
    Public Sub OldProjectBecomesADeviceWithItsPagesAndObjects()
        AltesProjekt("3.1.2")
        Dim geraet = Importieren()
        Dim start = geraet.LoadSeitefromFile("Start", New MetaDraw).TEObjekte.Cast(Of Object).ToArray
        ' The three objects are the rectangle, the button with its caption merged in, and the
        ' "Willkommen" text.
        Assert.Equal(3, start.Length)
        Dim rechteck = start.OfType(Of clsDALRETROShape).Single
        Assert.Equal(clsDALRETROShape.eShapeTypen.FilledRectangle, rechteck.ShapeTyp)
        Assert.Equal(New Rectangle(10, 10, 100, 50), rechteck.Begrenzung.Bounds)
        Dim taste = start.OfType(Of clsDALRETRONavigationsbutton).Single
        Assert.Equal("Licht", taste.Zielseite)
        Assert.Equal("Licht", taste.Beschriftung)
        Assert.Equal("Willkommen", start.OfType(Of clsDALRETROText).Single.Beschriftung)
        Assert.IsType(Of clsDALRETROShape)(Assert.Single(geraet.LoadSeitefromFile("Licht", New MetaDraw).TEObjekte.Cast(Of Object)))
        Assert.Equal("Alles aus", Assert.Single(geraet.UserMakros.Cast(Of clsTerminalElement)).Text)
        ' The old database's version is written into the device description.
        Assert.Contains("Import von V3.1.2", geraet.Beschreibung)
        ' opened as the overview opens it: its start page, with the texts, drawn in the page designer
        aktGeraet = geraet
        frmMain.InitDelegaten(geraet)
        geraet.Load()
        Dim designer = CType(geraet.aktUserform, clsfrmSeite)
        Assert.Equal("Start", designer.Text)
        ' The page designer's drawing control holds the same three objects as containers.
        Assert.Equal(3, TestData.AlleControls(designer).OfType(Of MetaDraw).Single.ObjCount(ObjHandle.Container))
    End Sub

    ' A bar graph display on page "Licht" that lies horizontal in the old project (Bargraphlage 1).
    <Fact>
    Public Sub HorizontalBarGraphStaysHorizontal()
        ' This starts from the standard project and then changes it: Licht.pge is overwritten
        ' below, so page Licht holds only the bar rectangle instead of the line.
        AltesProjekt("3.1.2")
        Using con As New SqliteConnection("Data Source=" & Path.Combine(alt, "Demo.mdb"))
            con.Open()
            Sql(con, "INSERT INTO Objekte VALUES (4, 2, 'Statusanzeige', 'Balken', 0, 1, 2)")
            Sql(con, "CREATE TABLE Statusanzeigen (Objekt_ID INTEGER, Format INTEGER, Quelle INTEGER, BargraphMin INTEGER, BargraphMax INTEGER, Bargraphlage INTEGER, BargraphRahmen INTEGER, UpdatebeiSeitenaufbau INTEGER, Pollrate INTEGER)")
            ' Here the columns are Format 2, Quelle 7, range 0 to 100, and Bargraphlage 1, which
            ' must come out as horizontal.
            Sql(con, "INSERT INTO Statusanzeigen VALUES (4, 2, 7, 0, 100, 1, 1, 1, 5)")
        End Using
        Using md As New MetaDraw
            md.AddObject(clsDALRETROBaseShape.eShapeTypen.Rectangle, New Rectangle(20, 20, 200, 20))
            md.ObjTag = "4/Statusanzeige"
            md.SavePicture(Path.Combine(alt, "Licht.pge"), PictureSource.Picture, PictureType.MetaDraw)
        End Using
        ' The import runs only after the database and drawing have been changed.
        Dim anzeige = Importieren().LoadSeitefromFile("Licht", New MetaDraw).TEObjekte.OfType(Of clsDALRETROStatusanzeige).Single
        Assert.Equal(clsLCNBaseStatusbereich.estaLageBargraph.horizontal, anzeige.Bereiche(0).LageBargraph)
    End Sub

    <Fact>
    Public Sub DatabaseOlderThan312IsRefused()
        ' "3.1.1" is below the minimum of 3.1.2, so the import is refused.
        AltesProjekt("3.1.1")
        Dim geraet = Importieren()
        ' The message goes into the import log, which the code then shows.
        Assert.Contains("DB muß mindestens Version 3.1.2 haben. Bitte erst aktualisieren", File.ReadAllText(Path.Combine(geraet.Basispfad, "ImportLog.txt")))
        ' Exactly one log window is open, showing the import log.
        Assert.Single(Application.OpenForms.OfType(Of clsfrmLog))
        ' No converted pages (*.pgx) are written, so the refusal happens before any page is
        ' converted.
        Assert.Empty(Directory.GetFiles(Path.Combine(geraet.Basispfad, "Seiten"), "*.pgx"))
    End Sub
End Class
