Partial Module userRPLEmulator

    '' ---------------------------
    '' Global UserRPL Objects

    Public Sub logError(ByVal errn As Integer)
        ' Zero and negative codes are reported as Interrupted, the same as 319. #13Fh is 319 in
        ' hexadecimal.
        If errn <= 0 Then
            gERRN.Parse("#13Fh") '#319d
            gERRM.value = "Interrupted"
            Return
        End If

        ' Each error number is written in hexadecimal. For example, 262 = #106h, 513 = #201h and
        ' 458752 = #70000h.
        Select Case (errn)
            Case 3 '' Undefined Local Name
                gERRN.Parse("#003h")
                '' 3d
                gERRM.value = "Undefined Local Name"
            Case 262 ''  Invalid Syntax
                gERRN.Parse("#106h")
                gERRM.value = "Invalid Syntax"
            Case 297 ''  Circular Reference
                gERRN.Parse("#129h")
                gERRM.value = "Circular Reference"
            Case 319
                gERRN.Parse("#13Fh") '#319d
                gERRM.value = "Interrupted"
            Case 513
                gERRN.Parse("#201h")
                '' 513d
                gERRM.value = "Too Few Arguments"
            Case 514
                gERRN.Parse("#202h")
                '' 514d
                gERRM.value = "Bad Argument Type"
            Case 515
                gERRN.Parse("#203h")
                '' 515d
                gERRM.value = "Bad Argument Value"
            Case 516
                gERRN.Parse("#204h")
                '' 516d
                gERRM.value = "Undefined Name"
            Case 773
                gERRN.Parse("#305h")
                '' 773d
                gERRM.value = "Infinite Result"
            Case 3329
                gERRN.Parse("#D01h")
                gERRM.value = "Invalid Date"
            Case 3330
                gERRN.Parse("#D02h")
                gERRM.value = "Invalid Time"


            ' A user-defined error takes its message from gERRMUser, which has to be set before
            ' this code is reported.
            Case 458752 '' user defined error
                gERRN.Parse("#70000h")
                gERRM.value = gERRMUser
            Case Else
                ' Any unlisted code is stored as its raw number, with an empty message.
                gERRN.value = CULng(errn)
                gERRM.value = ""
        End Select

    End Sub

  
    '' -----------------------------------------------------------------------
    '' Module Level Handler For All Program Types Programs, 
    '' Sub-Routines, Functions
    ''
    '' this function is used to evaluate an IFERR clause
    '' an UNTIL clause
    '' and an IF OR IF THEN ELSE clause
    ''
    '' returns 0 if no error occured
    '' returns the error '#_ if an sub-routine called returns an error
    '' or if an invalid situation occurs (too few arguments etc...)
    '' ------------------------------------------------------------------------
    Public Function evalProgIForIFERR(ByVal prgObj As userRPL_Program) As Integer

        Dim retVal, tmpRetVal As Integer
        Dim doIFERRCheck As Boolean = False

        ' Token 0 is the structure keyword. IFERR takes its branch from whether the condition
        ' raised an error, while IF takes it from a value popped from the stack.
        If prgObj.tokens(0) = "IFERR" Then
            doIFERRCheck = True
        End If
        If Not doIFERRCheck Then
            GoTo processIfThen
        End If

        '' comments
        '' Test if the if condition is getting executed the first time
        '' to execute the if condition for the first time just
        '' unconditionally code between if_cs and if_ce
        '' set the range to [if_cs,if_ce]
        ''
        '' if the debug state is on we need to process the highlite
        '' and return 
        ''
        '' if the program is not in debug mode then highlite should be 0 
        '' since we are testing each token individually and the tokens
        '' that make up the IF part of an  IF-THEN-ELSE clause can be 
        '' continuously processed in a byte code so this would be very slow
        '' so we test if the highlite Indx is 0 if so we return highlite on
        '' the first token in the chunk of token in the if condition clauses
        '' [if_cs  , if_ce]
        '' if highlite is not 0 we process all tokens in the if condition
        '' byte code and set the highlite to the first token in the THEN
        '' token chunk [if_ts  . if_te] by setting executeIndx=if_ts-1
        '' ---------------------------------------------------------------------
        If prgObj.executeIndx <= prgObj.progInfo.if_ce Then
            If dbugState <> 2 Then    ''StepOut
                retVal = executeTokens(prgObj, prgObj.progInfo.if_cs, prgObj.progInfo.if_ce)
                ' The global dbugState is tested again after executeTokens, because it can already
                ' be 2 by then. In that case the remaining work continues in single steps from the
                ' THEN clause.
                If dbugState = 2 Then    ''stepOut
                    If retVal = 0 Then
                        Return retVal
                    End If
                    ' The trapped error is handed up, and gErrTrapped keeps it from being reported.
                    gErrTrapped = True
                    ' Saves the trapped error number so later step ticks, which arrive with
                    ' executeIndx > if_ce, take the THEN branch without re-running the condition.
                    prgObj.progInfo.if_check_value = retVal
                    prgObj.executeIndx = prgObj.progInfo.if_ts - 1
                    Return retVal
                End If
                ''
                ''UnDoc 6 <Set OR ELSE-CASE
            Else    ''end dbugState <>2 StepOut/
                ' A highliteIndx of 0 marks the first step tick. That tick only highlights the
                ' first condition token, and the condition runs on the next tick.
                If prgObj.highliteIndx = 0 Then
                    doHighLite(prgObj, prgObj.highliteIndx, 0)
                    prgObj.highliteIndx = prgObj.progInfo.if_cs
                    Return 0
                ElseIf prgObj.executeIndx <= prgObj.progInfo.if_ce Then    ''executeIndx started at 1
                    retVal = executeTokens(prgObj, prgObj.progInfo.if_cs, prgObj.progInfo.if_ce)
                    If retVal = 0 Then
                        Return retVal
                    End If
                    ''Legacy
                    ''throw any error if encountered
                    gErrTrapped = True
                    ''/Legacy
                    prgObj.progInfo.if_check_value = retVal
                    prgObj.executeIndx = prgObj.progInfo.if_ts - 1
                    prgObj.highliteIndx = prgObj.progInfo.if_ts - 1
                    Return retVal
                End If


            End If
        Else    ''executeIndx is greater than if_ce
            ' Once execution is past the IFERR condition, the error code saved in if_check_value
            ' decides the branch. The condition is never run a second time.
            retVal = prgObj.progInfo.if_check_value
        End If
        ' For IFERR, a nonzero retVal means the condition raised an error. The error is written to
        ' gERRN/gERRM, and then the THEN clause runs.
        If retVal <> 0 Then
            logError(retVal)
            If prgObj.progInfo.if_te >= prgObj.progInfo.if_ts Then    ''do we have a then statement
                If dbugState <> 2 Then
                    Return executeTokens(prgObj, prgObj.progInfo.if_ts, prgObj.progInfo.if_te)  ''if its true exec the then clause
                End If

                ' In step mode a highlight at if_ts - 1 sits on the THEN keyword. This tick only
                ' moves it to the first THEN token and redraws the stack.
                If prgObj.highliteIndx = prgObj.progInfo.if_ts - 1 Then
                    doHighLite(prgObj, prgObj.highliteIndx, 0)
                    prgObj.highliteIndx = prgObj.progInfo.if_ts
                    displayStack()
                    ''render the screen
                    Return 0
                ElseIf prgObj.executeIndx <= prgObj.progInfo.if_te Then
                    retVal = executeTokens(prgObj, prgObj.progInfo.if_ts, prgObj.progInfo.if_te)
                    If prgObj.executeIndx > prgObj.progInfo.if_te Then
                        ' Once the clause has run past its last token, executeIndx is set to
                        ' numTokens so the whole structure counts as finished on the next tick.
                        prgObj.executeIndx = prgObj.numTokens
                    End If
                    Return retVal
                Else
                    prgObj.executeIndx = prgObj.numTokens
                    ''give executeIndx an initial value the 1st call to executeIndx gets interpreted at executeIndex -1
                    Return 0
                End If
                ''
            Else    ''we do not have a then statement
                Return 0    ''this makes this an if statement(not if-then-else)
            End If

        Else ''condition is not true
            ' An if_fs of 0 is the marker for a structure with no ELSE part.
            If prgObj.progInfo.if_fs = 0 Then    ''we do not have an else clause
                '' if an if_fs is initially set to zero we know there is no else
                ''part not Else, ElseIf or Else ifs
                ''
                '' we do not have an else-then-end
                '' this is in the form if-then-end
                '' if we are not in debug/step mode
                '' we can just exec the rest of the tokens
                ''
                '' else we need to execute the tokens until we
                '' get to the if_fe
                prgObj.highliteIndx0 = prgObj.highliteIndx    ''keep track of highlite in case an if statement resides in the
                prgObj.executeIndx = prgObj.numTokens
                Return 0

            ElseIf prgObj.progInfo.if_fe >= prgObj.progInfo.if_fs Then    ''not the test for StepOut
                ''Case 1 if-then-end
                '' if the if_fe is >= if_fs
                '' then we have a proper if-then-end
                '' if debug state is not processing a StepOut call
                '' then we can just execute the rest of 
                '' the tokens in the program
                ''
                '' we have an else statement in the form of if-then-else-end
                '' in this case we need to check if we are not in debug state
                '' if we are not then we can just execute all tokens until we
                '' get to the end statement of the if-then-end/else-end clause
                '' if_fe
                ''condition is false and there is an else clause
                If dbugState <> 2 Then ''stepOut
                    Return executeTokens(prgObj, prgObj.progInfo.if_fs, prgObj.progInfo.if_fe)
                    ''UnDoc 6
                End If
                ''if executionflow is at the end of if-then chunk
                If prgObj.highliteIndx = prgObj.progInfo.if_ts - 1 Then
                    doHighLite(prgObj, prgObj.highliteIndx, 0)
                    prgObj.highliteIndx = prgObj.progInfo.if_fs - 1
                    displayStack()
                    ''render the screen
                    Return 0
                ElseIf prgObj.highliteIndx = prgObj.progInfo.if_fs - 1 Then
                    doHighLite(prgObj, prgObj.highliteIndx, 0)
                    prgObj.highliteIndx = prgObj.progInfo.if_fs
                    displayStack()
                    ''render the screen
                    Return 0
                ElseIf prgObj.executeIndx <= prgObj.progInfo.if_fe Then
                    retVal = executeTokens(prgObj, prgObj.progInfo.if_fs, prgObj.progInfo.if_fe)
                    If prgObj.executeIndx > prgObj.progInfo.if_fe Then
                        prgObj.executeIndx = prgObj.numTokens
                    End If
                    Return retVal
                Else
                    prgObj.executeIndx = prgObj.numTokens
                    Return 0
                End If
            Else
                '' the else clause is empty, there is nothing to execute
                Return 0
            End If
        End If

