Imports Mono.Data.Sqlite
Imports ZalleRex

' The text catalogues (*.lang, SQLite) through clsLocalizer: each test copies the catalogue the build
' ships into DatenBasisPfad\System of a temp folder, which a MITSE.cfg there names (free choice).
Public Class CatalogueTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random folder under the temp path, so catalogues never
    ''' collide between tests; Dispose removes it.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ''' <summary>
    ''' The System subfolder must exist before the catalogue is copied into it.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.Combine(folder, "System"))
        Dim props As New clsKonfigLokal.clsKonfigProps With {.Speicherort = eSpeicherort.freieWahl, .DatenBasispfad = folder}
        Dim cfg = Path.Combine(folder, "MITSE.cfg")
        ' The writer is closed at End Using, before clsKonfigLokal reads MITSE.cfg, so the file is
        ' complete when it is read.
        Using w As New StreamWriter(cfg)
            Call New Xml.Serialization.XmlSerializer(props.GetType).Serialize(w, props)
        End Using
        KonfigLokal = New clsKonfigLokal(cfg)
        ' The catalogue shipped beside the test assembly is copied as Test.lang, which is why each
        ' localizer below is created with the name "Test".
        IO.File.Copy(Path.Combine(Path.GetDirectoryName(Me.GetType.Assembly.Location), "System", "ZalleRex.lang"), Catalogue)
        ' No id is passed, so @id takes Sql's default, frmMain.mnuDatei, the id the other tests
        ' look up.
        Sql("INSERT INTO TEXTE (ID, orig, Status, de, en) VALUES (@id, 'Datei', 0, 'Datei', 'File')")
    End Sub

    Private ReadOnly Property Catalogue As String
        Get
            Return Path.Combine(folder, "System", "Test.lang")
        End Get
    End Property

    Private Function Sql(text As String, Optional id As String = "frmMain.mnuDatei") As Object
        Using con As New SqliteConnection("Data Source=" & Catalogue), cmd As New SqliteCommand(text, con)
            cmd.Parameters.AddWithValue("@id", id)
            con.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub TextIsReadInTheChosenLanguage()
        Assert.Equal("File", New clsLocalizer("Test", "en").localize("frmMain.mnuDatei", "x"))
    End Sub

    <Fact>
    Public Sub MissingIdIsRecordedForTheAdminOnly()
        Assert.Equal("Neu", New clsLocalizer("Test", "de").localize("frmMain.cmdNeu", "Form.Neu"))
        Assert.Null(Sql("SELECT Status FROM TEXTE WHERE ID = @id", "frmMain.cmdNeu"))
        ' aktUserlevel is global state shared by all tests, so Finally sets it back to user even
        ' if localize throws.
        aktUserlevel = eUserLevel.admin
        Try
            Call New clsLocalizer("Test", "de").localize("frmMain.cmdNeu", "Form.Neu")
        Finally
            aktUserlevel = eUserLevel.user
        End Try
        ' The missing id leaves no row at user level; at admin level it is written with Status 3
        ' and its text in orig.
        Assert.Equal(3L, Sql("SELECT Status FROM TEXTE WHERE ID = @id", "frmMain.cmdNeu"))
        Assert.Equal("Neu", Sql("SELECT orig FROM TEXTE WHERE ID = @id", "frmMain.cmdNeu"))
    End Sub

    ' The language menu (Extras→Sprache) is built from these.
    <Fact>
    Public Sub LanguageColumnsAreListed()
        Assert.Equal({"de", "en", "pl", "es"}, New clsLocalizer("Test", "de").GetSprachen().ToArray())
    End Sub

    ' What clsfrmAdmin's export and import buttons call on each localizer.
    <Fact>
    Public Sub CsvExportAndImportRoundTrip()
        Call New clsLocalizer("Test", "en").Export(clsLocalizer.eLocalizerExportmode.alle)
        Dim csv = Path.Combine(folder, "Sprachfiles", "Test_en.csv")
        Assert.Equal({"ID;orig;en;", """frmMain.mnuDatei"";Datei;File;"}, IO.File.ReadAllLines(csv))
        ' Exporting marks the exported row with Status 1.
        Assert.Equal(1L, Sql("SELECT Status FROM TEXTE WHERE ID = @id"))

        ' The import changes the existing text and adds the new id, which gets Status 2.
        IO.File.WriteAllLines(csv, {"ID;orig;en;", """frmMain.mnuDatei"";Datei;Data;", """frmMain.cmdNeu"";Neu;New;"})
        Call New clsLocalizer("Test", "en").Import()
        Dim loc As New clsLocalizer("Test", "en")
        Assert.Equal("Data", loc.localize("frmMain.mnuDatei"))
        Assert.Equal("New", loc.localize("frmMain.cmdNeu"))
        Assert.Equal(2L, Sql("SELECT Status FROM TEXTE WHERE ID = @id", "frmMain.cmdNeu"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' KonfigLokal is cleared before the folder is deleted, so later tests cannot read paths in
        ' a folder that no longer exists.
        KonfigLokal = Nothing
        Directory.Delete(folder, True)
    End Sub

End Class
