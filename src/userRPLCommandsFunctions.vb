' Implements the stack emulator's subtraction, division, multiplication, HMS time arithmetic and
' conversion, BEEP and POS commands. Each command reads operand types with getStackElementType,
' where level 1 is the top, and checks them before popping, so a rejected call returns an error
' code with the stack as it was; a zero divisor in DIV is the one case that pops and pushes back.
' Arithmetic usually reuses one popped operand as the result, refreshes its text and drops its
' tag, pushes it and hands the other operand to purgeObject. The HMS commands share processHMSTo
' and processToHMS to move between H.MMSS and decimal hours.
Partial Module userRPLCommandsFunctions
    ''' <summary>
    ''' Computes level 2 minus level 1. The result type follows a fixed promotion: two integers stay
    ''' integer, any integer-real mix becomes real, and any pairing with a binary becomes binary.
    ''' The operand of that type is reused, so when it sits on level 1 its value is overwritten with
    ''' level2 - level1 rather than reduced in place.
    ''' </summary>
    Public Function userRPLCmdFuncSUBT() As Integer
        Dim bOper2 As userRPL_Binary, bOper1 As userRPL_Binary
        Dim iOper2 As userRPL_Integer, iOper1 As userRPL_Integer
        Dim rOper2 As userRPL_Real, rOper1 As userRPL_Real
        Dim type1 As Integer, type2 As Integer

        ' The count is checked before anything is read, so a short stack is left untouched.
        If userRPLEmulator.rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If

        type1 = userRPLEmulator.getStackElementType(1)
        type2 = userRPLEmulator.getStackElementType(2)

        ' Names are refused before any pop, so the stack stays as it was.
        If type1 = USER_RPL_GLOBAL_NAME_TYPE Or type2 = USER_RPL_GLOBAL_NAME_TYPE Then
            Return 516
        End If

        Dim arrayObjects As Array = userRPLEmulator.rpnStack.ToArray()

        If type1 = USER_RPL_INTEGER_TYPE And type2 = USER_RPL_INTEGER_TYPE Then
            ' The first pop is level 1 (the subtrahend) and the second is level 2, so 10 then 3 on
            ' the stack gives 7.
            iOper2 = userRPLEmulator.rpnStack.Pop()
            iOper1 = userRPLEmulator.rpnStack.Pop()

            iOper1.value -= iOper2.value
            ' str is kept in step with value by hand; without it the displayed text would still
            ' show the old operand.
            iOper1.str = iOper1.value.ToString()
            ' A tagged level-2 operand loses its tag, so the result is a plain number.
            iOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(iOper1)
            ' Only the consumed operand is purged; iOper1 now lives on the stack as the result.
            userRPLEmulator.purgeObject(iOper2)

            Return 0
        ElseIf type1 = USER_RPL_REAL_TYPE And type2 = USER_RPL_REAL_TYPE Then
            rOper2 = userRPLEmulator.rpnStack.Pop()
            rOper1 = userRPLEmulator.rpnStack.Pop()

            rOper1.value -= rOper2.value
            rOper1.str = rOper1.value.ToString()
            rOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(rOper1)
            userRPLEmulator.purgeObject(rOper2)

            Return 0
        ElseIf type1 = USER_RPL_INTEGER_TYPE And type2 = USER_RPL_REAL_TYPE Then
            iOper2 = userRPLEmulator.rpnStack.Pop()
            rOper1 = userRPLEmulator.rpnStack.Pop()

            rOper1.value -= iOper2.value
            rOper1.str = rOper1.value.ToString()
            rOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(rOper1)
            userRPLEmulator.purgeObject(iOper2)

            Return 0
        ElseIf type1 = USER_RPL_REAL_TYPE And type2 = USER_RPL_INTEGER_TYPE Then
            rOper2 = userRPLEmulator.rpnStack.Pop()
            iOper1 = userRPLEmulator.rpnStack.Pop()

            ' The real is on level 1, so it receives the result, and the order iOper1 - rOper2
            ' keeps level 2 minus level 1: 5 then 1.5 gives 3.5.
            rOper2.value = iOper1.value - rOper2.value
            rOper2.str = rOper2.value.ToString()
            rOper2.RemoveTag()

            userRPLEmulator.rpnStack.Push(rOper2)
            userRPLEmulator.purgeObject(iOper1)

            Return 0
        ElseIf type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_BINARY_TYPE Then
            bOper2 = userRPLEmulator.rpnStack.Pop()
            bOper1 = userRPLEmulator.rpnStack.Pop()

            bOper1.value -= bOper2.value
            ' Binary objects rebuild their own text through toStr instead of a direct ToString
            ' assignment.
            bOper1.toStr()
            bOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper1)
            userRPLEmulator.purgeObject(bOper2)

            Return 0
        ElseIf type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_INTEGER_TYPE Then
            bOper2 = userRPLEmulator.rpnStack.Pop()
            iOper1 = userRPLEmulator.rpnStack.Pop()

            ' The integer is on level 2, so it is the minuend even though the binary object
            ' carries the result.
            bOper2.value = iOper1.value - bOper2.value
            bOper2.toStr()
            bOper2.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper2)
            userRPLEmulator.purgeObject(iOper1)

            Return 0
        ElseIf type1 = USER_RPL_INTEGER_TYPE And type2 = USER_RPL_BINARY_TYPE Then
            iOper2 = userRPLEmulator.rpnStack.Pop()
            bOper1 = userRPLEmulator.rpnStack.Pop()

            bOper1.value -= iOper2.value
            bOper1.toStr()
            bOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper1)
            userRPLEmulator.purgeObject(iOper2)

            Return 0
        ElseIf type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_REAL_TYPE Then
            bOper2 = userRPLEmulator.rpnStack.Pop()
            rOper1 = userRPLEmulator.rpnStack.Pop()

            ' The real is rounded to a whole number first; Math.Round defaults to half-to-even, so
            ' 2.5 becomes 2 and 3.5 becomes 4, and CInt then converts within the Int32 range.
            bOper2.value = CInt(Math.Round(rOper1.value, 0)) - bOper2.value
            bOper2.toStr()
            bOper2.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper2)
            userRPLEmulator.purgeObject(rOper1)

            Return 0
        ElseIf type1 = USER_RPL_REAL_TYPE And type2 = USER_RPL_BINARY_TYPE Then
            rOper2 = userRPLEmulator.rpnStack.Pop()
            bOper1 = userRPLEmulator.rpnStack.Pop()

            bOper1.value -= CInt(Math.Round(rOper2.value, 0))
            bOper1.toStr()
            bOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper1)
            userRPLEmulator.purgeObject(rOper2)

            Return 0
        Else
            Return ERR_BADARGTYPE
        End If
    End Function

    ''' <summary>
    ''' Computes level 2 divided by level 1. Two integers give a real quotient through /, so 7 and 2
    ''' give 3.5. Reals stay real, and any pairing with a binary gives a truncated binary quotient.
    ''' A zero divisor among integers and reals returns 773 with both operands back on their
    ''' original levels, any integer among them now a real; with binaries a zero divisor yields 0.
    ''' </summary>
    Public Function userRPLCmdFuncDIV() As Integer
        Dim bOper2 As userRPL_Binary, bOper1 As userRPL_Binary
        Dim iOper2 As userRPL_Integer, iOper1 As userRPL_Integer
        Dim rOper2 As userRPL_Real, rOper1 As userRPL_Real
        Dim type1 As Integer, type2 As Integer

        If userRPLEmulator.rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If

        type1 = userRPLEmulator.getStackElementType(1)
        type2 = userRPLEmulator.getStackElementType(2)

        If type1 = USER_RPL_GLOBAL_NAME_TYPE Or type2 = USER_RPL_GLOBAL_NAME_TYPE Then
            Return 516
        End If

        Dim arrayObjects As Array = userRPLEmulator.rpnStack.ToArray()

        If type1 = USER_RPL_INTEGER_TYPE And type2 = USER_RPL_INTEGER_TYPE Then
            iOper2 = userRPLEmulator.rpnStack.Pop()
            iOper1 = userRPLEmulator.rpnStack.Pop()

            ' The operands go back in reverse pop order, r2 then r1, so the dividend returns to
            ' level 2 and the zero divisor to level 1, both now as reals.
            If iOper2.value = 0 Then
                Dim r1 As New userRPL_Real(iOper2.value)
                Dim r2 As New userRPL_Real(iOper1.value)

                userRPLEmulator.purgeObject(iOper2)
                userRPLEmulator.purgeObject(iOper1)

                userRPLEmulator.rpnStack.Push(r2)
                userRPLEmulator.rpnStack.Push(r1)

                Return 773
            End If

            ' / on two integer values gives a Double, so the quotient is a new real rather than a
            ' reused integer, and both integer operands are purged.
            Dim r3 As New userRPL_Real(iOper1.value / iOper2.value)

            userRPLEmulator.rpnStack.Push(r3)
            userRPLEmulator.purgeObject(iOper2)
            userRPLEmulator.purgeObject(iOper1)

            Return 0
        ElseIf type1 = USER_RPL_REAL_TYPE And type2 = USER_RPL_REAL_TYPE Then
            rOper2 = userRPLEmulator.rpnStack.Pop()
            rOper1 = userRPLEmulator.rpnStack.Pop()

            ' Only an exact zero is rejected; a tiny nonzero divisor goes on to divide.
            If rOper2.value = 0 Then
                ' Both objects return unchanged, rOper1 first, so level 2 and level 1 are as
                ' before the call.
                userRPLEmulator.rpnStack.Push(rOper1)
                userRPLEmulator.rpnStack.Push(rOper2)
                Return 773
            End If

            rOper1.value /= rOper2.value
            rOper1.str = rOper1.value.ToString()
            rOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(rOper1)
            userRPLEmulator.purgeObject(rOper2)

            Return 0
        ElseIf type1 = USER_RPL_INTEGER_TYPE And type2 = USER_RPL_REAL_TYPE Then
            iOper2 = userRPLEmulator.rpnStack.Pop()
            rOper1 = userRPLEmulator.rpnStack.Pop()

            ' Only the integer divisor is replaced by a real copy; the real dividend goes back as
            ' it was.
            If iOper2.value = 0 Then
                Dim r1 As New userRPL_Real(iOper2.value)

                userRPLEmulator.purgeObject(iOper2)

                userRPLEmulator.rpnStack.Push(rOper1)
                userRPLEmulator.rpnStack.Push(r1)

                Return 773
            End If

            rOper1.value /= iOper2.value
            rOper1.str = rOper1.value.ToString()
            rOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(rOper1)

            userRPLEmulator.purgeObject(iOper2)

            Return 0
        ElseIf type1 = USER_RPL_REAL_TYPE And type2 = USER_RPL_INTEGER_TYPE Then
            rOper2 = userRPLEmulator.rpnStack.Pop()
            iOper1 = userRPLEmulator.rpnStack.Pop()

            If rOper2.value = 0 Then
                ' Here the integer dividend is the one turned into a real, and the zero real
                ' divisor goes back on level 1 unchanged.
                Dim r1 As New userRPL_Real(iOper1.value)
                userRPLEmulator.purgeObject(iOper1)
                userRPLEmulator.rpnStack.Push(r1)
                userRPLEmulator.rpnStack.Push(rOper2)
                Return 773
            End If

            ' The real on level 1 is the divisor, so its object is overwritten with iOper1 /
            ' rOper2, e.g. 9 then 2.0 gives 4.5.
            rOper2.value = iOper1.value / rOper2.value
            rOper2.str = rOper2.value.ToString()
            rOper2.RemoveTag()

            userRPLEmulator.rpnStack.Push(rOper2)

            userRPLEmulator.purgeObject(iOper1)

            Return 0
        ElseIf type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_BINARY_TYPE Then
            bOper2 = userRPLEmulator.rpnStack.Pop()
            bOper1 = userRPLEmulator.rpnStack.Pop()

            ' For binary results a zero divisor is not an error: the value becomes 0 and 0 is
            ' returned. The other binary branches follow the same rule, and the quotient is
            ' truncated: # 7d # 2d / gives # 3d. Integer and real operands are taken as unsigned
            ' so that a binary past the Long range still divides.
            If bOper2.value = 0 Then
                bOper1.value = 0
            Else
                ' \ is integer division and discards the remainder.
                bOper1.value \= bOper2.value
            End If

            bOper1.toStr()
            bOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper1)
            userRPLEmulator.purgeObject(bOper2)

            Return 0
        ElseIf type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_INTEGER_TYPE Then
            bOper2 = userRPLEmulator.rpnStack.Pop()
            iOper1 = userRPLEmulator.rpnStack.Pop()

            If bOper2.value = 0 Then
                bOper2.value = 0
            Else
                ' CULng needs a non-negative integer to convert before the unsigned division.
                bOper2.value = CULng(iOper1.value) \ bOper2.value
            End If

            bOper2.toStr()
            bOper2.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper2)
            userRPLEmulator.purgeObject(iOper1)

            Return 0
        ElseIf type1 = USER_RPL_INTEGER_TYPE And type2 = USER_RPL_BINARY_TYPE Then
            iOper2 = userRPLEmulator.rpnStack.Pop()
            bOper1 = userRPLEmulator.rpnStack.Pop()

            If iOper2.value = 0 Then
                bOper1.value = 0
            Else
                bOper1.value \= CULng(iOper2.value)
            End If

            bOper1.toStr()
            bOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper1)
            userRPLEmulator.purgeObject(iOper2)

            Return 0
        ElseIf type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_REAL_TYPE Then
            bOper2 = userRPLEmulator.rpnStack.Pop()
            rOper1 = userRPLEmulator.rpnStack.Pop()

            If bOper2.value = 0 Then
                bOper2.value = 0
            Else
                ' The real is rounded half-to-even to an Int32, made unsigned, then divided by the
                ' binary: 10.5 rounds to 10, and with # 3d on level 1 the result is # 3d.
                bOper2.value = (CULng(CInt(Math.Round(rOper1.value, 0))) \ bOper2.value)
            End If

            bOper2.toStr()
            bOper2.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper2)
            userRPLEmulator.purgeObject(rOper1)

            Return 0
        ElseIf type1 = USER_RPL_REAL_TYPE And type2 = USER_RPL_BINARY_TYPE Then
            rOper2 = userRPLEmulator.rpnStack.Pop()
            bOper1 = userRPLEmulator.rpnStack.Pop()

            ' The zero test uses the rounded value, so a real such as 0.4 counts as zero and gives
            ' 0 instead of a division by zero.
            If CInt(Math.Round(rOper2.value, 0)) = 0 Then
                bOper1.value = 0
            Else
                bOper1.value \= CULng(CInt(Math.Round(rOper2.value, 0)))
            End If

            bOper1.toStr()
            bOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper1)
            userRPLEmulator.purgeObject(rOper2)

            Return 0
        Else
            Return ERR_BADARGTYPE
        End If
    End Function

    ''' <summary>
    ''' Computes level 2 times level 1 with the same type promotion and operand reuse as
    ''' subtraction. It has no zero or range check of its own; the only errors are too few
    ''' arguments, a name operand and an unsupported type pair.
    ''' </summary>
    Public Function userRPLCmdFuncMULT() As Integer
        Dim bOper2 As userRPL_Binary, bOper1 As userRPL_Binary
        Dim iOper2 As userRPL_Integer, iOper1 As userRPL_Integer
        Dim rOper2 As userRPL_Real, rOper1 As userRPL_Real
        Dim type1 As Integer, type2 As Integer

        If userRPLEmulator.rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If

        type1 = userRPLEmulator.getStackElementType(1)
        type2 = userRPLEmulator.getStackElementType(2)

        If type1 = USER_RPL_GLOBAL_NAME_TYPE Or type2 = USER_RPL_GLOBAL_NAME_TYPE Then
            Return 516
        End If

        Dim arrayObjects As Array = userRPLEmulator.rpnStack.ToArray()

        If type1 = USER_RPL_INTEGER_TYPE And type2 = USER_RPL_INTEGER_TYPE Then
            iOper2 = userRPLEmulator.rpnStack.Pop()
            iOper1 = userRPLEmulator.rpnStack.Pop()

            iOper1.value *= iOper2.value
            iOper1.str = iOper1.value.ToString()
            iOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(iOper1)
            userRPLEmulator.purgeObject(iOper2)

            Return 0
        ElseIf type1 = USER_RPL_REAL_TYPE And type2 = USER_RPL_REAL_TYPE Then
            rOper2 = userRPLEmulator.rpnStack.Pop()
            rOper1 = userRPLEmulator.rpnStack.Pop()

            rOper1.value *= rOper2.value
            rOper1.str = rOper1.value.ToString()
            rOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(rOper1)
            userRPLEmulator.purgeObject(rOper2)

            Return 0
        ElseIf type1 = USER_RPL_INTEGER_TYPE And type2 = USER_RPL_REAL_TYPE Then
            iOper2 = userRPLEmulator.rpnStack.Pop()
            rOper1 = userRPLEmulator.rpnStack.Pop()

            rOper1.value *= iOper2.value
            rOper1.str = rOper1.value.ToString()
            rOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(rOper1)
            userRPLEmulator.purgeObject(iOper2)

            Return 0
        ElseIf type1 = USER_RPL_REAL_TYPE And type2 = USER_RPL_INTEGER_TYPE Then
            rOper2 = userRPLEmulator.rpnStack.Pop()
            iOper1 = userRPLEmulator.rpnStack.Pop()

            ' The real is on level 1, so it carries the product; the order of factors does not
            ' change the value.
            rOper2.value = iOper1.value * rOper2.value
            rOper2.str = rOper2.value.ToString()
            rOper2.RemoveTag()

            userRPLEmulator.rpnStack.Push(rOper2)
            userRPLEmulator.purgeObject(iOper1)

            Return 0
        ElseIf type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_BINARY_TYPE Then
            bOper2 = userRPLEmulator.rpnStack.Pop()
            bOper1 = userRPLEmulator.rpnStack.Pop()

            bOper1.value *= bOper2.value
            bOper1.toStr()
            bOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper1)
            userRPLEmulator.purgeObject(bOper2)

            Return 0
        ElseIf type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_INTEGER_TYPE Then
            bOper2 = userRPLEmulator.rpnStack.Pop()
            iOper1 = userRPLEmulator.rpnStack.Pop()

            bOper2.value = iOper1.value * bOper2.value
            bOper2.toStr()
            bOper2.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper2)
            userRPLEmulator.purgeObject(iOper1)

            Return 0
        ElseIf type1 = USER_RPL_INTEGER_TYPE And type2 = USER_RPL_BINARY_TYPE Then
            iOper2 = userRPLEmulator.rpnStack.Pop()
            bOper1 = userRPLEmulator.rpnStack.Pop()

            bOper1.value *= iOper2.value
            bOper1.toStr()
            bOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper1)
            userRPLEmulator.purgeObject(iOper2)

            Return 0
        ElseIf type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_REAL_TYPE Then
            bOper2 = userRPLEmulator.rpnStack.Pop()
            rOper1 = userRPLEmulator.rpnStack.Pop()

            ' The real is rounded before multiplying, so 2.5 times # 4d gives # 8d because 2.5
            ' rounds to 2.
            bOper2.value = CInt(Math.Round(rOper1.value, 0)) * bOper2.value
            bOper2.toStr()
            bOper2.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper2)
            userRPLEmulator.purgeObject(rOper1)

            Return 0
        ElseIf type1 = USER_RPL_REAL_TYPE And type2 = USER_RPL_BINARY_TYPE Then
            rOper2 = userRPLEmulator.rpnStack.Pop()
            bOper1 = userRPLEmulator.rpnStack.Pop()

            bOper1.value *= CInt(Math.Round(rOper2.value, 0))
            bOper1.toStr()
            bOper1.RemoveTag()

            userRPLEmulator.rpnStack.Push(bOper1)
            userRPLEmulator.purgeObject(rOper2)

            Return 0
        Else
            Return ERR_BADARGTYPE
        End If
    End Function

    ''' <summary>
    ''' Holds the shared body of HMS+ and HMS-: oper 1 adds, and any other value subtracts level 1
    ''' from level 2. Both operands are read in place through ToArray, where index 0 is the top, and
    ''' both types are checked before any pop, so a bad type leaves the stack whole. Each H.MMSS
    ''' operand becomes decimal hours before combining, so 1.3 and 0.45 add as 1.5 + 0.75 = 2.25
    ''' hours.
    ''' </summary>
    Public Function processHMSOper(ByVal oper As Integer) As Integer
        Dim iOper As userRPL_Integer, rOper1 As userRPL_Real
        Dim type1 As Integer, type2 As Integer
        Dim arg1 As Double, arg2 As Double

        If userRPLEmulator.rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If

        type1 = userRPLEmulator.getStackElementType(1)
        type2 = userRPLEmulator.getStackElementType(2)

        Dim arrayObjects As Array = userRPLEmulator.rpnStack.ToArray()

        If type1 = USER_RPL_REAL_TYPE Then
            rOper1 = arrayObjects(0)
            ' An integer operand is widened to Double and treated as whole hours with no minutes
            ' or seconds.
            arg1 = processHMSTo(rOper1.value)
        ElseIf type1 = USER_RPL_INTEGER_TYPE Then
            iOper = arrayObjects(0)
            arg1 = processHMSTo(iOper.value)
        Else
            Return ERR_BADARGTYPE
        End If

        If type2 = USER_RPL_REAL_TYPE Then
            rOper1 = arrayObjects(1)
            arg2 = processHMSTo(rOper1.value)
        ElseIf type2 = USER_RPL_INTEGER_TYPE Then
            iOper = arrayObjects(1)
            arg2 = processHMSTo(iOper.value)
        Else
            Return ERR_BADARGTYPE
        End If

        If oper = 1 Then ' "+"
            arg1 = arg1 + arg2
            ' processToHMS gets the fixed code 3 as its type argument, not an operand's type; it
            ' converts the fractional part only when that code equals USER_RPL_REAL_TYPE.
            rOper1 = New userRPL_Real(processToHMS(arg1, 3))
        Else ' "-"
            ' arg2 holds level 2, so this is level 2 minus level 1.
            arg2 = arg2 - arg1
            rOper1 = New userRPL_Real(processToHMS(arg2, 3))
        End If

        ' The pops wait until the result is built; both originals are purged and replaced by one
        ' new real.
        userRPLEmulator.purgeObject(userRPLEmulator.rpnStack.Pop())
        userRPLEmulator.purgeObject(userRPLEmulator.rpnStack.Pop())

        userRPLEmulator.rpnStack.Push(rOper1)

        Return 0
    End Function

    Public Function userRPLCmdFuncHMSPlus() As Integer
        ' Selects addition in processHMSOper.
        Return processHMSOper(1)
    End Function

    Public Function userRPLCmdFuncHMSMinus() As Integer
        ' Any code other than 1 selects subtraction in processHMSOper.
        Return processHMSOper(2)
    End Function

    ''' <summary>
    ''' Converts H.MMSS to decimal hours. Whole hours stay, the two digits after the point are
    ''' minutes divided by 60, and the rest is read as seconds, with any further digits as fractions
    ''' of a second, divided by 3600. For example, 1.3015 gives 1 + 30/60 + 15/3600, about 1.50417.
    ''' Fix truncates toward zero, so a negative input mirrors a positive one: -1.3 gives -1.5.
    ''' </summary>
    Public Function processHMSTo(ByVal hms As Double) As Double
        Dim retVal As Double
        Dim decPart As Double

        retVal = Fix(hms)

        ' Multiplying by 100 shifts minutes and seconds left two places: 130.15 - 100 = 30.15,
        ' whose whole part is the minutes.
        retVal += Fix((hms * 100 - retVal * 100)) / 60 'xxx.ww from hms=xxx.mmss

        decPart = (hms * 100 - Fix(hms) * 100)

        ' Keeping only the fraction leaves the seconds in hundredths: 0.15 stands for 15 seconds,
        ' hence the *100/3600 below.
        decPart -= Fix(decPart)

        retVal += decPart * 100 / 3600

        Return retVal
    End Function

    ''' <summary>
    ''' Requires numbers on levels 1 and 2. Once both type checks pass it pops and purges them, then
    ''' calls Beep(), which takes no arguments, so the values do not shape the sound. Any other type
    ''' returns ERR_BADARGTYPE with the stack untouched.
    ''' </summary>
    Public Function userRPLCmdFuncBEEP() As Integer
        Dim type1 As Integer, type2 As Integer

        If userRPLEmulator.rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If

        type1 = userRPLEmulator.getStackElementType(1)
        type2 = userRPLEmulator.getStackElementType(2)

        Dim arrayObjects As Array = userRPLEmulator.rpnStack.ToArray()

        If (type1 = USER_RPL_INTEGER_TYPE Or type1 = USER_RPL_REAL_TYPE) And (type2 = USER_RPL_INTEGER_TYPE Or type2 = USER_RPL_REAL_TYPE) Then
            userRPLEmulator.purgeObject(userRPLEmulator.rpnStack.Pop())
            userRPLEmulator.purgeObject(userRPLEmulator.rpnStack.Pop())
            Beep()
            Return 0
        End If

        Return ERR_BADARGTYPE
    End Function

    ''' <summary>
    ''' Replaces the top number, read as H.MMSS, with decimal hours. A real goes through
    ''' processHMSTo; an integer already counts as whole hours and is copied as a real unchanged.
    ''' The new real is built before the pop, so a rejected type leaves the stack as it was.
    ''' </summary>
    Public Function userRPLCmdFuncHMSTo() As Integer
        Dim hmsVal As Double
        Dim iOper As userRPL_Integer, rOper1 As userRPL_Real, rOper2 As userRPL_Real
        Dim type1 As Integer

        ' One argument is enough here, unlike the two-operand commands above.
        If userRPLEmulator.rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If

        type1 = userRPLEmulator.getStackElementType(1)

        Dim arrayObjects As Array = userRPLEmulator.rpnStack.ToArray()

        If type1 = USER_RPL_REAL_TYPE Then
            rOper1 = arrayObjects(0)
            hmsVal = rOper1.value
            rOper2 = New userRPL_Real(processHMSTo(hmsVal))
        ElseIf type1 = USER_RPL_INTEGER_TYPE Then
            iOper = arrayObjects(0)
            rOper2 = New userRPL_Real(iOper.value)
        Else
            Return ERR_BADARGTYPE
        End If

        userRPLEmulator.purgeObject(userRPLEmulator.rpnStack.Pop())

        userRPLEmulator.rpnStack.Push(rOper2)

        Return 0
    End Function

    ''' <summary>
    ''' Does the reverse of processHMSTo, turning decimal hours into H.MMSS. The fraction is
    ''' converted only when type1 equals USER_RPL_REAL_TYPE; for any other code the result is just
    ''' the truncated whole part. Example: 2.7525 keeps 2 hours, 0.7525*60 = 45.15 minutes gives
    ''' 2.45, then 0.15*60 = 9 seconds adds 0.0009, for 2.4509.
    ''' </summary>
    Public Function processToHMS(ByVal val As Double, ByVal type1 As Integer) As Double
        Dim hms As Double, hrs As Double, min As Double, sec As Double

        hms = Fix(val) 'xxx from val=xxx.ww

        If type1 = USER_RPL_REAL_TYPE Then
            ' The fraction of an hour times 60 is minutes with a fractional part; only the whole
            ' minutes go into the two digits after the point.
            min = (val * 1000 - hms * 1000) / 1000 * 60

            hms = hms + Fix(min) / 100 'xxx.mm

            ' The leftover fraction of a minute times 60 is seconds.
            min = (min * 1000 - Fix(min) * 1000) / 1000 * 60

            ' Whole seconds land in the third and fourth decimal places (9 seconds gives 0.0009),
            ' and the fraction of a second, scaled by 100/10^6, sits past them, which is where
            ' processHMSTo reads it back.
            sec = Fix(min) / 10000
            hrs = (min * 100 - Fix(min) * 100) / 1000000
            ' hrs stays below 1e-4 for any fraction of a second, so this threshold catches only a
            ' fraction within rounding error of a full second and carries it into the seconds
            ' digits, so a value like 14.99999 seconds is not left behind.
            If hrs > 9.9999999999E-05 Then
                hrs = 0
                sec = sec + 0.0001
            End If

            ' Sixty seconds, stored as 0.006, is carried into the minutes as 0.01.
            If sec = 0.006 Then
                sec = 0
                hms = hms + 0.01
            End If

            hms = hms + sec + hrs
        End If

        Return hms
    End Function

    ''' <summary>
    ''' Replaces the top number, read as decimal hours, with H.MMSS. Its own type goes to
    ''' processToHMS, so an integer keeps its whole value and only a real has its fraction
    ''' converted, e.g. 2.75 becomes 2.45. The result is always pushed as a new real.
    ''' </summary>
    Public Function userRPLCmdFuncToHMS() As Integer
        Dim val As Double
        Dim iOper As userRPL_Integer, rOper1 As userRPL_Real, rOper2 As userRPL_Real
        Dim type1 As Integer

        If userRPLEmulator.rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If

        type1 = userRPLEmulator.getStackElementType(1)

        Dim arrayObjects As Array = userRPLEmulator.rpnStack.ToArray()

        If type1 = USER_RPL_INTEGER_TYPE Then
            iOper = arrayObjects(0)
            val = iOper.value
        ElseIf type1 = USER_RPL_REAL_TYPE Then
            rOper1 = arrayObjects(0)
            val = rOper1.value
        Else
            Return ERR_BADARGTYPE
        End If

        ' The result is built before the pop, so an error inside the conversion would leave the
        ' operand on the stack.
        rOper2 = New userRPL_Real(processToHMS(val, type1))

        userRPLEmulator.purgeObject(userRPLEmulator.rpnStack.Pop())
        userRPLEmulator.rpnStack.Push(rOper2)

        Return 0
    End Function

    ''' <summary>
    ''' Finds where the level-1 item occurs in the level-2 container and pushes that position as a
    ''' real, or 0 when it does not occur. A list container gives an element index counted from 1; a
    ''' string container gives the character position of a substring. Both operands are purged
    ''' afterwards.
    ''' </summary>
    Public Function userRPLCmdFuncPOS() As Integer
        Dim oper1 As Object, loc As Integer
        Dim iOper As userRPL_Integer, rOper1 As userRPL_Real
        Dim sOper1 As userRPL_String, sOper2 As userRPL_String
        Dim lOper As userRPL_List, lOper1 As userRPL_List
        Dim type1 As Integer, type2 As Integer
        Dim u1 As String, u2 As String

        Dim bOper As userRPL_Binary
        Dim eOper As userRPL_GROB
        Dim sOper As userRPL_String
        Dim prOper As userRPL_Program
        Dim aOper As userRPL_RealArray
        Dim gnOper As userRPL_GlobalName
        Dim lnOper As userRPL_LocalName
        Dim uOper As userRPL_BuiltinFunction
        Dim cOper As userRPL_BuiltinCommand

        If userRPLEmulator.rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If

        type1 = userRPLEmulator.getStackElementType(1)
        type2 = userRPLEmulator.getStackElementType(2)

        ' Only an invalid item is refused here; any other type may be searched for in a list.
        If type1 = USER_RPL_INVALID_TYPE Then
            Return ERR_BADARGTYPE
        End If

        If type2 = USER_RPL_LIST_TYPE Then
            oper1 = userRPLEmulator.rpnStack.Pop()
            lOper = userRPLEmulator.rpnStack.Pop()

            ' An element is compared only when its recorded type matches the item's, then through
            ' that type's IsSame. Exit For leaves loc at the match; without a match the loop ends
            ' with loc equal to Count. An item type with no Case here never matches.
            For loc = 0 To lOper.list.Count - 1
                If type1 = lOper.types(loc) Then
                    Select Case type1
                        Case USER_RPL_REAL_TYPE
                            rOper1 = oper1
                            If rOper1.IsSame(lOper.list.Item(loc)) Then Exit For
                        Case USER_RPL_INTEGER_TYPE
                            iOper = oper1
                            If iOper.IsSame(lOper.list.Item(loc)) Then Exit For
                        Case USER_RPL_BINARY_TYPE
                            bOper = oper1
                            If bOper.IsSame(lOper.list.Item(loc)) Then Exit For
                        Case USER_RPL_GROB_TYPE
                            eOper = oper1
                            If eOper.IsSame(lOper.list.Item(loc)) Then Exit For
                        Case USER_RPL_STRING_TYPE
                            sOper = oper1
                            If sOper.IsSame(lOper.list.Item(loc)) Then Exit For
                        Case USER_RPL_PROGRAM_TYPE
                            prOper = oper1
                            If prOper.IsSame(lOper.list.Item(loc)) Then Exit For
                        Case USER_RPL_GLOBAL_NAME_TYPE
                            gnOper = oper1
                            If gnOper.IsSame(lOper.list.Item(loc)) Then Exit For
                        Case USER_RPL_LOCAL_NAME_TYPE
                            lnOper = oper1
                            If lnOper.IsSame(lOper.list.Item(loc)) Then Exit For
                        Case USER_RPL_LIST_TYPE
                            lOper1 = oper1
                            If lOper1.IsSame(lOper.list.Item(loc)) Then Exit For
                        Case USER_RPL_BUILTIN_FUNCTION_TYPE
                            uOper = oper1
                            If uOper.IsSame(lOper.list.Item(loc)) Then Exit For
                        Case USER_RPL_BUILTIN_COMMAND_TYPE
                            cOper = oper1
                            If cOper.IsSame(lOper.list.Item(loc)) Then Exit For
                        Case USER_RPL_REAL_ARRAY_TYPE
                            aOper = oper1
                            If aOper.IsSame(lOper.list.Item(loc)) Then Exit For
                    End Select
                End If
            Next

            ' Searching { 5 7 9 } for 7 stops at loc 1 and pushes 2; an empty list never enters
            ' the loop, leaving loc at 0, which equals Count, so 0 is pushed.
            If loc <> lOper.list.Count Then
                rOper1 = New userRPL_Real(loc + 1)
            Else
                rOper1 = New userRPL_Real(0.0)
            End If

            userRPLEmulator.purgeObject(oper1)
            userRPLEmulator.purgeObject(lOper)

            userRPLEmulator.rpnStack.Push(rOper1)
        ElseIf type2 = USER_RPL_STRING_TYPE Then
            ' Strings are searched only for strings, and this check runs before popping.
            If type1 <> USER_RPL_STRING_TYPE Then
                Return ERR_BADARGTYPE
            End If
            sOper1 = userRPLEmulator.rpnStack.Pop()
            sOper2 = userRPLEmulator.rpnStack.Pop()

            u1 = sOper1.value
            u2 = sOper2.value

            ' InStr counts from 1 and gives 0 when u1 does not occur in u2, so its result is
            ' already the position to push: "ABCD" searched for "CD" gives 3.
            loc = InStr(u2, u1)

            userRPLEmulator.purgeObject(sOper1)
            userRPLEmulator.purgeObject(sOper2)

            ' The position is pushed as a real, matching the list branch.
            rOper1 = New userRPL_Real(loc)

            userRPLEmulator.rpnStack.Push(rOper1)
        Else
            Return ERR_BADARGTYPE
        End If

        Return 0

    End Function

End Module