processIfThen:
        If prgObj.executeIndx <= prgObj.progInfo.if_ce Then
            If dbugState <> 2 Then ''StepOut
                ''Legacy
                retVal = executeTokens(prgObj, prgObj.progInfo.if_cs, prgObj.progInfo.if_ce)
                ''/Legacy
                If dbugState = 2 Then ''StepOut
                    Return retVal
                End If
                ''UnDoc 6
                ''Legacy
            Else ''end dbugState <>2 StepOut
                ''/Legacy
                If prgObj.highliteIndx = 0 Then
                    doHighLite(prgObj, prgObj.highliteIndx, 0)
                    prgObj.highliteIndx = prgObj.progInfo.if_cs
                    Return 0
                ElseIf prgObj.executeIndx <= prgObj.progInfo.if_ce Then    ''executeIndx started at 1
                    retVal = executeTokens(prgObj, prgObj.progInfo.if_cs, prgObj.progInfo.if_ce)
                    ''UnDoc 6
                    Return retVal
                End If
            End If
        End If
        ' An error from the condition tokens is passed up unchanged, and nothing is popped from
        ' the stack.
        If retVal <> 0 Then
            Return retVal
        End If


        ' if_value_checked makes the test value be popped only once per IF, even when the THEN or
        ' ELSE part is stepped across many ticks.
        If prgObj.progInfo.if_value_checked Then
            tmpRetVal = prgObj.progInfo.if_check_value
        Else
            ' An empty stack at THEN reports error 513. gERRFuncCmd names the command that failed.
            If rpnStack.Count = 0 Then
                gERRFuncCmd = "THEN"
                Return ERR_TOOFEWARGS
            End If
            Dim tmpTokenType As Integer = getStackElementType(1)

            If tmpTokenType = USER_RPL_INTEGER_TYPE Then
                Dim userRPLObj As userRPL_Integer = CType(rpnStack.Pop(), userRPL_Integer)
                tmpRetVal = userRPLObj.value

                purgeObject(userRPLObj)
            ElseIf tmpTokenType = USER_RPL_REAL_TYPE Then
                Dim userRPLObj As userRPL_Real = CType(rpnStack.Pop(), userRPL_Real)
                ' CInt rounds to the nearest integer, with ties going to the even number. A real
                ' test value of 0.4 or 0.5 therefore becomes 0 and counts as false, while 1.5
                ' becomes 2 and counts as true. The same rounding applies to every real popped in
                ' this module.
                tmpRetVal = CInt(userRPLObj.value)

                purgeObject(userRPLObj)
            Else
                gERRFuncCmd = "THEN"
                Return ERR_BADARGTYPE
            End If
            prgObj.progInfo.if_check_value = tmpRetVal
            prgObj.progInfo.if_value_checked = True
        End If


        If tmpRetVal <> 0 Then  ''do we have a then statement
            ''ANS 8
            ''Legacy
            If prgObj.progInfo.if_te >= prgObj.progInfo.if_ts Then
                ''/Legacy
                If dbugState <> 2 Then ''StepOut
                    ''Legacy
                    Return executeTokens(prgObj, prgObj.progInfo.if_ts, prgObj.progInfo.if_te)
                Else ''end dbugState <>2 StepOut
                    ''/Legacy
                    ''UnDoc 6
                    If prgObj.highliteIndx = prgObj.progInfo.if_ts - 1 Then
                        doHighLite(prgObj, prgObj.highliteIndx, 0)
                        prgObj.highliteIndx = prgObj.progInfo.if_ts
                        displayStack()
                        ''render the screen
                        Return 0
                    ElseIf prgObj.executeIndx <= prgObj.progInfo.if_te Then
                        retVal = executeTokens(prgObj, prgObj.progInfo.if_ts, prgObj.progInfo.if_te)
                        If prgObj.executeIndx > prgObj.progInfo.if_te Then
                            prgObj.executeIndx = prgObj.numTokens
                        End If
                        Return retVal
                    Else
                        prgObj.executeIndx = prgObj.numTokens
                        ''give executeIndx an initial value the 1st call to executeIndx gets interpreted at executeIndex -1
                        Return 0
                    End If
                    ''
                End If
            Else
                Return 0
            End If ''else end the if for the if_te >if_ts for Undoc 6


        Else ''end if temRetVal = 0
            'then jump to if_fs which should be pointed to
            'the token after the else
            If prgObj.progInfo.if_fs <> 0 Then
                ''UnDoc 6
                If prgObj.progInfo.if_fe >= prgObj.progInfo.if_fs Then
                    ''the if procesing
                    If dbugState <> 2 Then ''StepOut
                        Return executeTokens(prgObj, prgObj.progInfo.if_fs, prgObj.progInfo.if_fe)
                        ''UnDoc 6
                    Else ''end dbugState <>2 StepOut/
                        If prgObj.highliteIndx = prgObj.progInfo.if_ts - 1 Then
                            doHighLite(prgObj, prgObj.highliteIndx, 0)
                            prgObj.highliteIndx = prgObj.progInfo.if_fs - 1
                            displayStack()
                            ''render the screen
                            Return 0
                        ElseIf prgObj.highliteIndx = prgObj.progInfo.if_fs - 1 Then
                            doHighLite(prgObj, prgObj.highliteIndx, 0)
                            prgObj.highliteIndx = prgObj.progInfo.if_fs
                            displayStack()
                            ''render the screen
                            Return 0
                        ElseIf prgObj.executeIndx <= prgObj.progInfo.if_fe Then
                            retVal = executeTokens(prgObj, prgObj.progInfo.if_fs, prgObj.progInfo.if_fe)
                            If prgObj.executeIndx > prgObj.progInfo.if_fe Then
                                prgObj.executeIndx = prgObj.numTokens
                            End If
                            Return retVal
                        Else
                            prgObj.executeIndx = prgObj.numTokens
                            ''give executeIndx an initial value the 1st call to executeIndx gets interpreted at executeIndex -1
                            Return 0
                        End If
                        ''
                    End If
                Else
                    Return 0
                End If
            Else
                prgObj.highliteIndx0 = prgObj.highliteIndx
                prgObj.executeIndx = prgObj.numTokens
                Return 0
            End If

        End If

    End Function


    '' This Function Executes THe While Test Clause Of a While Loop
    Public Function whileExecuteTestClause(ByVal prgObj As userRPL_Program, ByRef testVal As Integer) As Integer

        Dim retVal As Integer


        ' The REPEAT keyword is at while_ce + 1. When the highlight is there, the test tokens have
        ' already run, so only the popping of the test value is left.
        If dbugState = 2 Or prgObj.executeIndx > prgObj.progInfo.while_ce Then
            If prgObj.highliteIndx = prgObj.progInfo.while_ce + 1 Then
                GoTo processWhileTest
            End If
        End If

        ''test the chucnk of code corresponding to the while-test-repeat clause
        ''
        ''keep track of the number of tokens we execute so we know when we hit the REPEAT
        If prgObj.progInfo.while_ce >= prgObj.progInfo.while_cs Then
            If dbugState <> 2 Then ''stepOut
                retVal = executeTokens(prgObj, prgObj.progInfo.while_cs, prgObj.progInfo.while_ce)
            Else
                If prgObj.executeIndx <= prgObj.progInfo.while_ce Then
                    retVal = executeTokens(prgObj, prgObj.progInfo.while_cs, prgObj.progInfo.while_ce)
                Else
                    retVal = 0
                End If
            End If
        Else
            retVal = 0
        End If
        If retVal <> 0 Then
            ''this value gets stored in the control block of the 
            ''while object in the error trap
            Return retVal
        End If
        If dbugState = 2 Then ''StepOut
            ' In step mode the test value is popped only after the highlight has left the test
            ' clause. Until then the call returns and waits for a later tick.
            If prgObj.highliteIndx <= prgObj.progInfo.while_ce + 1 Then
                Return retVal
            End If
        End If
