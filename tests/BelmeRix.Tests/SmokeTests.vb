Public Class SmokeTests
    <Fact>
    Public Sub ChannelModelsAreNumbered()
        Assert.Equal(4, CInt(BelmeRix.BelmeRixLink.Models.HPW))
    End Sub
End Class
