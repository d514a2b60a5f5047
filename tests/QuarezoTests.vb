Imports ZalleRex
Imports TE_QUAREZO

' The QUAREZO device as the program joins it: the device-type template read by the program's loader.
Public Class QuarezoTests
    Implements IDisposable

    Private ReadOnly data As New TestData

    <Fact>
    Public Sub TemplateLoadsAsAQuarezoThatMakesANewDeviceWithItsStartPage()
        Dim vorlage = Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod")
        Dim geraet = Assert.IsType(Of clsQUAREZO)(Divers.LoadObjectfromFile(vorlage, ""))
        Assert.NotNull(geraet.Hardware)
        Dim projekt = Path.Combine(data.Folder, "Haus")
        Directory.CreateDirectory(projekt)
        Assert.True(geraet.CreateNew("Flur", projekt))
        geraet.Init()
        ' The page copied from the template, then the fixed targets in angle brackets.
        Assert.Equal("Start", geraet.Seitenliste.Cast(Of clsTerminalElement).First().Text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        data.Dispose()
    End Sub
End Class