processWhileTest:
        If rpnStack.Count = 0 Then
            gERRFuncCmd = "REPEAT"
            Return ERR_TOOFEWARGS
        End If
        Dim tmpTokenType As Integer = getStackElementType(1)
        If tmpTokenType = USER_RPL_INTEGER_TYPE Then

            Dim userRPLObj As userRPL_Integer = CType(rpnStack.Pop(), userRPL_Integer)
            testVal = userRPLObj.value

            purgeObject(userRPLObj)
        ElseIf tmpTokenType = USER_RPL_REAL_TYPE Then
            Dim userRPLObj As userRPL_Real = CType(rpnStack.Pop(), userRPL_Real)
            testVal = CInt(userRPLObj.value)

            purgeObject(userRPLObj)
        Else
            gERRFuncCmd = "REPEAT"
            Return ERR_BADARGTYPE
        End If
        ' The result is cached only in step mode, because later ticks need it. In run mode the
        ' caller uses testVal directly.
        If dbugState = 2 Then ''StepOut
            prgObj.progInfo.while_value_checked = True
            prgObj.progInfo.while_check_value = testVal
        End If
        Return retVal
    End Function

    Public Function evalprogWHILE(ByVal prgObj As userRPL_Program) As Integer

        Dim retVal, tmpCheckVal As Integer
        Dim loopCheck As Boolean = False


        If dbugState <> 2 Then ''StepOut

            ' A highlight past while_ce + 1 means the test was already decided on an earlier step
            ' tick, so its cached value is used instead of running it again.
            If prgObj.highliteIndx <= prgObj.progInfo.while_ce + 1 Then
                retVal = whileExecuteTestClause(prgObj, tmpCheckVal)
                If retVal <> 0 Then
                    Return retVal
                End If
            Else
                tmpCheckVal = prgObj.progInfo.while_check_value
            End If
            If tmpCheckVal = 0 Then
                loopCheck = True
            End If

        Else
            ' Once the body has run past while_le, both indices are reset to 0, so the next ticks
            ' start again at the test clause.
            If prgObj.executeIndx > prgObj.progInfo.while_le Then
                prgObj.highliteIndx = 0
                prgObj.executeIndx = 0
                Return 0
            ElseIf prgObj.highliteIndx = 0 Then
                ' This is the first tick of a pass. Clearing the cache forces the test to be
                ' evaluated again for this pass.
                prgObj.progInfo.while_value_checked = False
                doHighLite(prgObj, prgObj.highliteIndx, 0)
                prgObj.highliteIndx = prgObj.progInfo.while_cs
                displayStack()
                Return 0
            ElseIf Not prgObj.progInfo.while_value_checked Then
                retVal = whileExecuteTestClause(prgObj, tmpCheckVal)
                If prgObj.progInfo.while_value_checked Then
                    If tmpCheckVal <> 0 Then
                        ' A true test moves the highlight past the REPEAT keyword and into the
                        ' body.
                        prgObj.highliteIndx += 1
                    End If
                End If
                ' The code continues only when the test has been decided and is false. Every other
                ' outcome ends this tick.
                If Not ((prgObj.progInfo.while_value_checked) And prgObj.progInfo.while_check_value = 0) Then
                    Return retVal
                End If

            End If

            If prgObj.progInfo.while_check_value = 0 Then
                prgObj.executeIndx = prgObj.numTokens
                doHighLite(prgObj, prgObj.highliteIndx, 0)
                ' while_le + 2 is past the END keyword, so the highlight leaves the loop.
                prgObj.highliteIndx = prgObj.progInfo.while_le + 2
                Return retVal
            End If


            GoTo processWhileLoop

        End If
        ''UnDoc 6
        While Not loopCheck
