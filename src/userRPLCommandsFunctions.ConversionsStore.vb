' Implements stack commands that convert between scalars, lists, arrays and strings, plus sign,
' increment/decrement, store and recall. Operands are read through rpnStack.ToArray, where index 0
' is the top, while getStackElementType counts levels from 1. Each handler validates its types
' before changing the stack and returns an ERR_ code, or ERR_NONE/0 on success. Discarded objects
' go to purgeObject, but items moved into a new container are popped without purging, and dup
' makes copies. OBJ_TO dispatches to ARRY_TO, LIST_TO or STR_TO, and INCR/DECR store their result
' back through SWAP and STO.
Partial Module userRPLCommandsFunctions

    ''' <summary>
    ''' Builds a list from the count on level 1 and that many items beneath it, preserving their
    ''' stack order (deepest item first).
    ''' </summary>
    Function userRPLCmdFuncTO_LIST() As Integer
        '------------------------------------------------------------------------
        'x+=>{y1, y2, .... yx}
        'N1 N2 N3...Nx x====> {N1, N2, N3, ..., Nx}
        'y1 -> y2 -> y3 -> ... ->yx -> N1 -> N2 -> ... -> Nx -> x
        '------------------------------------------------------------------------
        Dim tmpLst As userRPL_List
        Dim sArray As System.Array
        Dim objs As userRPL_Integer
        Dim objs_r As userRPL_Real
        Dim rse As Double, i As Integer, objVl As Object
        Dim objType As Integer

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS

        'Validate arg
        objType = getStackElementType(1)
        sArray = rpnStack.ToArray
        If objType = USER_RPL_INTEGER_TYPE Then
            objs = sArray.GetValue(0)
            rse = objs.value
        ElseIf objType = USER_RPL_REAL_TYPE Then
            objs_r = sArray.GetValue(0)
            rse = objs_r.value
        Else
            Return ERR_BADARGTYPE
        End If

        ' A negative count becomes 0, and Math.Round uses banker's rounding, so 2.5 gives 2 and
        ' 3.5 gives 4.
        If rse < 0 Then rse = 0
        rse = Math.Round(rse)

        ' The count itself occupies one level, so the stack must hold at least rse further items.
        If rpnStack.Count - 1 < rse Then
            Return ERR_TOOFEWARGS
        End If

        tmpLst = New userRPL_List("")
        ' A nonzero Double converts to True; a count of 0 skips the loop and yields an empty list.
        If rse Then
            'Take all objects into the list. Objects are in reverse order
            For i = rse To 1 Step -1
                objVl = sArray.GetValue(i)
                objType = getStackElementType(i + 1)
                tmpLst.add(objVl, objType)
            Next i
            ' Only the count is purged; the rse items popped next are now held by the list, so
            ' they are removed without purging.
            purgeObject(rpnStack.Pop) 'Remove arg
            For i = 1 To rse 'Remove args from stack
                rpnStack.Pop()
            Next
        Else
            purgeObject(rpnStack.Pop) 'Remove arg
        End If
        rpnStack.Push(tmpLst)

        Return 0
    End Function

    ''' <summary>
    ''' Chooses the explode routine from the type on level 1; each target rechecks the type itself.
    ''' </summary>
    Function userRPLCmdFuncOBJ_TO() As Integer
        Dim objType As Integer

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS

        objType = getStackElementType(1)

        If objType = USER_RPL_REAL_ARRAY_TYPE Then
            Return userRPLCmdFuncARRY_TO()
        ElseIf objType = USER_RPL_LIST_TYPE Then
            Return userRPLCmdFuncLIST_TO()
        ElseIf objType = USER_RPL_STRING_TYPE Then
            Return userRPLCmdFuncSTR_TO()
        Else
            Return ERR_BADARGTYPE
        End If
    End Function

    ''' <summary>
    ''' Turns the string on level 1 into a program by wrapping it in program delimiters, tokenizing
    ''' it and evaluating the result. It returns ERR_NONE whether or not eval succeeds.
    ''' </summary>
    Function userRPLCmdFuncSTR_TO() As Integer
        Dim tmpStr As userRPL_String, tmpS As String, objst As Integer
        Dim newLstObj As userRPL_Tokens, newLst As userRPL_List, ret As Integer
        Dim objs As Object, logerr2 As Integer, objType As Integer

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS

        objType = getStackElementType(1)
        If objType = USER_RPL_STRING_TYPE Then 'It is a string, good for us!
            tmpStr = rpnStack.Pop
            ' Example: the string "2 3 +" becomes "\<< 2 3 + \>>", which is then tokenized as a
            ' program.
            tmpS = "\<< " & tmpStr.value & " \>>"
            objst = 0 '0, String converted to program
            newLstObj = New userRPL_Tokens(tmpS, Nothing, 0, 0, False)
            ret = allocUserRPLObject(newLstObj.tokens, objs, tmpS, objst, True, False, False, False, False, Nothing)
            If ret = ERR_NONE Then
                ' dbugState is forced to 1 only for the duration of eval, and its previous value
                ' is restored afterwards.
                logerr2 = dbugState
                dbugState = 1
                rpnStack.Push(objs)
                'Evaluate
                eval()
                dbugState = logerr2
            Else
                ' If building the object fails, the popped string is pushed back so the stack
                ' looks as it did before.
                rpnStack.Push(tmpStr)
                Return ERR_BADARGTYPE
            End If
        Else
            Return ERR_BADARGTYPE
        End If

        Return ERR_NONE
    End Function

    ''' <summary>
    ''' Replaces the real array on level 1 with copies of its members, followed by a list holding
    ''' the member count. Example: an array [4 5] becomes 4 5 {2}.
    ''' </summary>
    Function userRPLCmdFuncARRY_TO() As Integer
        'A ===> {A1, A2, A3, ..., Ax}

        Dim arrayObj As userRPL_RealArray, dat As Object, pos As Integer
        Dim sArray As System.Array
        Dim objType As Integer
        Dim x As Integer, itm As Integer
        Dim tmpLst As userRPL_List
        Dim objr As userRPL_Real

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS

        'Validate arg
        objType = getStackElementType(1)
        sArray = rpnStack.ToArray

        If objType = USER_RPL_REAL_ARRAY_TYPE Then 'It is an array -> OK
            arrayObj = sArray.GetValue(0)
            objr = New userRPL_Real(0.0)

            rpnStack.Pop()
            ' The count is read before the array is purged; getListMember uses 1-based positions,
            ' hence itm + 1.
            objr.setValue(arrayObj.list.Count)
            For itm = 0 To arrayObj.list.Count - 1
                'Put each array item into stack.
                arrayObj.getListMember(itm + 1, dat, pos)
                rpnStack.Push(dup(dat))
            Next
            purgeObject(arrayObj)
            tmpLst = New userRPL_List("")
            ' Type code 3 is the same code DECR_INCR handles as a real.
            tmpLst.add(objr, 3)
            rpnStack.Push(tmpLst)
        Else
            Return ERR_BADARGTYPE
        End If
        Return ERR_NONE
    End Function

    ''' <summary>
    ''' Replaces the list on level 1 with copies of its members followed by their count as a real.
    ''' Example: {1 2 3} becomes 1 2 3 3, and an empty list becomes 0.
    ''' </summary>
    Function userRPLCmdFuncLIST_TO() As Integer
        Dim listObj As userRPL_List, dat As Object, pos As Integer
        Dim sArray As System.Array
        Dim objType As Integer
        Dim x As Integer, itm As Integer
        Dim objr As userRPL_Real

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS

        'Validate arg
        objType = getStackElementType(1)
        sArray = rpnStack.ToArray

        If objType = USER_RPL_LIST_TYPE Then 'It is a list -> OK
            listObj = sArray.GetValue(0)
            objr = New userRPL_Real(0.0)

            ' An empty list has no members to push, so only the count 0 replaces it.
            If listObj.list.Count = 0 Then
                'List is empty
                purgeObject(rpnStack.Pop())   'Delete void list from the stack.
                rpnStack.Push(objr)           'Put 0 in the stack
            Else
                rpnStack.Pop()
                objr.setValue(listObj.list.Count)
                For itm = 0 To listObj.list.Count - 1
                    'Put each array item into stack.
                    listObj.getListMember(itm + 1, dat, pos)
                    rpnStack.Push(dup(dat))
                Next
                purgeObject(listObj)
                rpnStack.Push(objr)           'Push size of list
            End If
        Else
            Return ERR_BADARGTYPE
        End If
        Return ERR_NONE
    End Function

    ''' <summary>
    ''' Returns the sign of a number as a real (-1, 0 or 1), or maps a list of numbers element by
    ''' element to a list of such reals.
    ''' </summary>
    Function userRPLCmdFuncSIGN() As Integer
        Dim sArray As System.Array
        Dim objType As Integer, optSig As Integer
        Dim objr As userRPL_Real, logerr2 As Integer
        Dim userObj As Object, actItm As Integer
        Dim filled As Boolean, x As Integer
        Dim listObj As userRPL_List, listObj2 As userRPL_List
        Dim objt As userRPL_Integer, objrn As userRPL_Real

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS

        'Validate arg
        objType = getStackElementType(1)
        sArray = rpnStack.ToArray

        ' optSig encodes the result: 0 for negative, 1 for positive and 2 for zero. Case 2 keeps
        ' the 0.0 that objr is created with.
        If objType = USER_RPL_INTEGER_TYPE Then 'It is an integer
            objt = sArray.GetValue(0)
            If objt.value < 0 Then
                optSig = 0
            ElseIf objt.value > 0 Then
                optSig = 1
            Else
                optSig = 2
            End If
        ElseIf objType = USER_RPL_REAL_TYPE Then 'It is a real number
            objr = sArray.GetValue(0)
            If objr.value < 0 Then
                optSig = 0
            ElseIf objr.value > 0 Then
                optSig = 1
            Else
                optSig = 2
            End If
        ElseIf objType = USER_RPL_LIST_TYPE Then
            listObj = sArray.GetValue(0)
            ' An empty list is rejected without changing the stack.
            If listObj.list.Count = 0 Then
                Return ERR_BADARGTYPE
            Else
                filled = False
                ' Searches for the first element that is neither an integer nor a real. filled
                ' records whether one was found, and x stops at its index.
                For x = 0 To listObj.list.Count - 1
                    If listObj.types(x) <> USER_RPL_INTEGER_TYPE And
                        listObj.types(x) <> USER_RPL_REAL_TYPE Then
                        actItm = x
                        filled = True
                        Exit For
                    End If
                Next
                If filled Then
                    actItm = x
                    ' When the very first element is non-numeric, the error is returned with the
                    ' list still on the stack.
                    If actItm = 0 Then Return ERR_BADARGTYPE
                    rpnStack.Pop() 'List is a temporal object, no need to purge it.
                    ' Otherwise the list is replaced by the numeric elements that come before the
                    ' bad one, each as a real (integers are converted), and the error is still
                    ' returned. Example: {2 5 "a"} leaves 2.0 5.0 on the stack.
                    For x = 0 To actItm - 1
                        'Move back items into the stack.
                        userObj = listObj.list(x)
                        objType = listObj.types(x)
                        If objType = USER_RPL_REAL_TYPE Then
                            rpnStack.Push(dup(userObj))
                        Else
                            objt = userObj
                            objr = New userRPL_Real(0.0)
                            objr.setValue(objt.value)
                            rpnStack.Push(objr)
                        End If
                    Next
                    purgeObject(listObj)
                    Return ERR_BADARGTYPE 'Return error
                Else
                    'Fill list with the outcome of sign operator.
                    listObj2 = New userRPL_List("")
                    ' Every element is known to be numeric here, so anything not typed as real is
                    ' read as an integer. Example: {-3 0 2.5} becomes {-1 0 1}.
                    For x = 0 To listObj.list.Count - 1
                        objType = listObj.types(x)
                        If objType = USER_RPL_REAL_TYPE Then
                            objrn = listObj.list(x)
                            If objrn.value < 0 Then
                                optSig = 0
                            ElseIf objrn.value > 0 Then
                                optSig = 1
                            Else
                                optSig = 2
                            End If
                        Else 'Integer
                            objt = listObj.list(x)
                            If objt.value < 0 Then
                                optSig = 0
                            ElseIf objt.value > 0 Then
                                optSig = 1
                            Else
                                optSig = 2
                            End If
                        End If

                        objr = New userRPL_Real(0.0)
                        If optSig = 1 Then
                            objr.setValue(1.0)
                        ElseIf optSig = 0 Then
                            objr.setValue(-1.0)
                        End If
                        listObj2.add(objr, 3)
                    Next
                    purgeObject(rpnStack.Pop())
                    userObj = listObj2
                    rpnStack.Push(userObj)
                    Return ERR_NONE
                End If
            End If
        Else
            Return ERR_BADARGTYPE
        End If

        ' Scalar path: the argument is purged, and a fresh real carrying the sign replaces it.
        purgeObject(rpnStack.Pop())

        objr = New userRPL_Real(0.0)
        If optSig = 1 Then
            objr.setValue(1.0)
        ElseIf optSig = 0 Then
            objr.setValue(-1.0)
        End If
        rpnStack.Push(objr)
        Return ERR_NONE
    End Function

    Function userRPLCmdFuncDECR() As Integer
        Return userRPLCmdFuncDECR_INCR(0)
    End Function

    Function userRPLCmdFuncINCR() As Integer
        Return userRPLCmdFuncDECR_INCR(1)
    End Function

    ''' <summary>
    ''' sel 0 subtracts 1 and sel 1 adds 1 to the variable named on level 1. The new value is stored
    ''' through STO and then left on the stack.
    ''' </summary>
    Function userRPLCmdFuncDECR_INCR(ByVal sel As Integer) As Integer
        Dim sArray As System.Array
        Dim objType As Integer
        Dim actItm As Integer
        Dim objt As userRPL_Integer, logerr2 As Integer
        Dim userObj As Object, objc As userRPL_Real
        Dim valTrm As Integer, valReal As Double
        Dim objtn As userRPL_Integer, objrn As userRPL_Real

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS

        sArray = rpnStack.ToArray
        'Convert parameters
        objType = getStackElementType(1)

        ' Accepts a local name or the type code 6. The name stays on the stack while evalNameObj
        ' resolves it into userObj and its type into actItm.
        If objType = USER_RPL_LOCAL_NAME_TYPE Or
            objType = 6 Then
            'Let's call a subroutine.
            logerr2 = evalNameObj(objType,
                                sArray(0), True,
                                        userObj, actItm)
            If logerr2 = 0 Then
                ' Only value type 10, read as userRPL_Integer, and type 3, read as userRPL_Real,
                ' are handled; any other type returns ERR_BADARGTYPE with the name still on the
                ' stack.
                If actItm = 10 Or actItm = 3 Then
                    If actItm = 10 Then
                        objt = userObj
                        If sel = 0 Then
                            valTrm = objt.value - 1
                        Else
                            valTrm = objt.value + 1
                        End If
                        objtn = New userRPL_Integer(valTrm)
                        rpnStack.Push(objtn)
                        ' The new value is pushed and SWAP puts the name back on level 1 with the
                        ' value on level 2, the order STO consumes. Example: variable N holding 4,
                        ' with INCR, stores 5 into N and leaves 5 on the stack.
                        userRPLCmdFuncSWAP()
                        logerr2 = userRPLCmdFuncSTO()
                        If logerr2 Then Return logerr2
                        ' A second object is built so that the value left on the stack is a
                        ' different instance from the one handed to STO.
                        objtn = New userRPL_Integer(valTrm)
                        rpnStack.Push(objtn)
                    Else
                        objc = userObj
                        If sel = 0 Then
                            valReal = objc.value - 1
                        Else
                            valReal = objc.value + 1
                        End If
                        objrn = New userRPL_Real(valReal)
                        rpnStack.Push(objrn)
                        userRPLCmdFuncSWAP()
                        logerr2 = userRPLCmdFuncSTO()
                        If logerr2 Then Return logerr2
                        objrn = New userRPL_Real(valReal)
                        rpnStack.Push(objrn)
                    End If
                Else
                    Return ERR_BADARGTYPE
                End If
            Else
                Return logerr2
            End If
        Else
            Return ERR_BADARGTYPE
        End If

        Return ERR_NONE
    End Function

    ''' <summary>
    ''' The store variants differ only in the selector they pass to processFuncSTO; plain STO passes
    ''' 0, and DECR_INCR relies on it.
    ''' </summary>
    Function userRPLCmdFuncSTOADD() As Integer
        Return processFuncSTO(1)
    End Function

    Function userRPLCmdFuncSTOSUBT() As Integer
        Return processFuncSTO(2)
    End Function

    Function userRPLCmdFuncSTOMULT() As Integer
        Return processFuncSTO(3)
    End Function

    Function userRPLCmdFuncSTODIV() As Integer
        Return processFuncSTO(4)
    End Function

    Function userRPLCmdFuncSTO() As Integer
        Return processFuncSTO(0)
    End Function

    ''' <summary>
    ''' Replaces a local or global name on level 1 with the value that evalNameObj resolves for it.
    ''' </summary>
    Function userRPLCmdFuncRCL() As Integer
        Dim sArray As System.Array
        Dim objType As Integer
        Dim listItem As userRPL_Real
        Dim userObj As Object, args As Object, actType As Integer, logerr2 As Integer
        Dim resObj As Object

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS

        'Convert parameters
        objType = getStackElementType(1)
        sArray = rpnStack.ToArray

        If objType <> USER_RPL_LOCAL_NAME_TYPE And
            objType <> USER_RPL_GLOBAL_NAME_TYPE Then
            'Bad argument
            Return ERR_BADARGTYPE
        Else
            'Let's call a subroutine.
            args = dup(sArray.GetValue(0)) 'Get an item from the array
            ' A copy of the name is taken before the pop so that the stack can be restored if
            ' resolution fails.
            userObj = rpnStack.Pop 'Remove from stack
            resObj = Nothing
            logerr2 = evalNameObj(objType, userObj, True, resObj, actType)
            ' On failure the copy is pushed back and evalNameObj's error is returned; on success
            ' the copy is purged and only the resolved value is pushed.
            If logerr2 Then
                rpnStack.Push(args)
                Return logerr2
            Else
                'Free space
                purgeObject(args)
                'Push result
                rpnStack.Push(resObj)
                Return ERR_NONE
            End If
        End If
    End Function

End Module
