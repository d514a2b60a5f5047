Imports System.Drawing
Imports System.Text
Imports ICSharpCode.SharpZipLib.Zip
Imports ZalleRex
Imports TE_QUAREZO
Imports LizenzDialog

' The device output and what is done with it, unlicensed, on a
' device the program makes from its template. The sample project is the one device the code builds
' unlicensed (any other stops at its page count); the memory card is refused unlicensed, so its test
' goes on with the calls Transmit makes behind the licence check.
Public Class OutputTests
    Implements IDisposable

    Private ReadOnly data As New TestData

    Public Sub New()
        Info = New clsInfo With {.ShowInfoMessages = False}
        Lizenz = New frmLizenzDialog("MITSE_V3", Path.Combine(data.Folder, "MITSE4.lic"))
        Assert.False(Lizenz.checkRegistration(frmLizenzDialog.DialogMode.showNever))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.OfType(Of clsfrmLog).ToArray
            f.Dispose()
        Next
        If frmMain IsNot Nothing Then frmMain.Dispose()
        frmMain = Nothing
        frmAllgemein = Nothing
        frmEigenschaften = Nothing
        aktGeraet = Nothing
        Info = Nothing
        Lizenz = Nothing
        data.Dispose()
    End Sub

    Private Function NeuesGeraet(name As String) As clsQUAREZO
        Dim geraet = CType(Divers.LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod"), ""), clsQUAREZO)
        Dim projekt = Path.Combine(data.Folder, "Haus")
        Directory.CreateDirectory(projekt)
        Assert.True(geraet.CreateNew(name, projekt))
        geraet.Init()
        Return geraet
    End Function

    ' The overview as the program starts it, its device list filled as choosing the device's project fills it, the device chosen.
    Private Function Uebersicht(geraet As clsQUAREZO) As clsfrmAllgemein
        Directory.CreateDirectory(KonfigLokal.ProjektBasisPfad)
        TestData.Hauptfenster()
        frmAllgemein.FillGeraeteListe(Path.Combine(data.Folder, "Haus"))
        frmAllgemein.ctlGeraeteListe.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = geraet.Bezeichnung).Selected = True
        Application.DoEvents()
        Return frmAllgemein
    End Function

    ' A file by its path below a folder the program names with backslashes.
    Private Shared Function Datei(ordner As String, name As String) As String
        Return Path.Combine(ordner.Replace("\", "/"), name)
    End Function

    Private Shared Function Dateien(ordner As String) As String()
        ordner = ordner.Replace("\", "/")
        Return Directory.GetFiles(ordner, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(ordner.Length + 1)).OrderBy(Function(f) f).ToArray
    End Function

    <Fact>
    Public Sub SampleProjectBuildsItsOutputFolder()
        Dim geraet = NeuesGeraet("Beispielprojekt MITSE")
        ' As "Gerät erstellen" does: the device being built is the current one.
        aktGeraet = geraet
        ' The start page holds a text in a Windows font (drawn as a bitmap) and one in the terminal's
        ' raster font (sent as a string). It keeps a terminal ID from an earlier build: a page
        ' numbered now makes the build reload the open page windows through the main window.
        Dim seite = geraet.LoadSeitefromFile("Start", New WELRONEX.MetaDraw.MetaDraw)
        For Each typ In {clsDALRETROText.eFontType.Windows, clsDALRETROText.eFontType.System}
            seite.TEObjekte.Add(New clsDALRETROText With {.Fonttyp = typ, .Beschriftung = "Flur " & typ.ToString,
                .Begrenzung = New clsObjektBegrenzung(New Size(320, 240)) With {.Bounds = New Rectangle(10, If(typ = clsDALRETROText.eFontType.System, 100, 10), 100, 30)}})
        Next
        seite.TerminalID = 1101
        seite.Status = eStatus.ischanged
        seite.Save()

        Assert.True(geraet.CreateAusgabe())
        Dim ausgabe = geraet.Projektausgabepfad
        Assert.Contains("STARTUPMACRO = 1000", File.ReadAllLines(Datei(ausgabe, "startup.ini")))
        ' Macros, strings: the bytes the terminal reads, one per character, no BOM.
        Assert.Equal(Encoding.ASCII.GetBytes(ChrW(27) & "SCM1101;"), File.ReadAllBytes(Datei(ausgabe, "Macro/M1000.mac")))
        Assert.StartsWith(ChrW(27) & "#S0;", Encoding.ASCII.GetString(File.ReadAllBytes(Datei(ausgabe, "Macro/M1101.mac"))))
        Assert.Equal(Encoding.ASCII.GetBytes("Flur System"), File.ReadAllBytes(Datei(ausgabe, "String/S1100.str")))
        ' The bitmap holds palette indices (255: transparent).
        Dim palette = seite.Palette.Count
        Assert.All(File.ReadAllBytes(Datei(ausgabe, "8bpp/B000.8BP")), Sub(b) Assert.True(b < palette OrElse b = 255))
        Assert.Equal(File.ReadAllBytes(Path.Combine(KonfigLokal.HardwarePfad, "storage.dat")), File.ReadAllBytes(Datei(ausgabe, "backup/storage.dat")))
    End Sub

    ' An IRTrans with one received code: IRtrans.ini names the macro made for it, which the device's
    ' macro list holds once.
    <Fact>
    Public Sub IRCodeGetsOneMacro()
        Dim geraet = NeuesGeraet("Flur")
        GetType(clsQUAREZO).GetField("myTerminalMakros", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(geraet,
            New clsTerminalElementList(eTerminalElementListType.MMACROS) With {.nextTerminalID = 2000})
        Dim ir As New clsDeviceIRTrans
        ir.IRBefehle.Add(New clsIRBefehl With {.IRKommando = New clsIRTransKommando With {.IRCode = "12"}})
        Directory.CreateDirectory(geraet.Projektausgabepfad.Replace("\", "/"))
        ir.SaveIRBefehle(geraet.Projektausgabepfad, geraet)
        Assert.Equal({"R:12,2000"}, File.ReadAllLines(Datei(geraet.Projektausgabepfad, "IRtrans.ini")))
        Assert.Equal("IRBefehl_1", Assert.Single(geraet.Terminalmakros.Cast(Of clsTerminalElement)).Text)
    End Sub

    <Fact>
    Public Sub UnlicensedBuildStopsBeyondThreePageEntries()
        Dim geraet = NeuesGeraet("Flur")
        ' The start page and the three fixed targets.
        Assert.Equal(4, geraet.Seitenliste.Count)
        Assert.False(geraet.CreateAusgabe())
        Assert.False(Directory.Exists(geraet.Projektausgabepfad.Replace("\", "/")))
        Assert.Contains("M_1016", File.ReadAllText(Datei(geraet.Basispfad, "Log.txt")))
    End Sub

    <Fact>
    Public Sub MemoryCardIsRefusedUnlicensed()
        Dim geraet = NeuesGeraet("Beispielprojekt MITSE")
        Assert.True(geraet.CreateAusgabe())
        geraet.TransmitOptions.Methode = clsTransmitOptions.eTransmitMethode.Speicherkarte
        Dim karte As Object = Path.Combine(data.Folder, "Karte")
        Assert.False(geraet.Transmit(karte))
        Assert.False(Directory.Exists(CStr(karte)))

        ' Behind the check: the card's old output goes, the new one is copied whole.
        Directory.CreateDirectory(CStr(karte))
        File.WriteAllText(Path.Combine(CStr(karte), "alt.txt"), "")
        Divers.DeleteToRecycleBin(CStr(karte), False)
        Assert.True(Divers.CopyDir(geraet.Projektausgabepfad, CStr(karte), New ArrayList, True, True, Nothing))
        Assert.Equal(Dateien(geraet.Projektausgabepfad), Dateien(CStr(karte)))
    End Sub

    <Fact>
    Public Sub DocumentationOfADeviceStartsItsOwnDocument()
        Dim geraet = NeuesGeraet("Flur")
        Dim knoten = geraet.toXMLDoc(Nothing, Nothing)
        Assert.Equal("TEObjekt", knoten.Name)
        Assert.Equal(geraet.ToString, knoten.InnerText)
    End Sub

    <Fact>
    Public Sub ExportedDeviceImportsIntoAProjectWithItsStyles()
        Dim geraet = NeuesGeraet("Küche")
        ' A button style the device uses, under a name that is not ASCII.
        Directory.CreateDirectory(Datei(geraet.Basispfad, "UsedStyles/Glänzend"))
        File.WriteAllText(Datei(geraet.Basispfad, "UsedStyles/Glänzend/normal.png"), "")
        Dim teb = Path.Combine(data.Folder, "Küche.teb")
        geraet.Backup(teb, True)

        ' Gerät importieren: the backup unzipped into a folder of the project named after it.
        Dim ziel = Path.Combine(data.Folder, "Villa", "Küche")
        Directory.CreateDirectory(ziel)
        Assert.True(Divers.ExtractZip(teb, ziel))
        clsDALRETROGeraet.Import(ziel)
        Assert.Equal(Dateien(geraet.Basispfad), Dateien(ziel))
        Assert.Equal(ziel, CType(Divers.LoadObjectfromFile(Directory.GetFiles(ziel, "*.mod").Single, ""), clsQUAREZO).Basispfad)
        Assert.True(File.Exists(Datei(KonfigLokal.DatenBasisPfad, "Styles/Glänzend/normal.png")))
    End Sub

    ' Firmwareupdate: the device has none to send (the base is empty); the click shows the update's log.
    <Fact>
    Public Sub FirmwareUpdateShowsItsLog()
        Uebersicht(NeuesGeraet("Flur")).cmdUpdateFirmware.PerformClick()
        Assert.Equal("Protokoll", Application.OpenForms.OfType(Of clsfrmLog).Single.Text)
    End Sub

    ' In the progress window of Gerät erstellen, "abbrechen" answered with No goes on, and the button can
    ' be pressed again.
    <Fact>
    Public Sub ProgressCancelAnsweredNoCanBePressedAgain()
        Info.ProgressInit("M_1036", True)
        Dim abbrechen = Application.OpenForms.OfType(Of clsfrmDetailinfo).Last.cmdCancel ' the window ProgressInit opened
        Dim antwort As New Timer With {.Interval = 50}
        AddHandler antwort.Tick, Sub()
                                     For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
                                         antwort.Dispose()
                                         f.Controls.OfType(Of Button).Single(Function(k) k.Text = "No").PerformClick()
                                     Next
                                 End Sub
        antwort.Start()
        Try
            abbrechen.PerformClick()
            Assert.False(Info.ProgressCanceled)
            Assert.True(abbrechen.Enabled)
        Finally
            Info.ProgressEnd("")
        End Try
    End Sub

    ' Gerät erstellen and Gerät übertragen show the device's log also when its folder's path is short (under 30
    ' characters, as D:\M\Haus\Flur).
    <Fact>
    Public Sub OutputShowsTheLogOfADeviceInAShortFolder()
        Dim geraet = NeuesGeraet("Flur")
        Assert.InRange(geraet.Basispfad.Length, 1, 29)
        Dim uebersicht = Me.Uebersicht(geraet)
        For Each knopf In {uebersicht.cmdCreaetGeraetAusgabe, uebersicht.cmdTransmitGeraet}
            Assert.Null(TestData.Fehlerbox(AddressOf knopf.PerformClick))
            Assert.Equal("Protokoll", Application.OpenForms.OfType(Of clsfrmLog).Last.Text)
        Next
    End Sub

    ' Gerät erstellen and Gerät übertragen on a device whose folder was removed outside the program show the
    ' error and leave the open device as it was, with its backups on, and the device list answering.
    <Fact>
    Public Sub FailedOutputLeavesTheOpenDeviceAndTheListAsBefore()
        Dim offen = NeuesGeraet("Bad")
        aktGeraet = offen
        Dim geraet = NeuesGeraet("Flur")
        Dim uebersicht = Me.Uebersicht(geraet)
        Directory.Delete(geraet.Basispfad.Replace("\", "/"), True)
        For Each knopf In {uebersicht.cmdCreaetGeraetAusgabe, uebersicht.cmdTransmitGeraet}
            Dim fehler = False
            TestData.AnswerDialog(Of ExceptionHandling.frmExceptionInfo)(Sub(f)
                                                                             fehler = True
                                                                             f.Close()
                                                                         End Sub)
            knopf.PerformClick()
            Assert.True(fehler)
            Assert.Same(offen, aktGeraet)
            Assert.True(offen.allowBackup)
            Assert.False(uebersicht.bFillFlag)
        Next
    End Sub

    ' Support-E-Mail: a backup of the device, its file on the clipboard to attach to the mail (no mail
    ' program starts here: Mono finds none for mailto:, and the message saying so is not shown).
    <Fact>
    Public Sub SupportMailPutsTheDevicesBackupOnTheClipboard()
        Dim geraet = NeuesGeraet("Flur")
        Uebersicht(geraet).cmdSupportEmail.PerformClick()
        Dim teb = Datei(geraet.Basispfad, "Backup/Flur_" & Now.ToString("yyyyMMdd") & ".teb")
        Assert.True(File.Exists(teb))
        Assert.Equal(teb, Clipboard.GetFileDropList()(0).Replace("\", "/").Replace("//", "/"))
    End Sub

    ' A backup of the Windows program names its entries in code page 850 (no UTF-8 flag).
    <Fact>
    Public Sub OldBackupKeepsItsCodePage850Names()
        Dim quelle = Path.Combine(data.Folder, "Alt")
        Directory.CreateDirectory(Path.Combine(quelle, "Seiten"))
        File.WriteAllText(Path.Combine(quelle, "Seiten", "Küche.pgx"), "")
        Dim teb = Path.Combine(data.Folder, "Alt.teb")
        Call New FastZip With {.StringCodec = StringCodec.FromCodePage(850).WithForcedLegacyEncoding()}.CreateZip(teb, quelle, True, "")
        Dim ziel = Path.Combine(data.Folder, "Villa", "Alt")
        Assert.True(Divers.ExtractZip(teb, ziel))
        Assert.Equal({"Seiten/Küche.pgx"}, Dateien(ziel))
    End Sub

    <Fact>
    Public Sub AutomaticBackupCopiesTheOpenDevice()
        Dim geraet = NeuesGeraet("Flur")
        aktGeraet = geraet
        Dim autobackup = Datei(geraet.Basispfad, "autobackup")
        ' While output is made, backups are suspended.
        geraet.allowBackup = False
        Divers.BackupGeraet(Nothing)
        Assert.False(Directory.Exists(autobackup))
        geraet.allowBackup = True
        Divers.BackupGeraet(Nothing)
        Assert.Equal(Dateien(geraet.Basispfad).Where(Function(f) Not f.StartsWith("autobackup/")), Dateien(autobackup))
        Assert.True(geraet.allowBackup)
    End Sub
End Class
