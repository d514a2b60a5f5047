Imports System.Reflection
Imports TE_QUAREZO
Imports ZalleRex

' The serial line through clsSerialCom and clsQUAREZO, against the terminal stand-in
' (stubs/Terminal/terminal.py on a pseudo-terminal; mono runs with stubs/Terminal/bin/ptymodem.so
' preloaded).
Public Class SerialTests
    Implements IDisposable

    Private ReadOnly data As New TestData
    Private terminal As Process

    ' Starts the stand-in with its port linked into the data folder and its files under "Karte".
    Private Function StartTerminal(version As String) As String
        Dim script = Path.GetDirectoryName(GetType(SerialTests).Assembly.Location)
        Do Until File.Exists(Path.Combine(script, "stubs", "Terminal", "terminal.py"))
            script = Path.GetDirectoryName(script)
        Loop
        Dim port = Path.Combine(data.Folder, "COM1")
        terminal = Process.Start(New ProcessStartInfo("python3", String.Join(" ", Path.Combine(script, "stubs", "Terminal", "terminal.py"),
            "--link", port, "--dir", Path.Combine(data.Folder, "Karte"), "--version", version)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        terminal.BeginOutputReadLine()
        terminal.BeginErrorReadLine()
        Do Until File.Exists(port) OrElse terminal.HasExited
            Threading.Thread.Sleep(50)
        Loop
        ' A failed open shows no message box to wait on.
        Info = New clsInfo With {.ShowInfoMessages = False}
        Return port
    End Function

    <Fact>
    Public Sub FindTerminalReadsItsVersion()
        Dim port = StartTerminal("090115")
        Dim geraet As New clsQUAREZO
        Assert.True(geraet.FindTerminal(port))
        Assert.Equal("V090115", geraet.AktFirmwareVersion)
    End Sub

    ' What TransmitSeriell does once the licence check has passed: find the terminal, send the folder.
    <Fact>
    Public Sub OutputFolderArrivesWhole()
        Dim port = StartTerminal("080402")
        Dim geraet As New clsQUAREZO With {.Dateiname = data.Folder & "\Geraet.mod"}
        Dim rnd As New Random(12)
        For Each datei In {"startup.ini:1000", "leer.txt:0", "Macro\M1000.mac:1024", "Macro\M5000.mac:513"}
            Dim bytes(CInt(datei.Split(":"c)(1)) - 1) As Byte
            rnd.NextBytes(bytes)
            Dim ziel = Path.Combine(geraet.Projektausgabepfad, datei.Split(":"c)(0).Replace("\", Path.DirectorySeparatorChar))
            Directory.CreateDirectory(Path.GetDirectoryName(ziel))
            File.WriteAllBytes(ziel, bytes)
        Next
        Assert.True(geraet.FindTerminal(port))
        Dim senden = GetType(clsQUAREZO).GetMethod("SaveDir2CF", BindingFlags.NonPublic Or BindingFlags.Instance)
        Assert.True(CBool(senden.Invoke(geraet, {geraet.Projektausgabepfad, "", New ArrayList, True, True, Nothing})))
        For Each datei In Directory.GetFiles(geraet.Projektausgabepfad, "*", SearchOption.AllDirectories)
            Dim karte = Path.Combine(data.Folder, "Karte", datei.Substring(geraet.Projektausgabepfad.Length + 1))
            Assert.Equal(File.ReadAllBytes(datei), File.ReadAllBytes(karte))
        Next
    End Sub

    ' A port that isn't there (an unplugged adapter) is told apart from other failures.
    <Fact>
    Public Sub UnpluggedPortIsNotExisting()
        Assert.Equal(clsSerialCom.eComResult.ComNotExisting, New clsSerialCom().Open(Path.Combine(data.Folder, "COM4")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If terminal IsNot Nothing Then
            terminal.Kill()
            terminal.WaitForExit()
        End If
        data.Dispose()
    End Sub
End Class
