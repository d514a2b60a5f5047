Imports ZalleRex
Imports LizenzDialog

' The start (startup.vb): the main window with its documents, behind the licence check, unlicensed.
Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' The TestData fixture writes a config for a fresh temp folder and sets KonfigLokal from it,
    ''' so the base paths used below lie inside that folder; Dispose deletes the folder again.
    ''' </summary>
    Private ReadOnly data As New TestData

    <Fact>
    Public Sub MainWindowComesUpUnlicensedWithItsDocuments()
        Directory.CreateDirectory(KonfigLokal.ProjektBasisPfad)
        Directory.CreateDirectory(KonfigLokal.VorlagenBasisPfad)
        ' The template's base name QUAREZO is the entry the last assertion expects in
        ' cboGeraetetypen.
        File.WriteAllText(Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod"), "<clsQUAREZO />")
        Info = New clsInfo
        Lizenz = New frmLizenzDialog("MITSE_V3", Path.Combine(data.Folder, "MITSE4.lic"))
        ' With showNever no dialog appears, and the test requires the check to report no
        ' registration.
        Assert.False(Lizenz.checkRegistration(frmLizenzDialog.DialogMode.showNever))
        ' Created in the same order as TestData.Hauptfenster, before the window is shown.
        frmAllgemein = New clsfrmAllgemein
        frmMain = New clsfrmMain
        frmEigenschaften = New clsfrmEigenschaften
        Try
            frmMain.Show()
            ' Lets queued window messages run, so the title and dock contents are in place before
            ' the assertions.
            Application.DoEvents()
            Assert.EndsWith("(unlicensed)", frmMain.Text)
            Assert.Contains(frmAllgemein, frmMain.ctlDockPanel.Contents.Cast(Of Object))
            Assert.Contains(frmEigenschaften, frmMain.ctlDockPanel.Contents.Cast(Of Object))
            Assert.Contains("QUAREZO", frmAllgemein.cboGeraetetypen.Items.Cast(Of String))
        Finally
            ' frmMain is shared, so it is closed, disposed and cleared even when an assertion
            ' fails.
            frmMain.Close()
            frmMain.Dispose()
            frmMain = Nothing
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        data.Dispose()
    End Sub
End Class
