Public Class CryptoTests
    ' The library writes this machine's code into ci's buffer, and it comes back to the caller.
    <Fact>
    Public Sub CryptoHandsTheCodeBackThroughCi()
        Dim cf As String = Space(20)
        Dim ci As String = Space(20)
        Assert.Equal(0, CRYP2007.Crypto(0, 0, 0, 0, 0, 0, cf, ci, 0))
        Assert.NotEqual("", Trim(ci))
    End Sub
End Class
