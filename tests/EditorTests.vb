Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms.Design
Imports ZalleRex
Imports TE_QUAREZO

' The properties window and the editors its grid opens, device timers and macros,
' on a device the program made from its template and on that device's start page. An editor is opened
' as a click on its grid button opens it: Mono's grid entry hands it the entry as context and a service
' container as provider, and sets the returned value, which raises the window's PropertyValueChanged.
' An editor's own dialog is answered from the message loop (TestData.AnswerDialog), a drop-down
' control at once.
Public Class EditorTests
    Implements IDisposable

    Private Const BF = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
    Private ReadOnly data As New TestData
    Private ReadOnly geraet As clsQUAREZO
    Private ReadOnly seite As clsSeite

    Public Sub New()
        geraet = CType(Divers.LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod"), ""), clsQUAREZO)
        Directory.CreateDirectory(Path.Combine(data.Folder, "Haus"))
        geraet.CreateNew("Flur", Path.Combine(data.Folder, "Haus"))
        geraet.Init()
        aktGeraet = geraet
        TEClipboard = New clsTEObjektliste ' as the device's Load sets it
        frmEigenschaften = New clsfrmEigenschaften
        frmEigenschaften.Show()
        seite = geraet.LoadSeitefromFile("Start", New WELRONEX.MetaDraw.MetaDraw)
        seite.UpdateLook(True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frmEigenschaften.Dispose()
        aktGeraet = Nothing
        Info = Nothing
        aktUserlevel = eUserLevel.user
        data.Dispose()
    End Sub

    ' The grid's editor service: a drop-down control is shown in a window of its own, as the grid's
    ' drop-down shows it, and answered at once.
    Private Class Dienst
        Inherits Control
        Implements IWindowsFormsEditorService
        Private ReadOnly antwort As Action(Of Control)
        Public Sub New(antwort As Action(Of Control))
            Me.antwort = antwort
        End Sub
        Public Sub CloseDropDown() Implements IWindowsFormsEditorService.CloseDropDown
        End Sub
        Public Sub DropDownControl(control As Control) Implements IWindowsFormsEditorService.DropDownControl
            Using dropdown As New Form With {.FormBorderStyle = FormBorderStyle.None}
                dropdown.Controls.Add(control)
                dropdown.Show()
                antwort(control)
                dropdown.Controls.Remove(control)
            End Using
        End Sub
        Public Function ShowDialog(dialog As Form) As DialogResult Implements IWindowsFormsEditorService.ShowDialog
            Return dialog.ShowDialog()
        End Function
    End Class

    Private Shared Function Unter(eintrag As GridItem) As IEnumerable(Of GridItem)
        Return eintrag.GridItems.Cast(Of GridItem).SelectMany(Function(g) If(g.GridItemType = GridItemType.Category, Unter(g), {g}))
    End Function

    ' The grid entry of a property of the object shown in a grid ("TextFormat.Fontname" for one inside another).
    Private Shared Function Eintrag(grid As PropertyGrid, objekt As Object, pfad As String) As GridItem
        If objekt IsNot Nothing Then grid.SelectedObject = objekt
        Dim g = CType(GetType(PropertyGrid).GetField("root_grid_item", BF).GetValue(grid), GridItem)
        For Each name In pfad.Split("."c)
            g = Unter(g).First(Function(k) k.PropertyDescriptor IsNot Nothing AndAlso k.PropertyDescriptor.Name = name)
        Next
        Return g
    End Function

    ' Opens the property's editor from a grid (the properties window's if none is named). The grid
    ' sets the returned value; Mono's grid raises PropertyValueChanged only when the property then
    ' reads back Equal to it (a colour kept as ARGB, a list the setter copies, do not).
    Private Shared Sub Bearbeiten(objekt As Object, pfad As String, Optional dropdown As Action(Of Control) = Nothing, Optional grid As PropertyGrid = Nothing)
        Dim g = Eintrag(If(grid, frmEigenschaften.ctlEigenschaften), objekt, pfad)
        g.GetType.GetMethod("EditValue", BF).Invoke(g, {New Dienst(dropdown)})
    End Sub

    ' Sets a value in a grid as its own list or text box does.
    Private Shared Sub Setzen(grid As PropertyGrid, pfad As String, wert As Object)
        Dim g = Eintrag(grid, Nothing, pfad)
        Assert.True(CBool(g.GetType.GetMethod("SetValue", BF).Invoke(g, {wert, Nothing})))
    End Sub

    Private Shared Function Teil(Of T As Control)(form As Control, name As String) As T
        Return CType(form.Controls.Find(name, True).First, T)
    End Function

    Private Shared Sub Speichern()
        Teil(Of Button)(frmEigenschaften, "cmdSpeichern").PerformClick()
    End Sub

    ' The saved device read back and set up, as opening it does.
    Private Function GeraetGelesen() As clsQUAREZO
        Dim gelesen = CType(Divers.LoadObjectfromFile(geraet.Dateiname, ""), clsQUAREZO)
        gelesen.Init()
        Return gelesen
    End Function

    Private Function SeiteGelesen() As clsSeite
        Return geraet.LoadSeitefromFile("Start", Nothing)
    End Function

    <Fact>
    Public Sub GridChangeMarksThePageChangedAndSpeichernSavesIt()
        Bearbeiten(seite, "Tastenquittung", Sub(c) CType(c, ListBox).SelectedItem = CType(c, ListBox).Items.Cast(Of Object).First(Function(i) i.ToString = "optisch"))
        Assert.Equal(eStatus.ischanged, seite.Status)
        Assert.True(Teil(Of Button)(frmEigenschaften, "cmdSpeichern").Enabled)
        Speichern()
        Assert.Equal(clsDALRETROBaseSeite.eTastenquittung.optisch, SeiteGelesen().Tastenquittung)
    End Sub

    ' The device's Startseite offers its pages (not the page list's fixed targets); the one chosen is saved.
    <Fact>
    Public Sub StartseiteIsChosenFromTheDevicesPages()
        Dim seiten = Path.Combine(geraet.Basispfad.Replace("\", "/"), "Seiten")
        File.Copy(Path.Combine(seiten, "Start.pgx"), Path.Combine(seiten, "Licht.pgx"))
        geraet.Fillseitenliste()
        Dim kontext = CType(Eintrag(frmEigenschaften.ctlEigenschaften, geraet, "Startseite"), ComponentModel.ITypeDescriptorContext)
        Assert.True(kontext.PropertyDescriptor.Converter.GetStandardValuesExclusive(kontext))
        Assert.Equal({"Licht", "Start"}, kontext.PropertyDescriptor.Converter.GetStandardValues(kontext).Cast(Of String).OrderBy(Function(s) s))
        Setzen(frmEigenschaften.ctlEigenschaften, "Startseite", "Licht")
        Speichern()
        Assert.Equal("Licht", GeraetGelesen().Startseite)
    End Sub

    ' The button style of a device whose styles are not listed yet offers "no source" to choose.
    <Fact>
    Public Sub ButtonStyleWithoutAStyleListOffersNoSource()
        Dim ungeoeffnet = CType(Divers.LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod"), ""), clsQUAREZO)
        Dim kontext = CType(Eintrag(frmEigenschaften.ctlEigenschaften, ungeoeffnet.Buttondarstellung, "ButtonStyle"), ComponentModel.ITypeDescriptorContext)
        kontext.PropertyDescriptor.Converter.GetStandardValuesExclusive(kontext)
        Assert.Equal({"no source"}, kontext.PropertyDescriptor.Converter.GetStandardValues(kontext).Cast(Of String))
    End Sub

    ' The macro editor opened from the device's UserMakros; each step acts on its dialog, then OK (a
    ' step's fault cancels the dialog and is thrown once it is closed).
    Private Sub Makroeditor(ParamArray schritte() As Action(Of Form))
        Dim fehler As Exception = Nothing
        TestData.AnswerDialog(Of clsfrmGALDEVIKMakroEditor)(
            Sub(f)
                For Each schritt In schritte
                    Try
                        schritt(f)
                    Catch ex As Exception
                        fehler = ex
                    End Try
                Next
                Teil(Of Button)(f, If(fehler Is Nothing, "cmdOK", "cmdAbbruch")).PerformClick()
            End Sub)
        Bearbeiten(geraet, "UserMakros")
        If fehler IsNot Nothing Then Throw fehler
        Speichern()
    End Sub

    Private Shared Function Makro(name As String, text As String) As Action(Of Form)
        Return Sub(f)
                   If Teil(Of ComboBox)(f, "cboMakroname").Items.Contains(name) Then
                       Teil(Of ComboBox)(f, "cboMakroname").SelectedItem = name
                       Teil(Of Button)(f, "cmdMakroBearbeiten").PerformClick()
                   Else
                       Teil(Of Button)(f, "cmdMakroNeu").PerformClick()
                       Teil(Of TextBox)(f, "txtMakroname").Text = name
                   End If
                   Teil(Of TextBox)(f, "txtMakrotext").Text = text
                   Teil(Of Button)(f, "cmdMakroSpeichern").PerformClick()
               End Sub
    End Function

    Private Function Makros() As String()
        Return GeraetGelesen().UserMakros.Cast(Of clsTerminalElement).Select(Function(m) m.Text & "=" & m.Data).ToArray
    End Function

    <Fact>
    Public Sub UserMacrosAreMadeEditedAndDeletedInTheMacroEditor()
        Makroeditor(Makro("Licht", "L1an"))
        Assert.Equal({"Licht=L1an"}, Makros())
        Makroeditor(Makro("Licht", "L1aus"), Makro("Tuer", "T1"))
        Assert.Equal({"Licht=L1aus", "Tuer=T1"}, Makros())
        ' each new macro is proposed a number of its own
        Assert.Equal({5000, 5001}, GeraetGelesen().UserMakros.Cast(Of clsTerminalElement).Select(Function(m) m.TerminalID))
        Info = New clsInfo
        ' "übernehmen" with no macro shown, after "löschen"
        Makroeditor(Sub(f)
                        Teil(Of ComboBox)(f, "cboMakroname").SelectedItem = "Licht"
                        TestData.Ja()
                        Teil(Of Button)(f, "cmdMakroLoeschen").PerformClick()
                        Teil(Of Button)(f, "cmdzwischenspeichern").PerformClick()
                        Teil(Of ComboBox)(f, "cboMakroname").SelectedItem = "Tuer"
                    End Sub)
        Assert.Equal({"Tuer=T1"}, Makros())
    End Sub

    ' "neu" under the name of a macro that exists, overwriting it ("Ja"): that macro takes the new text,
    ' and the list gets no second one.
    <Fact>
    Public Sub NewMacroUnderAnExistingNameOverwritesIt()
        Makroeditor(Makro("Licht", "L1an"))
        Info = New clsInfo
        Makroeditor(Sub(f)
                        Teil(Of Button)(f, "cmdMakroNeu").PerformClick()
                        Teil(Of TextBox)(f, "txtMakroname").Text = "Licht"
                        Teil(Of TextBox)(f, "txtMakrotext").Text = "L1aus"
                        TestData.Ja()
                        Teil(Of Button)(f, "cmdMakroSpeichern").PerformClick()
                    End Sub)
        Assert.Equal({"Licht=L1aus"}, Makros())
    End Sub

    ' A command calling a user macro by its number, checked as the output checks it once that macro is
    ' deleted: it calls the macro added again under its name and text, or one holding the same text.
    <Fact>
    Public Sub MacroCommandFollowsItsDeletedMacro()
        Info = New clsInfo With {.ShowInfoMessages = False}
        geraet.UserMakros.Add(New clsTerminalElement("Licht", "L1an"))
        Dim befehl As New clsGALDEVIKMakro With {.Parent = geraet, .Executemode = clsGALDEVIKMakro.eExecutemode.indirect, .Makronummer = 5000}
        Assert.Equal("L1an", befehl.Makrotext)
        geraet.UserMakros.Remove("Licht")
        Assert.Equal(eValidateResult.Warnung, befehl.validate(New clsLog))
        Assert.Equal(ChrW(27) & "SCM5001;", befehl.CreateBefehl())
        Assert.Equal("Licht=L1an", geraet.UserMakros.Cast(Of clsTerminalElement).Select(Function(m) m.Text & "=" & m.Data).Single)
        geraet.UserMakros.Add(New clsTerminalElement("Auch", "L1an"))
        geraet.UserMakros.Remove("Licht")
        geraet.UserMakros.ClearUseCounter()
        Assert.Equal(eValidateResult.Warnung, befehl.validate(New clsLog))
        Assert.Equal(ChrW(27) & "SCM5002;", befehl.CreateBefehl())
        Assert.Equal(1, geraet.UserMakros.Find("Auch", clsTerminalElementList.eFindMode.Text).used)
    End Sub

    <Fact>
    Public Sub DeviceTimerSetInItsEditorIsWrittenBySaveTimersettings()
        TestData.AnswerDialog(Of clsfrmDALRETROTimerlistEditor)(
            Sub(f)
                Teil(Of Button)(f, "cmdAddTimer").PerformClick()
                Dim eigenschaften = Teil(Of PropertyGrid)(f, "ctlTimerProperties")
                Bearbeiten(Nothing, "Schaltzeit", Sub(c) CType(c, DateTimePicker).Value = Today.AddHours(14).AddMinutes(35), eigenschaften)
                Bearbeiten(Nothing, "Wochentage", Sub(c) CType(c, CheckedListBox).SetItemChecked(1, True), eigenschaften)
                ' a page change to the start page as its command (the single command's editor)
                Teil(Of Button)(f, "cmdadd").PerformClick()
                Setzen(Teil(Of PropertyGrid)(f, "ctlKommando"), "Zielseite", "Start")
                Teil(Of Button)(f, "cmdOK").PerformClick()
            End Sub)
        Bearbeiten(geraet, "Timer")
        Speichern()
        Dim gelesen = GeraetGelesen()
        Dim timer = gelesen.Timer.Cast(Of clsDALRETROTimer).Single
        Assert.Equal({"Timer1", "_D_____"}, {timer.Bezeichnung, timer.Wochentage})
        Assert.Equal("Start", CType(CType(timer.Ziele(0), clsSteuerbefehl).Kommando, clsDALRETROSeitenwechsel).Zielseite)
        ' as the output does it on the opened device: the timers checked (which joins them to it), then
        ' written into the terminal lists the output starts with (CreateAusgabe itself refuses here, as
        ' unlicensed and with more than three page list entries)
        Assert.Equal(eValidateResult.ok, gelesen.Timer.validate(New clsLog))
        GetType(clsDALRETROGeraet).GetField("myTerminalStrings", BF).SetValue(gelesen, New clsTerminalElementList(eTerminalElementListType.Strings))
        GetType(clsQUAREZO).GetField("myTerminalMakros", BF).SetValue(gelesen, New clsTerminalElementList(eTerminalElementListType.MMACROS))
        gelesen.Timer.SaveTimersettings(gelesen.Projektausgabepfad, gelesen, eJaNein.Nein)
        ' not active, Tuesday, 14:35 as minutes (875) and the timer's macro 1001, low bytes first
        Assert.Equal(New Byte() {0, 2, 107, 3, 233, 3}, File.ReadAllBytes(Path.Combine(gelesen.Projektausgabepfad, "Timer", "T001.tmr")))
    End Sub

    ' A command list takes three targets from a user and twice that from an advanced user.
    <Fact>
    Public Sub CommandTargetsAreLimitedByTheUserLevel()
        Info = New clsInfo With {.ShowInfoMessages = False}
        geraet.Timer.Add(New clsDALRETROTimer With {.Bezeichnung = "Timer1", .Parent = geraet.Timer})
        Dim ziele = CType(geraet.Timer(0), clsDALRETROTimer).Ziele
        Dim Anzahl = Function(stufe As eUserLevel)
                         aktUserlevel = stufe
                         Do While ziele.Add() >= 0
                         Loop
                         Return ziele.Count
                     End Function
        Assert.Equal({3, 6}, {Anzahl(eUserLevel.user), Anzahl(eUserLevel.advanced)})
    End Sub

    ' A timer that has no command yet is written without the commands of the timer before it.
    <Fact>
    Public Sub DeviceTimerWithoutCommandSendsNoneOfTheTimerBefore()
        For Each name In {"Timer1", "Timer2"}
            geraet.Timer.Add(New clsDALRETROTimer With {.Bezeichnung = name, .Parent = geraet.Timer})
        Next
        Dim ziele = CType(geraet.Timer(0), clsDALRETROTimer).Ziele
        ziele.Add()
        CType(CType(ziele(0), clsSteuerbefehl).Kommando, clsDALRETROSeitenwechsel).Zielseite = "Start"
        GetType(clsDALRETROGeraet).GetField("myTerminalStrings", BF).SetValue(geraet, New clsTerminalElementList(eTerminalElementListType.Strings))
        GetType(clsQUAREZO).GetField("myTerminalMakros", BF).SetValue(geraet, New clsTerminalElementList(eTerminalElementListType.MMACROS))
        geraet.Timer.SaveTimersettings(geraet.Projektausgabepfad, geraet, eJaNein.Nein)
        Dim strings = geraet.TerminalStrings.Cast(Of clsTerminalElement)
        Assert.StartsWith(ChrW(1) & "zTimer1", strings.Single(Function(s) s.TerminalID = 1001).Text)
        Assert.Equal("", strings.Single(Function(s) s.TerminalID = 1002).Text)
    End Sub

    ' More timers than the device holds are an error in the check, as its log says.
    <Fact>
    Public Sub MoreTimersThanTheDeviceHoldsFailTheCheck()
        For i = 0 To geraet.Timer.maxTimer
            geraet.Timer.Add(New clsDALRETROTimer With {.Bezeichnung = "Timer" & i, .Parent = geraet.Timer})
        Next
        Assert.True(geraet.Timer.validate(New clsLog).HasFlag(eValidateResult.Fehler))
    End Sub

    ' Closed by its window's close box, the editor hands back the value it was given, as Abbrechen does.
    <Fact>
    Public Sub EditorClosedWithoutOkLeavesTheValueAsItWas()
        TestData.AnswerDialog(Of clsfrmDALRETROTimerlistEditor)(
            Sub(f)
                Teil(Of Button)(f, "cmdAddTimer").PerformClick()
                f.Close()
            End Sub)
        Bearbeiten(geraet, "Timer")
        Speichern()
        Assert.Empty(GeraetGelesen().Timer)
    End Sub

    ' Timers are found by name: a copy made after a removal gets a name that no other timer has.
    <Fact>
    Public Sub TimerCopiedAfterARemovalGetsANameOfItsOwn()
        Info = New clsInfo
        TestData.AnswerDialog(Of clsfrmDALRETROTimerlistEditor)(
            Sub(f)
                Teil(Of Button)(f, "cmdAddTimer").PerformClick()
                Teil(Of Button)(f, "cmdadd").PerformClick()
                Setzen(Teil(Of PropertyGrid)(f, "ctlKommando"), "Zielseite", "Start")
                Teil(Of Button)(f, "cmdCopyTimer").PerformClick()
                Alle(f).OfType(Of ctlStringselector).Single.SelectedIndex = 0
                TestData.Ja()
                Teil(Of Button)(f, "cmdRemoveTimer").PerformClick()
                Teil(Of Button)(f, "cmdCopyTimer").PerformClick()
                Teil(Of Button)(f, "cmdOK").PerformClick()
            End Sub)
        Bearbeiten(geraet, "Timer")
        Speichern()
        Assert.Equal({"Timer2", "Timer3"}, GeraetGelesen().Timer.Cast(Of clsDALRETROTimer).Select(Function(t) t.Bezeichnung))
    End Sub

    ' The short timer list control shown in a window of its own, on a list of the device.
    Private Function Kurzzeittimer(liste As clsDALRETROBaseShortTimerList) As ctlDALRETROShortTimerlistEdit
        Dim ctl As New ctlDALRETROShortTimerlistEdit With {.Dock = DockStyle.Fill}
        Dim f As New Form
        f.Controls.Add(ctl)
        f.Show()
        ctl.SelectedObject = liste
        Return ctl
    End Function

    ' A user adds and copies short timers up to the list's maximum and no further.
    <Fact>
    Public Sub ShortTimersStopAtTheirMaximum()
        Info = New clsInfo With {.ShowInfoMessages = False}
        Dim liste As New clsDALRETROBaseShortTimerList(geraet)
        Dim ctl = Kurzzeittimer(liste)
        For i = 1 To liste.maxTimer
            Teil(Of Button)(ctl, "cmdAddTimer").PerformClick()
        Next
        Teil(Of Button)(ctl, "cmdAddTimer").PerformClick()
        Teil(Of Button)(ctl, "cmdCopyTimer").PerformClick()
        Assert.Equal(liste.maxTimer, liste.Count)
        ctl.FindForm.Dispose()
    End Sub

    ' Short timers are found by name: one added after a removal gets a name that no other timer has.
    <Fact>
    Public Sub ShortTimerAddedAfterARemovalGetsANameOfItsOwn()
        Info = New clsInfo
        Dim liste As New clsDALRETROBaseShortTimerList(geraet)
        Dim ctl = Kurzzeittimer(liste)
        Teil(Of Button)(ctl, "cmdAddTimer").PerformClick()
        Teil(Of Button)(ctl, "cmdAddTimer").PerformClick()
        Alle(ctl).OfType(Of ctlStringselector).Single.SelectedIndex = 0
        TestData.Ja()
        Teil(Of Button)(ctl, "cmdRemoveTimer").PerformClick()
        Teil(Of Button)(ctl, "cmdAddTimer").PerformClick()
        Assert.Equal({"Kurzzeit-Timer2", "Kurzzeit-Timer3"}, liste.Cast(Of clsDALRETROShortTimer).Select(Function(t) t.Bezeichnung))
        ctl.FindForm.Dispose()
    End Sub

    ' With its last timer removed the list shows none, and copy has nothing to copy.
    <Fact>
    Public Sub LastShortTimerRemovedIsNotCopiedBack()
        Info = New clsInfo
        Dim liste As New clsDALRETROBaseShortTimerList(geraet)
        Dim ctl = Kurzzeittimer(liste)
        Teil(Of Button)(ctl, "cmdAddTimer").PerformClick()
        TestData.Ja()
        Teil(Of Button)(ctl, "cmdRemoveTimer").PerformClick()
        Teil(Of Button)(ctl, "cmdCopyTimer").PerformClick()
        Assert.Empty(liste)
        ctl.FindForm.Dispose()
    End Sub

    ' A selector given a value but no list to choose from shows nothing to choose.
    <Fact>
    Public Sub StringSelectorWithoutAListShowsNoEntries()
        Using auswahl As New ctlStringselector With {.Auswahlliste = Nothing}
            auswahl.Editvalue = New ArrayList({"Timer1"})
            Assert.Empty(auswahl.Editvalue)
        End Using
    End Sub

    ' An object added to the start page, as the page designer adds one from a template (with a size).
    Private Function Neu(Of T As clsGrafikObjekt)(objekt As T) As T
        objekt.Begrenzung.Bounds = New Rectangle(0, 0, 80, 40)
        seite.AddObject(objekt)
        Return objekt
    End Function

    Private Function Gelesen(Of T)() As T
        Return SeiteGelesen().TEObjekte.OfType(Of T).Single
    End Function

    ' Clicks a control that is drawn by the editor (a colour tile, ...), as the mouse does.
    Private Shared Sub Klick(c As Control)
        GetType(Control).GetMethod("OnClick", BF).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub CommandListAddsCopiesPastesAndRemovesCommands()
        Dim taste = Neu(New clsDALRETROSteuerbutton)
        Info = New clsInfo
        TestData.AnswerDialog(Of clsfrmBefehlslisteneditor)(
            Sub(f)
                Teil(Of Button)(f, "cmdadd").PerformClick()
                Setzen(Teil(Of PropertyGrid)(f, "ctlKommando"), "Zielseite", "Start")
                Teil(Of Button)(f, "cmdcopy").PerformClick()
                Dim menue = Teil(Of Control)(f, "ctlStBZiele").ContextMenuStrip.Items
                menue("mnucopy").PerformClick()
                menue("mnuPaste").PerformClick()
                TestData.Ja()
                Teil(Of Button)(f, "cmdremove").PerformClick()
                Teil(Of Button)(f, "cmdOK").PerformClick()
            End Sub)
        Bearbeiten(taste, "BefehleKurz")
        Speichern()
        Dim befehle = Gelesen(Of clsDALRETROSteuerbutton)().BefehleKurz.Cast(Of clsSteuerbefehl)
        Assert.Equal({"Start", "Start"}, befehle.Select(Function(b) CType(b.Kommando, clsDALRETROSeitenwechsel).Zielseite))
    End Sub

    <Fact>
    Public Sub ColourIsPickedFromTheColourSelector()
        Bearbeiten(seite, "Hintergrundfarbe", Sub(c)
                                                                Klick(Alle(c).OfType(Of Panel).First(Function(k) k.BackColor.ToArgb = Color.Red.ToArgb))
                                                            End Sub)
        Speichern()
        Assert.Equal(Color.Red.ToArgb, SeiteGelesen().Hintergrundfarbe.ToArgb)
    End Sub

    Private Shared Function Alle(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(k) {k}.Concat(Alle(k)))
    End Function

    <Fact>
    Public Sub CaptionIsTakenFromTheStringList()
        Dim text = Neu(New clsDALRETROText)
        TestData.AnswerDialog(Of clsfrmStringlistEditor)(
            Sub(f)
                Teil(Of TextBox)(f, "txtTerminalstring").Text = "Willkommen"
                Teil(Of Button)(f, "cmdAdd").PerformClick()
                Teil(Of Button)(f, "cmdOK").PerformClick()
            End Sub)
        Bearbeiten(text, "Beschriftung")
        Speichern()
        Assert.Equal("Willkommen", Gelesen(Of clsDALRETROText)().Beschriftung)
        Assert.Contains("Willkommen", GeraetGelesen().Geraetestrings.Cast(Of clsTerminalElement).Select(Function(e) e.Text))
    End Sub

    ' Each list saves under the name of its kind: a macro list saved into the device's folder leaves its strings as they were.
    <Fact>
    Public Sub ListOfAnotherKindSavesBesideTheDeviceStrings()
        geraet.Geraetestrings.Add("Willkommen")
        geraet.Geraetestrings.Save()
        Dim makros As New clsTerminalElementList(eTerminalElementListType.MMACROS) With {.DateiPfad = geraet.Basispfad}
        makros.Add("M1")
        makros.Save()
        Assert.Equal({"Willkommen"}, GeraetGelesen().Geraetestrings.Cast(Of clsTerminalElement).Select(Function(e) e.Text))
    End Sub

    <Fact>
    Public Sub NavigationBarTakesItsPagesAndItsButtonItsTarget()
        aktUserlevel = eUserLevel.admin
        Dim leiste = Neu(New clsDALRETRONavigationsLeiste)
        Bearbeiten(leiste, "Seitenliste", Sub(c) CType(c.Controls.Find("ctlListView", True).First, ListView).Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Start").Checked = True)
        Dim taste = leiste.Buttonliste.Cast(Of clsDALRETRONavigationsbutton).Single
        TestData.AnswerDialog(Of clsfrmDALRETRONaviButtonEditor)(
            Sub(f)
                Teil(Of RichTextBox)(f, "txtBeschriftung").Text = "Zum Start"
                Teil(Of Button)(f, "cmdOK").PerformClick()
            End Sub)
        Bearbeiten(leiste, "Buttonliste.Element") ' the editor puts the edited button into the list itself
        Speichern()
        Dim geleseneLeiste = Gelesen(Of clsDALRETRONavigationsLeiste)()
        Assert.Equal({"Start"}, geleseneLeiste.Seitenliste.Cast(Of String))
        Assert.Equal("Zum Start", geleseneLeiste.Buttonliste.Cast(Of clsDALRETRONavigationsbutton).Single.Beschriftung)
    End Sub

    ' More pages than the display takes even at the smallest button width: the preview still ends.
    <Fact>
    Public Sub NavigationBarWithMorePagesThanTheDisplayTakesIsDrawn()
        Dim leiste = Neu(New clsDALRETRONavigationsLeiste)
        leiste.Seitenliste = New ArrayList(Enumerable.Range(1, 40).Select(Function(i) "Seite" & i).ToArray)
        Dim vorschau = Threading.Tasks.Task.Run(Function() leiste.Preview(leiste.Begrenzung.Bounds.Size))
        Assert.True(vorschau.Wait(TimeSpan.FromSeconds(30)), "the preview never ends")
        Assert.Equal(80, vorschau.Result.Width)
    End Sub

    <Fact>
    Public Sub InputOfAPeripheralIsRenamedInTheDictionaryEditor()
        Dim extron As New clsDeviceExtron
        geraet.Devices.Add(extron)
        TestData.AnswerDialog(Of clsfrmDictionaryEditor)(
            Sub(f)
                ' the inputs are fixed; the first one is renamed in the list
                Teil(Of ListView)(f, "ctlListeEintraege").Items(0).Text = "Beamer"
                Teil(Of Button)(f, "cmdOK").PerformClick()
            End Sub)
        Bearbeiten(extron, "Eingangsliste")
        frmEigenschaften.ctlEigenschaften.SelectedObject = geraet
        Speichern()
        Assert.Contains("Beamer=1", GeraetGelesen().Devices.OfType(Of clsDeviceExtron).Single.Eingangsliste.Cast(Of clsTerminalElement).Select(Function(e) e.Text & "=" & e.Data))
    End Sub

    ' A status area's copy whose text table is renamed in the dictionary editor leaves the area's table as it was.
    <Fact>
    Public Sub TextTableOfAnAreasCopyIsEditedApartFromTheArea()
        Dim bereich As New clsLCNStatusbereich
        bereich.Textauswahltabelle.Add(New clsTerminalElement("Aus", "0"))
        Dim kopie = CType(bereich.Clone, clsLCNStatusbereich)
        TestData.AnswerDialog(Of clsfrmDictionaryEditor)(
            Sub(f)
                Teil(Of ListView)(f, "ctlListeEintraege").Items(0).Text = "Zu"
                Teil(Of Button)(f, "cmdOK").PerformClick()
            End Sub)
        kopie.Textauswahltabelle = New clsfrmDictionaryEditor(Nothing).SelectEntry(kopie.Textauswahltabelle)
        Assert.Equal("Zu", CType(kopie.Textauswahltabelle(0), clsTerminalElement).Text)
        Assert.Equal("Aus", CType(bereich.Textauswahltabelle(0), clsTerminalElement).Text)
    End Sub

    ' A QUAREZO keeps no network device (it names none among the devices it stores), so the address
    ' is read from the device object.
    <Fact>
    Public Sub NetworkAddressIsTypedIntoTheIPBox()
        Dim netz As New clsDeviceNetzwerk With {.Netzwerkbetrieb = clsDeviceNetzwerk.eNetzwerkbetrieb.manuell}
        Bearbeiten(netz, "IP", Sub(c) CType(c, ctlIPTextBox).IPaddress = "192.0.2.10")
        Assert.Equal("192.0.2.10", netz.IP)
    End Sub

    <Fact>
    Public Sub LockedPropertyStaysLockedAtTheStandardLevel()
        Dim system = geraet.Hardware
        Dim dpi = Eintrag(frmEigenschaften.ctlEigenschaften, system, "DPI_X")
        Assert.True(dpi.PropertyDescriptor.IsReadOnly)
        Assert.False(CBool(dpi.GetType.GetMethod("SetValue", BF).Invoke(dpi, {150, Nothing})))
        Assert.Equal(96, system.DPI_X)
        ' one level up it is open
        aktUserlevel = eUserLevel.advanced
        frmEigenschaften.ctlEigenschaften.SelectedObject = Nothing
        Assert.False(Eintrag(frmEigenschaften.ctlEigenschaften, system, "DPI_X").PropertyDescriptor.IsReadOnly)
    End Sub

    <Fact>
    Public Sub ButtonStyleIsSavedRestoredAndLoaded()
        aktUserlevel = eUserLevel.advanced
        Dim stile = Path.Combine(data.Folder, "Styles")
        Directory.CreateDirectory(Path.Combine(stile, "Gross"))
        SaveObjecttoFile(New clsDALRETROTouchButtonStyle With {.ButtonStyle = "Gross", .Darstellung = eTouchButtonDarstellung.grafiktasten, .TextFormat = New clsFormatText With {.Fontsize = 30}}, Path.Combine(stile, "Gross", "clsQUAREZO.sty"), "Projekt", ".xml", "")
        geraet.Init() ' the device lists the style folders when it opens
        TestData.AnswerDialog(Of clsfrmDALRETROBaseTouchbuttonStyleEditor)(
            Sub(f)
                Dim stil = Teil(Of ctlTouchbuttonStyleEdit)(f, "CtlTouchbuttonStyle")
                Teil(Of Button)(f, "cmdSaveButtonStyle").PerformClick()
                Teil(Of ComboBox)(f, "cboButtonStyle").SelectedItem = "Gross"
                stil.SelectedObject.TextFormat.Fontsize = 99
                Teil(Of Button)(f, "cmdRestoreButtonStyle").PerformClick()
                Teil(Of Button)(f, "cmdOK").PerformClick()
            End Sub)
        Bearbeiten(geraet, "Buttondarstellung")
        Speichern()
        Dim gelesen = GeraetGelesen().Buttondarstellung
        Assert.Equal({"Gross", "30"}, {gelesen.ButtonStyle, gelesen.TextFormat.Fontsize.ToString})
        Dim gesichert = CType(LoadObjectfromFile(Path.Combine(stile, "Standard", "clsQUAREZO.sty"), "TE_QUAREZO"), clsDALRETROTouchButtonStyle)
        Assert.Equal({"Standard", "12"}, {gesichert.ButtonStyle, gesichert.TextFormat.Fontsize.ToString})
    End Sub

    ' The status display as its shipped template brings it, its source set to the LCN converter's: in the
    ' Bereiche editor "+" splits its area at the sample value and the upper one becomes a text; saved, the
    ' page read back holds both areas and draws the display from them.
    <Fact>
    Public Sub StatusDisplayFromItsTemplateGetsAreasInTheEditorThatAreSavedAndDrawn()
        geraet.Devices.Add(New clsDeviceLCNKonverter)
        Dim anzeige = Neu(CType(LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "Buttons", "Statusanzeige.sta"), "TE_QUAREZO"), clsDALRETROStatusanzeige))
        Bearbeiten(anzeige, "AnzeigeQuelle", Sub(c) CType(c, ListBox).SelectedItem = CType(c, ListBox).Items.OfType(Of clsQuelleLCN).Single)
        Dim fehler As Exception = Nothing
        TestData.AnswerDialog(Of clsfrmDALRETROStatusanzeigeEditor)(
            Sub(f)
                Try
                    Teil(Of Button)(f, "cmdAddBereich").PerformClick()
                    Setzen(Teil(Of PropertyGrid)(f, "ctlStatusbereich"), "Anzeigeart", eSTAAnzeigeart.Text)
                    Teil(Of Button)(f, "cmdOK").PerformClick()
                Catch ex As Exception
                    fehler = ex
                    Teil(Of Button)(f, "cmdAbbruch").PerformClick()
                End Try
            End Sub)
        Bearbeiten(anzeige, "Bereiche")
        If fehler IsNot Nothing Then Throw fehler
        Speichern()
        Dim zeichnung As New WELRONEX.MetaDraw.MetaDraw
        Dim wieder = geraet.LoadSeitefromFile("Start", zeichnung)
        wieder.UpdateLook(True)
        Dim gelesen = wieder.TEObjekte.OfType(Of clsDALRETROStatusanzeige).Single
        Assert.IsType(Of clsQuelleLCN)(gelesen.AnzeigeQuelle)
        Assert.Equal({"als Zahl von 0 bis 38", "als Text von 40 bis 100"}, gelesen.Bereiche.Cast(Of Object).Select(Function(b) b.ToString))
        zeichnung.Current = CType(gelesen.MDrawID, WELRONEX.MetaDraw.ObjHandle)
        Assert.Equal(WELRONEX.MetaDraw.ObjectTypes.Picture, zeichnung.ObjType)
    End Sub

    ' An inherited source that neither a container nor the page gives finds no device for the display.
    <Fact>
    Public Sub InheritedSourceThatNothingGivesFindsNoDevice()
        geraet.Devices.Add(New clsDeviceLCNKonverter)
        Dim anzeige = Neu(CType(LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "Buttons", "Statusanzeige.sta"), "TE_QUAREZO"), clsDALRETROStatusanzeige))
        anzeige.QuelleAnzeigeQuelle = eDatenQuelle.geerbt
        Assert.Null(anzeige.Device)
    End Sub

    ' In the Bereiche editor a divider dragged with the left button moves the bounds of the areas beside it;
    ' a right click on another divider afterwards leaves every area as it is.
    <Fact>
    Public Sub RightClickOnAnAreaDividerLeavesTheAreasAsTheyAre()
        geraet.Devices.Add(New clsDeviceLCNKonverter)
        Dim anzeige = Neu(CType(LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "Buttons", "Statusanzeige.sta"), "TE_QUAREZO"), clsDALRETROStatusanzeige))
        Bearbeiten(anzeige, "AnzeigeQuelle", Sub(c) CType(c, ListBox).SelectedItem = CType(c, ListBox).Items.OfType(Of clsQuelleLCN).Single)
        Dim vorher, nachher As String()
        Dim fehler As Exception = Nothing
        TestData.AnswerDialog(Of clsfrmDALRETROStatusanzeigeEditor)(
            Sub(f)
                Dim edit = Teil(Of ctlStatusbereicheEdit)(f, "ctlStatusbereicheEdit")
                Dim maus = Sub(knopf As MouseButtons, ereignis As String, teiler As Integer)
                               Dim d = Teil(Of Panel)(f, "ctlBereichpanel").Controls.OfType(Of PictureBox).OrderBy(Function(p) p.Left).ElementAt(teiler)
                               GetType(Control).GetMethod(ereignis, BF).Invoke(d, {New MouseEventArgs(knopf, 1, 2, 2, 0)})
                           End Sub
                Try
                    Teil(Of Button)(f, "cmdAddBereich").PerformClick()
                    Dim wert = Teil(Of TrackBar)(f, "ctlBeispielwert")
                    wert.Value = wert.Maximum * 3 \ 4
                    Teil(Of Button)(f, "cmdAddBereich").PerformClick()
                    maus(MouseButtons.Left, "OnMouseDown", 0)
                    maus(MouseButtons.Left, "OnMouseUp", 0)
                    vorher = edit.Bereiche.Cast(Of Object).Select(Function(b) b.ToString).ToArray
                    maus(MouseButtons.Right, "OnMouseUp", 1)
                    nachher = edit.Bereiche.Cast(Of Object).Select(Function(b) b.ToString).ToArray
                Catch ex As Exception
                    fehler = ex
                End Try
                Teil(Of Button)(f, "cmdAbbruch").PerformClick()
            End Sub)
        Bearbeiten(anzeige, "Bereiche")
        If fehler IsNot Nothing Then Throw fehler
        Assert.Equal(3, vorher.Length)
        Assert.Equal(vorher, nachher)
    End Sub

    ' The page designer opens an object's own editor on a double click.
    <Fact>
    Public Sub ObjectIsEditedInItsEditorFromThePageDesigner()
        Neu(New clsDALRETROShape With {.ShapeTyp = clsDALRETROBaseShape.eShapeTypen.FilledRectangle})
        Speichern()
        Dim designer As Form = Nothing, alt = KonstsVars.AddForm2Main
        KonstsVars.AddForm2Main = Sub(f, modus)
                                      designer = f
                                      f.ClientSize = New Size(320, 240)
                                      f.Show()
                                  End Sub
        geraet.Seiteladen("Start")
        Try
            TestData.AnswerDialog(Of clsfrmDefaultEditor)(
                Sub(f)
                    Setzen(Teil(Of PropertyGrid)(f, "ctlObjectEdit"), "ShapeTyp", clsDALRETROBaseShape.eShapeTypen.Ellipse)
                    Teil(Of Button)(f, "cmdOK").PerformClick()
                End Sub)
            Dim zeichnung = designer.Controls.OfType(Of WELRONEX.MetaDraw.MetaDraw).Single
            ' the shape is drawn at its bounds (Neu's box, which lands at the display's bottom)
            For Each ereignis In {"MouseDown", "MouseUp", "MouseDoubleClick"}
                GetType(Control).GetMethod("On" & ereignis, BF).Invoke(zeichnung, {New MouseEventArgs(MouseButtons.Left, 1, 40, 220, 0)})
            Next
            zeichnung.ContextMenu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Speichern").PerformClick()
        Finally
            designer.Dispose()
            KonstsVars.AddForm2Main = alt
        End Try
        Assert.Equal(clsDALRETROBaseShape.eShapeTypen.Ellipse, Gelesen(Of clsDALRETROShape)().ShapeTyp)
    End Sub

    ' A peripheral's command given to a new button in the command list editor (its kind and command
    ' picked from the editor's lists), its settings edited in the command's grid; the command read back.
    Private Function Peripheriebefehl(Of T As clsKommando)(peripherie As clsDevice, einstellen As Action(Of PropertyGrid)) As T
        geraet.Devices.Add(peripherie)
        Dim taste = Neu(New clsDALRETROSteuerbutton)
        TestData.AnswerDialog(Of clsfrmBefehlslisteneditor)(
            Sub(f)
                Teil(Of Button)(f, "cmdadd").PerformClick()
                Dim arten = Teil(Of ComboBox)(f, "cboBefehlsartList")
                arten.SelectedItem = arten.Items.Cast(Of Object).First(Function(a) a.GetType Is peripherie.Befehlsart.GetType)
                Dim kommandos = Teil(Of ComboBox)(f, "cboKommandoList")
                kommandos.SelectedItem = kommandos.Items.Cast(Of Object).First(Function(k) TypeOf k Is T)
                einstellen(Teil(Of PropertyGrid)(f, "ctlKommando"))
                Teil(Of Button)(f, "cmdOK").PerformClick()
            End Sub)
        Bearbeiten(taste, "BefehleKurz")
        Speichern()
        Return CType(Gelesen(Of clsDALRETROSteuerbutton)().BefehleKurz.Cast(Of clsSteuerbefehl).Single.Kommando, T)
    End Function

    <Fact>
    Public Sub SmsTextIsWrittenInTheTextEditor()
        Dim sms = Peripheriebefehl(Of clsGTMsendSMS)(New clsDeviceSMSMC35,
            Sub(grid)
                Setzen(grid, "SMSNr", "0123456")
                TestData.AnswerDialog(Of clsfrmTextEditor)(
                    Sub(f)
                        Teil(Of TextBox)(f, "txtEditText").Text = "Alarm im Flur"
                        Teil(Of Button)(f, "cmdOK").PerformClick()
                    End Sub)
                Bearbeiten(Nothing, "SMSText", grid:=grid)
            End Sub)
        Assert.Equal("Alarm im Flur", sms.SMSText)
    End Sub

    ' An IR code holding "*", the first delimiter, is framed in the sequence the output sends by one it
    ' does not hold.
    <Fact>
    Public Sub IrCodeIsFramedByADelimiterItDoesNotHold()
        aktUserlevel = eUserLevel.advanced ' the IR code is shown from this level on
        Peripheriebefehl(Of clsLCNInfrarotSenden)(New clsDeviceIRTrans, Sub(grid) Setzen(grid, "IRKommando.IRCode", "12*34"))
        Dim befehl = Gelesen(Of clsDALRETROSteuerbutton)().BefehleKurz.Cast(Of clsSteuerbefehl).Single
        Assert.Equal(ChrW(27) & "!EA12*34A", befehl.BefehlsSequenz)
    End Sub

    ' A monitor's own command written in the decimal view: its short form names the bytes that are sent.
    <Fact>
    Public Sub MonitorUserCommandIsShortenedAsItIsSent()
        geraet.Devices.Add(New clsDeviceMonitorNational)
        Dim befehl As New clsSteuerbefehlDALRETRO With {.Parent = geraet, .Befehlsart = New clsBefehlsartMonitorNational}
        befehl.Kommando = New clsMonitorsteuerungNational With {.Kommando = clsMonitorsteuerungNational.eKommando.User, .Steuerbefehl = "<013>"}
        Assert.Equal(ChrW(27) & "1O*" & vbCr & "*", befehl.BefehlsSequenz)
        Assert.Equal("1:0D", befehl.Kommando.CreateBefehl)
    End Sub

    <Fact>
    Public Sub ThresholdsAreCheckedInTheFlagEditor()
        Dim schwellwerte = Peripheriebefehl(Of clsLCNSchwellwerte)(New clsDeviceLCNKonverter,
            Sub(grid) Bearbeiten(Nothing, "Schwellen", Sub(c) CType(c, CheckedListBox).SetItemChecked(2, True), grid))
        Assert.Equal(clsLCNSchwellwerte.eSchwellen.S1 Or clsLCNSchwellwerte.eSchwellen.S3, schwellwerte.Schwellen)
    End Sub

    <Fact>
    Public Sub BaudrateIsPickedFromTheDropDown()
        aktUserlevel = eUserLevel.advanced ' the port settings of a coupler are locked below
        Dim lcn As New clsDeviceLCNKonverter
        geraet.Devices.Add(lcn)
        Bearbeiten(lcn, "ComSettings.Baudrate", Sub(c) CType(c, ListBox).SelectedItem = "57600")
        frmEigenschaften.ctlEigenschaften.SelectedObject = geraet
        Speichern()
        Assert.Equal("57600", GeraetGelesen().Devices.OfType(Of clsDeviceLCNKonverter).Single.ComSettings.Baudrate)
    End Sub

    <Fact>
    Public Sub SoundIsChosenFromTheMediaObjects()
        Dim media = Path.Combine(KonfigLokal.VorlagenBasisPfad, "Media")
        File.WriteAllBytes(Path.Combine(media, "Gong.wav"), {})
        Dim feld = Neu(New clsDALRETROBaseMediacontrol With {.Medientyp = clsDALRETROBaseMediacontrol.eMediacontroltyp.Audio})
        TestData.AnswerDialog(Of clsfrmObjekte)(
            Sub(f)
                TestData.Klicken(Teil(Of TreeView)(f, "ctlListeObjekte"), "Gong")
                Teil(Of Button)(f, "cmdOK").PerformClick()
            End Sub)
        Bearbeiten(feld, "Mediendatei")
        Speichern()
        Assert.Equal("Gong.wav", Gelesen(Of clsDALRETROBaseMediacontrol)().Mediendatei)
        Assert.True(File.Exists(Path.Combine(geraet.Basispfad, "Dateien", "Gong.wav")))
    End Sub

    ' A media field that no page draws (no MetaDraw attached) saves, refreshing its look, without error.
    <Fact>
    Public Sub MediaFieldNotDrawnOnAPageSaves()
        Dim feld As New clsDALRETROBaseMediacontrol With {.Medientyp = clsDALRETROBaseMediacontrol.eMediacontroltyp.Audio}
        Assert.True(feld.Save())
    End Sub

    ' A graphics container with no device above it has no command kind to start from: it reads
    ' Befehlsart as Nothing.
    <Fact>
    Public Sub ContainerWithoutDeviceReadsNoCommandKind()
        Assert.Null(New clsBaseGrafikObjektContainer("Gruppe").Befehlsart)
    End Sub

    ' A text property with the grid's own list (its converter's standard values), dropped down for
    ' the selected entry: the page's backlight target, from the targets the page offers.
    <Fact>
    Public Sub BacklightTargetIsPickedFromTheListTheGridOffers()
        Dim ziel = Eintrag(frmEigenschaften.ctlEigenschaften, seite, "Zielseite")
        frmEigenschaften.ctlEigenschaften.SelectedGridItem = ziel
        Dim angebot = CType(ziel.GetType.GetProperty("AcceptedValues", BF).GetValue(ziel), ICollection).Cast(Of String).ToArray
        Setzen(frmEigenschaften.ctlEigenschaften, "Zielseite", angebot(0))
        Speichern()
        Assert.Equal("<Startseite>", SeiteGelesen().Zielseite)
    End Sub
End Class
