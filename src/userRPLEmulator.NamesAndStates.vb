Imports System.Math

Partial Module userRPLEmulator

    ''' <summary>
    ''' Returns 0 when the name was resolved or pushed, 3 for an unresolved local name, 516 for an
    ''' unresolved global name, or else whatever eval() returned. With query set, a found object
    ''' goes to qObj and qObjType instead of onto the stack.
    ''' </summary>
    Public Function evalNameObj(ByVal oType As Integer, ByRef obj As Object, ByVal query As Boolean, ByRef qObj As Object, ByRef qObjType As Integer) As Integer

        Dim gname As userRPL_GlobalName
        Dim vname As userRPL_LocalName
        Dim varTypeFoundAt As Integer
        Dim varObj As Object
        Dim redoToSearchParentProg As Boolean
        Dim retVal As Integer
        Dim oHPDirectory As String

        Dim i, j As Integer
        Dim directoriesCount As Integer
        Dim dirObj As userRPL_Directory
        Dim tkns As userRPL_Tokens
        Dim varStr As String


        Dim tmpProg As userRPL_Program
        Dim tmpProg1 As userRPL_Program

        retVal = 0

        ' Type 7 is a local name, searched through program local variables. Any other type is
        ' handled as a global name and searched through directories.
        If oType = USER_RPL_LOCAL_NAME_TYPE Then

            vname = obj

            ' A quoted or tagged local name is pushed as an object instead of being resolved. It
            ' returns 0 when gEvalFromUI is 0 and 3 otherwise, which is the same code as an
            ' unresolved local name.
            If (vname.referencedInProg Or vname.tag <> "") And Not query Then
                'push on the stack if it was referenced by prog code
                'when the ' ' surrounded tag is being executed by
                'program code as in <<'x'>>
                rpnStack.Push(vname) 'obj
                'when not evaluated from menu or 3S button GUI,
                'let's evaluate it directly
                If gEvalFromUI = 0 Then
                    Return retVal
                Else
                    Return 3
                End If
            End If

            'look for local variables on program being evaluated and all its parent objects
            'until we find one parent program obj that doesn't have a LibNum#Pnt reference
            'NOTE: When calling a Library, the called code should use a separate
            'list of local variables for my Libraries,
            'otherwise a user could screw up a user program by calling a library
            'and accessing or modifying its local variables names, which on the first System RPL program
            'building blocks currently don't have AutoRecall control

            tmpProg = vname.definedProg

            ' redoToSearchParentProg is never set in this branch. The loop ends only by Return on
            ' a match or by Exit Do when the parentProgObj chain runs out, so the innermost
            ' definition of a name wins over outer ones.
            Do While Not redoToSearchParentProg
                If Not tmpProg.locVars Is Nothing Then
                    With tmpProg
                        j = .locVars.numOfMembers
                        If .locVars.numOfMembers <> 0 Then
                            'found local vars
                            varObj = .locVars.getItem(varTypeFoundAt, vname.value, "")

                            If varObj IsNot Nothing Then

                                'local variable was found . Let's evaluate it
                                'since this is a local variable, it might be a LIB when
                                'it is called

                                'varTypeFound:  0 for program
                                '               other values for all other object types

                                If Not query Then

                                    'first purge the VariableName object obj from the stack
                                    'which basically was been re-used from FULLEval()
                                    'on case that anything goes wrong or anyway when retVal = 0 below,
                                    'since the EVAL will right push back onto stack
                                    'the copy of the object it evaluated

                                    purgeObject(obj)

                                    'found local variable now evaluate it
                                    'for progs let's postpone the execution
                                    'until their nextState is executed in FULLEval

                                    If varTypeFoundAt <> USER_RPL_PROGRAM_TYPE Then
                                        rpnStack.Push(dup(varObj))


                                    Else

                                        tmpProg1 = dup(varObj)
                                        'needed to inject actions at the start of the program
                                        tmpProg1.delayOneSSTForProgExecution = True
                                        tmpProg1.isCalled = True
                                        rpnStack.Push(tmpProg1)
                                    End If

                                Else

                                    qObj = dup(varObj)
                                    qObjType = varTypeFoundAt
                                    'first purge the VariableName object obj from the stack
                                    'which basically was been re-used from FULLEval()
                                    'on case that anything goes wrong or anyway when retVal = 0 below,
                                    'since the EVAL will right push back onto stack
                                    'the copy of the object it evaluated

                                    purgeObject(obj)

                                End If

                                Return retVal

                            End If

                        End If

                    End With
                End If

                'search on parent prog obj
                'the tmpProg.parentProgObj should be nothing for libs
                'since they do not have parent objects
                'unless they are being called from a LIB being called by an User program
                'on that case, we want to search a the program and any parent
                'for the local variables too

                tmpProg = tmpProg.parentProgObj
                If tmpProg Is Nothing Then
                    'no parent obj or a parent obj call by a LIB
                    Exit Do
                End If
            Loop

            'the flow can only reach here if the exact varible name was not
            'found
            Return 3

        Else
            gname = CType(obj, userRPL_GlobalName)

            ' A quoted or tagged global name is pushed as an object. It returns 0 when gEvalFromUI
            ' is 0 and 516 otherwise, the same code as an unresolved global name.
            If (gname.referencedInProg Or gname.tag <> "") And Not query Then
                'names that start with a SPACE (to have them at the top of the
                ' 3S variables editor by default alphanumeric sort)
                'are stored on the DIRS file as a directory but with value
                'start with "|" so that the editor know display with no
                'highlight. First space should be cleaned up by
                'the editor on PARSE() into a lNms type

                'keep in mind that PARSE() might keep this ' ' enclosed
                'expression as a variableName for checking

                'push on the stack if it was referenced by prog code
                'when the ' ' surrounded tag is being executed by
                'program code as in <<'x'>>
                rpnStack.Push(gname)  'obj
                'when not evaluated from menu or 3S button GUI,
                'let's evaluate it directly
                'or if the user is trying to assign the value
                If gEvalFromUI = 0 Then
                    Return retVal
                Else
                    Return 516
                End If


            Else

                'set to null to avoid a StackOverflow

                qObj = Nothing

                ' A tag of 0 to 3 makes the lookup start at the root of that storage port. The
                ' caller's directory is saved in oHPDirectory and is put back wherever these same
                ' tag checks appear below.
                If gname.tag = "2" Then
                    'FLASH DIR (it cannot be MAIN)

                    oHPDirectory = gHPDirectory
                    gHPDirectory = " { 2:FLASH } "

                ElseIf gname.tag = "0" Then
                    'IRAM  DIR

                    oHPDirectory = gHPDirectory
                    gHPDirectory = " { 0:IRAM } "

                ElseIf gname.tag = "1" Then
                    'ERAM DIR

                    oHPDirectory = gHPDirectory
                    gHPDirectory = " { 1:ERAM } "

                ElseIf gname.tag = "3" Then
                    'SD Fash DIR

                    oHPDirectory = gHPDirectory
                    gHPDirectory = " { 3:SD } "

                End If

                'EVAL from HOME or another subdirectory
                'would find the variable object
                dirObj = getDirObj(gHPDirectory, False)

                'check if gHPDirectory is valid, there's not need
                'to do this within the PARSE, but keep in mind
                'that getIODirObjToType and other functions might
                'reutnr a NOT A DIR IN PATH error if gHPDirectory
                'does not reference a DIR

                tkns = New userRPL_Tokens(gHPDirectory, Nothing, 0, 0, False)

                ' Tokens 1 to directoriesCount are the path entries between the braces, so for {
                ' HOME A B } this is 3. Each failed lookup drops the last entry and searches the
                ' parent, first { HOME A } and then { HOME }. When the count reaches 0, HOME has
                ' been searched and the search stops.
                directoriesCount = tkns.tokens.Length - 2
                Do While Not redoToSearchParentProg
                    'search from current dir to top HOME
                    varObj = dirObj.getItem(varTypeFoundAt, gname.value, "")
                    If varTypeFoundAt = USER_RPL_DIRECTORY_TYPE Then

                        ' directoriesCount has already been reduced once for each parent searched.
                        ' So the new current directory is the directory where the name was found,
                        ' with the name appended, not the starting directory.
                        varStr = "{ "
                        For i = 1 To directoriesCount
                            varStr += tkns.tokens(i) & " "
                        Next
                        varStr += gname.value & " }"
                        gHPDirectory = varStr

                        jalvoliafrm.StatusBarPanelCurrentHPDirectory.Text = gHPDirectory
                        SetTreeViewHomeDirNode(gHPDirectory)
                        Open_Variables_SelNode()

                        Return retVal

                    ElseIf varObj Is Nothing Then

                        varStr = "{ "
                        directoriesCount -= 1

                        ' The name was not found anywhere up to HOME. It goes back on the stack
                        ' unless this is a query, and 516 is returned after restoring any
                        ' directory that a port tag replaced.
                        If directoriesCount = 0 Then

                            If Not query Then
                                rpnStack.Push(obj)
                            End If
                            redoToSearchParentProg = True
                            retVal = 516

                            If gname.tag = "2" Or gname.tag = "0" Or gname.tag = "1" Or gname.tag = "3" Then

                                gHPDirectory = oHPDirectory

                            End If
                        Else

                            For i = 1 To directoriesCount
                                varStr += tkns.tokens(i) & " "
                            Next
                            varStr += " }"

                            dirObj = getDirObj(varStr, False)

                            'treeviewpath evaluating code will
                            'call again getDirObj since it just evaluated
                            'to a dir, this is visible already from QUEUE

                        End If

                    ElseIf varTypeFoundAt = USER_RPL_LOCAL_NAME_TYPE _
                        Or varTypeFoundAt = USER_RPL_GLOBAL_NAME_TYPE Then
                        'RECURSIVE evaluate this object until we find that is pointing
                        '(but hopefully won't point to the same global name)

                        purgeObject(obj)

                        ' Restore the caller's directory before recursing, so the stored name is
                        ' resolved from where the evaluation started and not from the port root.
                        If gname.tag = "2" Or gname.tag = "0" Or gname.tag = "1" Or gname.tag = "3" Then

                            gHPDirectory = oHPDirectory

                        End If

                        ' The variable holds another name, so that name is resolved instead, with
                        ' the same query mode and output parameters.
                        Return evalNameObj(varTypeFoundAt, dup(varObj), query, qObj, qObjType)

                    Else
                        'global variable name was found now evaluate it
                        'don't push rpnStack.Push() the global variableName obj
                        If Not query Then

                            'don't postpone evaluating for other than a prog
                            'no need to call FULLEVAL, EVAL just as FULLEvaL will
                            'manage to know when to re-use as needed FULLEVAL
                            'for references by user pointers
                            'The only difference here might be that EVAL allows for
                            'label evaluations

                            'first purge the GobalName object obj from the stack
                            'which basically was been re-used from FULLEval()
                            'on case that anything goes wrong or anyway when retVal = 0 below,
                            'since the EVAL will push back onto stack the copy of the object it evaluated

                            purgeObject(obj)

                            'for progs let's postpone the execution
                            'until their nextState is executed in FULLEval
                            If varTypeFoundAt <> USER_RPL_PROGRAM_TYPE Then

                                rpnStack.Push(dup(varObj))
                            Else
                                tmpProg1 = dup(varObj)
                                'needed to inject actions at the start of the program
                                tmpProg1.delayOneSSTForProgExecution = True
                                tmpProg1.isCalled = True

                                rpnStack.Push(tmpProg1)

                                ' A global program is run here by eval(), unlike a local one, and
                                ' eval()'s result becomes this function's return value.
                                retVal = eval()
                            End If

                        Else
                            'LABELS Evaluation or ACCESS
                            qObj = dup(varObj)
                            qObjType = varTypeFoundAt

                            'first purge the GobalName object obj from the stack
                            'which basically was been re-used from FULLEval()
                            'on case that anything goes wrong or anyway when retVal = 0 below,
                            'since the EVAL will right push back onto stack
                            'the copy of the object it evaluated

                            purgeObject(obj)


                        End If

                        ' This ends the loop. A port directory set above is restored before
                        ' control falls through to tkns.destroy.
                        redoToSearchParentProg = True

                        If gname.tag = "2" Or gname.tag = "0" Or gname.tag = "1" Or gname.tag = "3" Then

                            gHPDirectory = oHPDirectory

                        End If

                    End If
                Loop
            End If

            tkns.destroy()

            Return retVal

        End If

    End Function

    ''' <summary>
    ''' Elements are pushed in order, and every element whose type is not 1 is evaluated, so nested
    ''' lists stay on the stack as data. The first non-zero eval() result stops the walk and later
    ''' elements are never pushed. An empty list does nothing.
    ''' </summary>
    Public Sub evalListObj(ByVal obj As Object)

        Dim i As Integer
        Dim locObj As userRPL_List = obj
        Dim tmpObj As Object
        Dim retVal As Integer

        If locObj.list.Count <> 0 Then

            For i = 0 To locObj.list.Count - 1

                'until FULLEval can save the original stack state
                'we need to dup since the FULLEval does not always
                'pushes an object
                tmpObj = dup(locObj.list.Item(i))
                ' The dup result is pushed, not the list's own element.
                rpnStack.Push(tmpObj)
                If locObj.types(i) <> USER_RPL_LIST_TYPE Then
                    'stop when eval returns an error
                    'or a halt condition
                    retVal = eval()
                    If retVal <> 0 Then
                        Exit Sub
                    End If
                End If
            Next

        End If


    End Sub

    '
    'getStackElementType returns the type of the object in stack level levelNum
    '
    Public Function getStackElementType(ByVal levelNum As Integer) As Integer

        Dim obj As Object
        Dim objType As Integer
        Dim stackArray As Array = rpnStack.ToArray

        Dim rl As userRPL_Real
        Dim int As userRPL_Integer

        Dim bin As userRPL_Binary
        Dim gr As userRPL_GROB
        Dim str As userRPL_String
        Dim prg As userRPL_Program
        Dim globalObj As userRPL_GlobalName
        Dim localObj As userRPL_LocalName
        Dim lst As userRPL_List
        Dim realArray As userRPL_RealArray

        If stackArray.Length = 0 Then
            Return -1
        ElseIf levelNum > stackArray.Length Then
            Return -1
        Else

            ' gIsTag is reset on every valid call and set only for a tagged item. Built-in
            ' functions and commands never set it.
            gIsTag = False

            obj = stackArray(levelNum - 1)
            ' Matching is by the full type name string, so renaming the namespace or a class sends
            ' that object to USER_RPL_INVALID_TYPE.
            Select Case obj.GetType.ToString
                Case "jalvolia.userRPL_Real"
                    objType = 3
                    rl = obj
                    If rl.tag <> "" Then
                        gIsTag = True
                    End If
                Case "jalvolia.userRPL_Integer"
                    objType = 10 'USER_RPL_INTEGER_TYPE
                    int = obj
                    If int.tag <> "" Then
                        gIsTag = True
                    End If
                Case "jalvolia.userRPL_Binary"
                    objType = 8
                    bin = obj
                    If bin.tag <> "" Then
                        gIsTag = True
                    End If
                Case "jalvolia.userRPL_GROB"
                    objType = 2
                    gr = obj
                    If gr.tag <> "" Then
                        gIsTag = True
                    End If
                    'next if and all below should be tested first and placed first
                Case "jalvolia.userRPL_String"
                    objType = 4
                    str = obj
                    If str.tag <> "" Then
                        gIsTag = True
                    End If
                Case "jalvolia.userRPL_Program"
                    objType = 0
                    prg = obj
                    If prg.tag <> "" Then
                        gIsTag = True
                    End If
                Case "jalvolia.userRPL_GlobalName"
                    objType = 6
                    globalObj = obj
                    If globalObj.tag <> "" Then
                        gIsTag = True
                    End If
                Case "jalvolia.userRPL_LocalName"
                    objType = 7
                    localObj = obj
                    If localObj.tag <> "" Then
                        gIsTag = True
                    End If
                Case "jalvolia.userRPL_List"
                    objType = 1
                    lst = obj
                    If lst.tag <> "" Then
                        gIsTag = True
                    End If
                Case "jalvolia.userRPL_RealArray"
                    objType = 5
                    realArray = obj
                    If realArray.tag <> "" Then
                        gIsTag = True
                    End If
                Case "jalvolia.userRPL_BuiltinFunction"
                    objType = USER_RPL_BUILTIN_FUNCTION_TYPE
                Case "jalvolia.userRPL_BuiltinCommand"
                    objType = USER_RPL_BUILTIN_COMMAND_TYPE
                Case Else
                    objType = USER_RPL_INVALID_TYPE
            End Select

            Return objType

        End If

    End Function

    ''' <summary>
    ''' Only 0, 1 and 2 update the menu item and status bar. The value also indexes imgEVALStates,
    ''' so it must be a valid image index.
    ''' </summary>
    Public Sub SetEvalState(ByVal newEvalState As Integer)

        evalState = newEvalState

        Dim strToolTip As String

        Select Case evalState
            Case 0
                jalvoliafrm.PictureBoxEval.Enabled = True
                jalvoliafrm.MenuItemEvalProgram.Enabled = False
                strToolTip = "Evaluate Current Variable: Disabled"
                ' A non-zero gvarEditorPage shows "Debug On" in the status bar even while
                ' evaluation is disabled.
                If gvarEditorPage <> 0 Then
                    jalvoliafrm.StatusBarPanelRunningState.Text = "Debug On"
                Else
                    jalvoliafrm.StatusBarPanelRunningState.Text = " "
                End If
            Case 1
                jalvoliafrm.PictureBoxEval.Enabled = True
                jalvoliafrm.MenuItemEvalProgram.Enabled = True
                strToolTip = "Evaluate Current Variable: Ready"
                jalvoliafrm.StatusBarPanelRunningState.Text = "Ready"
            Case 2
                jalvoliafrm.PictureBoxEval.Enabled = True
                jalvoliafrm.MenuItemEvalProgram.Enabled = True
                strToolTip = "Evaluate Current Variable: Running"
                jalvoliafrm.StatusBarPanelRunningState.Text = "Running..."
        End Select

        jalvoliafrm.PictureBoxEval.Image = jalvoliafrm.imgEVALStates.Images(evalState)
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxEval, strToolTip)

    End Sub

    ''' <summary>
    ''' With progVarFlag set, Start Debugging and Insert HALT are off only while dbugState is 2, and
    ''' the HALT removal items keep their current state. Without it, all five debug items are
    ''' disabled.
    ''' </summary>
    Public Sub SetMenuItemState(ByVal progVarFlag As Boolean)

        If progVarFlag Then

            'disable start debugging when single step engine is executing
            'it is enabled when the SST engine is not running
            jalvoliafrm.MenuItemStartDebugging.Enabled = True
            jalvoliafrm.MenuItemInsertHALT.Enabled = True
            If dbugState = 2 Then
                jalvoliafrm.MenuItemStartDebugging.Enabled = False
                jalvoliafrm.MenuItemInsertHALT.Enabled = False
            End If

        Else

            jalvoliafrm.MenuItemStartDebugging.Enabled = False
            jalvoliafrm.MenuItemInsertHALT.Enabled = False
            jalvoliafrm.MenuItemRemoveHALT.Enabled = False
            jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = False
            jalvoliafrm.MenuItemDisableAllHALTs.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' dbugState is always stored. While waiting without gIsDebugOnDuringWait, though, the DBUG
    ''' picture and tooltip keep their old look, and state 2 shows continue and kill with image 0
    ''' instead of 1.
    ''' </summary>
    Public Sub SetDbugState(ByVal newDbugState As Integer)

        dbugState = newDbugState

        Dim strToolTip As String
        Dim i As Integer

        Select Case dbugState
            Case 0
                jalvoliafrm.PictureBoxDBug.Enabled = True
                strToolTip = "DBUG: Disabled"
                jalvoliafrm.PictureBoxCont.Image = jalvoliafrm.imgDebugContinueStates.Images(0)
                jalvoliafrm.PictureBoxKill.Image = jalvoliafrm.imgDebugKillStates.Images(0)
            Case 1
                jalvoliafrm.PictureBoxDBug.Enabled = True
                strToolTip = "DBUG: Off"
                jalvoliafrm.PictureBoxCont.Image = jalvoliafrm.imgDebugContinueStates.Images(0)
                jalvoliafrm.PictureBoxKill.Image = jalvoliafrm.imgDebugKillStates.Images(0)
            Case 2
                jalvoliafrm.PictureBoxDBug.Enabled = True
                strToolTip = "DBUG: On"
                If Not gIsWaiting Or gIsDebugOnDuringWait Then
                    jalvoliafrm.PictureBoxCont.Image = jalvoliafrm.imgDebugContinueStates.Images(1)
                    jalvoliafrm.PictureBoxKill.Image = jalvoliafrm.imgDebugKillStates.Images(1)
                Else
                    jalvoliafrm.PictureBoxCont.Image = jalvoliafrm.imgDebugContinueStates.Images(0)
                    jalvoliafrm.PictureBoxKill.Image = jalvoliafrm.imgDebugKillStates.Images(0)
                End If
        End Select

        If Not gIsWaiting Or gIsDebugOnDuringWait Then
            jalvoliafrm.PictureBoxDBug.Image = jalvoliafrm.imgDebugStates.Images.Item(dbugState)
            jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxDBug, strToolTip)
        End If

    End Sub


    Public Sub setDisplayMode()

        If gAdvancedVersion Then

            'Display mode used on the advanced version
            jalvoliafrm.PictBoxGrobDisplayNoDisplay.Visible = False
            jalvoliafrm.pictBoxGrobDisplay.Visible = True
            jalvoliafrm.PictBoxLiteEditonScreen.Visible = False

        ElseIf Rnd() > 0.5 Then

            'Display mode used on the advanced version
            jalvoliafrm.PictBoxGrobDisplayNoDisplay.Visible = False
            jalvoliafrm.pictBoxGrobDisplay.Visible = True
            jalvoliafrm.PictBoxLiteEditonScreen.Visible = False

        Else

            'Display mode used on the community version
            jalvoliafrm.PictBoxGrobDisplayNoDisplay.Visible = True
            jalvoliafrm.pictBoxGrobDisplay.Visible = False
            jalvoliafrm.PictBoxLiteEditonScreen.Visible = True

        End If


    End Sub

    '
    ' This sub takes an object and identifies if it is a program type object
    'It expects to find at line lineIndx
    'when object is a program it returns, prgObj. stIndx0
    'now Eval() function searches encapsulated <<seq>> or {list}
    'but this subroutine is expecting a one token hilite or unhilite
    Public Sub HighLiteToken(ByVal prgObj As userRPL_Program, ByVal tokenIndx As Integer, ByVal hilite As Integer)

        Dim i As Integer

        Dim errVal As Integer

        Dim j, type As Integer
        Dim newtokenCnt As Integer
        Dim lookingForEnd As Boolean
        Dim objIndex As Integer
        Dim firstToken As String
        Dim hasAColonID As Boolean
        Dim tmpProg As userRPL_Program
        Dim isTaggedObject As Boolean
        Dim bracesCount, bracketsCount As Integer
        Dim rtbTxt As String
        Dim gObjIsInPrg As Boolean
        Dim tmpI, tmpJ As Integer
        Dim tempColor As Color
        Dim str As String
        Dim tkCnt As Integer

        Dim tId As String

        Dim tabNdx As Integer
        Dim tabRTB As RichTextBox
        Dim tabRTBName As String

        ' While waiting, or on a wait timer tick, without debugging during the wait, only hilite 0
        ' and -1 get through. Any hilite value gets through while dbugState is 2.
        If (gFromWaitTimerTick Or
            (gIsWaiting And Not gIsDebugOnDuringWait)) And hilite <> -1 And dbugState <> 2 And hilite <> 0 Then
            'check any case that we are executing
            'we don't want HALTed program to unhilite
            'HALT instructions

            Exit Sub

        End If

        ' This HALT check reads prgObj's tokens, while the span code below reads the root
        ' program's tokens at the same index.
        If prgObj.tokens(tokenIndx) = "HALT" And hilite = 0 Then
            'Do not hilite
            Exit Sub
        End If

        'hilite = 0 Do Not HighLite
        'hilite = 1 HighLite
        'hilite = -1 Keep Hilite Unchanged

        'to get the other objref in multiline strings

        If prgObj.hpPathVar <> "" Then

            SetTreeViewHomeDirNode(prgObj.hpPathVar)
            GotoTabVar(prgObj.hpPathVar, jalvoliafrm.treeViewHomeDirectory.SelectedNode)

        End If

        tabNdx = jalvoliafrm.tabVarDisplay.SelectedIndex
        If tabNdx < 0 Then Exit Sub
        tabRTB = jalvoliafrm.tabVarDisplay.TabPages(tabNdx).Controls(0)

        tabRTBName = jalvoliafrm.tabVarDisplay.TabPages(tabNdx).Text

        lookingForEnd = False

        'check to see if we are highliting from a parent object

        tmpProg = prgObj

        ' Token positions and the last highlight range are kept on the outermost program, because
        ' the editor tab shows the whole root text. From here on, tokenIndx indexes that program's
        ' token arrays.
        While Not lookingForEnd

            If tmpProg.parentProgObj Is Nothing Then
                lookingForEnd = True
                Exit While
            Else
                tmpProg = tmpProg.parentProgObj
            End If

        End While

        ' This restores the editor color over the span highlighted last time. A highliteIndx0 of 0
        ' is taken as no previous highlight, and a span starting at HALT is left alone.
        If tmpProg.highliteIndx0 <> 0 Then

            'hilite = -1 Keep Hilite Unchanged
            objIndex = tmpProg.highliteIndx0
            ' The span holds highliteTokenCnt tokens, and at least its first one, so its last token
            ' is tkCnt past the first.
            tkCnt = Math.Max(tmpProg.highliteTokenCnt - 1, 0)
            If tmpProg.tokens(objIndex) <> "HALT" Then
                tabRTB.SelectionStart = tmpProg.tokenPositions(objIndex)
                tabRTB.SelectionLength = tmpProg.tokenPositions(tkCnt + objIndex) - _
                        tmpProg.tokenPositions(objIndex) + tmpProg.tokens(tkCnt + objIndex).Length

                tabRTB.SelectionColor = varEditorColor
            End If
        End If

        newtokenCnt = 1
        lookingForEnd = False
        objIndex = tokenIndx
        firstToken = tmpProg.tokens(tokenIndx)
        hasAColonID = False

        'Find equivalent end, get newtokenCnt and UnHiLite
        'by default or HiLite the prgObj Token

        'EnHance the program parsing capabilities to
        'allow compilation of multiline INPUT, DOIN, MENU,
        'and the compound Debugging commands
        'DEBUG>>/EDIT>>


        If tmpProg.tokens(tokenIndx).StartsWith(":") Then

            'for now ignore the ID if there is colon chracter
            'following the first char until end of string
            'Grobs which start with :colonID: will be put
            'for now this way on the menu/softkeys editors
            '

            hasAColonID = True
            ' A leading :tag: token is skipped to find the object and counted back in below, so
            ' the painted span starts at the tag.
            objIndex += 1

        End If

        ' A string spans the tokens up to the first one ending in a quote, and that closing token
        ' must exist in the list.
        If tmpProg.tokens(objIndex).StartsWith("""") Then
            'String objects

            If Not tmpProg.tokens(objIndex).EndsWith("""") Then
                'string of many tokens
                Do While Not lookingForEnd
                    newtokenCnt += 1
                    objIndex += 1
                    If tmpProg.tokens(objIndex).EndsWith("""") Then
                        lookingForEnd = True
                    End If
                Loop
            End If
        Else

            Select Case tmpProg.tokens(objIndex)
                ' Arrays are not nested here, so the span ends at the first "]".
                Case "["
                    'Array object
                    Do While Not lookingForEnd
                        newtokenCnt += 1
                        objIndex += 1
                        If tmpProg.tokens(objIndex) = "]" Then
                            lookingForEnd = True
                        End If
                    Loop

                ' bracketsCount counts closing braces, and the span ends when they match the
                ' opening ones. A ZGROBCOLORS inside switches to painting one contiguous range.
                Case "{"
                    'List multiple tokens Object

                    bracesCount = 1
                    bracketsCount = 0

                    Do While Not lookingForEnd
                        newtokenCnt += 1
                        objIndex += 1
                        If tmpProg.tokens(objIndex) = "{" Then
                            bracesCount += 1
                        ElseIf tmpProg.tokens(objIndex) = "}" Then
                            bracketsCount += 1
                            If bracesCount = bracketsCount Then
                                lookingForEnd = True
                            End If
                        ElseIf tmpProg.tokens(objIndex) = "ZGROBCOLORS" Then
                            gObjIsInPrg = True
                        End If
                    Loop

                Case "\<<"
                    'Program object

                    bracesCount = 1
                    bracketsCount = 0

                    Do While Not lookingForEnd
                        newtokenCnt += 1
                        objIndex += 1
                        If tmpProg.tokens(objIndex) = "\<<" Then
                            bracesCount += 1
                        End If
                        If tmpProg.tokens(objIndex) = "\>>" Then
                            bracketsCount += 1
                            If bracesCount = bracketsCount Then
                                lookingForEnd = True
                            End If
                        End If
                    Loop

                ' A plain GROB is 4 tokens. When ZGROBCOLORS follows them, one color token per
                ' cell comes after it: sizes 2 and 3 put the last token at objIndex + 10 and give
                ' a count of 11. The sizes go through implicit string-to-Integer conversion, so
                ' non-numeric ones throw.
                Case "GROB"
                    'it might be a GROB or a TAGGED GROB
                    newtokenCnt = 4
                    'the servant parser block will automatic detect
                    'no need to check for parseError to cancel
                    'i'm parsing
                    If tmpProg.tokens(objIndex + 4) = "ZGROBCOLORS" Then
                        tmpI = tmpProg.tokens(objIndex + 1)
                        tmpJ = tmpProg.tokens(objIndex + 2)

                        gObjIsInPrg = True
                        objIndex = objIndex + (4 + (tmpI * tmpJ))
                        newtokenCnt = 5 + (tmpI * tmpJ)
                    End If

                Case "ZCOLOR"
                    newtokenCnt = 2

                Case "ZKEYLABELS"
                    ' The token after ZKEYLABELS gives the whole span length, counted from
                    ' ZKEYLABELS itself.
                    newtokenCnt = tmpProg.tokens(objIndex + 1)

                Case Else
                    newtokenCnt = 1
            End Select
        End If

        If hasAColonID Then
            newtokenCnt += 1
        End If

        ' Stored so the next call can restore this span, and stored even when hilite is 0.
        tmpProg.highliteIndx0 = tokenIndx
        tmpProg.highliteTokenCnt = newtokenCnt

        'Hilite=-1, dont' change
        'Hilite=1_ HiLite
        'HiLite=0, Don't

        If gObjIsInPrg Then

            tabRTB.SelectionStart = tmpProg.tokenPositions(tokenIndx)
            tabRTB.SelectionLength = tmpProg.tokenPositions(objIndex) -
                  tmpProg.tokenPositions(tokenIndx) + tmpProg.tokens(objIndex).Length

            ' Any hilite value other than 0 or 1 paints red, here and in the per-token loop below.
            If hilite = 1 Then
                tabRTB.SelectionColor = hiliteColor
            ElseIf hilite = 0 Then
                tabRTB.SelectionColor = varEditorColor
            Else
                tabRTB.SelectionColor = Color.Red
            End If

        Else
            ' Each token is painted separately, so HALT tokens inside the span keep their own
            ' color.
            objIndex = tokenIndx
            'from object line pointer
            For type = 1 To newtokenCnt

                If tmpProg.tokens(objIndex) <> "HALT" Then
                    tabRTB.SelectionStart = tmpProg.tokenPositions(objIndex)
                    tabRTB.SelectionLength = tmpProg.tokens(objIndex).Length

                    If hilite = 1 Then
                        tabRTB.SelectionColor = hiliteColor
                    ElseIf hilite = 0 Then
                        tabRTB.SelectionColor = varEditorColor
                    Else
                        tabRTB.SelectionColor = Color.Red
                    End If
                End If

                objIndex += 1

            Next

        End If

        ' This collapses the selection to the end of the span, so the painted color shows instead
        ' of the selection highlight.
        tabRTB.SelectionStart += tabRTB.SelectionLength
        tabRTB.SelectionLength = 0

        jalvoliafrm.tabVarDisplay.TabPages(tabNdx).Select()
        tabRTB.Refresh()

    End Sub

    '
    ' This sub checks for an already open variable in its many views
    Public Sub GotoTabVar(ByVal hpPathVar As String, ByVal selnode As TreeNode)
        ' If opening the path fails, the parent node's directory is opened and the path is tried
        ' again. As a last attempt, gHPDirectory is set to that parent path just for the call and
        ' then put back. selnode needs a parent when the first open fails.
        Dim hpPathTmp As String = hpPathVar
        Dim bhpdir As String

        If hpPathVar = "" Then Exit Sub

        'try open
        If Open_Variables(hpPathTmp) = -1 Then
            'try removing \ last element ans see if we are selecting a dir
            Dim tmpselnode As TreeNode
            tmpselnode = selnode
            selnode = selnode.Parent
            hpPathTmp = "{ " & selnode.FullPath() & " }"
            Dim phpdir As String = hpPathTmp
            Open_Variables(hpPathTmp)

            hpPathTmp = "{ " & tmpselnode.FullPath & " }"

            If Open_Variables(hpPathTmp) = -1 Then

                bhpdir = gHPDirectory
                gHPDirectory = phpdir
                Open_Variables(hpPathTmp)
                gHPDirectory = bhpdir

            End If

        End If

    End Sub

    Public Function GetHpPathVarStr(ByVal tabC As TabControl) As String

        'retrieves current tab object and its { directory }

        'get the HpPathVar tokens

        Dim ix As Integer
        Dim i As Integer

        'MUST BE the same as gHPDirectory with a resolved last node
        'it should be
        '*.IDX path = { ... { ... } }
        'with namespace 0: or similar

        ix = tabC.SelectedIndex
        ' ix is used unchecked, so a tab must be selected.
        Dim tid As String = tabC.TabPages(ix).Text

        GetHpPathVarStr = " { "
        'should have been already set by now by treeviewclick event and
        'getRefObj will use it as well for referred path
        CheckHPDirectory(gHPDirectory)
        ' Entries of hpDirPathtokens are read after CheckHPDirectory(gHPDirectory), skipping the
        ' first and last entries as the braces. The tab text becomes the final path entry.
        For i = 1 To hpDirPathtokens.Length - 2
            GetHpPathVarStr &= " " & hpDirPathtokens(i)
        Next
        GetHpPathVarStr &= " " & tid & " } "

    End Function

    Public Sub setDebugStateOnCurrentVariable()
        Dim dirObj As userRPL_Directory = getDirObj(gHPDirectory, False) 'True is already taken into account while setting tabVars, otherwise it would always reparse, negating namespace control

        Dim varIndex As Integer = jalvoliafrm.tabVarDisplay.SelectedIndex

        Dim varObj As Object
        Dim tid As String
        Dim varTypeFound As Integer

        If varIndex < 0 Then Exit Sub
        tid = jalvoliafrm.tabVarDisplay.TabPages(varIndex).Text

        ' Only the current directory is searched, not its parents. A program (type 0) enables the
        ' debug menus with DBUG at 1, and any other type disables them with state 0.
        varObj = dirObj.getItem(varTypeFound, tid, "")
        'this part is very similar to EVAL objects
        'we search only on the current working HPDIR named
        'tmp in case a program is calling a program with
        'same name and variables does not print the
        'values when nested
        If varTypeFound = USER_RPL_PROGRAM_TYPE Then
            'tabvardislay reserved for LOCAL VARS
            SetMenuItemState(True)
            SetDbugState(1)

        Else

            SetMenuItemState(False)
            SetDbugState(0)
        End If


    End Sub
End Module
