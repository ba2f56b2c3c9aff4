Public Class PnWCommon2Tests
    <Fact>
    Public Sub ValidAnglesWantsTheStaysOnEitherSideOfTheLoad()
        ' tip load opposite at 0 deg: stays at 60 and 300 deg stand on either side of it
        Assert.True(PnWCommon2.PnWCommon2.ValidAngles(0, 60, 300))
        ' both stays on the same side cannot hold it
        Assert.False(PnWCommon2.PnWCommon2.ValidAngles(0, 30, 60))
    End Sub
End Class
