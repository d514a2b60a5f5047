Imports TE_QUAREZO
Imports ZalleRex

' The tools on the serial line: the IR and serial command libraries (clsfrmSerKommando,
' opened by the devices' verbs in the device list editor) and the expert serial window (clsfrmAdvanced),
' driven through their controls against the stand-in (stubs/Terminal/terminal.py on a pseudo-terminal; mono runs
' with stubs/Terminal/bin/ptymodem.so preloaded). Mono opens a port name as a path relative to the
' working folder, which the data location of free choice sets to the program folder: the stand-in
' links its port there.
Public Class SerialToolsTests
    Implements IDisposable

    Private ReadOnly data As New TestData
    Private standIn As Process
    Private fenster As clsfrmAdvanced
    Private link As String
    Private ReadOnly ausgabe As New List(Of String)

    ' Starts the stand-in as the given device, its port linked into the program folder as the name given.
    Private Sub StartStandIn(device As String, port As String, ParamArray weitere As String())
        Dim script = Path.GetDirectoryName(GetType(SerialToolsTests).Assembly.Location)
        Do Until File.Exists(Path.Combine(script, "stubs", "Terminal", "terminal.py"))
            script = Path.GetDirectoryName(script)
        Loop
        link = Path.Combine(Application.StartupPath, port)
        standIn = Process.Start(New ProcessStartInfo("python3", String.Join(" ", {Path.Combine(script, "stubs", "Terminal", "terminal.py"),
            "--device", device, "--link", link, "--dir", Path.Combine(data.Folder, "Karte")}.Concat(weitere))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler standIn.OutputDataReceived, Sub(s, e)
                                                   SyncLock ausgabe
                                                       If e.Data IsNot Nothing Then ausgabe.Add(e.Data)
                                                   End SyncLock
                                               End Sub
        standIn.BeginOutputReadLine()
        Do Until File.Exists(link) OrElse standIn.HasExited
            Threading.Thread.Sleep(50)
        Loop
        ' Failures show no message box to wait on.
        Info = New clsInfo With {.ShowInfoMessages = False}
    End Sub

    ' Waits up to five seconds, pumping the message loop, until the condition holds.
    Private Shared Function Bis(bedingung As Func(Of Boolean)) As Boolean
        Dim ende = Now.AddSeconds(5)
        Do Until bedingung()
            If Now > ende Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ' Waits until the stand-in has printed the line.
    Private Function StandInSah(zeile As String) As Boolean
        Return Bis(Function()
                       SyncLock ausgabe
                           Return ausgabe.Contains(zeile)
                       End SyncLock
                   End Function)
    End Function

    ' Answers the next dialog whose form type has the name (Info.ask's InputBox is a plain Form, Mono's
    ' file dialog a DialogForm) from the message loop, as a user types the text and presses Enter.
    Private Shared Sub Eingabe(text As String, Optional dialog As String = "Form")
        Dim handler As EventHandler = Nothing
        handler = Sub(s, e)
                      Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = dialog AndAlso f.Visible)
                      If box IsNot Nothing Then
                          RemoveHandler Application.Idle, handler
                          Dim felder As New List(Of Control)
                          Dim sammeln As Action(Of Control) = Sub(c)
                                                                  felder.Add(c)
                                                                  For Each k As Control In c.Controls
                                                                      sammeln(k)
                                                                  Next
                                                              End Sub
                          sammeln(box)
                          felder.First(Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).Text = text
                          CType(box.AcceptButton, Button).PerformClick()
                      End If
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

    ' Makes maker, type and command in the open library dialog, as a user does with its add buttons.
    Private Shared Sub Anlegen(dlg As clsfrmSerKommando, hersteller As String, typ As String, kommando As String)
        Eingabe(hersteller)
        dlg.cmdAddHersteller.PerformClick()
        Eingabe(typ)
        dlg.cmdAddTyp.PerformClick()
        Eingabe(kommando)
        dlg.cmdAddKommando.PerformClick()
    End Sub

    ' Writes Kramer's type of the serial library holding the one command, and returns its file.
    Private Function Typdatei(typ As String, kommando As String, code As String) As String
        Dim liste As New clsTEBaseObjektliste
        liste.Add(New clsDALRETROSerKommando With {.Bezeichnung = kommando, .Kommandosequenz = code})
        Dim datei = Path.Combine(data.Folder, "SerCommand", "Kramer", typ & ".xml")
        Directory.CreateDirectory(Path.GetDirectoryName(datei))
        SaveObjecttoFile(liste, datei)
        Return datei
    End Function

    ' The code of the one command in a type file.
    Private Shared Function Code(datei As String) As String
        Return CType(LoadObjectfromFile(GetType(clsTEBaseObjektliste), datei), clsTEBaseObjektliste).Cast(Of clsDALRETROSerKommando).Single().Kommandosequenz
    End Function

    ' Opens the device's verb as the user does: the device list editor on a list holding the device on Com1,
    ' its slot clicked, the verb's link below the grid clicked (Mono's grid shows no verbs).
    Private Shared Sub Verb(device As clsDeviceSerial, verbText As String)
        Dim geraet = CType(LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod"), ""), clsQUAREZO)
        geraet.Devices.Add(device)
        TestData.AnswerDialog(Of clsfrmDevicelistEditor)(
            Sub(frm)
                PeripheralTests.Feld(frm, "Dest1")
                Dim link = TestData.AlleControls(frm.ctlEigenschaften).OfType(Of LinkLabel).Single(Function(l) l.Visible AndAlso l.Text = verbText)
                GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
                frm.cmdAbbruch.PerformClick()
            End Sub)
        Call New clsfrmDevicelistEditor().Edit(geraet.Devices)
    End Sub

    ' "IR einlernen" on the IRTrans device; the box learns a code, which is saved to the IR
    ' library and sent back to the box, whose checksum test passes it.
    <Fact>
    Public Sub IRCodeIsLearnedSavedAndTestSent()
        StartStandIn("irtrans", "Com1", "--code", "1a2b3c4d5e6f7a8b", "--delay", "0.3")
        Dim gelernt = ""
        TestData.AnswerDialog(Of clsfrmSerKommando)(
            Sub(dlg)
                Anlegen(dlg, "Sony", "TV", "Ein")
                dlg.cmdIREinlesen.PerformClick()
                gelernt = dlg.txtBefehlscode.Text
                dlg.cmdSaveKommando.PerformClick()
                dlg.cmdTestIRBefehl.PerformClick()
                dlg.cmdOK.PerformClick()
            End Sub)
        Verb(New clsDeviceIRTrans, "IR einlernen")
        ' Frame length 14, checksum of 6, 0, FF, FF and the code, then those bytes.
        Assert.Equal(Chr(14) & Chr(&HA4) & Chr(6) & Chr(0) & Chr(255) & Chr(255) & Chr(&H1A) & Chr(&H2B) & Chr(&H3C) & Chr(&H4D) & Chr(&H5E) & Chr(&H6F) & Chr(&H7A) & Chr(&H8B),
                     ConvertFromDecimalview(gelernt))
        Dim liste = CType(LoadObjectfromFile(GetType(clsTEBaseObjektliste), Path.Combine(data.Folder, "IR", "Sony", "TV.fb")), clsTEBaseObjektliste)
        Dim kommando = Assert.IsType(Of clsIRTransKommando)(liste.Cast(Of Object).Single())
        Assert.Equal("Ein", kommando.Bezeichnung)
        Assert.Equal(gelernt, kommando.IRCode)
        Assert.True(StandInSah("sent 0ea40600ffff1a2b3c4d5e6f7a8b"))
    End Sub

    ' A learn the box answers with no code (no remote button pressed) ends once the bar has emptied,
    ' with nothing learned, and the dialog can be closed.
    <Fact>
    Public Sub IRLearnWithoutAButtonPressedEndsWithNothingLearned()
        StartStandIn("irtrans", "Com1", "--delay", "60")
        Dim gelernt = "?"
        TestData.AnswerDialog(Of clsfrmSerKommando)(
            Sub(dlg)
                Anlegen(dlg, "Sony", "TV", "Ein")
                dlg.cmdIREinlesen.PerformClick()
                gelernt = dlg.txtBefehlscode.Text
                dlg.cmdCancel.PerformClick()
            End Sub)
        Verb(New clsDeviceIRTrans, "IR einlernen")
        Assert.Equal("", gelernt)
    End Sub

    ' "Kommandos" on a serial device; a command written in the decimal view is saved to the
    ' serial library and test-sent, and reaches the terminal as the command it stands for.
    <Fact>
    Public Sub SerialCommandIsSavedAndTestSent()
        StartStandIn("terminal", "Com1")
        TestData.AnswerDialog(Of clsfrmSerKommando)(
            Sub(dlg)
                Anlegen(dlg, "Kramer", "VS88", "Reset")
                dlg.txtBefehlscode.Text = "<ESC>R"
                dlg.cmdSaveKommando.PerformClick()
                dlg.cmdTestIRBefehl.PerformClick()
                dlg.cmdOK.PerformClick()
            End Sub)
        Verb(New clsDeviceSerial, "Kommandos")
        Dim liste = CType(LoadObjectfromFile(GetType(clsTEBaseObjektliste), Path.Combine(data.Folder, "SerCommand", "Kramer", "VS88.xml")), clsTEBaseObjektliste)
        Assert.Equal("<ESC>R", Assert.IsType(Of clsDALRETROSerKommando)(liste.Cast(Of Object).Single()).Kommandosequenz)
        Assert.True(StandInSah("command 'R'"))
    End Sub

    ' A code typed in before any command is chosen has no command to go to: "speichern", then picking
    ' maker and type, asks nothing and shows the type's first command.
    <Fact>
    Public Sub CodeTypedBeforeAnyCommandIsChosenAsksNothing()
        Info = New clsInfo
        Typdatei("VS88", "Reset", "<ESC>R")
        Dim gezeigt = ""
        TestData.AnswerDialog(Of clsfrmSerKommando)(
            Sub(dlg)
                dlg.txtBefehlscode.Text = "<ESC>X"
                dlg.cmdSaveKommando.PerformClick()
                dlg.cboHersteller.SelectedIndex = 0
                dlg.cboTyp.SelectedIndex = 0
                gezeigt = dlg.txtBefehlscode.Text
                dlg.cmdCancel.PerformClick()
            End Sub)
        Call New clsDeviceSerial().ShowSerKommandoEditor(Nothing, Nothing)
        Assert.Equal("<ESC>R", gezeigt)
    End Sub

    ' A code edited, then another type picked and the question to save answered yes: the code is
    ' saved with its command in its own type, and the other type stays as it was.
    <Fact>
    Public Sub CodeEditedThenAnotherTypePickedIsSavedInItsOwnType()
        Info = New clsInfo
        Dim vs88 = Typdatei("VS88", "Reset", "<ESC>R")
        Dim vs44 = Typdatei("VS44", "Mute", "<ESC>M")
        TestData.AnswerDialog(Of clsfrmSerKommando)(
            Sub(dlg)
                dlg.cboHersteller.SelectedIndex = 0
                dlg.cboTyp.SelectedItem = "VS88"
                dlg.txtBefehlscode.Text = "<ESC>X"
                TestData.Ja()
                dlg.cboTyp.SelectedItem = "VS44"
                dlg.cmdCancel.PerformClick()
            End Sub)
        Call New clsDeviceSerial().ShowSerKommandoEditor(Nothing, Nothing)
        Assert.Equal("<ESC>X", Code(vs88))
        Assert.Equal("<ESC>M", Code(vs44))
    End Sub

    ' A code edited, then its maker deleted, with both questions answered yes: the maker's folder goes,
    ' and no error is shown for the edit's save.
    <Fact>
    Public Sub MakerDeletedWithAnEditedCodeGoesWithoutAnError()
        Info = New clsInfo
        Dim kramer = Path.GetDirectoryName(Typdatei("VS88", "Reset", "<ESC>R"))
        Dim fehler As String = Nothing
        TestData.AnswerDialog(Of clsfrmSerKommando)(
            Sub(dlg)
                dlg.cboHersteller.SelectedIndex = 0
                dlg.cboTyp.SelectedItem = "VS88"
                dlg.txtBefehlscode.Text = "<ESC>X"
                TestData.JaZuAllem(Sub() fehler = TestData.Fehlerbox(Sub() dlg.cmdDeleteHersteller.PerformClick()))
                dlg.cmdCancel.PerformClick()
            End Sub)
        Call New clsDeviceSerial().ShowSerKommandoEditor(Nothing, Nothing)
        Assert.Null(fehler)
        Assert.False(Directory.Exists(kramer))
    End Sub

    ' A port entered as a word under "Schnittstelle..." leaves the port as it was: a test send still
    ' reaches the terminal on Com1.
    <Fact>
    Public Sub PortEnteredAsAWordLeavesThePort()
        StartStandIn("terminal", "Com1")
        TestData.AnswerDialog(Of clsfrmSerKommando)(
            Sub(dlg)
                Eingabe("drei")
                dlg.cmdPCComSettings.PerformClick()
                dlg.txtBefehlscode.Text = "<ESC>R"
                dlg.cmdTestIRBefehl.PerformClick()
                dlg.cmdCancel.PerformClick()
            End Sub)
        Call New clsDeviceSerial().ShowSerKommandoEditor(Nothing, Nothing)
        Assert.Equal(1, KonfigLokal.lastUsedCom)
        Assert.True(StandInSah("command 'R'"))
    End Sub

    ' The expert window as the device opens it, the stand-in on the options' COM
    ' port. Sources are the terminal, its system device and an LCN coupler; the test tab is chosen
    ' when a test works on it.
    Private Function Expertenfenster(testtab As Boolean, ParamArray standInArgs As String()) As clsfrmAdvanced
        StartStandIn("terminal", "COM1", standInArgs)
        KonfigLokal.ComPort = eComPorts.COM1
        aktGeraet = CType(LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod"), ""), clsQUAREZO)
        aktGeraet.Devices.Add(New clsDeviceLCNKonverter)
        Dim frm As New clsfrmAdvanced
        fenster = frm
        frm.Show()
        If testtab Then frm.ctlRegister.SelectedTab = frm.Test
        Return frm
    End Function

    ' The terminal chosen as source, the port opened, a text with <ESC> sent; the receive view
    ' shows the terminal's answer in the same notation.
    <Fact>
    Public Sub ExpertWindowSendsTextWithEscAndShowsTheAnswer()
        Dim frm = Expertenfenster(True, "--version", "090115")
        frm.cboQuellenauswahl.SelectedItem = aktGeraet.Hardware
        frm.cmdComOpen.PerformClick()
        frm.txtComSend.Text = "<ESC>?V"
        frm.cmdComSend.PerformClick()
        Assert.True(Bis(Function() frm.txtComReceive.Text = "<ESC>?V090115"), frm.txtComReceive.Text)
        frm.cmdCleartxtComReceive.PerformClick()
        Assert.Equal("", frm.txtComReceive.Text)
    End Sub

    ' "suchen" finds the terminal and shows its version, which enables reset and clearing the
    ' EEPROM; both reach the terminal.
    <Fact>
    Public Sub ExpertWindowFindsTheTerminalThenResetsAndClearsEE()
        Dim frm = Expertenfenster(False, "--version", "080402")
        Assert.False(frm.cmdReset.Enabled)
        frm.cmdFindTerminal.PerformClick()
        Assert.Equal("V080402", frm.txtDALRETROVersion.Text)
        frm.cmdReset.PerformClick()
        Assert.True(StandInSah("command 'R'"))
        frm.cmdEEloeschen.PerformClick()
        Assert.True(StandInSah("command 'EE'"))
        Assert.True(StandInSah("command 'EWC'"))
    End Sub

    ' The data-source test request sends the source's telegram for the test value plus delta,
    ' held to the source's range (an LCN A1 output, 0..50: 45 + 10 is sent as 50).
    <Fact>
    Public Sub TestRequestSendsTheSourceTelegramWithinItsRange()
        Dim frm = Expertenfenster(True)
        Dim lcn = aktGeraet.Devices.Cast(Of Object).OfType(Of clsDeviceLCNKonverter).Single()
        frm.cboQuellenauswahl.SelectedItem = lcn
        Dim quelle = CType(frm.ctlQuelleneigenschaften.SelectedObject, clsQuelleLCN)
        quelle.Segment = 0
        quelle.Modul = 7
        frm.txtTestwert.Text = "45"
        frm.ctlTestwertDelta.Value = 10
        frm.cmdSendRequest.PerformClick()
        Assert.Equal("50", frm.txtTestwert.Text)
        ' 14 00 00 07 10 32 (output A1 of module 7 in segment 0 at 50), in the 2-byte protocol.
        Assert.True(StandInSah("other 312420202020202721202342"))
    End Sub

    ' A text file sent line by line: <REM> lines are only shown, <PAUSE> waits, <LOG> writes what
    ' was received into the log beside the file, other lines go out in the decimal notation.
    <Fact>
    Public Sub TextFileIsSentLineByLine()
        Dim datei = Path.Combine(data.Folder, "lauf.txt")
        File.WriteAllLines(datei, {"<REM>Anfang", "<ESC>?V", "<PAUSE>100", "<LOG>", "<ESC>R"})
        Dim frm = Expertenfenster(True, "--version", "070101")
        frm.cboQuellenauswahl.SelectedItem = aktGeraet.Hardware
        frm.ctlZeilenpause.Value = 300
        Eingabe(datei, "DialogForm")
        frm.cmdSendfile.PerformClick()
        Assert.True(StandInSah("command 'R'"))
        Assert.Contains(",<ESC>?V070101", File.ReadAllText(Path.ChangeExtension(datei, ".log")))
        SyncLock ausgabe
            Assert.DoesNotContain(ausgabe, Function(zeile) zeile.StartsWith("other"))
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the expert window closes its port.
        If fenster IsNot Nothing Then fenster.Close()
        If standIn IsNot Nothing Then
            standIn.Kill()
            standIn.WaitForExit()
            File.Delete(link)
        End If
        Info = Nothing
        aktGeraet = Nothing
        data.Dispose()
    End Sub
End Class
