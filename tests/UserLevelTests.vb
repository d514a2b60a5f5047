Imports ZalleRex

' The user levels: the config's expert mode raises the level (as startup.vb reads it), and the
' property grid hides what lies above the current level.
Public Class UserLevelTests
    Implements IDisposable

    ''' <summary>
    ''' The fixture supplies KonfigLokal, which the Expertenmodus setter below acts on.
    ''' </summary>
    Private ReadOnly data As New TestData

    <Fact>
    Public Sub ExpertModeRaisesTheLevelButNeverDemotesTheAdmin()
        ' The assertions expect the setter to change aktUserlevel: Ja turns user into advanced,
        ' Nein brings advanced back to user, and Nein leaves admin as admin.
        aktUserlevel = eUserLevel.user
        KonfigLokal.Expertenmodus = eJaNein.Ja
        Assert.Equal(eUserLevel.advanced, aktUserlevel)
        KonfigLokal.Expertenmodus = eJaNein.Nein
        Assert.Equal(eUserLevel.user, aktUserlevel)
        aktUserlevel = eUserLevel.admin
        KonfigLokal.Expertenmodus = eJaNein.Nein
        Assert.Equal(eUserLevel.admin, aktUserlevel)
    End Sub

    <Fact>
    Public Sub GridHidesPropertiesAboveTheLevel()
        ' A lambda, so each call builds a new descriptor list under the aktUserlevel set at that
        ' moment.
        Dim names = Function() New clsTC_Custom().GetProperties(Nothing, New clsBaseTransmitOptions, Nothing).
                                   Cast(Of ComponentModel.PropertyDescriptor).Select(Function(p) p.Name).ToList()
        aktUserlevel = eUserLevel.user
        ' At user level, Parent is hidden while CreatebeforeTransmit stays visible; at admin
        ' level, Parent appears.
        Assert.DoesNotContain("Parent", names())
        Assert.Contains("CreatebeforeTransmit", names())
        aktUserlevel = eUserLevel.admin
        Assert.Contains("Parent", names())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' aktUserlevel is shared state, so it goes back to user, and a later test does not start
        ' at admin.
        aktUserlevel = eUserLevel.user
        data.Dispose()
    End Sub
End Class
