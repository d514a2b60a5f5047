Imports EvmeBex

' The licence rules of EvmeBex.LizenzCheck. No key is stored here: each test makes one for a test name.
Public Class LizenzCheckTests

    Private Const App As String = "MITSE_V3"

    <Fact>
    Public Sub KeyIsAcceptedForItsNameOnly()
        Dim key = LizenzCheck.makeKey("Test Firma", App)
        Assert.True(LizenzCheck.validKey(key, "Test Firma", App))
        Assert.True(LizenzCheck.validKey(key, "test firma", App))
        Assert.False(LizenzCheck.validKey(key, "Andere Firma", App))
        Assert.False(LizenzCheck.validKey(key, "Test Firma", "MITSE_V2"))
    End Sub

    <Fact>
    Public Sub DashesDoNotMatter()
        Dim key = LizenzCheck.makeKey("Test Firma", App)
        Dim dashed = LizenzCheck.Key2dashedKey(key)
        Assert.Equal(19, dashed.Length)
        Assert.Equal(key, LizenzCheck.dashedKey2Key(dashed))
        Assert.True(LizenzCheck.validKey(dashed, "Test Firma", App))
    End Sub

End Class
