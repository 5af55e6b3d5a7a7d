' Implements RPL stack commands: fetching an element by index (GET, GETI), conditional evaluation
' (IFT, IFTE), a halt into the debugger, key polling, a fixed memory figure, and the numeric MIN,
' RND, MOD and NEG. The commands work on the shared rpnStack, read entry types through
' getStackElementType, and release popped objects with purgeObject. GET and GETI both read a
' whole-number index from level 1 through getCmdFuncIndx, and both resolve a name at level 2
' through evalNameObj before indexing. The commands that take arguments finish all their checks
' before popping, so an error return leaves the stack entries in place. KEY can start a timed wait
' and then call HALT, which skips its debugger setup while gIsWaiting is set.
Imports jalvolia.userRPLEmulator
Imports System.Drawing.Drawing2D


Partial Friend Module userRPLCommandsFunctions

    ''' <summary>
    ''' Level 2 holds a list, a real array or a name of one, and level 1 holds a 1-based index. On
    ''' success both are popped and a copy of the element is pushed, so a three-member list with
    ''' index 2 leaves its second member.
    ''' </summary>
    Public Function userRPLCmdFuncGET() As Integer

        Dim a As Array
        Dim err As Integer
        Dim indx As Integer

        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS
        Dim ntype As Integer = getStackElementType(2)
        ' ToArray lists the stack from the top, so a(0) is level 1 and a(1) is level 2. Writing
        ' into a changes only this array, not the stack.
        a = rpnStack.ToArray()
        indx = getCmdFuncIndx(1, "GET", err)

        ' getCmdFuncIndx has already set err whenever it returns -1.
        If indx = -1 Then Return err

        Dim ulist2 As userRPL_List
        Dim rlist2 As userRPL_RealArray
        Dim obj1 As Object
        Dim obj2 As Object
        Dim macval1 As Object = Nothing
        Dim errnum As Integer

        Dim dupvar1 As Object

        If ntype = USER_RPL_GLOBAL_NAME_TYPE Or ntype = USER_RPL_LOCAL_NAME_TYPE Then
            Dim evalErr As Integer
            ' The copy of the name gives each exit path something to release or to put back into
            ' a(1).
            dupvar1 = dup(a(1))

            ' evalNameObj recalls the name's value into macval1, and errnum is then used as the
            ' recalled value's type code.
            evalErr = evalNameObj(ntype, a(1), True, macval1, errnum)
            If evalErr <> 0 Then
                purgeObject(dupvar1)
                Return evalErr
            End If

            If macval1 Is Nothing Then
                purgeObject(dupvar1)
                Return ERR_BADARGTYPE
            End If
            ' Only type codes 1 and 5 can be indexed here. Any other value is released and the
            ' slot gets the saved copy of the name.
            If errnum <> 1 And errnum <> 5 Then
                purgeObject(macval1)
                a(1) = dupvar1
                Return ERR_BADARGTYPE
            End If
            ' From here on a(1) refers to the recalled value, while the stack still holds the
            ' name, which the later pops remove.
            ntype = errnum
            a(1) = macval1
        End If
        If ntype = USER_RPL_LIST_TYPE Then
            'LIST
            If dupvar1 Is Nothing Then
                ' When level 2 was the list itself, dupvar1 is a fresh copy of it, and that copy
                ' is released on every exit.
                dupvar1 = dup(a(1))
            End If
            ulist2 = a(1)
            ' Valid indexes run from 1 to Count: with three members, both 0 and 4 fail. Nothing
            ' has been popped yet, so both arguments stay on the stack.
            If indx > ulist2.list.Count Or indx <= 0 Then
                If macval1 Is Nothing Then                    ' must undo previous VAR RCL
                    purgeObject(dupvar1)
                Else
                    purgeObject(macval1)
                    a(1) = dupvar1
                End If
                Return ERR_BAD_ARGUMENT_VALUE
            End If
            Dim indx2 As Integer
            ulist2.getListMember(indx, obj1, indx2)
            ' The member is duplicated before the two pops, which purge the index and the level-2
            ' object.
            obj1 = dup(obj1)
            purgeObject(rpnStack.Pop())
            purgeObject(rpnStack.Pop())
            rpnStack.Push(obj1)
            ' The copy is released on success as well, because the element was duplicated
            ' separately.
            purgeObject(dupvar1)
            Return 0

        ElseIf ntype = USER_RPL_REAL_ARRAY_TYPE Then
            'array
            If dupvar1 Is Nothing Then
                dupvar1 = dup(a(1))
            End If
            rlist2 = a(1)
            ' This is the same 1 to Count range as the list branch, checked against the real
            ' array's members.
            If indx > rlist2.list.Count Or indx <= 0 Then
                If macval1 Is Nothing Then                    ' must undo previous VAR RCL
                    purgeObject(dupvar1)
                Else
                    purgeObject(macval1)
                    a(1) = dupvar1
                End If
                Return ERR_BAD_ARGUMENT_VALUE
            End If
            Dim indx2 As Integer
            rlist2.getListMember(indx, obj1, indx2)
            obj2 = dup(obj1)
            purgeObject(rpnStack.Pop())
            purgeObject(rpnStack.Pop())
            rpnStack.Push(obj2)
            purgeObject(dupvar1)
            Return 0
        Else
            Return ERR_BADARGTYPE
        End If

    End Function
    ''' <summary>
    ''' Reads an index from the given level without popping it. Returns -1 with err set when the
    ''' entry is not an integer or real, or is a real with a fraction. Any other value, including 0
    ''' and negatives, is returned unchanged for the caller's range check.
    ''' </summary>
    Public Function getCmdFuncIndx(ByVal level As Integer, ByVal name As String, ByRef err As Integer) As Integer
        Dim a As Array = rpnStack.ToArray()
        Dim indx As Integer
        Dim ntype As Integer = getStackElementType(level)
        If ntype <> USER_RPL_INTEGER_TYPE And ntype <> USER_RPL_REAL_TYPE Then
            err = ERR_BADARGTYPE
            Return -1
        End If
        If ntype = USER_RPL_INTEGER_TYPE Then
            ' a(level - 1) is the entry at that level, because ToArray starts at the top.
            Dim iobj1 As userRPL_Integer = a(level - 1)
            indx = iobj1.value
        Else
            Dim robj1 As userRPL_Real = a(level - 1)
            ' A real index is rejected with 515 when it has a fraction: 2.5 fails and 3 passes.
            ' An integral real is then converted to Integer.
            If robj1.value <> Int(robj1.value) Then
                err = ERR_BAD_ARGUMENT_VALUE
                Return -1
            End If
            indx = robj1.value
        End If
        ' -1 is the failure mark, so an index of -1 is reported as a bad index.
        If indx = -1 Then err = ERR_BAD_ARGUMENT_VALUE
        Return indx

    End Function

    ''' <summary>
    ''' Works like GET, but only the index is popped and the level-2 object stays. The next index is
    ''' pushed as a real, then the element. With a three-member list and index 3, the stack ends as
    ''' the list, then 1, then the third member.
    ''' </summary>
    Public Function userRPLCmdFuncGETI() As Integer

        Dim a As Array
        Dim err As Integer
        Dim indx As Integer

        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS
        Dim ntype As Integer = getStackElementType(2)
        a = rpnStack.ToArray()
        indx = getCmdFuncIndx(1, "GETI", err)

        If indx = -1 Then Return err

        Dim ulist2 As userRPL_List
        Dim rlist2 As userRPL_RealArray
        Dim obj1, obj2 As Object
        Dim robj2 As userRPL_Real
        Dim macval1 As Object = Nothing
        Dim errnum As Integer

        Dim dupvar1 As Object

        If ntype = USER_RPL_GLOBAL_NAME_TYPE Or ntype = USER_RPL_LOCAL_NAME_TYPE Then
            Dim evalErr As Integer
            dupvar1 = dup(a(1))

            evalErr = evalNameObj(ntype, a(1), True, macval1, errnum)
            If evalErr <> 0 Then
                purgeObject(dupvar1)
                Return evalErr
            End If

            If macval1 Is Nothing Then
                purgeObject(dupvar1)
                Return ERR_BADARGTYPE
            End If
            If errnum <> 1 And errnum <> 5 Then
                purgeObject(macval1)
                a(1) = dupvar1
                Return ERR_BADARGTYPE
            End If
            ntype = errnum
            a(1) = macval1
        End If
        If ntype = USER_RPL_LIST_TYPE Then
            'LIST
            If dupvar1 Is Nothing Then
                dupvar1 = dup(a(1))
            End If
            ulist2 = a(1)
            If indx > ulist2.list.Count Or indx <= 0 Then
                If macval1 Is Nothing Then                    ' must undo previous VAR RCL
                    purgeObject(dupvar1)
                Else
                    purgeObject(macval1)
                    a(1) = dupvar1
                End If
                Return ERR_BAD_ARGUMENT_VALUE
            End If
            Dim indx2 As Integer
            ulist2.getListMember(indx, obj1, indx2)
            obj1 = dup(obj1)
            purgeObject(rpnStack.Pop())
            ' The index wraps to 1 after the last member, so repeated GETI calls cycle through the
            ' list.
            indx = indx + 1
            If indx > ulist2.list.Count Then
                indx = 1
            End If
            ' The next index is pushed as a real even when the index arrived as an integer.
            robj2 = New userRPL_Real(indx)
            rpnStack.Push(robj2)
            rpnStack.Push(obj1)
            ' The copy is released even though the level-2 object remains on the stack.
            purgeObject(dupvar1)
            Return 0

        ElseIf ntype = USER_RPL_REAL_ARRAY_TYPE Then
            'array
            If dupvar1 Is Nothing Then
                dupvar1 = dup(a(1))
            End If
            rlist2 = a(1)
            If indx > rlist2.list.Count Or indx <= 0 Then
                If macval1 Is Nothing Then                    ' must undo previous VAR RCL
                    purgeObject(dupvar1)
                Else
                    purgeObject(macval1)
                    a(1) = dupvar1
                End If
                Return ERR_BAD_ARGUMENT_VALUE
            End If
            Dim indx2 As Integer
            rlist2.getListMember(indx, obj2, indx2)
            obj2 = dup(obj2)
            purgeObject(rpnStack.Pop())
            indx = indx + 1
            If indx > rlist2.list.Count Then
                indx = 1
            End If
            robj2 = New userRPL_Real(indx)
            rpnStack.Push(robj2)
            rpnStack.Push(obj2)
            purgeObject(dupvar1)
            Return 0
        Else
            Return ERR_BADARGTYPE
        End If

    End Function
    Public Function userRPLCmdFuncGROB() As Integer

    End Function
    Public Function userRPLCmdFuncHALTDummy() As Integer

    End Function

    ''' <summary>
    ''' Enters the debugger at a HALT in progobj. If HALT is the second-to-last token of a program
    ''' that starts with \&lt;&lt; or ends with \&gt;&gt;, it instead returns 0 and changes nothing.
    ''' </summary>
    Public Function userRPLCmdFuncHALT(ByVal progobj As userRPL_Program) As Integer

        If (progobj.tokens(progobj.numToks - 2) = "HALT" And progobj.tokens(0) = "\<<") Or _
               (progobj.tokens(progobj.numToks - 2) = "HALT" And progobj.tokens(progobj.numToks - 1) = "\>>") Then
            Return 0
        End If

        If Not gIsWaiting Then            ' only start debugging during a HALT if not in a WAIT cmd

            ' The menus are set for a halted program: stepping, continuing and stopping become
            ' available, while starting a debug session and inserting or removing HALTs are
            ' disabled.
            jalvoliafrm.GroupBoxDebug.Enabled = True
            jalvoliafrm.MenuItemDebug.Enabled = True
            jalvoliafrm.MenuItemStartDebugging.Enabled = False
            jalvoliafrm.MenuItemInsertHALT.Enabled = False
            jalvoliafrm.MenuItemStepInto.Enabled = True
            jalvoliafrm.MenuItemStepOver.Enabled = True
            jalvoliafrm.MenuItemViewLocVars_Stack.Enabled = True
            jalvoliafrm.MenuItemContinue.Enabled = True
            jalvoliafrm.MenuItemStopDebugging.Enabled = True
            jalvoliafrm.MenuItemRemoveHALT.Enabled = False
            jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = False
            jalvoliafrm.MenuItemDisableAllHALTs.Enabled = False

            ' Evaluation is disabled before the debug state is set. The tree node is selected
            ' before GotoTabVar, which reads SelectedNode.
            SetEvalState(EVAL_STATE_DISABLED)     ' debug a HALT
            SetDbugState(DBUG_STATE_ON)
            SetTreeViewHomeDirNode(progobj.hpPathVar)
            GotoTabVar(progobj.hpPathVar, jalvoliafrm.treeViewHomeDirectory.SelectedNode)
            doHighLite(progobj, progobj.highliteIndx, 1)       ' highlite last command executed

        End If
        ' This also runs during a wait, so the debug state is on after every HALT that passes the
        ' token test.
        SetDbugState(DBUG_STATE_ON)       ' reset state to stopped at HALT

        Return 0

    End Function
    ''' <summary>
    ''' Level 2 is the condition and level 1 is the clause; both are removed. A nonzero condition
    ''' pushes the clause back and returns eval's status, and zero releases the clause and returns
    ''' 0. Type 10 is read as a userRPL_Integer and type 3 as a userRPL_Real.
    ''' </summary>
    Public Function userRPLCmdFuncIFT() As Integer

        Dim a As Array

        Dim iobj As userRPL_Integer
        Dim robj As userRPL_Real
        Dim elseS As Object
        Dim ifS As Object
        Dim condit As Double
        Dim stacklevel1 As Integer
        Dim stacklevel2 As Integer

        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS
        stacklevel1 = getStackElementType(1)
        stacklevel2 = getStackElementType(2)
        a = rpnStack.ToArray()

        If stacklevel2 <> 10 And stacklevel2 <> 3 Then Return ERR_BADARGTYPE

        ' elseS holds level 1, the clause run on a true condition, and ifS holds the condition at
        ' level 2.
        elseS = a(0)
        ifS = a(1)
        If stacklevel2 = 10 Then
            iobj = ifS
            condit = iobj.value
        Else
            robj = ifS
            ' Any nonzero real, 0.4 as well, counts as true.
            condit = robj.value
        End If
        ' The clause is popped and kept, and the condition is released.
        elseS = rpnStack.Pop()
        purgeObject(rpnStack.Pop())

        If condit <> 0 Then                        ' if first integer is not 0 then condition is true, evaluate if
            rpnStack.Push(elseS)
            Return eval()
        Else
            purgeObject(elseS)
        End If

        Return 0

    End Function
    ' IFTE
    Public Function userRPLCmdFuncIFTE() As Integer

        Dim a As Array

        Dim iobj As userRPL_Integer
        Dim robj As userRPL_Real
        Dim elseS As Object
        Dim ifS As Object
        Dim condit As Double
        Dim stacklevel1 As Integer
        Dim stacklevel2 As Integer
        Dim stacklevel3 As Integer
        Dim ret As Integer

        ' Level 3 is the condition, level 2 the clause for true and level 1 the clause for false.
        ' Fewer than three entries fails before any type is checked.
        If rpnStack.Count < 3 Then Return ERR_TOOFEWARGS
        stacklevel1 = getStackElementType(1)
        stacklevel2 = getStackElementType(2)
        stacklevel3 = getStackElementType(3)
        a = rpnStack.ToArray()
        If stacklevel3 <> 10 And stacklevel3 <> 3 Then Return ERR_BADARGTYPE

        ifS = a(2)
        If stacklevel3 = 10 Then
            iobj = ifS
            condit = iobj.value
        Else
            robj = ifS
            condit = robj.value
        End If
        ' ifS takes level 1, the false clause, and elseS takes level 2, the true clause, before
        ' the condition is released. With 0, A and B on levels 3 to 1, B is evaluated.
        ifS = rpnStack.Pop()
        elseS = rpnStack.Pop()
        purgeObject(rpnStack.Pop())

        If condit <> 0 Then
            rpnStack.Push(elseS)                     ' if first integer is not 0 then condition is true, evaluate if
            ret = eval()
            ' The clause that was not chosen is released only after eval returns.
            purgeObject(ifS)
        Else
            rpnStack.Push(ifS)
            ret = eval()
            purgeObject(elseS)
        End If

        ' The clause's error is the command's error.
        Return ret

    End Function

    ''' <summary>
    ''' Pushes the fixed real 246784 without measuring anything, and needs no arguments.
    ''' </summary>
    Public Function userRPLCmdFuncMEM() As Integer

        Dim robj2 As userRPL_Real = New userRPL_Real(246784)

        rpnStack.Push(robj2)
        Return 0

    End Function

    ''' <summary>
    ''' With no key queued it pushes 0. Otherwise it pushes the dequeued key as a real and then 1,
    ''' so 1 ends on level 1 above the key. When gInsertWaitForKey is set, it then starts a timed
    ''' wait and passes control to HALT.
    ''' </summary>
    Public Function userRPLCmdFuncKEY(ByVal progobj As userRPL_Program) As Integer

        Dim retobj As userRPL_Real

        If keyEntryQueue.Count = 0 Then
            retobj = New userRPL_Real(0)
            rpnStack.Push(retobj)
        Else
            retobj = New userRPL_Real(keyEntryQueue.Dequeue())
            rpnStack.Push(retobj)
            retobj = New userRPL_Real(1)
            rpnStack.Push(retobj)
            updateKeyCount()
        End If

        If gInsertWaitForKey Then
            gNumSecAccumulated = 0
            gNumSec = 10

            ' gIsDebugOnDuringWait records whether debugging was already on when the wait began.
            gIsDebugOnDuringWait = False
            If dbugState = DBUG_STATE_ON Then gIsDebugOnDuringWait = True
            ' gIsWaiting is set before HALT is called, so HALT skips its debugger setup and only
            ' sets the debug state.
            gIsWaiting = True

            jalvoliafrm.WaitTimer.Interval = 5
            jalvoliafrm.WaitTimer.Enabled = True
            jalvoliafrm.StatusBarPanelWaitStatus.Text = "Waiting..."
            jalvoliafrm.StatusBarPanelWaitStatus.ToolTipText = "Executing WAIT command"
            jalvoliafrm.WaitTimer.Start()

            ' KEY returns HALT's result, which is always 0.
            Return userRPLCmdFuncHALT(progobj)

        End If

        Return 0

    End Function
    Public Function userRPLCmdFuncZCOLOR() As Integer

    End Function
    Public Function userRPLCmdFuncZKEYLABELS() As Integer

    End Function
    Public Function userRPLCmdFuncZKEYLABELSOFF() As Integer

    End Function
    Public Function userRPLCmdFuncZRANDOMCOLOR() As Integer

    End Function

    ''' <summary>
    ''' Pops level 1, then level 2, each an integer or a real, and pushes the smaller value as a
    ''' real whatever the input types: 7 and 3 give the real 3.
    ''' </summary>
    Public Function userRPLCmdFuncMIN() As Integer

        Dim z1 As userRPL_Integer
        Dim z2 As userRPL_Integer
        Dim r1 As userRPL_Real
        Dim r2 As userRPL_Real
        Dim lvl2Type As Integer
        Dim lvl1Type As Integer
        Dim val1 As Double
        Dim val2 As Double

        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS
        lvl1Type = getStackElementType(1)
        lvl2Type = getStackElementType(2)
        ' And binds tighter than Or, so this reads as "level 1 is not a number, or level 2 is not
        ' a number".
        If lvl1Type <> USER_RPL_INTEGER_TYPE And lvl1Type <> USER_RPL_REAL_TYPE Or lvl2Type <> USER_RPL_INTEGER_TYPE And lvl2Type <> USER_RPL_REAL_TYPE Then
            Return ERR_BADARGTYPE
        End If
        If lvl1Type = USER_RPL_INTEGER_TYPE Then
            z1 = rpnStack.Pop()
            val1 = z1.value
            purgeObject(z1)
        Else
            r1 = rpnStack.Pop()
            val1 = r1.value
            purgeObject(r1)
        End If
        If lvl2Type = USER_RPL_INTEGER_TYPE Then
            z2 = rpnStack.Pop()
            val2 = z2.value
            purgeObject(z2)
        Else
            r2 = rpnStack.Pop()
            val2 = r2.value
            purgeObject(r2)
        End If
        If val1 > val2 Then val1 = val2
        r1 = New userRPL_Real(val1)
        rpnStack.Push(r1)
        Return 0

    End Function

    Public Function userRPLCmdFuncRND() As Integer

        Dim iobj As userRPL_Integer
        Dim robj1 As userRPL_Real
        Dim robj2 As userRPL_Real
        Dim z1 As Integer
        Dim z2 As Integer
        Dim num As Integer
        Dim val As Double

        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS
        z1 = getStackElementType(1)
        z2 = getStackElementType(2)
        If z1 <> 10 And z1 <> 3 Or z2 <> 10 And z2 <> 3 Then
            Return ERR_BADARGTYPE
        End If
        If z1 = 10 Then
            iobj = rpnStack.Pop()
            num = iobj.value
            purgeObject(iobj)
        Else
            robj1 = rpnStack.Pop()
            ' A real place count is converted to Integer using round-half-to-even, so 2.5 places
            ' becomes 2 and 3.5 becomes 4.
            num = robj1.value
            purgeObject(robj1)
        End If
        If z2 = 10 Then
            iobj = rpnStack.Pop()
            val = iobj.value
            purgeObject(iobj)
        Else
            robj1 = rpnStack.Pop()
            val = robj1.value
            purgeObject(robj1)
        End If
        If num < 0 Then num = 0
        ' Math.Round(Double, Integer) throws ArgumentOutOfRangeException for digit counts outside
        ' 0..15, so out-of-range counts are clamped. With 20 places, 2.71828 is left unchanged.
        ' With -1 places it rounds to 3. A midpoint such as 2.5 at 0 places rounds away from zero,
        ' giving 3, as the calculator does.
        If num > 15 Then num = 15
        ' The rounded value is always pushed as a real, even when both inputs were integers.
        robj2 = New userRPL_Real(Math.Round(val, num, MidpointRounding.AwayFromZero))
        rpnStack.Push(robj2)

        Return 0

    End Function

    Public Function userRPLCmdFuncMOD() As Integer

        Dim iobj As userRPL_Integer
        Dim robj1 As userRPL_Real
        Dim robj2 As userRPL_Real
        Dim z1 As Integer
        Dim z2 As Integer
        Dim m1 As Double
        Dim m2 As Double

        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS
        z1 = getStackElementType(1)
        z2 = getStackElementType(2)
        If z1 <> 10 And z1 <> 3 Or z2 <> 10 And z2 <> 3 Then
            Return ERR_BADARGTYPE
        End If
        ' m1 is the divisor taken from level 1, and m2 is the dividend taken from level 2; both
        ' integers and reals are read as Double.
        If z1 = 10 Then
            iobj = rpnStack.Pop()
            m1 = iobj.value
            purgeObject(iobj)
        Else
            robj1 = rpnStack.Pop()
            m1 = robj1.value
            purgeObject(robj1)
        End If
        If z2 = 10 Then
            iobj = rpnStack.Pop()
            m2 = iobj.value
            purgeObject(iobj)
        Else
            robj1 = rpnStack.Pop()
            m2 = robj1.value
            purgeObject(robj1)
        End If
        ' Level 2 MOD level 1, floored as the calculator's MOD: the result has the sign of the
        ' divisor, so -7 MOD 3 gives 2. A zero divisor gives NaN instead of an exception.
        m1 = m2 - m1 * Math.Floor(m2 / m1)
        ' For 7 MOD 3, the value is 7 - 3 * Floor(2.33) = 1, and it is pushed as a real.
        robj2 = New userRPL_Real(m1)
        rpnStack.Push(robj2)
        Return 0

    End Function


    ''' <summary>
    ''' Negates level 1 and keeps its kind: an integer gives a new integer and a real gives a new
    ''' real. Negative values go through Math.Abs and others through 0 minus the value, so 5 gives
    ''' -5, -5 gives 5, and 0 stays 0.
    ''' </summary>
    Public Function userRPLCmdFuncNEG() As Integer

        Dim iobj As userRPL_Integer
        Dim iobj2 As userRPL_Integer
        Dim robj1 As userRPL_Real
        Dim robj2 As userRPL_Real
        Dim z1 As Integer
        Dim zI As Integer
        Dim zD As Double

        ' Only one argument is needed, so only an empty stack is rejected.
        If rpnStack.Count = 0 Then Return ERR_TOOFEWARGS
        z1 = getStackElementType(1)
        If z1 <> 10 And z1 <> 3 Then
            Return ERR_BADARGTYPE
        End If

        If z1 = 10 Then
            iobj = rpnStack.Pop()
            zI = iobj.value
            If zI < 0 Then
                zI = Math.Abs(zI)
            Else
                zI = 0 - zI
            End If
            purgeObject(iobj)
            iobj2 = New userRPL_Integer(zI)
            rpnStack.Push(iobj2)
        Else
            robj1 = rpnStack.Pop()
            zD = robj1.value
            If zD < 0 Then
                zD = Math.Abs(zD)
            Else
                zD = 0 - zD
            End If
            purgeObject(robj1)
            robj2 = New userRPL_Real(zD)
            rpnStack.Push(robj2)
        End If

        Return 0

    End Function
End Module
