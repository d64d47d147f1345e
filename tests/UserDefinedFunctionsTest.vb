''' <summary>
''' dbo.PrimeNumber の判定
''' </summary>
Public Class UserDefinedFunctionsTest

    <Fact>
    Public Sub PrimeNumber_ReadsTheSieve()
        ' 539 = 7 × 7 × 11 is composite, 541 is prime, and 1 is below 2.
        Assert.False(UserDefinedFunctions.PrimeNumber(539))
        Assert.True(UserDefinedFunctions.PrimeNumber(541))
        Assert.False(UserDefinedFunctions.PrimeNumber(1))
    End Sub

End Class