processWhileLoop:
            If prgObj.progInfo.while_le >= prgObj.progInfo.while_ls Then
                If dbugState <> 2 Then ''StepOut
                    If prgObj.executeIndx <= prgObj.progInfo.while_le Then
                        retVal = executeTokens(prgObj, prgObj.progInfo.while_ls, prgObj.progInfo.while_le)
                    Else
                        retVal = 0
                    End If
                Else
                    If prgObj.executeIndx <= prgObj.progInfo.while_le Then
                        retVal = executeTokens(prgObj, prgObj.progInfo.while_ls, prgObj.progInfo.while_le)
                    Else
                        retVal = 0
                    End If
                End If
            Else
                retVal = 0
            End If

            If retVal <> 0 Then
                Return retVal
            End If

            If dbugState <> 2 Then ''StepOut
                ' The indices and the cached test are cleared before the test is re-run, so that
                ' executeTokens starts the test clause from its first token.
                prgObj.executeIndx = 0
                prgObj.progInfo.while_value_checked = False
                tmpCheckVal = 0
                retVal = whileExecuteTestClause(prgObj, tmpCheckVal)
                If retVal <> 0 Then
                    Return retVal
                End If
                If dbugState = 2 Then ''StepOut
                    Return retVal
                End If
                If tmpCheckVal = 0 Then
                    loopCheck = True
                End If
            Else ''end dbugState <>2 StepOut
                ''Legacy
                If prgObj.executeIndx > prgObj.progInfo.while_le Then
                    ' while_le + 1 is the END keyword. Parking both indices there marks the body
                    ' as finished for this pass.
                    prgObj.executeIndx = prgObj.progInfo.while_le + 1
                    prgObj.highliteIndx = prgObj.progInfo.while_le + 1
                End If
                ' Marking the test as decided and true lets the next tick go straight back into
                ' the body. When the body has finished, that tick instead sees executeIndx >
                ' while_le and resets to the test.
                prgObj.progInfo.while_value_checked = True
                prgObj.progInfo.while_check_value = 1
                Return retVal
            End If
        End While
        Return retVal
    End Function
    '' -------------------------------------------------------------------------
    '' Will Execute The Series of tokens included in a DO-UNTIL-END Loop
    '' Between progObj.progInfo.do_ls and progObj.progInfo.do_le
    '' if until clause check_value is set to 0 will continuously call executeTokens
    '' on this range
    '' if is set to any other non-zero value will return
    ''----------------------------------------------------------------------------
    Public Function evalProgDO(ByVal prgObj As userRPL_Program) As Integer
        Dim loopCheck As Boolean = False
        Dim retVal, tmpCheckVal As Integer

        Do

            If dbugState = 2 Then ''StepOut ''highlite indx can never get to the number of tokens so the
                ''check is all that is needed
                If prgObj.highliteIndx = 0 Then
                    doHighLite(prgObj, prgObj.highliteIndx, 0)
                    prgObj.highliteIndx = prgObj.progInfo.do_ls
                    displayStack()
                    Return 0
                End If
            End If

            If prgObj.executeIndx <= prgObj.progInfo.do_le Then   ''post execution
                If prgObj.progInfo.do_le >= prgObj.progInfo.do_ls Then
                    If dbugState <> 2 Then ''StepOut
                        If prgObj.executeIndx > prgObj.progInfo.do_le Then
                            prgObj.executeIndx = 0
                            prgObj.highliteIndx = 0
                        End If
                    End If

                    If prgObj.executeIndx <= prgObj.progInfo.do_le Then
                        retVal = executeTokens(prgObj, prgObj.progInfo.do_ls, prgObj.progInfo.do_le)
                        If dbugState = 2 Then ''StepOut
                            Return retVal
                        End If
                    Else
                        retVal = 0
                    End If

                Else
                    retVal = 0
                End If
                If retVal <> 0 Then
                    Return retVal
                End If
            End If

            If dbugState = 2 Then  ''StepOut
                ' A highlight at do_cs - 1 sits on the UNTIL keyword. This tick only moves it to
                ' the first condition token.
                If prgObj.highliteIndx = prgObj.progInfo.do_cs - 1 Then
                    'set the highliteIndx to the first token at the beginning of the do until block
                    doHighLite(prgObj, prgObj.highliteIndx, 0)
                    prgObj.highliteIndx = prgObj.progInfo.do_cs
                    displayStack()
                    ''render the screen
                    Return 0
                End If
            End If

            If prgObj.progInfo.do_ce >= prgObj.progInfo.do_cs Then
                If prgObj.executeIndx <= prgObj.progInfo.do_ce Then
                    retVal = executeTokens(prgObj, prgObj.progInfo.do_cs, prgObj.progInfo.do_ce)   ''pre-excecution
                    If dbugState = 2 Then ''StepOut
                        If prgObj.executeIndx > prgObj.progInfo.do_ce Then
                            ' After the condition has finished, both indices are parked at do_ce +
                            ' 1 (the END keyword). The next tick then skips the body and condition
                            ' and only pops the test value.
                            prgObj.executeIndx = prgObj.progInfo.do_ce + 1
                            prgObj.highliteIndx = prgObj.progInfo.do_ce + 1
                        End If
                        Return retVal
                    End If
                End If
            Else
                retVal = 0
            End If
            If retVal <> 0 Then
                Return retVal
            End If

            Dim tmpTokenType As Integer

            ''UnDoc 6
            If rpnStack.Count = 0 Then
                gERRFuncCmd = "END"
                Return ERR_TOOFEWARGS
            End If
            tmpTokenType = getStackElementType(1)
            If tmpTokenType = USER_RPL_INTEGER_TYPE Then
                Dim userRPLObj As userRPL_Integer = CType(rpnStack.Pop(), userRPL_Integer)
                tmpCheckVal = userRPLObj.value

                purgeObject(userRPLObj)
            ElseIf tmpTokenType = USER_RPL_REAL_TYPE Then
                Dim userRPLObj As userRPL_Real = CType(rpnStack.Pop(), userRPL_Real)
                tmpCheckVal = CInt(userRPLObj.value)

                purgeObject(userRPLObj)
            Else
                gERRFuncCmd = "END"
                Return ERR_BADARGTYPE
            End If

            If tmpCheckVal <> 0 Then
                loopCheck = True
            End If

            If dbugState = 2 Then ''StepOut
                If loopCheck Then
                    'otherwise we're done the loop and we can run
                    'the tokens in the program until we get to the end
                    'of the calling code
                    prgObj.executeIndx = prgObj.progInfo.do_ce + 2
                Else
                    ''If loopCheck is False then we have to process the condition again
                    If prgObj.executeIndx > prgObj.progInfo.do_le Then
                        ' Resetting both indices to 0 makes the next tick highlight the first body
                        ' token and start a new pass.
                        prgObj.executeIndx = 0
                        prgObj.highliteIndx = 0
                        ''ANS 7 Don't need to return
                    End If
                End If
                Return retVal
            Else
                ' In run mode the indices are reset so that the next pass runs the body and
                ' condition from their first tokens. The test is against the body's end, since the
                ' UNTIL clause may be empty.
                If prgObj.executeIndx > prgObj.progInfo.do_le Then
                    prgObj.executeIndx = 0
                    prgObj.highliteIndx = 0
                End If
            End If


        Loop While Not loopCheck

        Return retVal

    End Function

    Public Function evalProgFOR(ByVal prgObj As userRPL_Program) As Integer
        ''When we are calling evalProgFOR or evalProgSTARDepending on the type of instruction we
        ''are calling (User defined or user-entered or part of another function)
        ''and If we return from this code we only need to copy the local variables state to 
        ''teh global variable registry every time this function is called these are the following
        ''cases
        ''1. At initialization if it is a type of program that contains the local directory
        ''This is done in the copyLocalRegToLocalStack routine here
        ''Called directly from the processEnter routine for User-Entered commands
        '' copyLocalRegToLocalStack is called there in that case down here since after 
        ''initialization we are skipping the beginFunc if evalProgFORorSTART returns for
        '' a user-entered commandin the code up here
        ''In the case that the program gets interrupted and we are in STEP/STEP-In mode down here
        ''since then we are not incrementing any local variable values. Calling copyLocalRegToLocalStack
        ''everytme in this function only results in the value being re-written but does not change its
        ''state
        ''We don't need to do this in the case that the instruction being called evaluated is called
        ''from withing another program then copyLocalRegToLocalStack does not need to be called and will not
        ''be called since evalUserRPLProgram and/or expandEmbeddedPrograms in this case do not call
        ''copyLocalRegToLocalStack
        Return evalProgFORorSTART(prgObj, True)
    End Function
    Public Function evalProgSTART(ByVal prgObj As userRPL_Program) As Integer
        Return evalProgFORorSTART(prgObj, False)
    End Function
    Public Function evalProgFORorSTART(ByVal prgObj As userRPL_Program, ByVal forFlag As Boolean) As Integer

        Dim begin, finish, retVal, incr As Integer

        Dim globName As userRPL_GlobalName
        Dim tmpLocalCounter As Integer
        Dim tmpRetVal As Integer
        Dim type1, type2 As Integer
        Dim tmpCounterVal As Object


        If dbugState = 2 Then ''StepOut

            ' Without STEP, a highlight at for_le + 1 (NEXT) wraps back to the first body token.
            ' With STEP, the step value is popped first, in the code further down.
            If (prgObj.highliteIndx = prgObj.progInfo.for_le + 1) And (prgObj.progInfo.for_is_step = 0) Then ''for STEP clauses the execution loop is: test/STEP Value/Execute Body
                doHighLite(prgObj, prgObj.highliteIndx, 0)
                prgObj.highliteIndx = prgObj.progInfo.for_ls
                displayStack()
                Return 0
            End If

        End If

        ' executeIndx of 0 marks the first tick. The bounds are popped from the stack: level 1 is
        ' the finish and level 2 is the begin, so "1 10 FOR" counts from 1 to 10.
        If prgObj.executeIndx = 0 Then
            ''processing to be done the first tick time that we execute FOR or START


            If rpnStack.Count < 2 Then
                If forFlag Then
                    gERRFuncCmd = "FOR"
                Else
                    gERRFuncCmd = "START"
                End If
                Return ERR_TOOFEWARGS
            End If


            'if any of the first two values is not an integer we return an error
            '' Legacy
            type1 = getStackElementType(1)
            type2 = getStackElementType(2)

            If (type1 <> USER_RPL_INTEGER_TYPE AndAlso type1 <> USER_RPL_REAL_TYPE) _
                    OrElse (type2 <> USER_RPL_INTEGER_TYPE AndAlso type2 <> USER_RPL_REAL_TYPE) Then
                If forFlag Then
                    gERRFuncCmd = "FOR"
                Else
                    gERRFuncCmd = "START"
                End If
                Return ERR_BADARGTYPE
            End If

            If type1 = USER_RPL_INTEGER_TYPE Then
                Dim userRPLObj As userRPL_Integer = CType(rpnStack.Pop(), userRPL_Integer)
                finish = userRPLObj.value

            ElseIf type1 = USER_RPL_REAL_TYPE Then
                Dim userRPLObj As userRPL_Real = CType(rpnStack.Pop(), userRPL_Real)
                finish = CInt(userRPLObj.value)

            End If
            If type2 = USER_RPL_INTEGER_TYPE Then
                Dim userRPLObj As userRPL_Integer = CType(rpnStack.Pop(), userRPL_Integer)
                begin = userRPLObj.value

                purgeObject(userRPLObj)
            ElseIf type2 = USER_RPL_REAL_TYPE Then
                Dim userRPLObj As userRPL_Real = CType(rpnStack.Pop(), userRPL_Real)
                begin = CInt(userRPLObj.value)

                purgeObject(userRPLObj)
            End If
            ''  bug fix for Undoc #6
            prgObj.progInfo.for_ibegin = begin
            prgObj.progInfo.for_ifinish = finish
            prgObj.progInfo.for_i = prgObj.progInfo.for_ibegin
            prgObj.progInfo.for_process_step = False
            ' The direction is fixed here from the bounds. Step mode relies on this flag, because
            ' for_i later moves toward finish and could pass it.
            If begin > finish Then
                prgObj.progInfo.for_decrMode = True
            Else
                prgObj.progInfo.for_decrMode = False
            End If
            ' In step mode the first tick only consumes the FOR/START keyword.
            If dbugState = 2 Then ''StepOut
                doHighLite(prgObj, prgObj.highliteIndx, 0)
                prgObj.highliteIndx += 1
                prgObj.executeIndx += 1
                Return 0
            End If
        End If
        ''/Legacy
        If dbugState <> 2 OrElse (dbugState = 2 AndAlso prgObj.executeIndx = 1) Then
            If forFlag Then   ''This Block is Only Executed For Progs of Type "For";
                If prgObj.locVars Is Nothing Then
                    prgObj.locVars = New userRPL_Directory()

                    ' The counter's name is token 1, the token right after FOR. Its starting value
                    ' is 0, and it is overwritten with begin before the body first runs.
                    globName = New userRPL_GlobalName(prgObj.tokens(1), "")
                    'hp4xdev 1.0.5441.29125 changed the value to zero from 1 because our FOR increment starts at one
                    'while theirs starts at 0
                    Dim localCounter As New userRPL_Integer(0)
                    If prgObj.locVars.addItem(globName, localCounter, "") < 0 Then
                        gERRFuncCmd = "FOR"
                        ' gERRMUser must be set before 458752 is returned, because logError copies
                        ' it into gERRM for that code.
                        gERRMUser = "Error In Adding To Local Variable Directory"
                        Return 458752 '' user defined error
                    End If
                    prgObj.progInfo.for_local_counter_global_name = globName.value
                    ''Leaving this at end of this If in case we decide to do this for programs like sub-routines
                    ''and functions
                End If
                ' In step mode this tick consumes the counter-name token.
                If dbugState = 2 Then ''StepOut
                    doHighLite(prgObj, prgObj.highliteIndx, 0)
                    prgObj.highliteIndx += 1
                    prgObj.executeIndx += 1
                    Return 0
                End If
            End If
        End If
        ''This If Condition here takes care of restoring the loop counter value
        If (dbugState = 2) OrElse (begin = 0) Then
            begin = prgObj.progInfo.for_i
            finish = prgObj.progInfo.for_ifinish
        End If

        incr = 1

        'If we are in step or run mode we do not set decrMode
        'instead we determine if it is decreasing by comparing start and stop
        'the end problem with this is in Legacy mode when START stop is being converge
        'we increment the progInfo.for_start and this causes this incorrectly evaluates decr mode to be
        'false which is incorrect this fixes that and case
        If (dbugState <> 2) Then
            If begin > finish Then
                incr = -1
            End If
        Else
            If prgObj.progInfo.for_decrMode Then
                incr = -1
            End If
        End If


        If prgObj.locVars IsNot Nothing Then
            tmpCounterVal = prgObj.locVars.getItem(tmpLocalCounter, prgObj.progInfo.for_local_counter_global_name, "")
            ''Potential Error Here Since We Are Not Returning Early If There Is No For-Counter Local Variable
            If tmpCounterVal IsNot Nothing Then
                If tmpLocalCounter = USER_RPL_INTEGER_TYPE Then
                    Dim tmpObj As userRPL_Integer = CType(tmpCounterVal, userRPL_Integer)
                    tmpRetVal = tmpObj.value
                ElseIf tmpLocalCounter = 3 Then '' real
                    Dim tmpObj As userRPL_Real = CType(tmpCounterVal, userRPL_Real)
                    tmpRetVal = CInt(tmpObj.value)
                End If

                ' If the counter variable already exceeds finish, executeIndx is set to numTokens.
                ' For example, bounds 1 to 3 with the counter at 4 end the structure without
                ' running the body.
                If tmpRetVal > finish Then
                    prgObj.executeIndx = prgObj.numTokens 'Stop processing this FOR Statement
                    Return 0
                End If
            End If
        End If


        For i As Integer = begin To finish Step incr

            ' for_process_step means the body has already run for this i during step mode. Only
            ' the STEP value is left to pop, so the counter update and the body are skipped.
            If prgObj.progInfo.for_process_step Then    ''skip initialization
                GoTo skip_init
            End If

            ''update the program local control variable
            If forFlag Then
                ' Before every body run, i is stored under the counter name, so the body sees the
                ' current loop value.
                Dim counterName As New userRPL_GlobalName(prgObj.progInfo.for_local_counter_global_name, "")
                Dim counterValue As New userRPL_Integer(i)
                prgObj.locVars.addItem(counterName, counterValue, "")
            End If

            '' Legacy
            If dbugState <> 2 Then        '' StepOut Not Processed
                ''forFlag is used to determine if we need to update the program local control variable
                If prgObj.progInfo.for_le >= prgObj.progInfo.for_ls Then
                    ''the third part of this if condition tests wether prgObj.progInfo.for_ls has ever been executed before
                    If prgObj.executeIndx > prgObj.progInfo.for_le Or (forFlag And prgObj.executeIndx < 2 Or Not forFlag And prgObj.executeIndx < 1) Then
                        prgObj.executeIndx = 0
                    End If
                    retVal = executeTokens(prgObj, prgObj.progInfo.for_ls, prgObj.progInfo.for_le)
                Else
                    retVal = 0
                End If
                If retVal <> 0 Then
                    Return retVal
                End If
            Else
                ' In step mode the body runs one token per call, and its result is returned below.
                retVal = executeTokens(prgObj, prgObj.progInfo.for_ls, prgObj.progInfo.for_le)
            End If
            '' /Legacy
            If dbugState = 2 Then ''StepOut
                ' The body has finished in step mode. executeIndx goes back to the start of the
                ' body, and a STEP loop marks the STEP value as still to be popped.
                If prgObj.executeIndx > prgObj.progInfo.for_le Then
                    prgObj.executeIndx = prgObj.progInfo.for_ls
                    If prgObj.progInfo.for_is_step <> 0 Then
                        prgObj.progInfo.for_process_step = True
                    End If
                    If prgObj.progInfo.for_is_step = 0 Then
                        ' Without STEP the next position is i + 1, and passing finish ends the
                        ' structure.
                        prgObj.progInfo.for_i = i + 1
                        If (prgObj.progInfo.for_i > finish) Then
                            prgObj.executeIndx = prgObj.numTokens
                        Else
                            If forFlag Then
                                tmpCounterVal = prgObj.locVars.getItem(tmpLocalCounter, prgObj.progInfo.for_local_counter_global_name, "")
                                If tmpLocalCounter = USER_RPL_INTEGER_TYPE Then
                                    Dim tmpObj As userRPL_Integer = CType(tmpCounterVal, userRPL_Integer)
                                    tmpRetVal = tmpObj.value
                                ElseIf tmpLocalCounter = 3 Then '' real
                                    Dim tmpObj As userRPL_Real = CType(tmpCounterVal, userRPL_Real)
                                    tmpRetVal = CInt(tmpObj.value)
                                End If
                                If tmpRetVal > finish Then
                                    prgObj.executeIndx = prgObj.numTokens
                                End If
                            End If
                        End If ''end if(prgObj.progInfo.for_i >finish)
                    Else
                        prgObj.progInfo.for_i = i
                    End If
                Else
                    ' The body is not finished yet, so for_i keeps the current i and the next tick
                    ' resumes the same iteration.
                    prgObj.progInfo.for_i = i
                End If
                Return retVal
            End If
