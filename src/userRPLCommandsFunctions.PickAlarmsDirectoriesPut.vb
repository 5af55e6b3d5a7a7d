' Implements a group of RPL commands that work on the shared rpnStack: PICK, the random-number
' pair, alarm checks, directory creation and removal, PUT and PUTI, and binary-real conversion.
' Each command first checks the argument count and the type codes at the top levels, then pops and
' purges the objects it consumes, pushes its result and returns 0 or ERR_NONE. On an error it
' returns a code, and most commands do this before touching the stack. Stack level 1 is the top,
' which is element 0 of rpnStack.ToArray. The directory commands keep the directory objects and
' the HOME tree view in step, and PUT and PUTI edit a duplicate of the container rather than the
' object on the stack.
Imports System.Math

Partial Module userRPLCommandsFunctions

#Region "Real and 'external' commands"
    ''' <summary>
    ''' n PICK copies the object n levels below the count to level 1 and drops the count. ToArray
    ''' lists the top first, so while the count is still on the stack, asArray(indx) is level
    ''' indx+1, which becomes level indx once the count is popped. With a b 2 on the stack, Count is
    ''' 3 and indx is 2, so asArray(2) is a and the result is a b a. A count of 0 or less only drops
    ''' the count.
    ''' </summary>
    Public Function userRPLCmdFuncPICK() As Integer
        Dim indx As Integer
        Dim itm As userRPL_Integer
        Dim rl As userRPL_Real

        If rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If
        Dim elType As Integer = getStackElementType(1)
        Dim asArray() As Object = rpnStack.ToArray
        Dim item As Object = asArray(0)

        If elType <> USER_RPL_INTEGER_TYPE Then
            If elType <> USER_RPL_REAL_TYPE Then
                Return ERR_BADARGTYPE
            End If
        End If

        If elType = USER_RPL_INTEGER_TYPE Then
            itm = item
            indx = itm.value
        Else
            rl = item
            ' CInt rounds half to even, so a count of 2.5 picks level 2 and 3.5 picks level 4.
            ' A count past the stack or below zero is held there first, so CInt cannot overflow.
            indx = CInt(Math.Max(Math.Min(rl.value, rpnStack.Count), 0))
        End If
        ' Count still includes the count itself, so indx can be at most Count-1. A real clamped up
        ' to Count always fails here.
        If indx >= rpnStack.Count Then
            Return ERR_TOOFEWARGS
        End If

        If indx <= 0 Then
            purgeObject(rpnStack.Pop())
            Return 0
        End If

        ' The copy is taken through dup from the snapshot before the pop, and the original object
        ' stays at its level.
        item = dup(asArray(indx))
        purgeObject(rpnStack.Pop())
        rpnStack.Push(item)
        Return 0
    End Function

    ''' <summary>
    ''' Pushes Rnd's next value, which lies in [0, 1), as a real. With no Return statement the
    ''' function yields the Integer default 0, the success value the other commands return.
    ''' </summary>
    Public Function userRPLCmdFuncRAND() As Integer
        Dim rl As New userRPL_Real(Rnd())
        rpnStack.Push(rl)
    End Function

    ''' <summary>
    ''' Consumes an integer or a real and passes it to Randomize, which reseeds the generator that
    ''' RAND reads.
    ''' </summary>
    Public Function userRPLCmdFuncRDZ() As Integer
        If rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If
        Dim elType As Integer = getStackElementType(1)
        If elType <> USER_RPL_INTEGER_TYPE And elType <> USER_RPL_REAL_TYPE Then Return ERR_BADARGTYPE
        Dim dbl As Double
        If elType = USER_RPL_INTEGER_TYPE Then 'bint
            Dim bint As userRPL_Integer = rpnStack.Pop()
            dbl = bint.value
            Call purgeObject(bint)
        End If
        If elType = USER_RPL_REAL_TYPE Then
            Dim dblr As userRPL_Real = rpnStack.Pop()
            dbl = dblr.value
            Call purgeObject(dblr)
        End If
        Randomize(dbl)
        Return 0
    End Function

    ''' <summary>
    ''' Requires a real or integer alarm index but never reads its value. The number is consumed and
    ''' a new userRPL_List is pushed in its place, whatever the index is.
    ''' </summary>
    Public Function userRPLCmdFuncRCLALARM() As Integer
        Dim rl As userRPL_List
        If rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If
        Dim elType As Integer = getStackElementType(1)
        If elType <> USER_RPL_REAL_TYPE And elType <> USER_RPL_INTEGER_TYPE Then Return ERR_BADARGTYPE
        purgeObject(rpnStack.Pop())
        rl = New userRPL_List("")
        rpnStack.Push(rl)
        Return 0
    End Function

    ''' <summary>
    ''' Validates its argument and on success always leaves real 0 in its place, without searching
    ''' anything. A list must hold exactly two members, a date and a time, each with type code 3,
    ''' after which the member is read as a real. A real must be 0 or a valid date, and an integer
    ''' must be 0. Every failure returns before the stack is changed.
    ''' </summary>
    Public Function userRPLCmdFuncFINDALARM() As Integer
        Dim ll As userRPL_List
        Dim isNum As Integer
        Dim val As Integer
        Dim val2 As Double
        Dim itm As userRPL_Integer
        Dim rlr As userRPL_Real
        If rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If
        Dim elType As Integer = getStackElementType(1)
        Dim asArray() As Object = rpnStack.ToArray
        Select Case elType
            Case USER_RPL_LIST_TYPE, USER_RPL_REAL_TYPE, USER_RPL_INTEGER_TYPE
            Case Else
                Return ERR_BADARGTYPE
        End Select

        Dim item As Object
        Select Case elType
            Case USER_RPL_LIST_TYPE
                item = asArray(0)
                ll = item
                If ll.list.Count <> 2 Then Return ERR_BAD_ARGUMENT_VALUE
                Call ll.getListMember(1, item, isNum)
                If isNum <> 3 Then Return ERR_BADARGTYPE
                rlr = item
                If checkDateValidity(rlr.value, 0, 0, 0) <> 0 Then Return ERR_DT
                Call ll.getListMember(2, item, isNum)
                If isNum <> 3 Then Return ERR_BADARGTYPE
                rlr = item
                val2 = rlr.value
                ' An invalid time returns 3330 rather than the ERR_DT used for an invalid date.
                If checkTimeValidity(val2) <> 0 Then Return 3330
            Case USER_RPL_REAL_TYPE
                item = asArray(0)
                rlr = item
                ' A real of 0 skips the date check and is accepted as it is.
                If rlr.value <> 0D Then
                    If checkDateValidity(rlr.value, 0, 0, 0) <> 0 Then
                        Return ERR_DT
                    End If
                End If
            Case USER_RPL_INTEGER_TYPE
                item = asArray(0)
                itm = item
                ' Any nonzero integer is refused as a date.
                If itm.value <> 0 Then Return ERR_DT
        End Select

        Call purgeObject(rpnStack.Pop())
        rlr = New userRPL_Real(0)
        rpnStack.Push(rlr)

        Return 0
    End Function

    ''' <summary>
    ''' Checks an alarm list of two to four members and leaves real 1 on success; no alarm is kept.
    ''' Member 1 must be a valid date and member 2 a valid time, both with type code 3. Member 3 is
    ''' never inspected, and member 4, when present, must have type code 3 or 10. For example, a
    ''' three-member list passes on its first two members alone.
    ''' </summary>
    Public Function userRPLCmdFuncSTOALARM() As Integer
        Dim ll As userRPL_List
        Dim isNum As Integer
        Dim val As Integer
        Dim val2 As Double
        Dim itm As userRPL_Integer
        Dim rlr As userRPL_Real
        If rpnStack.Count = 0 Then
            Return ERR_TOOFEWARGS
        End If
        Dim elType As Integer = getStackElementType(1)
        Dim asArray() As Object = rpnStack.ToArray
        If elType <> USER_RPL_LIST_TYPE Then Return ERR_BADARGTYPE
        Dim item As Object = asArray(0)
        ll = item
        If ll.list.Count < 2 Or ll.list.Count > 4 Then Return ERR_BAD_ARGUMENT_VALUE

        Call ll.getListMember(1, item, isNum)
        If isNum <> 3 Then Return ERR_BADARGTYPE
        rlr = item
        If checkDateValidity(rlr.value, 0, 0, 0) <> 0 Then Return ERR_DT

        Call ll.getListMember(2, item, isNum)
        If isNum <> 3 Then Return ERR_BADARGTYPE
        rlr = item
        val2 = rlr.value
        If checkTimeValidity(val2) <> 0 Then Return 3330

        If ll.list.Count = 4 Then 'msg
            Call ll.getListMember(4, item, isNum)
            If isNum <> 3 And isNum <> 10 Then Return ERR_BADARGTYPE
        End If

        Call purgeObject(rpnStack.Pop())
        rlr = New userRPL_Real(1)
        rpnStack.Push(rlr)

        Return 0
    End Function

#End Region
    ''' <summary>
    ''' Does nothing and reports success, leaving the stack unchanged.
    ''' </summary>
    Public Function userRPLCmdFuncIM() As Integer
        Return 0
    End Function
    ''' <summary>
    ''' "prompt" "text" INPUT: asks for a line, showing the prompt and the text to edit, and leaves
    ''' what was entered as a string.
    ''' </summary>
    Public Function userRPLCmdFuncINPUT() As Integer
        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS
        If getStackElementType(1) <> USER_RPL_STRING_TYPE Or getStackElementType(2) <> USER_RPL_STRING_TYPE Then Return ERR_BADARGTYPE
        ' Level 1 is the text to edit and level 2 is the prompt, so they are popped in that order.
        ' Both objects are purged only after InputBox has read their values.
        Dim text As userRPL_String = CType(rpnStack.Pop(), userRPL_String)
        Dim prompt As userRPL_String = CType(rpnStack.Pop(), userRPL_String)
        Dim entered As String = InputBox(prompt.value, "INPUT", text.value)
        purgeObject(text)
        purgeObject(prompt)
        rpnStack.Push(New userRPL_String(entered, ""))
        Return ERR_NONE
    End Function
    ''' <summary>
    ''' Leaves the message string at level 1 and returns whatever DOERR returns for it.
    ''' </summary>
    Public Function userRPLCmdFuncOFF() As Integer
        Dim rs As New userRPL_String("OFF is executed.", "")
        rpnStack.Push(rs)
        Return userRPLCmdFuncDOERR()
    End Function
    ''' <summary>
    ''' Does nothing and reports success, leaving the stack unchanged.
    ''' </summary>
    Public Function userRPLCmdFuncPDIM() As Integer
        Return 0
    End Function
    ''' <summary>
    ''' 'name' CRDIR: makes an empty directory of that name in the current directory, as the project
    ''' loader makes the levels of a project's HP directory.
    ''' </summary>
    Public Function userRPLCmdFuncCRDIR() As Integer
        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS
        If getStackElementType(1) <> USER_RPL_GLOBAL_NAME_TYPE Then Return ERR_BADARGTYPE
        ' The popped name is not purged, because it is handed to addItem as the new entry's name
        ' and its value also labels the tree node.
        Dim gname As userRPL_GlobalName = CType(rpnStack.Pop(), userRPL_GlobalName)
        Dim currDir As userRPL_Directory = getDirObj(gHPDirectory, False)
        Dim dirObj As New userRPL_Directory
        dirObj.myParentDirObj = currDir
        currDir.addItem(gname, dirObj, "")
        ' getDirObj finds directories through the HOME tree, so the new one gets its node under the
        ' current directory's, as STO gives a variable its node.
        Dim selNode As TreeNode = jalvoliafrm.treeViewHomeDirectory.SelectedNode
        ' SetTreeViewHomeDirNode selects the current directory's node, which is why the selection
        ' is saved first and restored once the child node has been added. Images 0 and 1 serve as
        ' the new node's normal and selected images.
        SetTreeViewHomeDirNode(gHPDirectory)
        Dim dirNode As TreeNode = jalvoliafrm.treeViewHomeDirectory.SelectedNode.Nodes.Add(gname.value)
        dirNode.ImageIndex = 0
        dirNode.SelectedImageIndex = 1
        jalvoliafrm.treeViewHomeDirectory.SelectedNode = selNode
        Return ERR_NONE
    End Function
    ''' <summary>
    ''' 'name' PGDIR: removes the directory of that name from the current directory.
    ''' </summary>
    Public Function userRPLCmdFuncPGDIR() As Integer
        Dim found As Integer
        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS
        If getStackElementType(1) <> USER_RPL_GLOBAL_NAME_TYPE Then Return ERR_BADARGTYPE
        ' Peek leaves the name on the stack, so every error return keeps the argument in place.
        ' The name is popped and purged only after the removal has succeeded.
        Dim gname As userRPL_GlobalName = CType(rpnStack.Peek(), userRPL_GlobalName)
        Dim currDir As userRPL_Directory = getDirObj(gHPDirectory, False)
        ' getItem reports the type of the entry it finds in found, and any entry not reported as a
        ' directory fails with ERR_BADARGTYPE.
        currDir.getItem(found, gname.value, "")
        If found <> USER_RPL_DIRECTORY_TYPE Then Return ERR_BADARGTYPE
        currDir.removeitem(gname.value, "")
        ' Its node goes too (see CRDIR).
        Dim selNode As TreeNode = jalvoliafrm.treeViewHomeDirectory.SelectedNode
        SetTreeViewHomeDirNode(gHPDirectory)
        ' Only the first child whose text equals the name is removed. Leaving the loop at once
        ' also stops the enumeration of Nodes after the collection has changed.
        For Each dirNode As TreeNode In jalvoliafrm.treeViewHomeDirectory.SelectedNode.Nodes
            If dirNode.Text = gname.value Then
                dirNode.Remove()
                Exit For
            End If
        Next
        ' The node selected before stays selected unless it was the one removed.
        If selNode.TreeView IsNot Nothing Then jalvoliafrm.treeViewHomeDirectory.SelectedNode = selNode
        purgeObject(rpnStack.Pop())
        Return ERR_NONE
    End Function
    ''' <summary>
    ''' Pushes PICT itself as a built-in command object that carries cmdFuncIndx, rather than
    ''' running anything.
    ''' </summary>
    Public Function userRPLCmdFuncPICT(cmdFuncIndx As Integer) As Integer
        Dim cmd As New userRPL_BuiltinCommand("PICT", cmdFuncIndx)
        rpnStack.Push(cmd)
        Return 0
    End Function

    ''' <summary>
    ''' Does nothing and reports success, leaving the stack unchanged.
    ''' </summary>
    Public Function userRPLCmdFuncPICTDummy() As Integer
        Return 0
    End Function
    ''' <summary>
    ''' container index value PUT replaces member index of the list or real array at level 3 with
    ''' the level-1 object and leaves the changed container. The local rpnStack is a top-first
    ''' snapshot array that shadows the module stack. Every real pop and push goes through
    ''' userRPLEmulator.rpnStack, and writes to rpnStack(2) change only the snapshot.
    ''' </summary>
    Public Function userRPLCmdFuncPUT() As Integer
        Dim rpnStack() As Object = Nothing
        Dim cmdId As Integer
        Dim tmp As Integer

        If userRPLEmulator.rpnStack.Count < 3 Then
            Return ERR_TOOFEWARGS
        End If

        Dim elType As Integer = getStackElementType(3)
        Dim xOK As Integer = 0
        Dim xObj As Object = Nothing
        Dim rpnBinding As Object = Nothing

        rpnStack = userRPLEmulator.rpnStack.ToArray
        ' getCmdFuncIndx reads the index at level 2. A result of -1 means it failed, and tmp then
        ' holds the error to return.
        cmdId = getCmdFuncIndx(2, "PUT", tmp)
        If cmdId = -1 Then
            Return tmp
        End If
        ' A name at level 3 is resolved by evalNameObj, and rpnBinding keeps a duplicate for the
        ' error and cleanup paths. The resolved object replaces the name only in the snapshot, so
        ' the name stays on the real stack and is the object popped later.
        If elType = USER_RPL_GLOBAL_NAME_TYPE Or elType = USER_RPL_LOCAL_NAME_TYPE Then
            rpnBinding = dup(rpnStack(2))
            Dim nameAdr As Object = rpnStack(2)
            Dim nameType As Integer
            xOK = evalNameObj(elType, nameAdr, True, xObj, nameType)
            rpnStack(2) = nameAdr
            If xOK <> 0 Then
                Call purgeObject(rpnBinding)
                Return xOK
            Else
                If xObj Is Nothing Then
                    Call purgeObject(rpnBinding)
                    Return ERR_BADARGTYPE
                Else
                    ' Only a list or a real array bound to the name is accepted, and nameType then
                    ' takes the place of the stack type in the code below.
                    If nameType <> USER_RPL_LIST_TYPE And nameType <> USER_RPL_REAL_ARRAY_TYPE Then
                        Call purgeObject(xObj)
                        rpnStack(2) = rpnBinding
                        Return ERR_BADARGTYPE
                    End If
                    elType = nameType
                    rpnStack(2) = xObj
                End If
            End If
        End If
        'common code for type 1 and type 5
        If elType = USER_RPL_LIST_TYPE Then 'list
            If rpnBinding Is Nothing Then rpnBinding = dup(rpnStack(2))
            ' The edit is made on a dup of the container, so the object at level 3 is left as it
            ' was and is purged when it is popped.
            Dim ll As userRPL_List = CType(dup(rpnStack(2)), userRPL_List)
            ' Indices run from 1 to the member count, so 0, negative numbers and indices past the
            ' end are rejected. With { 1 2 3 }, index 2 and value 9, the result is { 1 9 3 }.
            If cmdId > ll.list.Count Or cmdId <= 0 Then
                If xObj Is Nothing Then
                    Call purgeObject(rpnBinding)
                Else
                    Call purgeObject(xObj)
                    Call purgeObject(ll)
                    rpnStack(2) = rpnBinding
                End If
                Return ERR_BAD_ARGUMENT_VALUE
            Else
                Dim item1 As Object
                Dim itemType As Integer
                Call ll.getListMember(cmdId, item1, itemType)
                ' The level-1 object goes into the list as it is, without dup, so the first pop
                ' below discards it without purging. The old member is purged only after the stack
                ' has been rebuilt.
                ll.putListMember(cmdId, rpnStack(0), getStackElementType(1))
                Call userRPLEmulator.rpnStack.Pop()
                ' These two pops remove and purge the index and the original container or name,
                ' leaving room for the edited copy.
                Call purgeObject(userRPLEmulator.rpnStack.Pop())
                Call purgeObject(userRPLEmulator.rpnStack.Pop())
                Call userRPLEmulator.rpnStack.Push(ll)
                Call purgeObject(item1)
                Call purgeObject(rpnBinding)
                Return 0
            End If
        ElseIf elType = USER_RPL_REAL_ARRAY_TYPE Then 'array
            If rpnBinding Is Nothing Then rpnBinding = dup(rpnStack(2))
            Dim rla As userRPL_RealArray = CType(dup(rpnStack(2)), userRPL_RealArray)
            If cmdId > rla.list.Count Or cmdId <= 0 Then
                If xObj Is Nothing Then
                    Call purgeObject(rpnBinding)
                Else
                    Call purgeObject(xObj)
                    Call purgeObject(rla)
                    rpnStack(2) = rpnBinding
                End If
                Return ERR_BAD_ARGUMENT_VALUE
            Else
                ' A real array takes only integers and reals, and this is checked after the index
                ' range check.
                elType = getStackElementType(1)
                If elType <> USER_RPL_INTEGER_TYPE And elType <> USER_RPL_REAL_TYPE Then 'BAD ARG TYPE
                    If xObj IsNot Nothing Then
                        Call purgeObject(xObj)
                    End If
                    Return ERR_BADARGTYPE
                Else
                    Dim item1 As Object
                    Dim itemType As Integer
                    Call rla.getListMember(cmdId, item1, itemType)
                    rla.putListMember(cmdId, rpnStack(0), getStackElementType(1))
                    Call userRPLEmulator.rpnStack.Pop()
                    Call purgeObject(userRPLEmulator.rpnStack.Pop())
                    Call purgeObject(userRPLEmulator.rpnStack.Pop())
                    Call userRPLEmulator.rpnStack.Push(rla)
                    Call purgeObject(item1)
                    Call purgeObject(rpnBinding)
                    Return 0
                End If
            End If
        Else
            Return ERR_BADARGTYPE
        End If
    End Function
    ''' <summary>
    ''' Works like PUT, with the same shadowing snapshot, but also pushes the next index as a real
    ''' above the container. That index wraps to 1 past the last member, so repeated PUTI calls
    ''' cycle through the members.
    ''' </summary>
    Public Function userRPLCmdFuncPUTI() As Integer
        Dim rpnStack() As Object = Nothing
        Dim cmdId As Integer
        Dim tmp As Integer
        Dim rlr As userRPL_Real

        If userRPLEmulator.rpnStack.Count < 3 Then
            Return ERR_TOOFEWARGS
        End If

        Dim elType As Integer = getStackElementType(3)
        Dim xOK As Integer = 0
        Dim xObj As Object = Nothing
        Dim rpnBinding As Object = Nothing

        rpnStack = userRPLEmulator.rpnStack.ToArray
        cmdId = getCmdFuncIndx(2, "PUTI", tmp)
        If cmdId = -1 Then
            Return tmp
        End If
        If elType = USER_RPL_GLOBAL_NAME_TYPE Or elType = USER_RPL_LOCAL_NAME_TYPE Then
            rpnBinding = dup(rpnStack(2))
            Dim nameAdr As Object = rpnStack(2)
            Dim nameType As Integer
            xOK = evalNameObj(elType, nameAdr, True, xObj, nameType)
            rpnStack(2) = nameAdr
            If xOK <> 0 Then
                Call purgeObject(rpnBinding)
                Return xOK
            Else
                If xObj Is Nothing Then
                    Call purgeObject(rpnBinding)
                    Return ERR_BADARGTYPE
                Else
                    If nameType <> USER_RPL_LIST_TYPE And nameType <> USER_RPL_REAL_ARRAY_TYPE Then
                        Call purgeObject(xObj)
                        rpnStack(2) = rpnBinding
                        Return ERR_BADARGTYPE
                    End If
                    elType = nameType
                    rpnStack(2) = xObj
                End If
            End If
        End If
        'common code for type 1 and type 5
        If elType = USER_RPL_LIST_TYPE Then
            If rpnBinding Is Nothing Then rpnBinding = dup(rpnStack(2))
            Dim ll As userRPL_List = CType(dup(rpnStack(2)), userRPL_List)
            If cmdId > ll.list.Count Or cmdId <= 0 Then
                If xObj Is Nothing Then
                    Call purgeObject(rpnBinding)
                Else
                    Call purgeObject(xObj)
                    Call purgeObject(ll)
                    rpnStack(2) = rpnBinding
                End If
                Return ERR_BAD_ARGUMENT_VALUE
            Else
                Dim item1 As Object
                Dim itemType As Integer
                Call ll.getListMember(cmdId, item1, itemType)
                ll.putListMember(cmdId, rpnStack(0), getStackElementType(1))
                Call userRPLEmulator.rpnStack.Pop()
                Call purgeObject(userRPLEmulator.rpnStack.Pop())
                Call purgeObject(userRPLEmulator.rpnStack.Pop())
                ' With three members, index 2 gives 3, and index 3 gives 4, which wraps to 1.
                cmdId += 1
                If cmdId > ll.list.Count Then cmdId = 1
                rlr = New userRPL_Real(cmdId)
                Call userRPLEmulator.rpnStack.Push(ll)
                Call userRPLEmulator.rpnStack.Push(rlr)
                Call purgeObject(item1)
                Call purgeObject(rpnBinding)
                Return 0
            End If
        ElseIf elType = USER_RPL_REAL_ARRAY_TYPE Then
            If rpnBinding Is Nothing Then rpnBinding = dup(rpnStack(2))
            Dim rla As userRPL_RealArray = CType(dup(rpnStack(2)), userRPL_RealArray)
            If cmdId > rla.list.Count Or cmdId <= 0 Then
                If xObj Is Nothing Then
                    Call purgeObject(rpnBinding)
                Else
                    Call purgeObject(xObj)
                    Call purgeObject(rla)
                    rpnStack(2) = rpnBinding
                End If
                Return ERR_BAD_ARGUMENT_VALUE
            Else
                ' As in PUT, a real array accepts only an integer or a real value.
                elType = getStackElementType(1)
                If elType <> USER_RPL_INTEGER_TYPE And elType <> USER_RPL_REAL_TYPE Then 'BAD ARG TYPE
                    If xObj IsNot Nothing Then
                        Call purgeObject(xObj)
                    End If
                    Return ERR_BADARGTYPE
                Else
                    Dim item1 As Object
                    Dim itemType As Integer
                    Call rla.getListMember(cmdId, item1, itemType)
                    rla.putListMember(cmdId, rpnStack(0), getStackElementType(1))
                    Call userRPLEmulator.rpnStack.Pop()
                    Call purgeObject(userRPLEmulator.rpnStack.Pop())
                    Call purgeObject(userRPLEmulator.rpnStack.Pop())
                    ' Wraps exactly as in the list branch, using the array's member count.
                    cmdId += 1
                    If cmdId > rla.list.Count Then cmdId = 1
                    rlr = New userRPL_Real(cmdId)
                    Call userRPLEmulator.rpnStack.Push(rla)
                    Call userRPLEmulator.rpnStack.Push(rlr)
                    Call purgeObject(item1)
                    Call purgeObject(rpnBinding)
                    Return 0
                End If
            End If
        Else
            Return ERR_BADARGTYPE
        End If
    End Function

    ''' <summary>
    ''' Replaces a binary with type code 8 by a real whose value is set from the binary through
    ''' setValue. The binary is purged only after the real has been pushed.
    ''' </summary>
    Public Function userRPLCmdFuncB_R() As Integer
        If rpnStack.Count < 1 Then
            Return ERR_TOOFEWARGS
        End If
        Dim obj As Object
        Dim isNum As Integer = getStackElementType(1)
        Dim b As userRPL_Binary
        If isNum <> 8 Then Return ERR_BADARGTYPE
        obj = rpnStack.Pop()
        b = obj
        Dim r As New userRPL_Real(0)
        r.setValue(b.value)
        rpnStack.Push(r)
        purgeObject(obj)
        Return 0
    End Function

    ''' <summary>
    ''' Converts an integer (code 10) or a real (code 3) into a binary. For a real, CLng rounds half
    ''' to even first, so 3.5 gives 4 and 2.5 gives 2.
    ''' </summary>
    Public Function userRPLCmdFuncR_B() As Integer
        If rpnStack.Count < 1 Then
            Return ERR_TOOFEWARGS
        End If
        Dim obj As Object
        Dim isNum As Integer = getStackElementType(1)
        Dim r As userRPL_Real
        Dim p As userRPL_Integer
        Dim num As Long
        If isNum = 10 Then
            obj = rpnStack.Pop()
            p = obj
            num = p.value
        ElseIf isNum = 3 Then
            obj = rpnStack.Pop()
            r = obj
            ' CLng rounds half to even; a real past the Long range gives the largest Long.
            If r.value >= Long.MaxValue Then num = Long.MaxValue Else num = CLng(r.value)
        Else
            Return ERR_BADARGTYPE
        End If
        Dim b As New userRPL_Binary(CULng(Long.Parse("0")))
        ' Negative numbers are raised to 0 before CULng, which cannot take them, so -5 gives
        ' binary 0.
        If num < 0 Then num = 0
        b.value = CULng(num)
        ' toStr runs after value has been set, so it sees the final number.
        b.toStr()
        rpnStack.Push(b)
        purgeObject(obj)
        Return 0
    End Function

End Module
