''' <summary>
''' One program of each group of the language, evaluated as a variable of a loaded project by the
''' EVAL button's code, checked on the stack it leaves (level 1 first).
''' </summary>
Public Class EvaluationTests

    <Theory>
    <InlineData("STK", New String() {"2"})>
    <InlineData("ADD2", New String() {"3"})>
    <InlineData("MATH", New String() {"5."})>
    <InlineData("LOGIC", New String() {"0."})>
    <InlineData("LISTS", New String() {"3.", "3", "2", "1", "3."})>
    <InlineData("STRS", New String() {"123"})>
    <InlineData("VARS", New String() {"{ HOME TESTPRJ }", "5"})>
    <InlineData("DIRS", New String() {"'SUBD'", "{ HOME TESTPRJ }", "{ HOME TESTPRJ SUBD }"})>
    <InlineData("FLAGS", New String() {"0", "1"})>
    <InlineData("ERRS", New String() {"# 201h", """Too Few Arguments"""})>
    <InlineData("BIN", New String() {"# FFh"})>
    <InlineData("LOCALS", New String() {"3"})>
    <InlineData("LOOPFOR", New String() {"15"})>
    <InlineData("IFS", New String() {"""no"""})>
    <InlineData("CASES", New String() {"""two"""})>
    <InlineData("DOLOOP", New String() {"3"})>
    <InlineData("WHILES", New String() {"3"})>
    <InlineData("STARTS", New String() {"8"})>
    <InlineData("GROBVAR", New String() {"Graphic 8 x 2"})>
    <InlineData("TYPES", New String() {"6.", "5.", "2.", "0.", "28."})>
    <InlineData("SUBSTO", New String() {"5", "{ X }"})>
    <InlineData("MODRND", New String() {"128", "3.", "2."})>
    <InlineData("CMDS", New String() {"# 7FFFFFFFFFFFFFFFh", "3", "2", "1", "# 0h", "# 3h", "# 7FFFFFFFFFFFFFFFh", "0."})>
    <InlineData("STRCMDS", New String() {"# 202h", "{ 1 }", "2", """2b""", """a1""", """IF"""})>
    <InlineData("CASEFRAC", New String() {"1"})>
    Public Sub ProgramLeavesItsStack(ByVal variable As String, ByVal expected As String())
        Assert.Equal(expected, EvalVariable(variable))
    End Sub

    <Fact>
    Public Sub DateAndTimeAreTodaysAndNow()
        Dim shown = EvalVariable("DT")
        Dim now As Date = Date.Now
        Assert.Equal(now.Month + now.Day / 100 + now.Year / 1000000.0, CDbl(shown(1)), 6)
        Assert.Equal(Math.Floor(now.Hour + now.Minute / 100.0), Math.Floor(CDbl(shown(0))))
    End Sub

    ''' <summary>
    ''' Errors caught by IFERR, raised after it, raised in an IFT clause or by an Integer overflow:
    ''' the run ends ready as any run does, and an uncaught one is reported with its number.
    ''' </summary>
    <Theory>
    <InlineData("IFERRSTART", Nothing, 0UL)>
    <InlineData("IFERRAFTER", " Error:", 513UL)>
    <InlineData("IFTERR", " Error:", 513UL)>
    <InlineData("OVERFLOW", " Error:", 515UL)>
    Public Sub ErrorEndsTheRunReady(ByVal variable As String, ByVal caption As String, ByVal errn As ULong)
        EnsureStarted()
        gERRN.value = 0UL
        Dim shown As String() = Nothing
        Dim answered = AnswerDialog(DialogResult.OK, Sub() shown = EvalVariable(variable))
        Assert.Equal(caption, If(answered Is Nothing, Nothing, answered.Substring(answered.IndexOf(" "c))))
        Assert.Equal(New Integer() {EVAL_STATE_READY, 0}, New Integer() {evalState, progObjStack.Count})
        If errn = 0 Then Assert.Equal(New String() {"""caught"""}, shown) Else Assert.Equal(errn, gERRN.value)
    End Sub

    <Fact>
    Public Sub WrongCallReportsItsError()
        EnsureStarted()
        clearStack()
        Dim prg As Object = Nothing
        processVarFromFile(prg, IO.Path.Combine(IO.Path.GetDirectoryName(ProjectFile), "EMPTYADD"))
        rpnStack.Push(prg)
        Dim result As Integer = eval()
        ' what evalVar does after reporting an error
        cleanUpProgramStacks()
        Assert.Equal(ERR_TOOFEWARGS, result)
        Assert.Equal(513UL, gERRN.value)
        Assert.Equal("Too Few Arguments", gERRM.value)
    End Sub

End Class