skip_init:
            Dim step_size As Integer = 1
            If prgObj.progInfo.for_is_step <> 0 Then
                If dbugState = 2 Then
                    If Not prgObj.progInfo.for_process_step Then
                        Exit For
                    End If
                    'set the highliteIndx to the first token at the beginning of the loop body
                    doHighLite(prgObj, prgObj.highliteIndx, 0)
                    prgObj.highliteIndx = prgObj.progInfo.for_ls
                    displayStack()
                    prgObj.progInfo.for_process_step = False
                Else
                    If prgObj.progInfo.for_process_step Then
                        ''UnDoc 5
                        prgObj.progInfo.for_process_step = False
                    End If
                End If
                ''modified to add all the type handling for start and for statement is START-STEP loops
                ''the If clause below takes into account that the loop needs to be exited even if the step
                ''prgObj.progInfo.for_i is not equal to AC so we replace <> with >= or <=
                ''Obtain The Step Size From The Stack
                If rpnStack.Count = 0 Then
                    ' The step value is popped after every body run. An empty stack gives error
                    ' 513, and a non-numeric value gives error 514.
                    gERRFuncCmd = "STEP"
                    Return ERR_TOOFEWARGS
                End If

                type1 = getStackElementType(1)
                If (type1 <> USER_RPL_INTEGER_TYPE) AndAlso (type1 <> USER_RPL_REAL_TYPE) Then
                    gERRFuncCmd = "STEP"
                    Return ERR_BADARGTYPE
                End If
                If type1 = USER_RPL_INTEGER_TYPE Then
                    Dim userRPLObj As userRPL_Integer = CType(rpnStack.Pop(), userRPL_Integer)
                    step_size = userRPLObj.value

                    purgeObject(userRPLObj)
                ElseIf type1 = USER_RPL_REAL_TYPE Then
                    Dim userRPLObj As userRPL_Real = CType(rpnStack.Pop(), userRPL_Real)
                    step_size = CInt(userRPLObj.value)

                    purgeObject(userRPLObj)
                End If

                If begin <= finish Then
                    ' Adjusts i so that Next, which adds incr, lands on the STEP value. Counting
                    ' up from 1 with step 3, i becomes 3 here and 4 after Next. Counting down from
                    ' 10 with step 3, i becomes 8 here and 7 after Next. When counting down, the
                    ' sign of the step value is ignored because of Abs.
                    i += step_size - 1
                Else
                    i += -System.Math.Abs(step_size) + 1
                End If

                If dbugState = 2 Then ''StepOut
                    ' Stores the next loop position for step mode, which will be the value after
                    ' the step has been applied.
                    If incr = 1 Then
                        ''ANS 5
                        prgObj.progInfo.for_i = i + 1
                    Else
                        prgObj.progInfo.for_i = i - 1
                    End If

                    ' The structure ends when the next position would pass finish. For example,
                    ' bounds 1 to 10 with step 4 stop after i = 9, because the next value would be
                    ' 13.
                    If step_size > 0 Then
                        If i + 1 > finish Then
                            prgObj.executeIndx = prgObj.numTokens
                        End If
                    Else
                        If i - 1 < finish Then
                            prgObj.executeIndx = prgObj.numTokens
                        End If
                    End If
                    Exit For
                End If
            End If
            If dbugState <> 2 Then
                If forFlag AndAlso prgObj.progInfo.for_is_step = 0 Then
                    ' For FOR without STEP, the counter is read back from the local directory
                    ' instead of being taken from i.
                    tmpCounterVal = prgObj.locVars.getItem(tmpLocalCounter, prgObj.progInfo.for_local_counter_global_name, "")
                    If tmpLocalCounter = USER_RPL_INTEGER_TYPE Then
                        Dim tmpObj As userRPL_Integer = CType(tmpCounterVal, userRPL_Integer)
                        tmpRetVal = tmpObj.value
                    ElseIf tmpLocalCounter = 3 Then '' real
                        Dim tmpObj As userRPL_Real = CType(tmpCounterVal, userRPL_Real)
                        tmpRetVal = CInt(tmpObj.value)
                    End If
                    If tmpRetVal > finish Then
                        Exit For
                    End If
                End If
                ''properly terminate for loops whose end is not easily determined by
                ''simple rules
                If step_size > 0 Then
                    If i + 1 > finish Then
                        Exit For
                    End If
                Else
                    If i - 1 < finish Then
                        Exit For
                    End If
                End If
            End If

        Next i ''end of for loop

        Return retVal


    End Function


End Module
