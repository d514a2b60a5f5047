Imports System.ComponentModel.Design
Imports TE_QUAREZO
Imports ZalleRex

' The tools on the serial line (J36-J38): the IR and serial command libraries (clsfrmSerKommando,
' opened by the devices' grid verbs) and the expert serial window (clsfrmAdvanced), driven through
' their controls against the stand-in (stubs/Terminal/terminal.py on a pseudo-terminal; mono runs
' with stubs/Terminal/bin/ptymodem.so preloaded). Mono opens a port name as a path relative to the
' working folder, which the data location of free choice sets to the program folder: the stand-in
' links its port there.
Public Class SerialToolsTests
    Implements IDisposable

    Private ReadOnly data As New TestData
    Private standIn As Process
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

    ' Waits, pumping the message loop, until the stand-in has printed the line.
    Private Function StandInSah(zeile As String) As Boolean
        Dim bis = Now.AddSeconds(5)
        Do Until Now > bis
            SyncLock ausgabe
                If ausgabe.Contains(zeile) Then Return True
            End SyncLock
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return False
    End Function

    ' Answers the next plain input box (Info.ask's InputBox) with the text, as a user types and presses Enter.
    Private Shared Sub Eingabe(text As String)
        Dim handler As EventHandler = Nothing
        handler = Sub(s, e)
                      Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType() Is GetType(Form) AndAlso f.Visible)
                      If box IsNot Nothing Then
                          RemoveHandler Application.Idle, handler
                          box.Controls.OfType(Of TextBox).Single().Text = text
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

    ' J36: "IR einlernen" on the IRTrans device; the box learns a code, which is saved to the IR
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
        Call New clsDeviceIRTrans().Verbs.Cast(Of DesignerVerb).Single().Invoke()
        ' Frame length 14, checksum of 6, 0, FF, FF and the code, then those bytes.
        Assert.Equal(Chr(14) & Chr(&HA4) & Chr(6) & Chr(0) & Chr(255) & Chr(255) & Chr(&H1A) & Chr(&H2B) & Chr(&H3C) & Chr(&H4D) & Chr(&H5E) & Chr(&H6F) & Chr(&H7A) & Chr(&H8B),
                     ConvertFromDecimalview(gelernt))
        Dim liste = CType(LoadObjectfromFile(GetType(clsTEBaseObjektliste), Path.Combine(data.Folder, "IR", "Sony", "TV.fb")), clsTEBaseObjektliste)
        Dim kommando = Assert.IsType(Of clsIRTransKommando)(liste.Cast(Of Object).Single())
        Assert.Equal("Ein", kommando.Bezeichnung)
        Assert.Equal(gelernt, kommando.IRCode)
        Assert.True(StandInSah("sent 0ea40600ffff1a2b3c4d5e6f7a8b"))
    End Sub

    ' J37: "Kommandos" on a serial device; a command written in the decimal view is saved to the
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
        Call New clsDeviceSerial().Verbs.Cast(Of DesignerVerb).Single().Invoke()
        Dim liste = CType(LoadObjectfromFile(GetType(clsTEBaseObjektliste), Path.Combine(data.Folder, "SerCommand", "Kramer", "VS88.xml")), clsTEBaseObjektliste)
        Assert.Equal("<ESC>R", Assert.IsType(Of clsDALRETROSerKommando)(liste.Cast(Of Object).Single()).Kommandosequenz)
        Assert.True(StandInSah("command 'R'"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If standIn IsNot Nothing Then
            standIn.Kill()
            standIn.WaitForExit()
            File.Delete(link)
        End If
        Info = Nothing
        data.Dispose()
    End Sub
End Class
