' Implements the RPL emulator's comparison, flag, character-code, error, stack-manipulation and
' error-register commands, each working on the shared userRPLEmulator.rpnStack. Every command
' returns 0 on success or an error code, checks stack depth and argument types before popping, and
' leaves the stack untouched on most error paths. Arguments are read by level through
' getStackElementType or by indexing a ToArray snapshot, where index 0 is the top of the stack.
' Popped arguments are released with purgeObject, and new results are pushed as fresh objects. The
' flag commands share getRPLFlagNum, which pops and range-checks the flag number before setRPLFlag
' or getRPLFlag is called.
Imports System.Math

Partial Module userRPLCommandsFunctions
    ''' <summary>
    ''' Compares level 2 with level 1 and replaces both with a real 1 or 0; compareOption 1 to 4
    ''' tests level2 &lt; level1, &gt;, &lt;= and &gt;=, so "3 5" with option 1 gives 1. Integers
    ''' and reals may be mixed, binaries compare only with binaries and strings only with strings.
    ''' Name arguments are first evaluated to their values, and only the evaluated types 3, 10, 8
    ''' and 4 are accepted.
    ''' </summary>
    Public Function userRPLCmdFuncCompare(ByVal compareOption As Integer) As Integer
        Dim tmpObject1 As Object = Nothing
        Dim tmpObj2 As Object = Nothing
        Dim tmpObj1 As Object = Nothing
        Dim rpnStackTmp As Array
        Dim tmpType1, tmpType2, tmpLocalIndx As Integer
        Dim rslt As Integer = 0
        Dim tmpnum2 As userRPL_Integer
        Dim tmpnum1, tmpnum3 As userRPL_Real
        Dim tmpnum4, tmpnum5 As userRPL_Binary
        Dim num1, num2 As Double
        Dim str1 As String = ""
        Dim str2 As String = ""
        Dim tmpStr1, tmpStr2 As userRPL_String
        Dim tmpRslt As userRPL_Real
        ' Both operands must exist before anything is read or evaluated, so an underfilled stack
        ' is rejected untouched.
        If userRPLEmulator.rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If
        tmpType1 = getStackElementType(1)
        tmpType2 = getStackElementType(2)
        ' Snapshot with the top at index 0; the type and value reads below use this array, and the
        ' real stack is only popped after every check passes.
        rpnStackTmp = userRPLEmulator.rpnStack.ToArray
        If tmpType2 = USER_RPL_GLOBAL_NAME_TYPE Or tmpType2 = USER_RPL_LOCAL_NAME_TYPE Then
            ' The unevaluated name is kept so it can be released on every exit and restored into
            ' the snapshot if the evaluated value is rejected.
            tmpObj2 = dup(rpnStackTmp(1))
            rslt = evalNameObj(tmpType2, rpnStackTmp(1), True, tmpObject1, tmpLocalIndx)
            If rslt <> 0 Then
                purgeObject(tmpObj2)
                Return rslt
            End If
            If tmpObject1 Is Nothing Then
                purgeObject(tmpObj2)
                Return ERR_BADARGTYPE
            End If
            If tmpLocalIndx <> 3 And tmpLocalIndx <> 10 And tmpLocalIndx <> 8 And tmpLocalIndx <> 4 Then
                purgeObject(tmpObject1)
                rpnStackTmp(1) = tmpObj2
                Return ERR_BADARGTYPE
            End If
            ' From here on the evaluated value's type, not the name type, decides the comparison
            ' branch.
            tmpType2 = tmpLocalIndx
            rpnStackTmp(1) = tmpObject1
        End If

        ' Level 1 gets the same name evaluation as level 2; tmpObject1 and tmpLocalIndx are
        ' reused, which is fine because level 2's results were already copied out.
        If tmpType1 = USER_RPL_GLOBAL_NAME_TYPE Or tmpType1 = USER_RPL_LOCAL_NAME_TYPE Then
            tmpObj1 = dup(rpnStackTmp(0))
            rslt = evalNameObj(tmpType1, rpnStackTmp(0), True, tmpObject1, tmpLocalIndx)
            If rslt <> 0 Then
                purgeObject(tmpObj1)
                Return rslt
            End If
            If tmpObject1 Is Nothing Then
                purgeObject(tmpObj1)
                Return ERR_BADARGTYPE
            End If
            If tmpLocalIndx <> 3 And tmpLocalIndx <> 10 And tmpLocalIndx <> 8 And tmpLocalIndx <> 4 Then
                purgeObject(tmpObject1)
                rpnStackTmp(0) = tmpObj1
                Return ERR_BADARGTYPE
            End If
            tmpType1 = tmpLocalIndx
            rpnStackTmp(0) = tmpObject1
        End If
        '
        Dim tmpInt As userRPL_Integer
        If tmpType1 = USER_RPL_INTEGER_TYPE Then
            ' Any mismatched pair jumps to the shared error exit without popping, so the user's
            ' arguments stay on the stack.
            If tmpType2 <> USER_RPL_INTEGER_TYPE And tmpType2 <> USER_RPL_REAL_TYPE Then GoTo DEFAULT1STMT
            tmpInt = rpnStackTmp(0)
            num1 = tmpInt.value
            If tmpType2 = USER_RPL_INTEGER_TYPE Then
                tmpnum2 = rpnStackTmp(1)
                num2 = tmpnum2.value
            Else
                tmpnum1 = rpnStackTmp(1)
                num2 = tmpnum1.value
            End If
        ElseIf tmpType1 = USER_RPL_REAL_TYPE Then
            If tmpType2 <> USER_RPL_INTEGER_TYPE And tmpType2 <> USER_RPL_REAL_TYPE Then GoTo DEFAULT1STMT
            tmpnum3 = rpnStackTmp(0)
            num1 = tmpnum3.value
            If tmpType2 = USER_RPL_INTEGER_TYPE Then
                tmpnum2 = rpnStackTmp(1)
                num2 = tmpnum2.value
            Else
                tmpnum1 = rpnStackTmp(1)
                num2 = tmpnum1.value
            End If
        ElseIf tmpType1 = USER_RPL_BINARY_TYPE Then
            If tmpType2 <> USER_RPL_BINARY_TYPE Then GoTo DEFAULT1STMT
            tmpnum4 = rpnStackTmp(0)
            num1 = tmpnum4.value
            tmpnum5 = rpnStackTmp(1)
            num2 = tmpnum5.value

        ElseIf tmpType1 = USER_RPL_STRING_TYPE Then
            If tmpType2 <> USER_RPL_STRING_TYPE Then GoTo DEFAULT1STMT
            tmpStr1 = rpnStackTmp(0)
            str1 = tmpStr1.value
            tmpStr2 = rpnStackTmp(1)
            str2 = tmpStr2.value
        Else
            GoTo DEFAULT1STMT
        End If

        ' Popping happens only now that both operands are known to be comparable; the values
        ' needed were already copied into num1/num2 or str1/str2.
        purgeObject(userRPLEmulator.rpnStack.Pop)
        purgeObject(userRPLEmulator.rpnStack.Pop)
        ' The result starts as 0 (false) and is set to 1 only when the chosen test holds; an
        ' option outside 1 to 4 therefore yields 0.
        tmpRslt = New userRPL_Real(0.0#)
        If tmpType1 <> USER_RPL_STRING_TYPE Then
            Select Case compareOption
                Case 1
                    If num2 < num1 Then
                        tmpRslt.setValue(1.0#)
                    End If
                Case 2
                    If num2 > num1 Then
                        tmpRslt.setValue(1.0#)
                    End If
                Case 3
                    If num2 <= num1 Then
                        tmpRslt.setValue(1.0#)
                    End If
                Case 4
                    If num2 >= num1 Then
                        tmpRslt.setValue(1.0#)
                    End If
            End Select
        Else
            ' Strings are compared with the Visual Basic relational operators, so ordering follows
            ' the module's string comparison setting rather than numeric value.
            Select Case compareOption
                Case 1
                    If str2 < str1 Then
                        tmpRslt.setValue(1.0#)
                    End If
                Case 2
                    If str2 > str1 Then
                        tmpRslt.setValue(1.0#)
                    End If
                Case 3
                    If str2 <= str1 Then
                        tmpRslt.setValue(1.0#)
                    End If
                Case 4
                    If str2 >= str1 Then
                        tmpRslt.setValue(1.0#)
                    End If
            End Select
        End If

        userRPLEmulator.rpnStack.Push(tmpRslt)
        ' The saved name copies are only needed for restoring on failure, so they are released on
        ' success.
        If tmpObj1 IsNot Nothing Then
            purgeObject(tmpObj1)
        End If
        If tmpObj2 IsNot Nothing Then
            purgeObject(tmpObj2)
        End If
        Return 0
' Error exit for type mismatches: any evaluated value placed in the snapshot is released and the
' saved name copy is put back in its slot.
DEFAULT1STMT:
        If tmpObj2 IsNot Nothing Then
            purgeObject(rpnStackTmp(1))
            rpnStackTmp(1) = tmpObj2
        End If
        If tmpObj1 IsNot Nothing Then
            purgeObject(rpnStackTmp(0))
            rpnStackTmp(0) = tmpObj1
        End If
        Return ERR_BADARGTYPE

    End Function
    ''' <summary>
    ''' Pops an integer or real flag number into flagNum and accepts 1 to 128 or -128 to -1; zero is
    ''' rejected. A real is converted to Integer on assignment, so 3.6 becomes 4 before the range
    ''' test.
    ''' </summary>
    Public Function getRPLFlagNum(ByRef flagNum As Integer) As Integer
        Dim tmpObject1 As Object
        Dim tmpInt As userRPL_Integer
        Dim tmpNum1 As userRPL_Real
        Dim tmpType1 As Integer

        If userRPLEmulator.rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If
        tmpType1 = getStackElementType(1)
        If tmpType1 = USER_RPL_INTEGER_TYPE Then
            tmpObject1 = userRPLEmulator.rpnStack.Pop
            tmpInt = tmpObject1
            flagNum = tmpInt.value
        ElseIf tmpType1 = USER_RPL_REAL_TYPE Then
            tmpObject1 = userRPLEmulator.rpnStack.Pop
            tmpNum1 = tmpObject1
            flagNum = tmpNum1.value
        Else
            ' A wrong type is rejected before popping, so the argument stays on the stack.
            Return ERR_BADARGTYPE
        End If
        If (flagNum > 0 And flagNum <= 128) Or (flagNum < 0 And flagNum >= -128) Then
        Else
            ' An out-of-range number is pushed back so the stack looks as it did before the call.
            userRPLEmulator.rpnStack.Push(tmpObject1)
            Return ERR_BAD_ARGUMENT_VALUE
        End If
        purgeObject(tmpObject1)
        Return 0
    End Function
    Public Function userRPLCmdfuncCF() As Integer
        Return userRPLCmdFuncCFandSF(False)
    End Function
    ''' <summary>
    ''' Shared by clear-flag and set-flag commands: flagValue is written to the flag whose number is
    ''' popped by getRPLFlagNum, and any error from that call is returned unchanged.
    ''' </summary>
    Public Function userRPLCmdFuncCFandSF(ByVal flagValue As Boolean) As Integer
        Dim flagNum1 As Integer
        Dim rslt As Integer

        rslt = getRPLFlagNum(flagNum1)
        If rslt <> 0 Then
            Return rslt
        End If
        userRPLEmulator.setRPLFlag(flagNum1, flagValue)

        Return 0
    End Function
    ''' <summary>
    ''' Replaces a string with the character code of its first character as a real; an empty string
    ''' gives 0 instead of calling Asc, which needs at least one character.
    ''' </summary>
    Public Function userRPLCmdFuncNUM() As Integer
        Dim askStr As userRPL_String
        Dim tmpStr As String
        Dim rsltNum As userRPL_Real
        Dim rslt As Integer
        Dim tmpType As Integer
        If userRPLEmulator.rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If
        tmpType = getStackElementType(1)
        If tmpType = USER_RPL_STRING_TYPE Then
            askStr = userRPLEmulator.rpnStack.Pop
            tmpStr = askStr.value
            If tmpStr = "" Then
                rslt = 0
            Else
                rslt = Asc(tmpStr)
            End If
            purgeObject(askStr)
            rsltNum = New userRPL_Real(rslt)
            userRPLEmulator.rpnStack.Push(rsltNum)
        Else
            Return ERR_BADARGTYPE
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Replaces an integer or real with a one-character string; codes outside 0 to 255 are quietly
    ''' turned into 0 rather than raising an error, so 300 gives Chr(0).
    ''' </summary>
    Public Function userRPLCmdFuncCHR() As Integer
        Dim myChar As Char
        Dim arg1 As Integer
        Dim arg1O As userRPL_Integer
        Dim arg2O As userRPL_Real
        Dim rsltObj As userRPL_String
        Dim tmpType As Integer
        If userRPLEmulator.rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If
        tmpType = getStackElementType(1)
        If tmpType = USER_RPL_INTEGER_TYPE Then
            arg1O = userRPLEmulator.rpnStack.Pop
            arg1 = arg1O.value
            purgeObject(arg1O)
            If arg1 < 0 Or arg1 > 255 Then
                arg1 = 0
            End If
        ElseIf tmpType = USER_RPL_REAL_TYPE Then
            arg2O = userRPLEmulator.rpnStack.Pop
            ' The real is converted to Integer on assignment before the range test.
            arg1 = arg2O.value
            purgeObject(arg2O)
            If arg1 < 0 Or arg1 > 255 Then
                arg1 = 0
            End If
        Else
            Return ERR_BADARGTYPE
        End If

        myChar = Chr(arg1)
        rsltObj = New userRPL_String(myChar.ToString, "")
        userRPLEmulator.rpnStack.Push(rsltObj)
        Return 0
    End Function
    ''' <summary>
    ''' Raises an error through the return value. A string becomes the user message with the fixed
    ''' code 458752, while a binary, integer or real gives its own value as the code.
    ''' </summary>
    Public Function userRPLCmdFuncDOERR() As Integer
        Dim arg1O_Bin As userRPL_Binary
        Dim arg1O_Int As userRPL_Integer
        Dim arg1O_Real As userRPL_Real
        Dim arg1O_Str As userRPL_String
        Dim arg1 As Integer
        Dim tmpType As Integer
        If userRPLEmulator.rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If
        tmpType = getStackElementType(1)
        ' Unsupported types are rejected before popping, so the argument remains on the stack.
        If tmpType <> USER_RPL_STRING_TYPE And tmpType <> USER_RPL_BINARY_TYPE And tmpType <> USER_RPL_INTEGER_TYPE And tmpType <> USER_RPL_REAL_TYPE Then
            Return ERR_BADARGTYPE
        End If
        If tmpType = USER_RPL_STRING_TYPE Then
            arg1O_Str = userRPLEmulator.rpnStack.Pop
            gERRMUser = arg1O_Str.value
            purgeObject(arg1O_Str)
            gERRFuncCmd = "User-Defined"
            Return 458752
        ElseIf tmpType = USER_RPL_BINARY_TYPE Then
            arg1O_Bin = userRPLEmulator.rpnStack.Pop
            arg1 = arg1O_Bin.value
            ' A code of 0 would read as success to the caller, so it is turned into -1 to make
            ' sure an error is still reported.
            If arg1 = 0 Then arg1 = -1
            purgeObject(arg1O_Bin)
            gERRFuncCmd = "User-Defined"
            Return arg1
        ElseIf tmpType = USER_RPL_INTEGER_TYPE Then
            arg1O_Int = userRPLEmulator.rpnStack.Pop
            arg1 = arg1O_Int.value
            If arg1 = 0 Then arg1 = -1
            purgeObject(arg1O_Int)
            gERRFuncCmd = "User-Defined"
            Return arg1
        ElseIf tmpType = USER_RPL_REAL_TYPE Then
            arg1O_Real = userRPLEmulator.rpnStack.Pop
            arg1 = arg1O_Real.value
            If arg1 = 0 Then arg1 = -1
            purgeObject(arg1O_Real)
            gERRFuncCmd = "User-Defined"
            Return arg1
        End If
        ' Not reached in practice, since the type check above limits tmpType to the four handled
        ' cases.
        Return 0
    End Function
    ''' <summary>
    ''' Pushes the depth as a real; the count is taken before the push, so an empty stack yields 0.
    ''' </summary>
    Public Function userRPLCmdFuncDEPTH() As Integer
        Dim tmpObj As userRPL_Real
        tmpObj = New userRPL_Real(userRPLEmulator.rpnStack.Count)
        userRPLEmulator.rpnStack.Push(tmpObj)
        Return 0
    End Function
    Public Function userRPLCmdFuncDROP() As Integer
        Dim tmpObj As Object
        If userRPLEmulator.rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If
        tmpObj = userRPLEmulator.rpnStack.Pop
        purgeObject(tmpObj)
        Return 0
    End Function
    Public Function userRPLCmdFuncDROP2() As Integer
        Dim tmpObj As Object
        If userRPLEmulator.rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If
        tmpObj = userRPLEmulator.rpnStack.Pop
        purgeObject(tmpObj)
        tmpObj = userRPLEmulator.rpnStack.Pop
        purgeObject(tmpObj)
        Return 0
    End Function
    ''' <summary>
    ''' Drops n objects below the integer n on level 1, and also drops the count itself, so "a b c
    ''' 2" leaves "a". The count must be an integer, and n may not exceed the number of objects
    ''' under it.
    ''' </summary>
    Public Function userRPLCmdFuncDROPN() As Integer
        Dim arrayObj As Array
        Dim ctr As Integer
        Dim arg1O As userRPL_Integer
        Dim tmpObj As Object
        If userRPLEmulator.rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If
        arrayObj = userRPLEmulator.rpnStack.ToArray
        If getStackElementType(1) <> USER_RPL_INTEGER_TYPE Then
            Return ERR_BADARGTYPE
        End If
        arg1O = arrayObj(0)
        ' Length - 1 is the number of objects below the count; nothing is popped when too few are
        ' there.
        If arg1O.value > arrayObj.Length - 1 Then
            Return ERR_TOOFEWARGS
        End If
        arg1O = userRPLEmulator.rpnStack.Pop
        ' A count of 0 or less runs no iterations, so only the count itself is removed.
        For ctr = 1 To arg1O.value
            tmpObj = userRPLEmulator.rpnStack.Pop
            purgeObject(tmpObj)
        Next
        purgeObject(arg1O)
        Return 0
    End Function
    ''' <summary>
    ''' Pushes the result of dup on the top object rather than the same object, so later changes or
    ''' purges of one level do not reach the other.
    ''' </summary>
    Public Function userRPLCmdFuncDUP() As Integer
        Dim tmpObj, rsltObj As Object
        If userRPLEmulator.rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If
        tmpObj = userRPLEmulator.rpnStack.Peek
        rsltObj = dup(tmpObj)
        userRPLEmulator.rpnStack.Push(rsltObj)
        Return 0
    End Function
    Public Function userRPLCmdFuncDUP2() As Integer
        Dim tmpObj, rsltObj As Object
        Dim arrayObj As Array
        If userRPLEmulator.rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If
        ' With the snapshot, index 1 is level 2 and index 0 is level 1; pushing level 2 first
        ' keeps the order, so "a b" becomes "a b a b".
        arrayObj = userRPLEmulator.rpnStack.ToArray
        tmpObj = arrayObj(1)
        rsltObj = dup(tmpObj)
        userRPLEmulator.rpnStack.Push(rsltObj)
        tmpObj = arrayObj(0)
        rsltObj = dup(tmpObj)
        userRPLEmulator.rpnStack.Push(rsltObj)
        Return 0
    End Function
    ''' <summary>
    ''' Duplicates the n objects below the count n, in their original order, after removing the
    ''' count: "a b c 3" becomes "a b c a b c".
    ''' </summary>
    Public Function userRPLCmdFuncDUPN() As Integer
        Dim arrayObj As Array
        Dim tmpNum, ctr As Integer
        Dim rslt As Integer
        If userRPLEmulator.rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If
        arrayObj = userRPLEmulator.rpnStack.ToArray
        ' getCmdFuncIndx reads the count from level 1 and signals failure with -1, putting the
        ' error code in rslt.
        tmpNum = getCmdFuncIndx(1, "DUPN", rslt)
        If tmpNum = -1 Then
            Return rslt
        End If
        ' The snapshot still includes the count at index 0, so Length - 1 objects are available
        ' for duplication.
        If tmpNum > arrayObj.Length - 1 Then
            Return ERR_TOOFEWARGS
        End If
        purgeObject(userRPLEmulator.rpnStack.Pop())
        ' The snapshot was taken before the count was popped, so indexes 1 to tmpNum are the
        ' items; walking from deepest to shallowest keeps order, e.g. [3, c, b, a] pushes a, then
        ' b, then c.
        For ctr = tmpNum To 1 Step -1
            userRPLEmulator.rpnStack.Push(dup(arrayObj(ctr)))
        Next
        Return 0
    End Function
    Public Function userRPLCmdFuncERASE() As Integer

        ' Blanks the picture cells; the command takes no arguments and never fails.
        BlankPICTCells(False)
        Return 0

    End Function
    ''' <summary>
    ''' Resets both error registers: the message becomes empty and the number is parsed from the
    ''' binary literal "#0h".
    ''' </summary>
    Public Function userRPLCmdFuncERR0() As Integer
        gERRM.value = ""
        gERRN.Parse("#0h")
        Return 0
    End Function
    Public Function userRPLCmdFuncERRM() As Integer
        Dim tmpObj As Object
        ' The register's dup result is pushed, not gERRM itself, so the stack entry can be purged
        ' without touching the register.
        tmpObj = gERRM.dup
        userRPLEmulator.rpnStack.Push(tmpObj)
        Return 0
    End Function
    Public Function userRPLCmdFuncERRN() As Integer
        Dim tmpObj As Object
        tmpObj = gERRN.dup
        userRPLEmulator.rpnStack.Push(tmpObj)
        Return 0
    End Function
    ''' <summary>
    ''' Pushes integer 1 when the flag's current state equals testValue, otherwise 0; clearFlag then
    ''' clears the flag, so the pushed result shows its state before clearing.
    ''' </summary>
    Public Function userRPLCmdFuncFCQandFSQ(ByVal testValue As Boolean, ByVal clearFlag As Boolean) As Integer

        Dim flagNum1 As Integer
        Dim rslt As Integer
        Dim tmpObj As userRPL_Integer
        Dim flagValue As Boolean

        rslt = getRPLFlagNum(flagNum1)
        If rslt <> 0 Then
            Return rslt
        End If

        userRPLEmulator.getRPLFlag(flagNum1, flagValue)
        tmpObj = New userRPL_Integer(0)
        If flagValue = testValue Then
            tmpObj.setValue(1)
        End If
        userRPLEmulator.rpnStack.Push(tmpObj)
        ' Clearing comes after the read and the push, so for example a set flag tested with
        ' testValue True gives 1 and is then cleared.
        If clearFlag Then
            userRPLEmulator.setRPLFlag(flagNum1, False)
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Tests whether the flag is clear and leaves it unchanged.
    ''' </summary>
    Public Function userRPLCmdFuncFCQ() As Integer

        Return userRPLCmdFuncFCQandFSQ(False, False)

    End Function
    ''' <summary>
    ''' Tests whether the flag is clear, then clears it.
    ''' </summary>
    Public Function userRPLCmdFuncFCQC() As Integer

        Return userRPLCmdFuncFCQandFSQ(False, True)

    End Function
    ''' <summary>
    ''' Tests whether the flag is set and leaves it unchanged.
    ''' </summary>
    Public Function userRPLCmdFuncFSQ() As Integer

        Return userRPLCmdFuncFCQandFSQ(True, False)

    End Function
    ''' <summary>
    ''' Tests whether the flag is set, then clears it.
    ''' </summary>
    Public Function userRPLCmdFuncFSQC() As Integer

        Return userRPLCmdFuncFCQandFSQ(True, True)

    End Function
End Module
