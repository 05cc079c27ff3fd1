Imports ConfigDB

' The helpers that ParseModuleData uses to count the next free scalable font id.
Public Class MyGlobalsTests

    <Fact>
    Public Sub Base62DigitsRoundTripAndAreCaseSensitive()
        Assert.Equal(10, MyGlobals.base62_to_integer("A"))
        Assert.Equal(36, MyGlobals.base62_to_integer("a"))
        Assert.Equal(-1, MyGlobals.base62_to_integer("*"))
        Assert.Equal("Z", MyGlobals.integer_to_base62(35))
        Assert.Equal("z", MyGlobals.integer_to_base62(61))
    End Sub

    <Fact>
    Public Sub CleanInputMasksEveryNonHexCharacter()
        Assert.Equal("1*2*", MyGlobals.CleanInput("1G2h"))
    End Sub

End Class
