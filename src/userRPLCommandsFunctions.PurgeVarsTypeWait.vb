' Implements the PURGE, VARS, TYPE, VTYPE and WAIT commands, each reading its arguments from the
' shared rpnStack and returning 0 on success or an error code. PURGE and VARS act on the directory
' named by gHPDirectory, and VTYPE briefly points that global at a port before restoring it.
' Result objects are pushed before the consumed argument is released with purgeObject. WAIT sets
' the global wait state, starts the form's timer, and then halts the running program.
Partial Module userRPLCommandsFunctions

    Public Function userRPLCmdFuncPURGE() As Integer

        Dim x As Integer
        Dim listobj As userRPL_List
        Dim globalobj As userRPL_GlobalName
        Dim objtype As Integer
        ' Snapshot of the stack taken before the count check; arr(0) is used as the level-1 object
        ' when a list is inspected.
        Dim arr As Array = rpnStack.ToArray

        'check PURGEable arguments
        If rpnStack.Count = 0 Then Return ERR_TOOFEWARGS

        objtype = getStackElementType(1)
        ' Only a single name or a list of names can be purged; anything else fails before the
        ' stack changes.
        If Not objtype = USER_RPL_LIST_TYPE And Not objtype = USER_RPL_GLOBAL_NAME_TYPE Then Return ERR_BADARGTYPE

        'check type of argument content in case it is a list
        If objtype = USER_RPL_LIST_TYPE Then
            listobj = arr(0)
            ' Every element is checked before any purge, so one bad element leaves both the stack
            ' and the directory untouched.
            For x = 0 To listobj.list.Count - 1
                If listobj.types(x) <> USER_RPL_GLOBAL_NAME_TYPE Then
                    Return ERR_BADARGTYPE
                End If
            Next
        End If

        'purge object requested
        If objtype = USER_RPL_GLOBAL_NAME_TYPE Then
            globalobj = rpnStack.Pop
            ' Removes the variable from the current directory, then releases the name object that
            ' was popped.
            purgeGlobalVariable(globalobj.value, gHPDirectory)
            purgeObject(globalobj)
        Else
            listobj = rpnStack.Pop
            For x = 0 To listobj.list.Count - 1
                ' The cast is valid because the loop above confirmed every element is a global
                ' name.
                globalobj = listobj.list(x)
                purgeGlobalVariable(globalobj.value, gHPDirectory)
            Next
            purgeObject(listobj)
        End If

        Return 0

    End Function

    Public Function userRPLCmdFuncVARS() As Integer

        Dim vartocheck As String
        Dim globalvarobj As userRPL_GlobalName

        'create list
        Dim varlist As New userRPL_List("")

        'gets directory object
        Dim dirobj As userRPL_Directory = getDirObj(gHPDirectory, False)
        Dim numvars As Integer = dirobj.numOfMembers

        Dim vardontcare As Object
        Dim dummy As Integer
        ' An empty directory skips the loop, and an empty list is still pushed.
        If numvars <> 0 Then
            For k As Integer = 1 To numvars
                ' Index k runs from 1, and the name read back in vartocheck becomes the next list
                ' entry.
                vardontcare = dirobj.getItem(vartocheck, dummy, "", k)
                globalvarobj = New userRPL_GlobalName(vartocheck, "")
                Call varlist.add(globalvarobj, 6)
            Next
        End If

        rpnStack.Push(varlist)

        Return 0

    End Function

    Public Function userRPLCmdFuncTYPE() As Integer

        Dim outobj As userRPL_Real
        Dim userrpltype As Integer
        Dim obj As Object

        'check arguments
        If rpnStack.Count = 0 Then Return ERR_TOOFEWARGS

        'result
        userrpltype = userRPLVarType(getStackElementType(1))
        ' A tagged object reports the tag type rather than the type of its content.
        If gIsTag Then userrpltype = userRPLVarType(USER_RPL_TAG_TYPE)
        ' The result is built before the pop, while level 1 still holds the argument.
        outobj = New userRPL_Real(userrpltype)

        'pops arguments
        obj = rpnStack.Pop

        'returns result
        rpnStack.Push(outobj)

        ' The argument is released only after the result has replaced it on the stack.
        purgeObject(obj)

        Return 0

    End Function

    Public Function userRPLCmdFuncVTYPE() As Integer

        Dim objtype As Integer

        'check arguments
        If rpnStack.Count = 0 Then Return ERR_TOOFEWARGS

        objtype = getStackElementType(1)
        If Not objtype = USER_RPL_GLOBAL_NAME_TYPE And Not objtype = USER_RPL_LOCAL_NAME_TYPE Then Return ERR_BADARGTYPE

        Dim objc As Object
        Dim objct As userRPL_Real
        Dim globalvarobj As userRPL_Real
        Dim globalobj As userRPL_GlobalName
        Dim localobj As userRPL_LocalName
        Dim dirobj As userRPL_Directory
        Dim objid As Integer
        Dim content As Object
        Dim save_hpdir As String

        ' Local names are resolved in the local variables of the program that defined them, not in
        ' gHPDirectory.
        If objtype = USER_RPL_LOCAL_NAME_TYPE Then
            objc = rpnStack.Pop
            localobj = objc
            dirobj = localobj.definedProg.locVars
            content = dirobj.getItem(objid, localobj.value, "")
            objct = New userRPL_Real(userRPLVarType(objid))
            rpnStack.Push(objct)
            purgeObject(objc)
            Return 0
        End If

        objc = rpnStack.Pop
        globalobj = objc

        ' A port tag from 0 to 3 temporarily switches the lookup to that port's root directory.
        If globalobj.tag = "2" Then
            save_hpdir = gHPDirectory
            gHPDirectory = " { 2:FLASH } "
        ElseIf globalobj.tag = "0" Then
            save_hpdir = gHPDirectory
            gHPDirectory = " { 0:IRAM } "
        ElseIf globalobj.tag = "1" Then
            save_hpdir = gHPDirectory
            gHPDirectory = " { 1:ERAM } "
        ElseIf globalobj.tag = "3" Then
            save_hpdir = gHPDirectory
            gHPDirectory = " { 3:SD } "
        End If

        dirobj = getDirObj(gHPDirectory, False)
        content = dirobj.getItem(objid, globalobj.value, "")

        ' A name that is not found yields -1 instead of an error.
        If content Is Nothing Then
            globalvarobj = New userRPL_Real(-1)
        Else
            globalvarobj = New userRPL_Real(userRPLVarType(objid))
        End If

        ' The condition matches the branches above, so gHPDirectory is restored only when it was
        ' switched and save_hpdir was set.
        If globalobj.tag = "2" Or globalobj.tag = "0" Or globalobj.tag = "1" Or globalobj.tag = "3" Then gHPDirectory = save_hpdir
        rpnStack.Push(globalvarobj)
        purgeObject(objc)

        Return 0

    End Function

    Public Function userRPLCmdFuncWAIT(ByVal progobj As userRPL_Program) As Integer

        Dim numsec As Integer

        'check arguments
        If rpnStack.Count = 0 Then Return ERR_TOOFEWARGS

        Select Case getStackElementType(1)
            Case USER_RPL_INTEGER_TYPE
                Dim intobj As userRPL_Integer = rpnStack.Pop
                numsec = intobj.value
            Case USER_RPL_REAL_TYPE
                Dim robj As userRPL_Real = rpnStack.Pop
                ' CInt rounds half to even, so 2.5 waits 2 seconds and 2.7 waits 3.
                numsec = CInt(robj.value)
            Case Else
                Return ERR_BADARGTYPE
        End Select

        ' Clears the elapsed count so that a previous WAIT cannot shorten this one.
        gNumSecAccumulated = 0
        gNumSec = numsec
        gIsDebugOnDuringWait = False
        ' Records whether debug state 2 was active when the wait began.
        If dbugState = 2 Then gIsDebugOnDuringWait = True
        gIsWaiting = True

        ' A 1000 ms interval gives one timer tick per second of the requested wait.
        jalvoliafrm.WaitTimer.Interval = 1000
        jalvoliafrm.WaitTimer.Enabled = True
        jalvoliafrm.StatusBarPanelWaitStatus.Text = "Waiting..."
        jalvoliafrm.StatusBarPanelWaitStatus.ToolTipText = "Executing WAIT command"
        jalvoliafrm.WaitTimer.Start()

        ' Returns HALT's result so the program suspends while the timer runs.
        Return userRPLCmdFuncHALT(progobj)

    End Function

    ''' <summary>
    ''' Has no body, so it returns the default value 0.
    ''' </summary>
    Public Function userRPLCmdFuncWAITDummy() As Integer
    End Function

    Public Function userRPLCmdFuncKEYDummy() As Integer
    End Function

End Module
