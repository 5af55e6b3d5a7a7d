''' <summary>
''' Exercises core language pieces without the EVAL button: splitting program text into tokens,
''' logging error numbers and messages into gERRN and gERRM, reading variable-file text into
''' objects, checking program syntax and parsing reals. Only the tagged-string and syntax tests call
''' EnsureStarted; the other tests build the objects they need themselves.
''' </summary>
Public Class LanguageCoreTests

    <Fact>
    Public Sub MultiLineProgramTextTokenizesIntoItsTokens()
        ' The text mixes a CRLF and a bare LF, and both must split tokens the same way a space
        ' does.
        Dim t As New userRPL_Tokens("\<< 1" & vbCrLf & "2 +" & vbLf & "\>>", Nothing, 0, 0, False)
        Assert.Equal(New String() {"\<<", "1", "2", "+", "\>>"}, t.tokens)
    End Sub

    <Fact>
    Public Sub LogErrorGivesNumberAndMessage()
        ' gERRN and gERRM are created here, so logError has objects to write into even before the
        ' emulator starts.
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

    ''' <summary>Reads text as the input of a variable file; Nothing for a syntax error.</summary>
    Private Function ParsedText(ByVal text As String) As String
        Dim obj As Object = Nothing
        ' Index 0 and these flags match the call processVarFromFile makes, so the text is read as
        ' a variable file would be.
        If allocUserRPLObject(New userRPL_Tokens(text, Nothing, 0, 0, False).tokens, obj, text, 0, True, False, False, False, False, Nothing) = USER_RPL_INVALID_TYPE Then Return Nothing
        Return obj.str
    End Function

    <Fact>
    Public Sub TaggedStringInputKeepsItsTagAndATagAloneIsASyntaxError()
        EnsureStarted()
        Assert.Equal("T: a b", ParsedText(":T: ""a b"""))
        ' A tag with no object after it yields USER_RPL_INVALID_TYPE, so ParsedText returns
        ' Nothing.
        Assert.Null(ParsedText(":T:"))
    End Sub

    ''' <summary>A program whose last token closes a nested structure still lacks its own end.</summary>
    <Theory>
    <InlineData("\<< IF 1 THEN 2 END")>
    <InlineData("\-> a \<< IF 1 THEN 2 END")>
    Public Sub UnclosedProgramEndingInANestedStructureIsASyntaxError(ByVal text As String)
        EnsureStarted()
        Dim tokens = New userRPL_Tokens(text, Nothing, 0, 0, False).tokens
        ' A result of 0 marks the syntax error, and gPrgErrStart lands one past the last token,
        ' where the missing "\>>" belongs.
        Assert.Equal(0, checkPrgSyntax(tokens, 0, Nothing))
        Assert.Equal(tokens.Length, gPrgErrStart)
    End Sub

    <Fact>
    Public Sub RealParseRejectsBadText()
        Dim r As New userRPL_Real(7.0)
        ' A failed parse returns nonzero and leaves the earlier value 7.0 unchanged.
        Assert.NotEqual(0, r.Parse("12x"))
        Assert.Equal(7.0, r.value)
        Assert.Equal(0, r.Parse("2.5"))
        Assert.Equal(2.5, r.value)
    End Sub

End Class
