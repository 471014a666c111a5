Imports Xunit
Public Class PlaceholderTest
    <Fact> Public Sub Runs()
        Assert.Equal(PrecisionClock.ChipTypeOption.Si5326, PrecisionClock.ChipTypeOption.Si5326)
    End Sub
End Class
