Imports Xunit

Public Class BuildTests
    <Fact>
    Public Sub CommonsLoads()
        Assert.NotNull(GetType(FastFinderCommons.Configuration))
    End Sub
End Class
