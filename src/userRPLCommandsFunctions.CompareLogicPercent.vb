' Implements a group of RPL stack commands: equality and sameness tests, the four ordering
' wrappers, logical and bitwise OR, AND, XOR and NOT, ABS, and the three percent commands. Every
' function works on the shared rpnStack. It reads the types of levels 1 and 2 through
' getStackElementType and takes a ToArray snapshot whose index 0 is paired with level 1 and index
' 1 with level 2. Each error code is returned before any Pop, so a rejected call leaves the stack
' as it was. On success the inputs are popped and purged, one result object is pushed, and 0 is
' returned.
Option Explicit On
Option Strict Off
Option Compare Binary

Partial Module userRPLCommandsFunctions

    ''' <summary>
    ''' compareEqual sets the polarity: when True, equal objects give real 1; when False, the answer
    ''' is inverted, so equal objects give 0. compareSame True disables name evaluation and treats
    ''' any type difference as inequality, including integer against real. Either way both arguments
    ''' are replaced by a single real 1 or 0.
    ''' </summary>
    Public Function userRPLCmdFuncCompareEqual(ByVal compareEqual As Boolean, ByVal compareSame As Boolean) As Integer

        If (rpnStack.Count < 2) Then
            Return ERR_TOOFEWARGS
        End If

        ' type1 describes localStack(0) and type2 describes localStack(1). localStack is a
        ' separate array, so later swapping its entries for evaluated values does not change what
        ' the Pops at the labels remove from rpnStack.
        Dim type1 As Integer = getStackElementType(1)
        Dim type2 As Integer = getStackElementType(2)

        Dim localStack As Array = rpnStack.ToArray
        Dim n1tempVar As Object = Nothing
        Dim n2tempVar As Object = Nothing

        ' varsArePure ends up True only when the types differ and the pair is not number/number,
        ' name/number or name/name. The whole evaluation block is then skipped, and control lands
        ' on COMPARE_NOT_EQUAL; for example, a string against a real gives 0 for an equality test.
        Dim varsArePure As Boolean = False

        'test if types are incompatible then exit function comparing different object types
        If (type1 <> type2) Then

            'set to pure value
            varsArePure = True

            If (((type1 = USER_RPL_GLOBAL_NAME_TYPE Or type1 = USER_RPL_LOCAL_NAME_TYPE) And (type2 = USER_RPL_INTEGER_TYPE Or type2 = USER_RPL_REAL_TYPE)) _
                Or ((type2 = USER_RPL_GLOBAL_NAME_TYPE Or type2 = USER_RPL_LOCAL_NAME_TYPE) And (type1 = USER_RPL_INTEGER_TYPE Or type1 = USER_RPL_REAL_TYPE)) _
                Or ((type1 = USER_RPL_INTEGER_TYPE Or type1 = USER_RPL_REAL_TYPE) And (type2 = USER_RPL_INTEGER_TYPE Or type2 = USER_RPL_REAL_TYPE)) _
                Or ((type1 = USER_RPL_GLOBAL_NAME_TYPE Or type1 = USER_RPL_LOCAL_NAME_TYPE) And (type2 = USER_RPL_GLOBAL_NAME_TYPE Or type2 = USER_RPL_LOCAL_NAME_TYPE))) Then

                varsArePure = False

            End If
        End If

        If (varsArePure = False) Then

            ' Mixed types reach here only as compatible pairs. Under compareSame any difference is
            ' unequal, so integer 3 against real 3 gives "not same". Otherwise integer and real
            ' are compared by value, so 3 and 3.0 are equal. Name/number and name/name pairs match
            ' neither ElseIf and fall through to evaluation.
            If (type1 <> type2) Then
                'comparing integer with real
                If (compareSame = True) Then
                    GoTo COMPARE_NOT_EQUAL
                ElseIf ((type1 = USER_RPL_INTEGER_TYPE) And (type2 = USER_RPL_REAL_TYPE)) Then
                    With CType(localStack(0), userRPL_Integer)
                        If (.value = CType(localStack(1), userRPL_Real).value) Then
                            GoTo FINISH_EVAL_COMPARE
                        End If
                    End With
                    GoTo COMPARE_NOT_EQUAL
                ElseIf ((type2 = USER_RPL_INTEGER_TYPE) And (type1 = USER_RPL_REAL_TYPE)) Then
                    With CType(localStack(1), userRPL_Integer)
                        If (.value = CType(localStack(0), userRPL_Real).value) Then
                            GoTo FINISH_EVAL_COMPARE
                        End If
                    End With
                    GoTo COMPARE_NOT_EQUAL
                End If
            End If

            Dim err As Integer = 0
            Dim nType As Integer = 0
            'continue with simple RPN variables
            Dim evaledName1Obj As Object = Nothing
            ' Names are evaluated only when compareSame is False. The dup copy is taken before
            ' evalNameObj. On success, the evaluated object and its type replace the name in
            ' localStack. On failure, the copy is purged and err is returned before any Pop.
            If ((type1 = USER_RPL_GLOBAL_NAME_TYPE Or type1 = USER_RPL_LOCAL_NAME_TYPE) And (compareSame = False)) Then
                n1tempVar = dup(localStack(0))
                err = evalNameObj(type1, localStack(0), True, evaledName1Obj, nType)
                If (err = 0) Then
                    type1 = nType
                    localStack(0) = evaledName1Obj
                Else
                    'error
                    purgeObject(n1tempVar)
                    Return err
                End If
            End If
            Dim evaledName2Obj As Object = Nothing
            If ((type2 = USER_RPL_GLOBAL_NAME_TYPE Or type2 = USER_RPL_LOCAL_NAME_TYPE) And (compareSame = False)) Then
                n2tempVar = dup(localStack(1))
                err = evalNameObj(type2, localStack(1), True, evaledName2Obj, nType)
                If (err = 0) Then
                    type2 = nType
                    localStack(1) = evaledName2Obj
                Else
                    'error
                    purgeObject(n2tempVar)
                    Return err
                End If
            End If

            ' If the types still differ after evaluation, integer/real pairs are compared by value
            ' again, so a name holding integer 2 equals real 2.0. Every other mismatch, such as a
            ' name holding a string compared with a real, counts as unequal, and the evaluated
            ' objects are purged before the jump.
            If (type1 <> type2) Then
                'comparing different objects - FALSE
                If (compareSame = False) Then
                    If ((type1 = USER_RPL_INTEGER_TYPE) And (type2 = USER_RPL_REAL_TYPE)) Then
                        If n1tempVar IsNot Nothing Then
                            purgeObject(n1tempVar)
                        End If
                        If n2tempVar IsNot Nothing Then
                            purgeObject(n2tempVar)
                        End If
                        With CType(localStack(0), userRPL_Integer)
                            If (.value = CType(localStack(1), userRPL_Real).value) Then
                                GoTo FINISH_EVAL_COMPARE
                            End If
                        End With
                        GoTo COMPARE_NOT_EQUAL
                    ElseIf ((type2 = USER_RPL_INTEGER_TYPE) And (type1 = USER_RPL_REAL_TYPE)) Then
                        If n1tempVar IsNot Nothing Then
                            purgeObject(n1tempVar)
                        End If
                        If n2tempVar IsNot Nothing Then
                            purgeObject(n2tempVar)
                        End If
                        With CType(localStack(1), userRPL_Integer)
                            If (.value = CType(localStack(0), userRPL_Real).value) Then
                                GoTo FINISH_EVAL_COMPARE
                            End If
                        End With
                        GoTo COMPARE_NOT_EQUAL
                    End If
                End If

                If evaledName1Obj IsNot Nothing Then
                    purgeObject(evaledName1Obj)
                    localStack(0) = n1tempVar
                End If
                If evaledName2Obj IsNot Nothing Then
                    purgeObject(evaledName2Obj)
                    localStack(1) = n2tempVar
                End If

                GoTo COMPARE_NOT_EQUAL

            End If

            ' Past this point both types match, so the dup copies taken before evaluation are no
            ' longer needed.
            If n1tempVar IsNot Nothing Then
                purgeObject(n1tempVar)
            End If
            If n2tempVar IsNot Nothing Then
                purgeObject(n2tempVar)
            End If

            ' Each case delegates equality to that type's IsSame. A False result jumps to
            ' COMPARE_NOT_EQUAL, and a True result falls out of the Select into
            ' FINISH_EVAL_COMPARE below.
            Select Case (type1) 'type2 = type1 anyways
                Case USER_RPL_REAL_TYPE
                    If (CType(localStack(0), userRPL_Real).IsSame(CType(localStack(1), userRPL_Real)) = True) Then
                    Else
                        GoTo COMPARE_NOT_EQUAL
                    End If
                Case USER_RPL_INTEGER_TYPE
                    If (CType(localStack(0), userRPL_Integer).IsSame(CType(localStack(1), userRPL_Integer)) = True) Then
                    Else
                        GoTo COMPARE_NOT_EQUAL
                    End If
                Case USER_RPL_BINARY_TYPE
                    If (CType(localStack(0), userRPL_Binary).IsSame(CType(localStack(1), userRPL_Binary)) = True) Then
                    Else
                        GoTo COMPARE_NOT_EQUAL
                    End If
                Case USER_RPL_GROB_TYPE
                    If (CType(localStack(0), userRPL_GROB).IsSame(CType(localStack(1), userRPL_GROB)) = True) Then
                    Else
                        GoTo COMPARE_NOT_EQUAL
                    End If
                Case USER_RPL_STRING_TYPE
                    If (CType(localStack(0), userRPL_String).IsSame(CType(localStack(1), userRPL_String)) = True) Then
                    Else
                        GoTo COMPARE_NOT_EQUAL
                    End If
                Case USER_RPL_PROGRAM_TYPE
                    If (CType(localStack(0), userRPL_Program).IsSame(CType(localStack(1), userRPL_Program)) = True) Then
                    Else
                        GoTo COMPARE_NOT_EQUAL
                    End If
                Case USER_RPL_GLOBAL_NAME_TYPE
                    If (CType(localStack(0), userRPL_GlobalName).IsSame(CType(localStack(1), userRPL_GlobalName)) = True) Then
                    Else
                        GoTo COMPARE_NOT_EQUAL
                    End If
                Case USER_RPL_LOCAL_NAME_TYPE
                    If (CType(localStack(0), userRPL_LocalName).IsSame(CType(localStack(1), userRPL_LocalName)) = True) Then
                    Else
                        GoTo COMPARE_NOT_EQUAL
                    End If
                Case USER_RPL_LIST_TYPE
                    If (CType(localStack(0), userRPL_List).IsSame(CType(localStack(1), userRPL_List)) = True) Then
                    Else
                        GoTo COMPARE_NOT_EQUAL
                    End If
                Case USER_RPL_REAL_ARRAY_TYPE
                    If (CType(localStack(0), userRPL_RealArray).IsSame(CType(localStack(1), userRPL_RealArray)) = True) Then
                    Else
                        GoTo COMPARE_NOT_EQUAL
                    End If
            End Select

