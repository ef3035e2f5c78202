Public Class Smoke
    <Fact>
    Public Sub Works()
        Assert.True(True)
    End Sub
End Class
