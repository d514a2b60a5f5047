Imports System.Reflection
Imports System.Windows.Forms.Design
Imports ZalleRex
Imports TE_QUAREZO

' The properties window and the editors its grid opens (J32, J33), device timers (J39) and macros (J40),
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
        frmEigenschaften = New clsfrmEigenschaften
        frmEigenschaften.Show()
        seite = geraet.LoadSeitefromFile("Start", Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frmEigenschaften.Dispose()
        aktGeraet = Nothing
        Info = Nothing
        aktUserlevel = eUserLevel.user
        data.Dispose()
    End Sub

    ' The grid's editor service: a drop-down control is answered at once.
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
            antwort(control)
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

    ' Opens the property's editor from a grid (the properties window's if none is named); True when
    ' the grid took the new value.
    Private Shared Function Bearbeiten(objekt As Object, pfad As String, Optional dropdown As Action(Of Control) = Nothing, Optional grid As PropertyGrid = Nothing) As Boolean
        Dim g = Eintrag(If(grid, frmEigenschaften.ctlEigenschaften), objekt, pfad)
        Return CBool(g.GetType.GetMethod("EditValue", BF).Invoke(g, {New Dienst(dropdown)}))
    End Function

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

    Private Function GeraetGelesen() As clsQUAREZO
        Return CType(Divers.LoadObjectfromFile(geraet.Dateiname, ""), clsQUAREZO)
    End Function

    Private Function SeiteGelesen() As clsSeite
        Return geraet.LoadSeitefromFile("Start", Nothing)
    End Function

    <Fact>
    Public Sub GridChangeMarksThePageChangedAndSpeichernSavesIt()
        Assert.True(Bearbeiten(seite, "Tastenquittung", Sub(c) CType(c, ListBox).SelectedItem = CType(c, ListBox).Items.Cast(Of Object).First(Function(i) i.ToString = "optisch")))
        Assert.Equal(eStatus.ischanged, seite.Status)
        Assert.True(Teil(Of Button)(frmEigenschaften, "cmdSpeichern").Enabled)
        Speichern()
        Assert.Equal(clsDALRETROBaseSeite.eTastenquittung.optisch, SeiteGelesen().Tastenquittung)
    End Sub

    ' The macro editor opened from the device's UserMakros; each step acts on its dialog, then OK.
    Private Sub Makroeditor(ParamArray schritte() As Action(Of Form))
        TestData.AnswerDialog(Of clsfrmGALDEVIKMakroEditor)(
            Sub(f)
                For Each schritt In schritte
                    schritt(f)
                Next
                Teil(Of Button)(f, "cmdOK").PerformClick()
            End Sub)
        Bearbeiten(geraet, "UserMakros")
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
        Info = New clsInfo
        Makroeditor(Sub(f)
                        Teil(Of ComboBox)(f, "cboMakroname").SelectedItem = "Licht"
                        Ja()
                        Teil(Of Button)(f, "cmdMakroLoeschen").PerformClick()
                        Teil(Of ComboBox)(f, "cboMakroname").SelectedItem = "Tuer"
                    End Sub)
        Assert.Equal({"Tuer=T1"}, Makros())
    End Sub

    ' Answers the next message box with its first button (Yes).
    Private Shared Sub Ja()
        Dim antwort As New Timer With {.Interval = 50}
        AddHandler antwort.Tick, Sub()
                                     For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
                                         antwort.Dispose()
                                         f.Controls.OfType(Of Button).First.PerformClick()
                                     Next
                                 End Sub
        antwort.Start()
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
        Assert.True(Bearbeiten(geraet, "Timer"))
        Speichern()
        Dim gelesen = GeraetGelesen()
        Dim timer = gelesen.Timer.Cast(Of clsDALRETROTimer).Single
        Assert.Equal({"Timer1", "_D_____"}, {timer.Bezeichnung, timer.Wochentage})
        Assert.Equal("Start", CType(CType(timer.Ziele(0), clsSteuerbefehl).Kommando, clsDALRETROSeitenwechsel).Zielseite)
        ' as the output does it on the opened device: the timers checked (which joins them to it), then
        ' written into the terminal lists the output starts with (CreateAusgabe itself refuses here, as
        ' unlicensed and with more than three page list entries)
        gelesen.Init()
        Assert.Equal(eValidateResult.ok, gelesen.Timer.validate(New clsLog))
        GetType(clsDALRETROGeraet).GetField("myTerminalStrings", BF).SetValue(gelesen, New clsTerminalElementList(eTerminalElementListType.Strings))
        GetType(clsQUAREZO).GetField("myTerminalMakros", BF).SetValue(gelesen, New clsTerminalElementList(eTerminalElementListType.MMACROS))
        gelesen.Timer.SaveTimersettings(gelesen.Projektausgabepfad, gelesen, eJaNein.Nein)
        ' not active, Tuesday, 14:35 as minutes (875) and the timer's macro 1001, low bytes first
        Assert.Equal(New Byte() {0, 2, 107, 3, 233, 3}, File.ReadAllBytes(Path.Combine(gelesen.Projektausgabepfad, "Timer", "T001.tmr")))
    End Sub
End Class
