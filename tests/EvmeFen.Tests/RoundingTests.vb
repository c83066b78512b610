Public Class RoundingTests

    <Fact>
    Public Sub HalfAdjustRoundsHalfAwayFromZero()
        Assert.Equal(3D, EvmeFen.Rounding.ToHalfAdjust(2.5D, 0))
        Assert.Equal(2D, EvmeFen.Rounding.ToHalfAdjust(2.4D, 0))
    End Sub

End Class