' Both original stack objects are popped and purged here, whatever localStack now holds, and the
' real result is pushed.
FINISH_EVAL_COMPARE:
            'the two objects are the same
            purgeObject(rpnStack.Pop)
            purgeObject(rpnStack.Pop)
            If (compareEqual = True) Then
                rpnStack.Push(New userRPL_Real(1)) 'same objects - TRUE
            Else
                rpnStack.Push(New userRPL_Real(0)) 'same objects - FALSE
            End If

            Return 0

        End If

' Reached from the pure type mismatch and from every failed comparison. With compareEqual True it
' pushes 0; with compareEqual False it pushes 1.
COMPARE_NOT_EQUAL:
        'the two objects are different
        purgeObject(rpnStack.Pop)
        purgeObject(rpnStack.Pop)
        If (compareEqual = True) Then
            rpnStack.Push(New userRPL_Real(0)) 'not same objects - FALSE
        Else
            rpnStack.Push(New userRPL_Real(1)) 'not same objects - TRUE
        End If

        Return 0

    End Function

    ''' <summary>
    ''' The four ordering wrappers differ only in the selector, 1 to 4, that they pass to
    ''' userRPLCmdFuncCompare.
    ''' </summary>
    Public Function userRPLCmdFuncLessThan() As Integer

        Return userRPLCmdFuncCompare(1)

    End Function

    Public Function userRPLCmdFuncGreaterThan() As Integer

        Return userRPLCmdFuncCompare(2)

    End Function

    Public Function userRPLCmdFuncLessThanOrEqual() As Integer

        Return userRPLCmdFuncCompare(3)

    End Function

    Public Function userRPLCmdFuncGreaterThanOrEqual() As Integer

        Return userRPLCmdFuncCompare(4)

    End Function

    ''' <summary>
    ''' OR, AND and XOR share one worker, selected by sel 0, 1 and 2.
    ''' </summary>
    Public Function userRPLCmdFuncOR() As Integer

        Return userRPLCmdFuncOR_AND_XOR(0)

    End Function

    Public Function userRPLCmdFuncAND() As Integer

        Return userRPLCmdFuncOR_AND_XOR(1)

    End Function

    Public Function userRPLCmdFuncXOR() As Integer

        Return userRPLCmdFuncOR_AND_XOR(2)

    End Function

    ''' <summary>
    ''' For an integer or real argument, the result is always a real: 1 when the value is zero and 0
    ''' otherwise, so integer 0 becomes real 1. A binary argument is complemented bitwise. Any other
    ''' type returns ERR_BADARGTYPE without popping.
    ''' </summary>
    Public Function userRPLCmdFuncNOT() As Integer

        If (rpnStack.Count < 1) Then
            Return ERR_TOOFEWARGS
        End If

        Dim type1 As Integer = getStackElementType(1)

        Dim localStack As Array = rpnStack.ToArray

        If ((type1 = USER_RPL_INTEGER_TYPE) Or (type1 = USER_RPL_REAL_TYPE)) Then

            Dim val1d As Double
            If (type1 = USER_RPL_INTEGER_TYPE) Then
                With CType(localStack(0), userRPL_Integer)
                    val1d = .value
                End With
            Else
                With CType(localStack(0), userRPL_Real)
                    ' Any nonzero value counts as true, as in OR, AND and XOR.
                    val1d = .value
                End With
            End If
            Dim nr As New userRPL_Real(0)
            If (val1d = 0) Then
                nr.setValue(1)
            End If

            purgeObject(rpnStack.Pop)
            rpnStack.Push(nr)

        ElseIf (type1 = USER_RPL_BINARY_TYPE) Then

            Dim val1d As ULong
            With CType(localStack(0), userRPL_Binary)
                val1d = .value
            End With
            Dim nr As New userRPL_Binary(0UL)
            ' Not flips all 64 bits of the ULong before setValue receives it, so 0 becomes a value
            ' with every bit set.
            nr.setValue(Not val1d)

            purgeObject(rpnStack.Pop)
            rpnStack.Push(nr)

        Else
            Return ERR_BADARGTYPE
        End If

        Return 0

    End Function

    ''' <summary>
    ''' ABS keeps the argument's type: integer -5 becomes integer 5, and real -2.5 becomes real 2.5.
    ''' Other types are rejected before the Pop.
    ''' </summary>
    Public Function userRPLCmdFuncABS() As Integer

        If (rpnStack.Count < 1) Then
            Return ERR_TOOFEWARGS
        End If

        Dim type1 As Integer = getStackElementType(1)

        Dim localStack As Array = rpnStack.ToArray

        If ((type1 = USER_RPL_INTEGER_TYPE) Or (type1 = USER_RPL_REAL_TYPE)) Then

            Dim val1 As Object
            If (type1 = USER_RPL_INTEGER_TYPE) Then
                With CType(localStack(0), userRPL_Integer)
                    val1 = New userRPL_Integer(Math.Abs(.value))
                End With
            Else
                With CType(localStack(0), userRPL_Real)
                    val1 = New userRPL_Real(Math.Abs(.value))
                End With
            End If

            purgeObject(rpnStack.Pop)
            rpnStack.Push(val1)

        Else
            Return ERR_BADARGTYPE
        End If

        Return 0

    End Function

    ''' <summary>
    ''' The three percent commands share userRPLCmdFuncPERCENT_FUNCs, with sel 0, 1 and 2.
    ''' </summary>
    Public Function userRPLCmdFuncPERCENT() As Integer

        Return userRPLCmdFuncPERCENT_FUNCs(0)

    End Function

    Public Function userRPLCmdFuncPERCENT_CHANGE() As Integer

        Return userRPLCmdFuncPERCENT_FUNCs(1)

    End Function

    Public Function userRPLCmdFuncPERCENT_TOTAL() As Integer

        Return userRPLCmdFuncPERCENT_FUNCs(2)

    End Function

    ''' <summary>
    ''' Both arguments must be integer or real. They are widened to Double, and the result is always
    ''' a real even when both inputs are integers. A binary or any other type gives ERR_BADARGTYPE
    ''' with the stack unchanged.
    ''' </summary>
    Public Function userRPLCmdFuncPERCENT_FUNCs(ByVal sel As Integer) As Integer

        If (rpnStack.Count < 2) Then
            Return ERR_TOOFEWARGS
        End If

        Dim type1 As Integer = getStackElementType(1)
        Dim type2 As Integer = getStackElementType(2)

        Dim localStack As Array = rpnStack.ToArray

        If ((type1 = USER_RPL_INTEGER_TYPE Or type1 = USER_RPL_REAL_TYPE) And (type2 = USER_RPL_INTEGER_TYPE Or type2 = USER_RPL_REAL_TYPE)) Then

            Dim val1d As Double
            If (type1 = USER_RPL_INTEGER_TYPE) Then
                With CType(localStack(0), userRPL_Integer)
                    val1d = .value
                End With
            Else
                With CType(localStack(0), userRPL_Real)
                    val1d = .value
                End With
            End If
            Dim val2d As Double
            If (type2 = USER_RPL_INTEGER_TYPE) Then
                With CType(localStack(1), userRPL_Integer)
                    val2d = .value
                End With
            Else
                With CType(localStack(1), userRPL_Real)
                    val2d = .value
                End With
            End If

            ' val1d is level 1 and val2d is level 2. With sel 0, level 2 = 200 and level 1 = 15
            ' gives 200*15/100 = 30. With sel 1, level 2 = 50 and level 1 = 60 gives
            ' 100*(60-50)/50 = 20. Any other sel, with level 2 = 200 and level 1 = 50, gives
            ' 100*(50/200) = 25. A zero val2d under sel 1 or 2 yields a Double infinity or NaN,
            ' which is pushed without an error code.
            Dim nr As New userRPL_Real(0)
            If (sel = 0) Then
                val1d = val1d * val2d / 100
            ElseIf (sel = 1) Then
                val1d = 100 * (val1d - val2d) / val2d
            Else
                val1d = 100 * (val1d / val2d)
            End If
            nr.setValue(val1d)

            ' The two pops happen only after the result is computed, so a type failure never
            ' consumes arguments.
            purgeObject(rpnStack.Pop)
            purgeObject(rpnStack.Pop)
            rpnStack.Push(nr)

        Else
            Return ERR_BADARGTYPE
        End If

        Return 0

    End Function

    ''' <summary>
    ''' If both arguments are numbers, in any mix of integer and real, each is tested as
    ''' nonzero-is-true and the result is a real 1 or 0. Two binaries are combined bitwise into a
    ''' new binary. A binary paired with a number, or any other type, gives ERR_BADARGTYPE. Any sel
    ''' other than 0 or 1 behaves as XOR.
    ''' </summary>
    Public Function userRPLCmdFuncOR_AND_XOR(ByVal sel As Integer) As Integer

        If (rpnStack.Count < 2) Then
            Return ERR_TOOFEWARGS
        End If

        Dim type1 As Integer = getStackElementType(1)
        Dim type2 As Integer = getStackElementType(2)

        Dim localStack As Array = rpnStack.ToArray

        If ((type1 = USER_RPL_INTEGER_TYPE Or type1 = USER_RPL_REAL_TYPE) And (type2 = USER_RPL_INTEGER_TYPE Or type2 = USER_RPL_REAL_TYPE)) Then

            Dim val1d As Double
            If (type1 = USER_RPL_INTEGER_TYPE) Then
                With CType(localStack(0), userRPL_Integer)
                    val1d = .value
                End With
            Else
                With CType(localStack(0), userRPL_Real)
                    val1d = .value
                End With
            End If
            Dim val2d As Double
            If (type2 = USER_RPL_INTEGER_TYPE) Then
                With CType(localStack(1), userRPL_Integer)
                    val2d = .value
                End With
            Else
                With CType(localStack(1), userRPL_Real)
                    val2d = .value
                End With
            End If

            Dim nr As New userRPL_Real(0)
            ' Worked cases: 2.5 AND 0 gives 0, -1 OR 0 gives 1, and 3 XOR 4 gives 0 because both
            ' values are nonzero.
            If (sel = 0) Then
                'OR
                If ((val1d <> 0) Or (val2d <> 0)) Then
                    nr.setValue(1)
                End If
            ElseIf (sel = 1) Then
                'AND
                If ((val1d <> 0) And (val2d <> 0)) Then
                    nr.setValue(1)
                End If
            Else
                'XOR
                If (((val1d <> 0) And (val2d = 0)) Or ((val1d = 0) And (val2d <> 0))) Then
                    nr.setValue(1)
                End If
            End If

            purgeObject(rpnStack.Pop)
            purgeObject(rpnStack.Pop)
            rpnStack.Push(nr)

        ElseIf ((type1 = USER_RPL_BINARY_TYPE) And (type2 = USER_RPL_BINARY_TYPE)) Then

            Dim val1d As ULong
            With CType(localStack(0), userRPL_Binary)
                val1d = .value
            End With
            Dim val2d As ULong
            With CType(localStack(1), userRPL_Binary)
                val2d = .value
            End With

            Dim nr As New userRPL_Binary(0UL)
            ' Worked case with 12 and 10: OR gives 14, AND gives 8, and Xor gives 6.
            If (sel = 0) Then
                nr.setValue(val1d Or val2d)
            ElseIf (sel = 1) Then
                nr.setValue(val1d And val2d)
            Else
                nr.setValue(val1d Xor val2d)
            End If

            purgeObject(rpnStack.Pop)
            purgeObject(rpnStack.Pop)
            rpnStack.Push(nr)

        Else
            Return ERR_BADARGTYPE
        End If

        Return 0

    End Function

End Module
