Imports ZalleRex

' Projects and devices: the loader reads back what SaveObjecttoFile wrote, and the name dialog's
' answer reaches CreateNew.
Public Class ProjectTests
    Implements IDisposable

    ''' <summary>
    ''' Each test builds its own TestData; the tests write into its Folder, and Dispose releases it.
    ''' </summary>
    Private ReadOnly data As New TestData

    <Fact>
    Public Sub LoaderReadsBackAProjectAndADevice()
        ' A round trip through the program's loader: each object saved with SaveObjecttoFile must
        ' load back, with an empty second argument, as the same class with its Beschreibung kept.
        Dim projekt As New clsProjekt With {.Beschreibung = "Haus"}
        Dim pjt = Path.Combine(data.Folder, "Projekt.pjt")
        Assert.True(Divers.SaveObjecttoFile(projekt, pjt, ".pjt", ".xml"))
        Dim gelesen = Assert.IsType(Of clsProjekt)(Divers.LoadObjectfromFile(pjt, ""))
        Assert.Equal("Haus", gelesen.Beschreibung)

        Dim geraet As New clsGeraet With {.Beschreibung = "Flur"}
        Dim md = Path.Combine(data.Folder, "Geraet.mod")
        Assert.True(Divers.SaveObjecttoFile(geraet, md, ".mod", ".xml"))
        Assert.Equal("Flur", Assert.IsType(Of clsGeraet)(Divers.LoadObjectfromFile(md, "")).Beschreibung)
    End Sub

    <Fact>
    Public Sub NewProjectTakesTheNameDialogsAnswer()
        ' The answer is registered before CreateNew, because the name dialog opens during that
        ' call.
        TestData.AnswerDialog(Of clsfrmneuesObjekt)(Sub(dlg)
                                                       dlg.txtBezeichnung.Text = "Villa"
                                                       dlg.cmdOK.PerformClick()
                                                   End Sub)
        Dim projekt As New clsProjekt
        ' The name passed is empty, so the folder can only be named "Villa" through the dialog's
        ' answer, and it must hold exactly one .pjt file.
        Assert.True(projekt.CreateNew("", data.Folder))
        Dim pjt = Assert.Single(Directory.GetFiles(Path.Combine(data.Folder, "Villa"), "*.pjt"))
        Assert.Equal("Villa", CType(Divers.LoadObjectfromFile(pjt, ""), clsProjekt).Bezeichnung)
    End Sub

    ' Under a culture that writes dates with slashes, the proposed name is still one folder that holds the project.
    <Fact>
    Public Sub ProposedNameUnderASlashDateCultureIsOneFolder()
        ' The thread's culture is saved here and restored in Finally, so later tests keep their
        ' own.
        Dim kultur = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Dim vorschlag As String = Nothing
            TestData.AnswerDialog(Of clsfrmneuesObjekt)(Sub(dlg)
                                                           vorschlag = dlg.txtBezeichnung.Text
                                                           dlg.cmdOK.PerformClick()
                                                       End Sub)
            Assert.True(New clsProjekt().CreateNew("", data.Folder))
            ' The proposal is compared against the names of the direct subfolders only, so a
            ' proposal that became nested folders would find no match.
            Assert.Contains(vorschlag, Directory.GetDirectories(data.Folder).Select(Function(d) Path.GetFileName(d)))
            Assert.Single(Directory.GetFiles(Path.Combine(data.Folder, vorschlag), "*.pjt"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = kultur
        End Try
    End Sub

    <Fact>
    Public Sub CancelledNameDialogMakesNothing()
        TestData.AnswerDialog(Of clsfrmneuesObjekt)(Sub(dlg) dlg.cmdAbbrechen.PerformClick())
        ' Cancelling the dialog makes CreateNew return False.
        Assert.False(New clsProjekt().CreateNew("", data.Folder))
        ' These four folder names are left out of the check, so any other folder left in the data
        ' folder fails it.
        Assert.Empty(Directory.GetDirectories(data.Folder).Select(Function(d) Path.GetFileName(d)).Except({"System", "Vorlagen", "Fonts", "Styles"}))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        data.Dispose()
    End Sub
End Class
