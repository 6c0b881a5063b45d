''' <summary>
''' Checks that SomenteNumeros keeps a string's digits in order and gives an empty string for empty
''' or Nothing input.
''' </summary>
Public Class Module1Tests

    <Fact>
    Public Sub SomenteNumerosKeepsTheDigitsInOrder()
        Assert.Equal("12345678000190", SELMENO.Module1.SomenteNumeros("12.345.678/0001-90"))
        Assert.Equal("", SELMENO.Module1.SomenteNumeros(""))
        Assert.Equal("", SELMENO.Module1.SomenteNumeros(Nothing))
    End Sub

End Class
