Imports System.Reflection
Imports ZalleRex
Imports TE_QUAREZO

' Projects and devices in the overview document clsfrmAllgemein: the main window comes up
' unlicensed on a temp data folder, and the tests click its buttons and lists as the user does, answering
' its dialogs from the message loop.
Public Class ProjectDeviceTests
    Implements IDisposable

    Private ReadOnly data As New TestData

    Public Sub New()
        data.Unlizenziert()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposed without closing: Closing detaches the windows (RemoveDockForms), which these tests do not cover.
        If frmMain IsNot Nothing Then frmMain.Dispose()
        frmMain = Nothing
        frmAllgemein = Nothing
        frmEigenschaften = Nothing
        frmQuickInfo = Nothing
        frmVorlagen = Nothing
        KonstsVars.frmSeiten = Nothing
        ' the main window's functions, handed to the device when it opened
        KonstsVars.ShowStatusinfo = Nothing
        KonstsVars.AddForm2Main = Nothing
        KonstsVars.ProgLayoutladen = Nothing
        KonstsVars.RemoveForm = Nothing
        KonstsVars.ActivateForm = Nothing
        aktGeraet = Nothing
        aktProjekt = Nothing
        Info = Nothing
        Lizenz = Nothing
        data.Dispose()
    End Sub

    Private Function Projekt(name As String) As String
        Assert.True(New clsProjekt().CreateNew(name, KonfigLokal.ProjektBasisPfad))
        Return Path.Combine(KonfigLokal.ProjektBasisPfad, name)
    End Function

    Private ReadOnly Property Uebersicht As clsfrmAllgemein
        Get
            Return frmAllgemein
        End Get
    End Property

    Private Function Zeilen(liste As ListView) As String()
        Return liste.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
    End Function

    Private Sub Waehlen(liste As ListView, text As String)
        liste.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = text).Selected = True
        Application.DoEvents()
    End Sub

    ' "neues Gerät anlegen" with the type chosen in the combo, the name given in the name dialog.
    Private Sub NeuesGeraet(name As String)
        TestData.AnswerDialog(Of clsfrmneuesObjekt)(Sub(dlg)
                                                       dlg.txtBezeichnung.Text = name
                                                       dlg.cmdOK.PerformClick()
                                                   End Sub)
        Uebersicht.cboGeraetetypen.Text = "QUAREZO"
        Uebersicht.cmdneuesGeraet.PerformClick()
    End Sub

    ' The next message (clsInfo.ShowInfo) is read and closed; gives its key.
    Private Function Meldung() As Func(Of String)
        Dim key As String = Nothing
        TestData.AnswerDialog(Of clsfrmInfo)(Sub(dlg)
                                                 key = dlg.lblFehlerkey.Text
                                                 dlg.Close()
                                             End Sub)
        Return Function() key
    End Function

    Private Sub Klick(ziel As Control, ereignis As String, args As EventArgs)
        ziel.GetType.GetMethod("On" & ereignis, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {args.GetType}, Nothing) _
            .Invoke(ziel, {args})
        Application.DoEvents()
    End Sub

    ' A device made from the device-type template, as "neues Gerät anlegen" makes it (before the window opens).
    Private Sub Geraet(projektpfad As String, name As String)
        Dim vorlage = CType(Divers.LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod"), ""), clsGeraet)
        Assert.True(vorlage.CreateNew(name, projektpfad))
    End Sub

    <Fact>
    Public Sub ProjectListShowsTheFoldersThatHoldAProject()
        Projekt("Haus")
        Directory.CreateDirectory(Path.Combine(KonfigLokal.ProjektBasisPfad, "Ablage"))
        TestData.Hauptfenster()
        Assert.Equal({"Haus"}, Zeilen(Uebersicht.ctlProjektliste))
    End Sub

    <Fact>
    Public Sub OpenedProjectListsItsDevices()
        Geraet(Projekt("Haus"), "Flur")
        TestData.Hauptfenster()
        Waehlen(Uebersicht.ctlProjektliste, "Haus")
        Assert.Equal("Haus", aktProjekt.Bezeichnung)
        Assert.Equal({"Flur"}, Zeilen(Uebersicht.ctlGeraeteListe))
        Assert.Equal("clsQUAREZO", Uebersicht.ctlGeraeteListe.Items(0).SubItems(1).Text)
    End Sub

    <Fact>
    Public Sub NewProjectOpensWhateverTheCataloguesLanguage()
        ' an English catalogue that names the project file
        KonfigLokal.lastSprache = "en"
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(KonfigLokal.SystemBasisPfad, "ZalleRex.lang"))
            con.Open()
            Call New Mono.Data.Sqlite.SqliteCommand("INSERT INTO TEXTE (ID, en) VALUES ('Projektdatei', 'Project')", con).ExecuteNonQuery()
        End Using
        TestData.Hauptfenster()
        Info.ShowInfoMessages = False
        TestData.AnswerDialog(Of clsfrmneuesObjekt)(Sub(dlg)
                                                       dlg.txtBezeichnung.Text = "Villa"
                                                       dlg.cmdOK.PerformClick()
                                                   End Sub)
        Uebersicht.cmdneuesProjekt.PerformClick()
        Waehlen(Uebersicht.ctlProjektliste, "Villa")
        Assert.Equal("Villa", aktProjekt?.Bezeichnung)
    End Sub

    <Fact>
    Public Sub DeletedProjectIsTheSelectedFolder()
        Dim haus = Projekt("Haus")
        ' a copy of the project folder: its project file still names the folder it was made in
        Dim kopie = Path.Combine(KonfigLokal.ProjektBasisPfad, "Kopie")
        Directory.CreateDirectory(kopie)
        File.Copy(Path.Combine(haus, "Projekt.pjt"), Path.Combine(kopie, "Projekt.pjt"))
        TestData.Hauptfenster()
        Waehlen(Uebersicht.ctlProjektliste, "Kopie")
        Uebersicht.cmdDeleteProjekt.PerformClick()
        Assert.False(Directory.Exists(kopie))
        Assert.True(Directory.Exists(haus))
        Assert.Equal({"Haus"}, Zeilen(Uebersicht.ctlProjektliste))
    End Sub

    <Fact>
    Public Sub SelectedDeviceShowsItsOptions()
        Geraet(Projekt("Haus"), "Flur")
        TestData.Hauptfenster()
        Waehlen(Uebersicht.ctlProjektliste, "Haus")
        Waehlen(Uebersicht.ctlGeraeteListe, "Flur")
        Dim flur = Assert.IsType(Of clsQUAREZO)(frmEigenschaften.ctlEigenschaften.SelectedObject)
        Assert.Equal("Flur", flur.Bezeichnung)
        Assert.Same(flur.TransmitOptions, Uebersicht.ctlTransmitOptions.SelectedObject)
        Assert.Same(flur.createOptions, Uebersicht.ctlCreateOptions.SelectedObject)
        Assert.True(Uebersicht.cmdOpenGeraet.Enabled)
    End Sub

    <Fact>
    Public Sub OpenedDeviceShowsItsPagesAndTheStartPageInTheDesigner()
        Geraet(Projekt("Haus"), "Flur")
        TestData.Hauptfenster()
        Waehlen(Uebersicht.ctlProjektliste, "Haus")
        Waehlen(Uebersicht.ctlGeraeteListe, "Flur")
        Uebersicht.cmdOpenGeraet.PerformClick()
        Assert.Equal("Flur", aktGeraet.Bezeichnung)
        Dim fenster = frmMain.ctlDockPanel.Contents.Cast(Of Object).ToList
        Dim designer = Assert.IsType(Of clsfrmSeite)(aktGeraet.aktUserform)
        Assert.Equal("Start", designer.mySeite.Bezeichnung)
        Assert.Contains(designer, fenster)
        Assert.Contains(KonstsVars.frmSeiten, fenster)
        Assert.Contains(frmQuickInfo, fenster)
        Assert.Contains(frmVorlagen, fenster)
        Assert.Contains(frmAllgemein, fenster)
        ' The overview's second Load under Mono lists each device type once.
        Dim typen = Uebersicht.cboGeraetetypen.Items.Cast(Of String).ToList()
        Assert.Equal(typen.Distinct().Count(), typen.Count)
    End Sub

    <Fact>
    Public Sub NewDeviceFromTheChosenTypeJoinsTheList()
        Dim haus = Projekt("Haus")
        TestData.Hauptfenster()
        Waehlen(Uebersicht.ctlProjektliste, "Haus")
        NeuesGeraet("Flur")
        Assert.Equal({"Flur"}, Zeilen(Uebersicht.ctlGeraeteListe))
        Assert.True(File.Exists(Path.Combine(haus, "Flur", "Seiten", "Start.pgx")))
    End Sub

    ' The name proposed by the name dialog, "Projekt_" and the date as the German culture writes it, is one folder.
    <Fact>
    Public Sub NewProjectUnderItsProposedNameIsListed()
        TestData.Hauptfenster()
        Dim vorschlag As String = Nothing
        TestData.AnswerDialog(Of clsfrmneuesObjekt)(Sub(dlg)
                                                       vorschlag = dlg.txtBezeichnung.Text
                                                       dlg.cmdOK.PerformClick()
                                                   End Sub)
        Uebersicht.cmdneuesProjekt.PerformClick()
        Assert.StartsWith("Projekt_", vorschlag)
        Assert.Equal({vorschlag}, Zeilen(Uebersicht.ctlProjektliste))
    End Sub

    ' Datei→Gerät importieren: the backup chosen in the file dialog and the name confirmed, the device is
    ' unzipped into the open project, listed, and named by its folder.
    <Fact>
    Public Sub ImportedDeviceIsListedAndNamedByItsFolder()
        Geraet(Projekt("Alt"), "Bad")
        Dim teb = Path.Combine(data.Folder, "Bad.teb")
        CType(Divers.LoadObjectfromFile(Path.Combine(KonfigLokal.ProjektBasisPfad, "Alt", "Bad", "clsQUAREZO.mod"), ""), clsGeraet).Backup(teb, True)
        Projekt("Haus")
        TestData.Hauptfenster()
        Waehlen(Uebersicht.ctlProjektliste, "Haus")
        TestData.Antworten("Import ", Sub(dlg)
                                          ' then the name, proposed in an input box, is confirmed
                                          Dim handler As EventHandler = Nothing
                                          handler = Sub(s, e)
                                                        Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso TestData.AlleControls(f).OfType(Of TextBox).Any(Function(t) t.Text = "Bad"))
                                                        If box IsNot Nothing Then
                                                            RemoveHandler Application.Idle, handler
                                                            CType(box.AcceptButton, Button).PerformClick()
                                                        End If
                                                    End Sub
                                          AddHandler Application.Idle, handler
                                          TestData.DateiWaehlen(dlg, teb)
                                      End Sub)
        Uebersicht.ImportGeraet()
        Assert.Equal({"Bad"}, Zeilen(Uebersicht.ctlGeraeteListe))
        Assert.Equal("Bad", CType(Divers.LoadObjectfromFile(CStr(Uebersicht.ctlGeraeteListe.Items(0).Tag), ""), clsGeraet).Bezeichnung)
    End Sub

    <Fact>
    Public Sub DeletedDeviceLeavesTheList()
        Dim haus = Projekt("Haus")
        Geraet(haus, "Flur")
        Geraet(haus, "Bad")
        TestData.Hauptfenster()
        Waehlen(Uebersicht.ctlProjektliste, "Haus")
        Waehlen(Uebersicht.ctlGeraeteListe, "Bad")
        Uebersicht.cmdDeleteGeraet.PerformClick()
        Assert.False(Directory.Exists(Path.Combine(haus, "Bad")))
        Assert.Equal({"Flur"}, Zeilen(Uebersicht.ctlGeraeteListe))
    End Sub

    <Fact>
    Public Sub OpenDeviceIsNotDeleted()
        Dim haus = Projekt("Haus")
        Geraet(haus, "Flur")
        TestData.Hauptfenster()
        Waehlen(Uebersicht.ctlProjektliste, "Haus")
        Waehlen(Uebersicht.ctlGeraeteListe, "Flur")
        Uebersicht.cmdOpenGeraet.PerformClick()
        ' back to the overview tab, where the open device is chosen again
        Uebersicht.Activate()
        Waehlen(Uebersicht.ctlProjektliste, "Haus")
        Waehlen(Uebersicht.ctlGeraeteListe, "Flur")
        Dim key = Meldung()
        Uebersicht.cmdDeleteGeraet.PerformClick()
        Assert.Equal("M_1105", key())
        Assert.True(Directory.Exists(Path.Combine(haus, "Flur")))
    End Sub

    <Fact>
    Public Sub ColumnClickTurnsTheOrder()
        Projekt("Neubau")
        Projekt("Altbau")
        TestData.Hauptfenster()
        Assert.Equal({"Altbau", "Neubau"}, Zeilen(Uebersicht.ctlProjektliste))
        Klick(Uebersicht.ctlProjektliste, "ColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"Neubau", "Altbau"}, Zeilen(Uebersicht.ctlProjektliste))
    End Sub

    <Fact>
    Public Sub OemLinkStartsWhatOemUrlNames()
        ' a script in place of the web address, so that no browser is asked: it leaves a file behind
        Dim marke = Path.Combine(data.Folder, "geoeffnet")
        Dim skript = Path.Combine(data.Folder, "oem.sh")
        File.WriteAllText(skript, "#!/bin/sh" & vbLf & "touch '" & marke & "'" & vbLf)
        Process.Start("chmod", "+x " & skript).WaitForExit()
        Dim alt = OEMURL
        OEMURL = skript
        Try
            TestData.Hauptfenster()
            Klick(Uebersicht.lblOEMURL, "LinkClicked", New LinkLabelLinkClickedEventArgs(Uebersicht.lblOEMURL.Links(0)))
            For i = 1 To 50
                If File.Exists(marke) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.True(File.Exists(marke))
        Finally
            OEMURL = alt
        End Try
    End Sub

    ' A device opened, then another chosen in the list: the open one stays open for its editor, unsaved
    ' changes and all, and no question about saving it comes up.
    <Fact>
    Public Sub OpenDeviceStaysOpenWhenAnotherIsChosen()
        Dim haus = Projekt("Haus")
        Geraet(haus, "Flur")
        Geraet(haus, "Bad")
        TestData.Hauptfenster()
        Waehlen(Uebersicht.ctlProjektliste, "Haus")
        Waehlen(Uebersicht.ctlGeraeteListe, "Flur")
        Uebersicht.cmdOpenGeraet.PerformClick()
        aktGeraet.Status = eStatus.ischanged ' an edit in the designer
        Uebersicht.Activate()
        Dim gefragt = False
        Using antwort As New Timer With {.Interval = 50}
            AddHandler antwort.Tick, Sub()
                                         For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
                                             gefragt = True
                                             f.Controls.OfType(Of Button).Single(Function(k) k.Text = "No").PerformClick()
                                         Next
                                     End Sub
            antwort.Start()
            Uebersicht.ctlGeraeteListe.SelectedItems(0).Selected = False
            Waehlen(Uebersicht.ctlGeraeteListe, "Bad")
        End Using
        Assert.False(gefragt)
        Assert.Equal(eStatus.ischanged, aktGeraet.Status)
    End Sub

    ' "alle" right after the list was filled, when no item has the focus, checks every device.
    <Fact>
    Public Sub SelectAllChecksTheDevicesOfAFreshList()
        Geraet(Projekt("Haus"), "Flur")
        TestData.Hauptfenster()
        Waehlen(Uebersicht.ctlProjektliste, "Haus")
        Klick(Uebersicht.cmdSelectAllGeraete, "Click", EventArgs.Empty)
        Assert.True(Uebersicht.ctlGeraeteListe.Items(0).Checked)
    End Sub

    ' A new device refills the list, which then has no device chosen: Datei->Gerät exportieren is not offered.
    <Fact>
    Public Sub NoExportAfterTheListIsRefilled()
        Projekt("Haus")
        TestData.Hauptfenster()
        Waehlen(Uebersicht.ctlProjektliste, "Haus")
        NeuesGeraet("Flur")
        Assert.False(frmMain.mnuFileExport.Enabled)
    End Sub

End Class
