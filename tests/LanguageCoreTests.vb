Public Class LanguageCoreTests

    <Fact>
    Public Sub MultiLineProgramTextTokenizesIntoItsTokens()
        Dim t As New userRPL_Tokens("\<< 1" & vbCrLf & "2 +" & vbLf & "\>>", Nothing, 0, 0, False)
        Assert.Equal(New String() {"\<<", "1", "2", "+", "\>>"}, t.tokens)
    End Sub

    <Fact>
    Public Sub LogErrorGivesNumberAndMessage()
        gERRN = New userRPL_Binary(0UL)
        gERRM = New userRPL_String("", "")
        logError(ERR_TOOFEWARGS)
        Assert.Equal(513UL, gERRN.value)
        Assert.Equal("Too Few Arguments", gERRM.value)
        logError(ERR_DT)
        Assert.Equal(3329UL, gERRN.value)
        Assert.Equal("Invalid Date", gERRM.value)
        logError(ERR_NONE)
        Assert.Equal("Interrupted", gERRM.value)
    End Sub

    <Fact>
    Public Sub RealParseRejectsBadText()
        Dim r As New userRPL_Real(7.0)
        Assert.NotEqual(0, r.Parse("12x"))
        Assert.Equal(7.0, r.value)
        Assert.Equal(0, r.Parse("2.5"))
        Assert.Equal(2.5, r.value)
    End Sub

End Class
