Imports EvmeBex
Imports LizenzDialog

' The licence dialog's check on its registration file (the INI it writes). No key is stored here:
' each test makes one for a test name.
Public Class LizenzDialogTests

    Private Const App As String = "MITSE_V3"

    ' checkRegistration(showNever) on a registration file holding user and key (Nothing: no file).
    Private Shared Function Check(user As String, key As String) As Boolean
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Dim file = Path.Combine(folder, "MITSE4.lic")
        If key IsNot Nothing Then
            IO.File.WriteAllText(file, "[REGISTRATION-DATA]" & vbCrLf & "USER=" & user & vbCrLf & "KEY=" & key & vbCrLf)
        End If
        Try
            Using dlg As New frmLizenzDialog(App, file)
                Return dlg.checkRegistration(frmLizenzDialog.DialogMode.showNever)
            End Using
        Finally
            Directory.Delete(folder, True)
        End Try
    End Function

    <Fact>
    Public Sub MissingFileIsUnlicensed()
        Assert.False(Check(Nothing, Nothing))
    End Sub

    <Fact>
    Public Sub KeyIsAcceptedForItsNameOnly()
        Dim key = LizenzCheck.Key2dashedKey(LizenzCheck.makeKey("Test Firma", App))
        Assert.True(Check("Test Firma", key))
        Assert.False(Check("Andere Firma", key))
    End Sub

    <Fact>
    Public Sub KeyForEmptyNameFitsAnyName()
        Assert.True(Check("Andere Firma", LizenzCheck.makeKey("", App)))
    End Sub

End Class
