Public Class TFStringCatTests
    <Fact>
    Public Sub ResetTopDropsTheTrailingSeparator()
        Dim cat As New TFStringCat(10)
        cat.Add("a") : cat.Add(",") : cat.Add(Nothing) : cat.Add(",")
        cat.ResetTop()
        Assert.Equal("a,", cat.ToString())
        Assert.Equal(2, cat.Length)
    End Sub
End Class
