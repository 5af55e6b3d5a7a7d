' Checks the structure of tokenised RPL programs and loads a project file's two entry lists into
' module-level arrays. checkPrgSyntax is called on a token that opens a construct and walks
' forward to that construct's closing token. It calls itself for every nested opener, so each
' level consumes exactly its own tokens. Errors go out through the shared gPrgCmdType and
' gPrgErrStart, not through exceptions. When given a prog_Info, the outermost call also records
' where each part of the construct lies, as offsets from the opener. ReadProjectFile reads
' sequential fields from file number 1 into the var_*_var and var_*_grob arrays and reports any
' failure only by returning False.
Partial Module userRPLEmulator

    ''' <summary>
    ''' Returns 0 on any error, after storing the construct kind in gPrgCmdType and the failing
    ''' index in gPrgErrStart. On success it returns, and also leaves in istart, the index just past
    ''' the construct's closing token; that value is at least 2, so 0 cannot be mistaken for
    ''' success. tokens(istart) must be the opener, and the Select below picks the rule set from it.
    ''' prgkeywords and prgkeywords2 are searched with Array.BinarySearch, so they must be sorted
    ''' consistently with the default string comparer, or lookups miss.
    ''' </summary>
    Public Function checkPrgSyntax(ByRef tokens() As String, ByRef istart As Integer, ByRef progInfo As prog_Info) As Integer
        Dim nestedPrgSemi As Boolean = False
        ' Never assigned, so it stays Nothing: nested constructs are checked with no prog_Info and
        ' record no offsets, and only the outermost call fills progInfo.
        Dim nestedPrgInner As prog_Info = Nothing
        ' True from a token that starts with a double quote until a token that ends with one, so
        ' words inside a multi-token string are not treated as structure; a one-token string sets
        ' and clears it in the same pass.
        Dim inPrgString As Boolean = False
        Dim bIfRet As Integer
        Dim bvarname As Boolean
        Dim stoken As String
        Dim strcmp As Integer
        Dim elseCnt As Integer
        Dim caseexactstart As Integer
        Dim casecnt As Integer
        Dim bfoundCaseStart As Boolean
        Dim tobjType As Integer
        Dim IsStackTrueIncom As Integer
        Dim pprogRelStart As Integer
        Dim iCnt As Integer

        ' Offsets are wanted only when progInfo is given; pprogRelStart fixes the opener's index,
        ' so the opener is offset 0 and every stored position is relative to it.
        If progInfo Is Nothing Then
            bfoundCaseStart = False
        Else
            bfoundCaseStart = True
            pprogRelStart = istart
        End If
        stoken = tokens(istart)
        Select Case stoken
            Case "\<<"
                ' The opener plus at least one more token must remain, or the program could never
                ' be closed.
                If tokens.Length - istart < 2 Then
                    gPrgCmdType = "\<<"
                    gPrgErrStart = istart
                    Return 0
                End If
                Do While True
                    If Not nestedPrgSemi Then
                        istart = istart + 1
                    End If
                    If istart >= tokens.Length Then
                        gPrgCmdType = "\<<"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    nestedPrgSemi = False
                    If Mid$(tokens(istart), 1, 1) = """" Then
                        inPrgString = True
                    End If
                    If Not inPrgString Then
                        ' An opener of any construct is checked by a recursive call, so that
                        ' construct's inner tokens, including its own closing word, never reach
                        ' the tests below at this level.
                        If Array.BinarySearch(prgkeywords, tokens(istart)) >= 0 Then
                            If checkPrgSyntax(tokens, istart, nestedPrgInner) = 0 Then Return 0
                            ' The nested call has already moved istart past the inner construct's
                            ' closing token, so this flag stops the next pass from adding one more
                            ' and skipping a token; that pass also finds the end of the tokens.
                            nestedPrgSemi = True
                            Continue Do
                        ElseIf Array.BinarySearch(prgkeywords2, tokens(istart)) >= 0 Then
                            gPrgCmdType = "\<<"
                            gPrgErrStart = istart
                            Return 0
                        End If
                    End If

                    ' The closing-quote test runs after the keyword tests, so the last token of a
                    ' string, or a one-token string, is itself skipped by them.
                    If Mid$(tokens(istart), Len(tokens(istart)), 1) = """" Then
                        inPrgString = False
                    End If
                    If tokens(istart) = "\>>" Then 'end of program
                        Exit Do
                    End If

                Loop
                ' Step past "\>>" so the caller resumes on the following token.
                istart = istart + 1

                Return istart
            Case "\->"
                ' -> needs to be followed by either a variable name,>
                ' or another command. No keywords are allowed and a
                ' program label must not follow another program
                ' label, nor a program object
                '<name1> <name2> <name3> ... \-> <command>
                If tokens.Length - istart < 4 Then
                    gPrgCmdType = "\->"
                    gPrgErrStart = istart
                    Return 0
                End If
                ' iCnt is the phase: 0 before any name, 1 once at least one local name has been
                ' seen, 2 inside the "\<<" body. The body's own "\<<" and "\>>" are consumed by
                ' this loop, not by a recursive call.
                iCnt = 0
                Do While True
                    If Not nestedPrgSemi Then
                        istart = istart + 1
                    End If
                    If istart >= tokens.Length Then
                        gPrgCmdType = "\->"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    nestedPrgSemi = False
                    If Mid$(tokens(istart), 1, 1) = """" Then
                        inPrgString = True
                    End If
                    If Not inPrgString Then
                        If Array.BinarySearch(prgkeywords, tokens(istart)) >= 0 Then
                            ' Nested constructs are checked recursively only inside the body. A
                            ' "\<<" right after the names falls through to open the body below,
                            ' and any other keyword before the body is an error.
                            If iCnt = 2 Then
                                If checkPrgSyntax(tokens, istart, nestedPrgInner) = 0 Then Return 0
                                nestedPrgSemi = True
                                Continue Do
                            ElseIf tokens(istart) = "\<<" And iCnt = 1 Then
                            Else
                                gPrgCmdType = "\->"
                                gPrgErrStart = istart
                                Return 0
                            End If
                        ElseIf Array.BinarySearch(prgkeywords2, tokens(istart)) >= 0 Then
                            gPrgCmdType = "\->"
                            gPrgErrStart = istart
                            Return 0
                        End If
                    End If

                    ' Tokens starting with a colon are accepted only inside the body.
                    If tokens(istart).StartsWith(":") And iCnt <> 2 Then
                        gPrgCmdType = "\->"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    ' bvarname, as left after this call, rejects the token if it comes before the
                    ' body.
                    tobjType = getTokenObjType(tokens(istart), strcmp, bvarname, True)

                    If bvarname And iCnt <> 2 Then
                        gPrgCmdType = "\->"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    ' A local name moves phase 0 to 1 and leaves later phases unchanged, so
                    ' several names may precede the body. Trace "\-> a b \<< a b + \>>": a and b
                    ' give phase 1, "\<<" gives 2, the body tokens pass, and "\>>" ends the loop;
                    ' the return value is one past it.
                    If tobjType = USER_RPL_LOCAL_NAME_TYPE Then
                        If iCnt = 0 Then iCnt = 1
                    ElseIf tokens(istart) = "\<<" And nestedPrgSemi = False Then
                        If iCnt <> 1 Then
                            gPrgCmdType = "\->"
                            gPrgErrStart = istart
                            Return 0
                        End If
                        iCnt = 2
                    ElseIf tokens(istart) = "\>>" Then
                        If iCnt <> 2 Then
                            gPrgCmdType = "\->"
                            gPrgErrStart = istart
                            Return 0
                        End If
                        'end of program
                        Exit Do
                    ElseIf iCnt <> 2 Then
                        gPrgCmdType = "\->"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    If Mid$(tokens(istart), Len(tokens(istart)), 1) = """" Then
                        inPrgString = False
                    End If
                Loop
                ' Step past the body's "\>>".
                istart = istart + 1

                Return istart
            Case "IF", "IFERR"
                ' The opener needs at least two more tokens after it.
                If tokens.Length - istart < 3 Then
                    gPrgCmdType = "IF/IFERR"
                    gPrgErrStart = istart
                    Return 0
                End If
                ' bIfRet counts THEN and elseCnt counts ELSE at this level; nested IFs are
                ' consumed by recursion and never touch these counters.
                bIfRet = 0
                elseCnt = 0
                ' For "IF a THEN b END" at index 0: if_cs is 1; THEN at 2 gives if_ce 1 and if_ts
                ' 3; END at 4 gives if_te 3, and if_fs and if_fe are both 0.
                If bfoundCaseStart Then progInfo.if_cs = istart - pprogRelStart + 1
                Do While True
                    If Not nestedPrgSemi Then
                        istart = istart + 1
                    End If
                    If istart >= tokens.Length Then
                        gPrgCmdType = "IF/IFERR"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    nestedPrgSemi = False
                    If Mid$(tokens(istart), 1, 1) = """" Then
                        inPrgString = True
                    End If
                    If Not inPrgString And Array.BinarySearch(prgkeywords, tokens(istart)) >= 0 Then
                        If checkPrgSyntax(tokens, istart, nestedPrgInner) = 0 Then Return 0
                        nestedPrgSemi = True
                        Continue Do
                    ElseIf tokens(istart) = "THEN" Then
                        ' THEN after an ELSE is rejected at once. A second THEN before any ELSE is
                        ' counted instead, leaving bIfRet at 2, which the END test rejects.
                        If elseCnt <> 0 Then
                            gPrgCmdType = "IF/IFERR"
                            gPrgErrStart = istart
                            Return 0
                        End If
                        bIfRet = bIfRet + 1
                        If bfoundCaseStart Then progInfo.if_ce = istart - pprogRelStart - 1
                        If bfoundCaseStart Then progInfo.if_ts = istart - pprogRelStart + 1
                    ElseIf tokens(istart) = "ELSE" Then
                        ' ELSE needs exactly one THEN before it. A second ELSE is counted rather
                        ' than rejected here, and END then fails because elseCnt exceeds 1.
                        If bIfRet <> 1 Then
                            gPrgCmdType = "IF/IFERR"
                            gPrgErrStart = istart
                            Return 0
                        End If
                        elseCnt = elseCnt + 1
                        If bfoundCaseStart Then progInfo.if_te = istart - pprogRelStart - 1
                        If bfoundCaseStart Then progInfo.if_fs = istart - pprogRelStart + 1
                    ElseIf tokens(istart) = "END" Then
                        ' The construct closes only with exactly one THEN and at most one ELSE.
                        ' With no ELSE, the then part runs up to END and zeros mark the else part
                        ' as absent.
                        If bIfRet = 1 And elseCnt <= 1 Then
                            If elseCnt = 0 Then
                                If bfoundCaseStart Then
                                    progInfo.if_te = istart - pprogRelStart - 1
                                    progInfo.if_fs = 0
                                    progInfo.if_fe = 0
                                End If
                            Else
                                If bfoundCaseStart Then progInfo.if_fe = istart - pprogRelStart - 1
                            End If
                            Exit Do
                        Else
                            gPrgCmdType = "IF/IFERR"
                            gPrgErrStart = istart
                            Return 0
                        End If
                    ElseIf Not inPrgString Then
                        If Array.BinarySearch(prgkeywords2, tokens(istart)) >= 0 Then
                            gPrgCmdType = "IF/IFERR"
                            gPrgErrStart = istart
                            Return 0
                        End If
                    End If

                    If Mid$(tokens(istart), Len(tokens(istart)), 1) = """" Then
                        inPrgString = False
                    End If
                Loop
                istart = istart + 1
                Return istart
            Case "CASE"
                If tokens.Length - istart < 2 Then
                    gPrgCmdType = "CASE"
                    gPrgErrStart = istart
                    Return 0
                End If
                ' bIfRet counts clause THENs and casecnt counts ENDs. Each clause's END pairs with
                ' its THEN, so the CASE itself closes on the END that makes casecnt one more than
                ' bIfRet.
                bIfRet = 0
                casecnt = 0
                ' case_cs_lst always holds a start for the next possible clause: this one for the
                ' first clause, and one more after each clause END.
                If bfoundCaseStart Then progInfo.case_cs_lst.Add(istart - pprogRelStart + 1)
                Do While True
                    If Not nestedPrgSemi Then
                        istart = istart + 1
                    End If
                    If istart >= tokens.Length Then
                        gPrgCmdType = "CASE"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    nestedPrgSemi = False
                    If Mid$(tokens(istart), 1, 1) = """" Then
                        inPrgString = True
                    End If
                    If Not inPrgString Then
                        If Array.BinarySearch(prgkeywords, tokens(istart)) >= 0 Then
                            If checkPrgSyntax(tokens, istart, nestedPrgInner) = 0 Then Return 0
                            nestedPrgSemi = True
                            Continue Do
                        End If
                    End If
                    If tokens(istart) = "THEN" Then
                        If bfoundCaseStart Then progInfo.case_ce_lst.Add(istart - pprogRelStart - 1)
                        If bfoundCaseStart Then progInfo.case_ts_lst.Add(istart - pprogRelStart + 1)
                        bIfRet = bIfRet + 1
                    ElseIf tokens(istart) = "END" Then
                        casecnt = casecnt + 1

                        ' For "CASE a THEN b END c END" at 0: cs gets 1; THEN at 2 adds ce 1 and
                        ' ts 3; END at 4 is a clause end that adds te 3 and cs 5; END at 6 closes
                        ' the CASE.
                        If casecnt = bIfRet + 1 Then

                            If bfoundCaseStart Then

                                caseexactstart = progInfo.case_cs_lst.Count
                                ' The last start was added for a clause that never came, so it is
                                ' dropped; in the example above, cs becomes [1].
                                progInfo.case_cs_lst.RemoveAt(caseexactstart - 1)

                                ' A token other than END just before the final END means a default
                                ' part exists. It starts two past the last clause's then-end
                                ' offset, which skips that clause's END, so the example gets
                                ' case_ds 5 and case_de 5.
                                If tokens(istart - 1) <> "END" Then
                                    caseexactstart = progInfo.case_cs_lst.Count
                                    progInfo.case_ds = progInfo.case_te_lst(caseexactstart - 1) + 2
                                    progInfo.case_de = istart - pprogRelStart - 1
                                Else
                                    progInfo.case_ds = 0
                                    progInfo.case_de = 0
                                End If

                                progInfo.case_started = False
                            End If
                            Exit Do
                        Else
                            ' A clause END must be followed by another token, because the CASE
                            ' still needs its own END.
                            If istart + 1 >= tokens.Length Then
                                gPrgCmdType = "CASE"
                                gPrgErrStart = istart
                                Return 0
                            End If
                            If bfoundCaseStart Then progInfo.case_te_lst.Add(istart - pprogRelStart - 1)
                            If bfoundCaseStart Then progInfo.case_cs_lst.Add(istart - pprogRelStart + 1)
                        End If

                    ElseIf Not inPrgString Then
                        If Array.BinarySearch(prgkeywords2, tokens(istart)) >= 0 Then
                            gPrgCmdType = "CASE"
                            gPrgErrStart = istart
                            Return 0
                        End If
                    End If

                    If Mid$(tokens(istart), Len(tokens(istart)), 1) = """" Then
                        inPrgString = False
                    End If
                Loop
                istart = istart + 1
                Return istart
            Case "START"
                If tokens.Length - istart < 2 Then
                    gPrgCmdType = "START"
                    gPrgErrStart = istart
                    Return 0
                End If
                ' for_ls is the offset of the first body token, which is 1 for START because no
                ' counter name follows it.
                If bfoundCaseStart Then progInfo.for_ls = istart - pprogRelStart + 1
                Do While True
                    If Not nestedPrgSemi Then
                        istart = istart + 1
                    End If
                    If istart >= tokens.Length Then
                        gPrgCmdType = "START"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    nestedPrgSemi = False
                    If Mid$(tokens(istart), 1, 1) = """" Then
                        inPrgString = True
                    End If
                    If Not inPrgString Then
                        If Array.BinarySearch(prgkeywords, tokens(istart)) >= 0 Then
                            If checkPrgSyntax(tokens, istart, nestedPrgInner) = 0 Then Return 0
                            nestedPrgSemi = True
                            Continue Do
                        End If
                    End If

                    ' NEXT and STEP both end the body; for_is_step records 1 for STEP and 0 for
                    ' NEXT.
                    If tokens(istart) = "NEXT" Or tokens(istart) = "STEP" Then
                        If bfoundCaseStart Then progInfo.for_le = istart - pprogRelStart - 1
                        If bfoundCaseStart Then progInfo.for_is_step = 0
                        If tokens(istart) = "STEP" Then If bfoundCaseStart Then progInfo.for_is_step = 1
                        Exit Do
                    ElseIf Not inPrgString AndAlso Array.BinarySearch(prgkeywords2, tokens(istart)) >= 0 Then
                        gPrgCmdType = "START"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    If Mid$(tokens(istart), Len(tokens(istart)), 1) = """" Then
                        inPrgString = False
                    End If
                Loop
                istart = istart + 1
                Return istart
            Case "FOR"
                If tokens.Length - istart < 3 Then
                    gPrgCmdType = "FOR"
                    gPrgErrStart = istart
                    Return 0
                End If

                ' FOR needs a loop variable token. Its first character, obtained by converting the
                ' string to Char, must be a letter, and HALT is refused.
                istart = istart + 1
                If Char.IsLetter(tokens(istart)) Then
                    If tokens(istart) = "HALT" Then
                        gPrgCmdType = "FOR"
                        gPrgErrStart = istart
                        Return 0
                    End If
                Else
                    gPrgCmdType = "FOR"
                    gPrgErrStart = istart
                    Return 0
                End If

                ' The variable has already been passed, so for_ls is 2 here: "FOR i x NEXT" at 0
                ' gives for_ls 2 and, with NEXT at index 3, for_le 2.
                If bfoundCaseStart Then progInfo.for_ls = istart - pprogRelStart + 1
                Do While True
                    If Not nestedPrgSemi Then
                        istart = istart + 1
                    End If
                    If istart >= tokens.Length Then
                        gPrgCmdType = "FOR"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    nestedPrgSemi = False
                    If Mid$(tokens(istart), 1, 1) = """" Then
                        inPrgString = True
                    End If
                    If Not inPrgString Then
                        If Array.BinarySearch(prgkeywords, tokens(istart)) >= 0 Then
                            If checkPrgSyntax(tokens, istart, nestedPrgInner) = 0 Then Return 0
                            nestedPrgSemi = True
                            Continue Do
                        End If
                    End If

                    If tokens(istart) = "NEXT" Or tokens(istart) = "STEP" Then
                        If bfoundCaseStart Then progInfo.for_le = istart - pprogRelStart - 1
                        If bfoundCaseStart Then progInfo.for_is_step = 0
                        If tokens(istart) = "STEP" Then If bfoundCaseStart Then progInfo.for_is_step = 1
                        Exit Do
                    ElseIf Not inPrgString AndAlso Array.BinarySearch(prgkeywords2, tokens(istart)) >= 0 Then
                        gPrgCmdType = "FOR"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    If Mid$(tokens(istart), Len(tokens(istart)), 1) = """" Then
                        inPrgString = False
                    End If
                Loop
                istart = istart + 1
                Return istart
            Case "DO"
                If tokens.Length - istart < 3 Then
                    gPrgCmdType = "DO"
                    gPrgErrStart = istart
                    Return 0
                End If
                ' IsStackTrueIncom counts UNTIL, and END is accepted only after exactly one.
                IsStackTrueIncom = 0
                casecnt = 0
                If bfoundCaseStart Then progInfo.do_ls = istart - pprogRelStart + 1
                Do While True
                    If Not nestedPrgSemi Then
                        istart = istart + 1
                    End If
                    If istart >= tokens.Length Then
                        gPrgCmdType = "DO"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    nestedPrgSemi = False
                    If Mid$(tokens(istart), 1, 1) = """" Then
                        inPrgString = True
                    End If
                    If Not inPrgString Then
                        If Array.BinarySearch(prgkeywords, tokens(istart)) >= 0 Then
                            If checkPrgSyntax(tokens, istart, nestedPrgInner) = 0 Then Return 0
                            nestedPrgSemi = True
                            Continue Do
                        End If
                    End If

                    ' UNTIL splits the body from the condition: "DO a UNTIL b END" at 0 gives
                    ' do_ls 1, do_le 1 and do_cs 3, and END at 4 gives do_ce 3.
                    If tokens(istart) = "UNTIL" Then
                        If casecnt <> 0 Then
                            gPrgCmdType = "DO"
                            gPrgErrStart = istart
                            Return 0
                        End If
                        If bfoundCaseStart Then

                            progInfo.do_le = istart - pprogRelStart - 1
                            progInfo.do_cs = istart - pprogRelStart + 1
                        End If

                        IsStackTrueIncom = IsStackTrueIncom + 1
                    ElseIf tokens(istart) = "END" Then
                        ' END before any UNTIL, or after a second one, is rejected.
                        If IsStackTrueIncom <> 1 Then
                            gPrgCmdType = "DO"
                            gPrgErrStart = istart
                            Return 0
                        End If
                        If bfoundCaseStart Then progInfo.do_ce = istart - pprogRelStart - 1
                        Exit Do
                    ElseIf Not inPrgString AndAlso Array.BinarySearch(prgkeywords2, tokens(istart)) >= 0 Then
                        gPrgCmdType = "DO"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    If Mid$(tokens(istart), Len(tokens(istart)), 1) = """" Then
                        inPrgString = False
                    End If
                Loop
                istart = istart + 1
                Return istart
            Case "WHILE"
                If tokens.Length - istart < 3 Then
                    gPrgCmdType = "WHILE"
                    gPrgErrStart = istart
                    Return 0
                End If
                ' IsStackTrueIncom counts REPEAT, and END is accepted only after exactly one.
                IsStackTrueIncom = 0
                casecnt = 0
                If bfoundCaseStart Then progInfo.while_cs = istart - pprogRelStart + 1
                Do While True
                    If Not nestedPrgSemi Then
                        istart = istart + 1
                    End If
                    If istart >= tokens.Length Then
                        gPrgCmdType = "WHILE"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    nestedPrgSemi = False
                    If Mid$(tokens(istart), 1, 1) = """" Then
                        inPrgString = True
                    End If
                    If Not inPrgString Then
                        If Array.BinarySearch(prgkeywords, tokens(istart)) >= 0 Then
                            If checkPrgSyntax(tokens, istart, nestedPrgInner) = 0 Then Return 0
                            nestedPrgSemi = True
                            Continue Do
                        End If
                    End If

                    ' REPEAT splits the condition from the loop body: "WHILE c REPEAT b END" at 0
                    ' gives while_cs 1, while_ce 1 and while_ls 3, and END at 4 gives while_le 3.
                    If tokens(istart) = "REPEAT" Then
                        If casecnt <> 0 Then
                            gPrgCmdType = "WHILE"
                            gPrgErrStart = istart
                            Return 0
                        End If
                        If bfoundCaseStart Then progInfo.while_ce = istart - pprogRelStart - 1
                        If bfoundCaseStart Then progInfo.while_ls = istart - pprogRelStart + 1

                        IsStackTrueIncom = IsStackTrueIncom + 1
                    ElseIf tokens(istart) = "END" Then
                        If IsStackTrueIncom <> 1 Then
                            gPrgCmdType = "WHILE"
                            gPrgErrStart = istart
                            Return 0
                        End If
                        If bfoundCaseStart Then progInfo.while_le = istart - pprogRelStart - 1
                        Exit Do
                    ElseIf Not inPrgString AndAlso Array.BinarySearch(prgkeywords2, tokens(istart)) >= 0 Then
                        gPrgCmdType = "WHILE"
                        gPrgErrStart = istart
                        Return 0
                    End If

                    If Mid$(tokens(istart), Len(tokens(istart)), 1) = """" Then
                        inPrgString = False
                    End If
                Loop
                istart = istart + 1
                Return istart
            ' Any first token without a rule here, including a closing word such as END, is
            ' reported as an unknown command.
            Case Else
                gPrgCmdType = "Unknown Command"
                gPrgErrStart = istart
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Loads the project file into module-level state and returns True once every field has been
    ''' read, or False on any exception. File number 1 is closed in Finally on every path, so no
    ''' other code may hold that number during this call.
    ''' </summary>
    Public Function ReadProjectFile(ByVal fprojName As String) As Boolean
        Dim entry As Integer

        Try
            FileOpen(1, fprojName, OpenMode.Input)

            ' For "C:\p\a.prj", LastIndexOf gives 4, so filenameonly is 6 and folderCheck is
            ' "C:\p", the folder without its trailing backslash. With no backslash the length
            ' passed to Mid$ is -1, which throws and makes the function return False.
            Dim filenameonly As Integer = fprojName.LastIndexOfAny("\/".ToCharArray()) + 2
            Dim folderCheck = Mid$(fprojName, 1, filenameonly - 2)
            ' Fields are read strictly in sequence, so their order must match the way the file was
            ' written: the last sent date, the design file number, then the two lists, each made
            ' of a count followed by a path, a name and an edited date per entry.
            Input(1, prj_last_sent_date)

            '--------------------------------------------------------
            '-------------------- Design file start -------------------
            '--------------------------------------------------------
            Input(1, grob_design_file_num)

            Input(1, num_var_var)


            ' With a count of 0, the arrays are not resized and keep whatever an earlier load left
            ' in them.
            If num_var_var <> 0 Then
                ' ReDim without Preserve discards earlier contents and gives indices 0 to the
                ' count; entries fill 1 to the count, so index 0 stays unused. The sent-date and
                ' need-send arrays are only resized here, so they hold default values after this
                ' call.
                ReDim var_path_var(num_var_var)
                ReDim var_name_var(num_var_var)
                ReDim var_edited_date_var(num_var_var)
                ReDim var_sent_date_var(num_var_var)
                ReDim var_need_send_var(num_var_var)

                For entry = 1 To num_var_var
                    Input(1, var_path_var(entry))
                    ' An empty stored path is replaced with the project file's own folder.
                    If var_path_var(entry) = "" Then
                        var_path_var(entry) = folderCheck
                    End If
                    Input(1, var_name_var(entry))
                    Input(1, var_edited_date_var(entry))
                Next
            End If

            ' The second list, held in the _grob arrays, has the same layout and rules as the
            ' first.
            Input(1, num_var_grob)
            If num_var_grob <> 0 Then

                ReDim var_path_grob(num_var_grob)
                ReDim var_name_grob(num_var_grob)
                ReDim var_edited_date_grob(num_var_grob)
                ReDim var_sent_date_grob(num_var_grob)
                ReDim var_need_send_grob(num_var_grob)
                For entry = 1 To num_var_grob
                    Input(1, var_path_grob(entry))
                    If var_path_grob(entry) = "" Then
                        var_path_grob(entry) = folderCheck
                    End If
                    Input(1, var_name_grob(entry))
                    Input(1, var_edited_date_grob(entry))
                Next
            End If
            Return True
        Catch
            Return False
        Finally
            ' Runs after either Return, so the file is closed whether the load succeeded or
            ' failed.
            FileClose(1)
        End Try
    End Function
End Module
