' Manages HALT breakpoints inside stored User RPL programs shown in the variable editor, and
' evaluates objects popped from the RPN stack. insertHALT edits the selected tab's text and
' re-parses it through allocUserRPLObject. It stores the rebuilt program back in the current
' directory and keeps the per-program haltCount, the shared gTotalHaltCount, the tab and tree
' icons and the HALT menus in step. The picture and menu handlers show and flip the shared
' gHaltEnabled flag, which eval checks before running a HALT command. evalVar copies the selected
' variable, or a demo program, onto rpnStack and calls eval; in debug state 2 it only queues the
' copy on progStack, and eval's program branch uses that state to decide between purging a program
' and keeping it on progObjStack.
Partial Module userRPLEmulator

    '*************************ERROR CODE************************

    '***********************************************************

    Public Sub insertHALT(ByVal checkForRemove As Boolean, ByVal removeAll As Boolean)

        Dim tN As TreeNode
        Dim userDir As userRPL_Directory
        Dim hpDirPathvar As String
        Dim namePosition, varNumTags, currentIndx As Integer
        Dim addHalt As Boolean = True
        Dim retVal As Integer
        Dim object1 As Object
        Dim progObj As userRPL_Program
        Dim prevAllText, prevAllTextNoHALT, objNewAllText As String
        Dim prgVarName As String
        Dim rtText As RichTextBox
        Dim errTrapped, addedUserRPLObj As Boolean
        Dim MyTreeViewItemCollection As TreeNodeCollection
        Dim var As userRPL_GlobalName
        Dim gProgObj As userRPL_Program
        Dim seli, tokenIndx As Integer
        Dim pEl As userRPL_Program
        Dim prevColor As Color

        ' Works only while the variable editor page is active; otherwise execution falls straight
        ' through to the picture and menu refresh at updateHaltMenus.
        If gvarEditorPage Then
            namePosition = jalvoliafrm.tabVarDisplay.SelectedIndex
            rtText = CType(jalvoliafrm.tabVarDisplay.TabPages(namePosition).Controls.Item(0), RichTextBox)
            prgVarName = jalvoliafrm.tabVarDisplay.TabPages(namePosition).Text
            ' The program is looked up by the tab's caption in the current directory, and
            ' currentIndx is read afterwards as its type; only type 0 is edited here, as a
            ' userRPL_Program.
            userDir = getDirObj(gHPDirectory, False)
            object1 = userDir.getItem(currentIndx, prgVarName, "")
            If currentIndx = 0 Then
                hpDirPathvar = gHPDirectory
                ' Picks the tree root from the directory path: HOME, 0:IRAM, 1:ERAM and 2:FLASH
                ' are tested in that order, and anything else maps to node 3. IndexOf > 0 ignores
                ' a match at the very first character of the path.
                If hpDirPathvar.IndexOf("HOME") > 0 Then
                    tN = jalvoliafrm.treeViewHomeDirectory.Nodes(4)
                ElseIf hpDirPathvar.IndexOf("0:IRAM") > 0 Then
                    tN = jalvoliafrm.treeViewHomeDirectory.Nodes(0)
                ElseIf hpDirPathvar.IndexOf("1:ERAM") > 0 Then
                    tN = jalvoliafrm.treeViewHomeDirectory.Nodes(1)
                ElseIf hpDirPathvar.IndexOf("2:FLASH") > 0 Then
                    tN = jalvoliafrm.treeViewHomeDirectory.Nodes(2)
                Else
                    tN = jalvoliafrm.treeViewHomeDirectory.Nodes(3)
                End If
                Dim tN1 As TreeNode
                ' Descends one tree level per path token; a token with no matching child leaves tN
                ' where it was.
                For i As Integer = 2 To hpDirPathtokens.Length - 2 'first token is HOME and last is a varName
                    For Each tN1 In tN.Nodes
                        If tN1.Text = hpDirPathtokens(i) Then
                            tN = tN1
                            Exit For
                        End If
                    Next
                Next
                MyTreeViewItemCollection = tN.Nodes
                ' tN1 ends on the node whose text is the variable name, and it is used below to
                ' change that node's icons.
                For Each tN1 In MyTreeViewItemCollection
                    If tN1.Text = prgVarName Then
                        Exit For
                    End If
                Next
                ' Snapshot of the three texts so that a failed re-parse can restore the program.
                ' objNewAllText also becomes the HALT-free text when the first HALT is added.
                progObj = CType(object1, userRPL_Program)
                prevAllText = progObj.allText
                prevAllTextNoHALT = progObj.allTextWithOutHALT
                objNewAllText = progObj.newAllText
                If checkForRemove Then
                    If removeAll Then 'If we remove it all, then no checking of position or if we already inserted a halt is necessary
                        ' This routine empties allTextWithOutHALT after restoring it, so a second
                        ' Remove All on the same program changes nothing.
                        If progObj.allTextWithOutHALT <> "" Then
                            progObj.allText = progObj.allTextWithOutHALT
                            progObj.newAllText = progObj.allTextWithOutHALT
                            progObj.splitTokenString(False)
                            rtText.Text = progObj.allTextWithOutHALT
                            progObj.allTextWithOutHALT = ""
                            ' Subtracting the program's own count keeps the shared total in step.
                            ' Icon offset 2 is used throughout when a program has no HALT, and
                            ' offset 16 when it has one.
                            gTotalHaltCount = gTotalHaltCount - progObj.haltCount
                            progObj.haltCount = 0
                            jalvoliafrm.tabVarDisplay.TabPages(namePosition).ImageIndex = currentIndx + 2
                            tN1.ImageIndex = currentIndx + 2
                            tN1.SelectedImageIndex = currentIndx + 2
                            jalvoliafrm.MenuItemRemoveHALT.Enabled = False
                            jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = False
                        End If
                        ' Remove All never reaches the per-selection code below.
                        GoTo updateHaltMenus
                    Else
                        ' A single removal needs the HALT word selected in the editor box.
                        If rtText.SelectedText = "" Then
                            MsgBox("No HALT command selected", MsgBoxStyle.Exclamation, "Remove HALT Error:")
                            GoTo updateHaltMenus
                        End If
                    End If
                End If
                addedUserRPLObj = False
                errTrapped = False

                ' Edits happen only while the editor box has focus; otherwise nothing is changed
                ' or re-parsed.
                If rtText.Focused Then
                    If rtText.SelectedText <> "" Then
                        'Remove HALT command
                        If (rtText.SelectedText = "HALT") Or (rtText.SelectedText = "HALT ") Then
                            ' Cuts the selected word plus the character before it, which is the
                            ' leading space that insertion adds. Example: in "A HALT B" with the
                            ' selection starting at 2, Substring(0, 1) gives "A" and Substring(6,
                            ' 2) gives " B", leaving "A B".
                            progObj.allText = rtText.Text.Substring(0, rtText.SelectionStart - 1) + _
                            rtText.Text.Substring(rtText.SelectionStart + 4, rtText.Text.Length - rtText.SelectionStart - 4)
                            ' The counts drop now; the error path below gives the HALT back if the
                            ' re-parse fails.
                            progObj.haltCount -= 1
                            gTotalHaltCount -= 1
                            If progObj.haltCount = 0 Then
                                jalvoliafrm.tabVarDisplay.TabPages(namePosition).ImageIndex = currentIndx + 2
                                tN1.ImageIndex = currentIndx + 2
                                tN1.SelectedImageIndex = currentIndx + 2
                                jalvoliafrm.MenuItemRemoveHALT.Enabled = False
                                jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = False
                            End If
                            ' Tells the steps after the re-parse that this edit was a removal.
                            addHalt = False
                        Else 'show a Error toolTip saying the selected text is not an HALT command
                            MsgBox("Not an HALT command", MsgBoxStyle.Exclamation, "Insert/Remove HALT Error:")
                            GoTo updateHaltMenus
                        End If
                    Else
                        ' Inserts at the caret. The spaces on both sides keep HALT a separate
                        ' token, and the removal above relies on the leading one.
                        rtText.SelectedText = " HALT "
                        progObj.allText = rtText.Text
                    End If

                    ' Read after a removal's decrement and before an insertion's increment, so the
                    ' rebuilt program starts from a count without this edit's HALT, and addHalt
                    ' then adds one.
                    varNumTags = progObj.haltCount
                    progObj.splitTokenString(False)
                    tokenIndx = 0
                    ' Re-parses the edited tokens, and object1 is cast afterwards as the rebuilt
                    ' program. Any non-zero return is reported as an invalid location for HALT.
                    retVal = allocUserRPLObject(progObj.tokens, object1, _
                    progObj.allText, tokenIndx, True, False, False, False, False, Nothing)
                    If retVal = 0 Then
                        pEl = CType(object1, userRPL_Program)
                        ReFormAllText(object1)
                        rtText.Text = pEl.newAllText
                        var = New userRPL_GlobalName(prgVarName, "")
                        ' The first HALT added records objNewAllText, the text before this edit,
                        ' as the HALT-free version. Later edits carry the earlier copy forward, so
                        ' Remove All returns to the program as it was before any HALT.
                        If progObj.allTextWithOutHALT = "" Then
                            pEl.allTextWithOutHALT = objNewAllText
                        Else
                            pEl.allTextWithOutHALT = progObj.allTextWithOutHALT
                        End If
                        pEl.haltCount = varNumTags
                        pEl.hpPathVar = progObj.hpPathVar
                        ' Stores the rebuilt program under the same name, so later lookups in the
                        ' directory find pEl rather than progObj.
                        userDir.addItem(var, pEl, "")
                        If addHalt Then
                            pEl.haltCount = pEl.haltCount + 1
                            gTotalHaltCount = gTotalHaltCount + 1
                            jalvoliafrm.tabVarDisplay.TabPages(namePosition).ImageIndex = currentIndx + 16
                            jalvoliafrm.MenuItemRemoveHALT.Enabled = True
                            jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = True
                            tN1.ImageIndex = currentIndx + 16
                            tN1.SelectedImageIndex = currentIndx + 16
                        End If
                    Else
                        errTrapped = True
                    End If
                    ' Rolls back: the box shows the pre-edit text, and progObj gets its old texts
                    ' and tokens again.
                    If errTrapped Then
                        rtText.Text = objNewAllText
                        progObj.allText = prevAllText
                        progObj.allTextWithOutHALT = prevAllTextNoHALT
                        progObj.splitTokenString(False)
                        ' A failed removal gives its HALT back to the counts, icons and menus.
                        If Not addHalt Then
                            progObj.haltCount += 1
                            gTotalHaltCount += 1
                            If progObj.haltCount = 1 Then
                                jalvoliafrm.tabVarDisplay.TabPages(namePosition).ImageIndex = currentIndx + 16
                                tN1.ImageIndex = currentIndx + 16
                                tN1.SelectedImageIndex = currentIndx + 16
                                jalvoliafrm.MenuItemRemoveHALT.Enabled = True
                                jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = True
                            End If
                        End If
                        MsgBox("Invalid location for HALT command", MsgBoxStyle.Exclamation, "Insert/Remove HALT Error:")
                    End If

                    ' Colours every occurrence of the four letters HALT in the box with haltColor
                    ' and leaves the caret after each one. The search resumes past each hit, so
                    ' the loop ends once IndexOf returns -1.
                    Dim AllHALTsDone As Boolean = False
                    tokenIndx = 0
                    Do
                        seli = rtText.Text.IndexOf("HALT", tokenIndx)
                        If seli = -1 Then
                            AllHALTsDone = True
                        Else
                            rtText.SelectionStart = seli
                            rtText.SelectionLength = 4
                            rtText.SelectionColor = haltColor
                            rtText.SelectionStart = rtText.SelectionStart + 4
                            rtText.SelectionLength = 0
                            tokenIndx = seli + 4
                        End If
                    Loop While Not AllHALTsDone
                End If
            End If
        End If
' Every path, including the early GoTo exits, ends here, so the picture and the Disable All menu
' are refreshed from gTotalHaltCount.
updateHaltMenus:
        ' The Integer is used as a Boolean: any non-zero total enables the menu.
        If gTotalHaltCount Then
            jalvoliafrm.MenuItemDisableAllHALTs.Enabled = True
        Else
            jalvoliafrm.MenuItemDisableAllHALTs.Enabled = False
        End If
        ' Image 0 means no HALT is inserted. With HALTs present, image 1 is shown while
        ' gHaltEnabled is True and image 2 while it is False.
        If gTotalHaltCount = 0 Then
            jalvoliafrm.PictureBoxEnableHalts.Image = jalvoliafrm.imageListEnableAllHalts.Images(0)
            jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxEnableHalts, "Enable all HALT commands: no HALT command inserted")
        Else
            If gHaltEnabled Then
                jalvoliafrm.PictureBoxEnableHalts.Image = jalvoliafrm.imageListEnableAllHalts.Images(1)
                jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxEnableHalts, "Disable All HALTs")
            Else
                jalvoliafrm.PictureBoxEnableHalts.Image = jalvoliafrm.imageListEnableAllHalts.Images(2)
                jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxEnableHalts, "Enable All HALTs")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Images 1 and 2 are chosen the opposite way to the end of insertHALT for the same
    ''' gHaltEnabled value. The picture therefore shows the state that flipping gHaltEnabled, as
    ''' process_MenuItemDisableAllHALTS_Click does, would give; this routine itself never changes
    ''' the flag.
    ''' </summary>
    Public Sub processPictureBoxEnableHalts_Click()
        If gTotalHaltCount = 0 Then
            jalvoliafrm.PictureBoxEnableHalts.Image = jalvoliafrm.imageListEnableAllHalts.Images(0)
            jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxEnableHalts, "Enable all HALT commands: no HALT command inserted")
        Else
            If gHaltEnabled Then
                jalvoliafrm.PictureBoxEnableHalts.Image = jalvoliafrm.imageListEnableAllHalts.Images(2)
                jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxEnableHalts, "Enable All HALTs")
            Else
                jalvoliafrm.PictureBoxEnableHalts.Image = jalvoliafrm.imageListEnableAllHalts.Images(1)
                jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxEnableHalts, "Disable All HALTs")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Flips gHaltEnabled only while the menu is enabled, and insertHALT enables it only when
    ''' gTotalHaltCount is non-zero. The caption names the action the next click performs, and eval
    ''' runs a HALT command only while the flag is True.
    ''' </summary>
    Public Sub process_MenuItemDisableAllHALTS_Click()
        If jalvoliafrm.MenuItemDisableAllHALTs.Enabled Then
            If gHaltEnabled Then
                jalvoliafrm.MenuItemDisableAllHALTs.Text = "Enable All HALTs"
                gHaltEnabled = False
            Else
                jalvoliafrm.MenuItemDisableAllHALTs.Text = "Disable All HALTs"
                gHaltEnabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Evaluates the variable in the selected editor tab. In demo mode it evaluates demoPrg
    ''' instead, treated as type 0, a program.
    ''' </summary>
    Public Sub evalVar(ByVal demoMode As Boolean, ByVal demoPrg As Object)

        Dim userDir As userRPL_Directory
        Dim currentIndx, namePosition As Integer
        Dim retVal As Integer
        Dim name1, name2 As Object
        Dim varNameObj As userRPL_Program
        Dim prgVarName As String
        Dim rtText As RichTextBox
        Dim pEl As prog_Stack_Element

        If gvarEditorPage Or demoMode Then
            If demoMode Then
                currentIndx = 0
                name2 = demoPrg
            Else
                namePosition = jalvoliafrm.tabVarDisplay.SelectedIndex
                rtText = CType(jalvoliafrm.tabVarDisplay.TabPages(namePosition).Controls.Item(0), RichTextBox)
                prgVarName = jalvoliafrm.tabVarDisplay.TabPages(namePosition).Text

                userDir = getDirObj(gHPDirectory, False)
                name2 = userDir.getItem(currentIndx, prgVarName, "")

            End If
            ' An object whose lookup gave USER_RPL_INVALID_TYPE is skipped without any message.
            If currentIndx <> USER_RPL_INVALID_TYPE Then
                ' Evaluation is given the copy returned by dup rather than the directory's own
                ' object.
                name1 = dup(name2) 'create a copy of original object
                ' Records the directory and path of the program being run; these stay empty for
                ' non-programs.
                gHPDirectoryPrevEval = ""
                If currentIndx = 0 Then
                    gHPDirectoryPrevEval = gHPDirectory
                    varNameObj = CType(name1, userRPL_Program)
                    gHPPathVarPrevEval = varNameObj.hpPathVar
                End If
                ' Outside debug state 2 the copy is evaluated at once; in state 2 it is only
                ' queued on progStack.
                If dbugState <> 2 Then
                    rpnStack.Push(name1)
                    ' Cleared first so that the error message below appears only if nothing during
                    ' eval set gErrTrapped.
                    gErrTrapped = False
                    retVal = eval()
                    displayStack()
                    ' On a non-zero result the panel and tree are shown again. Unless eval trapped
                    ' the error, the message from gERRM and the failing command name are shown and
                    ' the program stacks are cleared.
                    If retVal Then
                        jalvoliafrm.panelVarDisplay.Visible = True
                        jalvoliafrm.treeViewHomeDirectory.Visible = True
                        If Not gErrTrapped Then
                            MsgBox(gERRM.value, MsgBoxStyle.Exclamation, gERRFuncCmd + " Error:")
                            cleanUpProgramStacks()
                        End If
                    Else
                        ' dbugState was not 2 before eval, so this branch runs only when something
                        ' inside eval switched to debug state 2.
                        If dbugState = 2 Then 'if we we eval from the point we left
                            If progObjStack.Count > 0 Then
                                ' The empty loop leaves varNameObj on the last program enumerated.
                                ' A Stack enumerates from top to bottom, so that is the entry
                                ' pushed first.
                                For Each varNameObj In progObjStack
                                Next
                                If varNameObj.hpPathVar <> "" Then
                                    SetTreeViewHomeDirNode(varNameObj.hpPathVar)
                                    'expand tabVarDisplay for that variable
                                    GotoTabVar(varNameObj.hpPathVar, jalvoliafrm.treeViewHomeDirectory.SelectedNode)
                                    doHighLite(varNameObj, varNameObj.highliteIndx, 1)
                                    SetDbugState(2)
                                    ' The eval state goes back to 0 unless a wait is in progress.
                                    If Not gIsWaiting Then
                                        SetEvalState(0)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else 'evaluating in debug mode
                    ' Resets the highlight counters so that stepping starts from the program's
                    ' beginning; nothing is evaluated in this call.
                    varNameObj = CType(name1, userRPL_Program)
                    varNameObj.highliteIndx0 = 0
                    varNameObj.highliteTokenCnt = 0
                    pEl = New prog_Stack_Element(varNameObj)
                    progStack.Push(pEl)
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Pops one object and evaluates it by its runtime type name, which must carry the jalvolia
    ''' namespace prefix to match. Any other type is dropped with a result of 0. Data objects go
    ''' back on the stack; programs, names, lists and built-ins are run, and a non-zero result is
    ''' logged before it is returned.
    ''' </summary>
    Public Function eval() As Integer

        Dim retVal As Integer
        Dim tokenType As Object
        Dim pEl As prog_Stack_Element
        Dim realObj As userRPL_Real
        Dim intObj As userRPL_Integer
        Dim BinObj As userRPL_Binary
        Dim GRBObj As userRPL_GROB
        Dim strObj As userRPL_String
        Dim cmdObj As userRPL_BuiltinCommand
        Dim funObj As userRPL_BuiltinFunction
        Dim object1 As Object
        Dim progObj As userRPL_Program, indxInProg As Integer
        retVal = 0

        ' Cleared so that an error message names only a command that failed during this call.
        gERRFuncCmd = "" 'initialize this variable
        ' An empty stack is logged and reported as too few arguments, under the name EVAL.
        If rpnStack.Count = 0 Then
            'If you get this error, press the CANCEL button
            gERRFuncCmd = "EVAL"
            logError(ERR_TOOFEWARGS)
            Return ERR_TOOFEWARGS
        End If
        object1 = rpnStack.Pop
        Dim typeName As String = object1.GetType().ToString
        Select Case typeName
            Case "jalvolia.userRPL_Real"
                realObj = CType(object1, userRPL_Real)
                ' When evaluating from the user interface a value loses its tag; otherwise it goes
                ' back on the stack unchanged.
                If gEvalFromUI Then
                    realObj.RemoveTag()
                End If
                rpnStack.Push(realObj)
            Case "jalvolia.userRPL_Integer"
                intObj = CType(object1, userRPL_Integer)
                If gEvalFromUI Then
                    intObj.RemoveTag()
                End If
                rpnStack.Push(intObj)
            Case "jalvolia.userRPL_Binary"
                BinObj = CType(object1, userRPL_Binary)
                If gEvalFromUI Then
                    BinObj.RemoveTag()
                End If
                rpnStack.Push(BinObj)
            Case "jalvolia.userRPL_GROB"
                GRBObj = CType(object1, userRPL_GROB)
                If gEvalFromUI Then
                    GRBObj.RemoveTag()
                End If
                rpnStack.Push(GRBObj)
            Case "jalvolia.userRPL_String"
                strObj = CType(object1, userRPL_String)
                If gEvalFromUI Then
                    strObj.RemoveTag()
                End If
                rpnStack.Push(strObj)
            Case "jalvolia.userRPL_Program"
                ' A program runs through evalProjObj, and what follows depends on whether debug
                ' state 2 is active.
                progObj = CType(object1, userRPL_Program)
                If gEvalFromUI Then
                    progObj.tag = ""
                End If
                retVal = evalProjObj(progObj)
                'advance to next line, if needed, or let us get the last value
                If retVal <> 0 And dbugState = 2 Then
                    'check for start of IFERR
                    'set debug state
                    If progObj.tokens(0) <> "IFERR" Then
                        ' An error while stepping switches to debug state 1 and sets eval state 1,
                        ' except when the program's first token is IFERR.
                        SetDbugState(1)
                        SetEvalState(1)
                    End If
                End If
                'push program to program stack
                If dbugState <> 2 Then
                    'remove program object from object list
                    purgeObject(object1)
                ElseIf progObj.executeIndx >= progObj.numTokens Then
                    'remove program object from object list
                    purgeObject(object1)
                    'Highlite text of programs in progStack
                    If progObjStack.Count > 0 Then
                        ' A finished program is purged first. Highlighting then moves to the
                        ' bottom entry of progObjStack, found by the empty loop as in evalVar;
                        ' progObj is reused for it.
                        For Each progObj In progObjStack
                        Next
                        If progObj.hpPathVar <> "" Then
                            SetTreeViewHomeDirNode(progObj.hpPathVar)
                            'expand tabVarDisplay for that variable
                            GotoTabVar(progObj.hpPathVar, jalvoliafrm.treeViewHomeDirectory.SelectedNode)
                            doHighLite(progObj, progObj.highliteIndx, 1)
                            SetDbugState(2)
                        End If
                    Else
                        If progStack.Count > 0 Then
                            ' When progObjStack is empty, the bottom element of progStack is
                            ' highlighted instead.
                            For Each pEl In progStack
                            Next
                            If pEl.progObj.hpPathVar <> "" Then
                                SetTreeViewHomeDirNode(pEl.progObj.hpPathVar)
                                'expand tabVarDisplay for that variable
                                GotoTabVar(pEl.progObj.hpPathVar, jalvoliafrm.treeViewHomeDirectory.SelectedNode)
                                doHighLite(pEl.progObj, pEl.progObj.highliteIndx, 1)
                                SetDbugState(2)
                            End If
                        End If
                    End If
                Else
                    ' An unfinished program in debug state 2 is kept on progObjStack, where the
                    ' highlight code above finds it.
                    progObjStack.Push(object1)
                End If
            Case "jalvolia.userRPL_GlobalName"

                retVal = evalNameObj(6, object1, False, tokenType, indxInProg)

                ' A result of 516 is retried only from the user interface. The top object is
                ' popped as the global name, cleared of its tag and of referencedInProg, and
                ' evaluated again. Outside the user interface the result is cleared to 0.
                If retVal = 516 Then

                    If gEvalFromUI Then
                        object1 = rpnStack.Pop()
                        Dim globVar1 As userRPL_GlobalName = CType(object1, userRPL_GlobalName)
                        globVar1.RemoveTag()
                        globVar1.referencedInProg = False
                        retVal = evalNameObj(6, object1, False, tokenType, indxInProg)
                    Else
                        retVal = 0
                    End If

                End If
            Case "jalvolia.userRPL_LocalName"
                Dim locVar1 As userRPL_LocalName
                locVar1 = CType(object1, userRPL_LocalName)
                ' A local name with no defining program, evaluated from the user interface, goes
                ' back on the stack untagged. The call returns 3, which is logged like any other
                ' non-zero result.
                If gEvalFromUI And locVar1.definedProg Is Nothing Then
                    locVar1.RemoveTag()
                    rpnStack.Push(locVar1)
                    retVal = 3
                Else
                    retVal = evalNameObj(7, object1, False, tokenType, indxInProg)
                End If
            Case "jalvolia.userRPL_List"
                If gEvalFromUI Then
                    Dim list1 As userRPL_List
                    list1 = CType(object1, userRPL_List)
                    list1.RemoveTag()
                End If
                ' The list is passed to evalListObj and then purged; retVal stays 0 for lists.
                evalListObj(object1)
                purgeObject(object1)
            Case "jalvolia.userRPL_RealArray"
                Dim rArray As userRPL_RealArray
                rArray = CType(object1, userRPL_RealArray)

                If gEvalFromUI Then
                    rArray.RemoveTag()
                End If

                rpnStack.Push(object1)
            Case "jalvolia.userRPL_BuiltinFunction"
                funObj = CType(object1, userRPL_BuiltinFunction)
                ' The error name comes from hp4xcmdlst, using the same index that selects the
                ' cmdFuncs delegate.
                gERRFuncCmd = hp4xcmdlst(funObj.cmdFuncIndex)
                Try
                    retVal = cmdFuncs(funObj.cmdFuncIndex).Invoke()
                Catch ex As OverflowException
                    ' An Integer result beyond its range, such as 100000 100000 *, is reported
                    ' as a bad argument value.
                    retVal = ERR_BAD_ARGUMENT_VALUE
                End Try
                purgeObject(object1)
            Case "jalvolia.userRPL_BuiltinCommand"
                cmdObj = CType(object1, userRPL_BuiltinCommand)
                ' These named commands get dedicated handlers: PICT with its index and the others
                ' with cmdObj.progObj. Every other command goes through the shared delegate table.
                If cmdObj.str = "PICT" Then
                    gERRFuncCmd = "PICT"
                    retVal = userRPLCmdFuncPICT(cmdObj.cmdFuncIndex)
                ElseIf cmdObj.str = "HALT" Then
                    ' With HALTs disabled, HALT does nothing and the result stays 0.
                    If gHaltEnabled Then
                        gERRFuncCmd = "HALT"
                        retVal = userRPLCmdFuncHALT(cmdObj.progObj)
                    End If
                ElseIf cmdObj.str = "WAIT" Then
                    gERRFuncCmd = "WAIT"
                    retVal = userRPLCmdFuncWAIT(cmdObj.progObj)
                ElseIf cmdObj.str = "KEY" Then
                    gERRFuncCmd = "KEY"
                    retVal = userRPLCmdFuncKEY(cmdObj.progObj)
                ElseIf cmdObj.str = "SUB" Then
                    gERRFuncCmd = "SUB"
                    retVal = userRPLCmdFuncSUB(cmdObj.progObj)
                ElseIf cmdObj.str = "BOX" Then
                    gERRFuncCmd = "BOX"
                    retVal = userRPLCmdFuncBOX(cmdObj.progObj)
                ElseIf cmdObj.str = "PIXON" Then
                    gERRFuncCmd = "PIXON"
                    retVal = userRPLCmdFuncPIXON(cmdObj.progObj)
                ElseIf cmdObj.str = "PIXOFF" Then
                    gERRFuncCmd = "PIXOFF"
                    retVal = userRPLCmdFuncPIXOFF(cmdObj.progObj)
                ElseIf cmdObj.str = "LINE" Then
                    gERRFuncCmd = "LINE"
                    retVal = userRPLCmdFuncLINE(cmdObj.progObj)
                ElseIf cmdObj.str = "TLINE" Then
                    gERRFuncCmd = "TLINE"
                    retVal = userRPLCmdFuncTLINE(cmdObj.progObj)
                Else
                    gERRFuncCmd = hp4xcmdlst(cmdObj.cmdFuncIndex)
                    retVal = cmdFuncs(cmdObj.cmdFuncIndex).Invoke()
                End If

                purgeObject(object1)
            Case Else
        End Select
        ' Every non-zero result is logged once here and returned unchanged to the caller.
        If retVal <> 0 Then
            logError(retVal)
        End If

        Return retVal
    End Function
    ''' <summary>
    ''' Binds the local variable names declared at the start of a program and then runs its body.
    ''' The binding happens only while highliteIndx is 0.
    ''' </summary>
    Public Function evalProgAssignLocalVars(ByVal prgObj As userRPL_Program) As Integer
        Dim valObj As Object
        Dim exitLoop2 As Boolean = False
        Dim j As Integer
        Dim t As Integer = 1
        Dim expTokens As Integer = 0
        Dim indxInProg As Integer
        Dim varName As userRPL_GlobalName
        If prgObj.highliteIndx = 0 Then
            ' Counts the names from token 1 up to the first "\<<", leaving t one past it. Example:
            ' tokens(1)="a", tokens(2)="b" and tokens(3)="\<<" give expTokens 2 and t 4.
            Do
                If prgObj.tokens(t) <> "\<<" Then
                    expTokens = expTokens + 1
                Else
                    exitLoop2 = True
                End If
                t = t + 1
            Loop While Not exitLoop2
            ' With too few stack items it returns ERR_TOOFEWARGS without popping anything.
            If rpnStack.Count < expTokens Then
                'too few Arguments
                gERRFuncCmd = "\->"
                Return ERR_TOOFEWARGS
            End If
            ' A fresh directory on each entry replaces any earlier bindings of this program.
            prgObj.locVars = New userRPL_Directory 'create a new directory for the local variables
            ' Names are bound from last to first, so the last name takes the top of the stack.
            ' With t = 4, indxInProg starts at 2, so b receives the first pop and a the second.
            indxInProg = t - 2
            For j = 1 To expTokens
                valObj = rpnStack.Pop
                varName = New userRPL_GlobalName(prgObj.tokens(indxInProg), "")
                indxInProg = indxInProg - 1
                ' A negative result from addItem stops the binding and returns 458752 with a user
                ' message; values already popped are not put back.
                If prgObj.locVars.addItem(varName, valObj, "") < 0 Then
                    gERRFuncCmd = "\->"
                    gERRMUser = "Error In Adding To Local Variable Directory"
                    Return 458752
                End If
            Next
            ' While stepping, binding is a step of its own. The highlight is cleared and both
            ' indices move to the first body token. Because highliteIndx is then no longer 0, the
            ' next call goes straight to executeTokens.
            If dbugState = 2 Then
                doHighLite(prgObj, prgObj.highliteIndx, 0)
                prgObj.highliteIndx = t
                prgObj.executeIndx = t
                Return 0
            End If
        End If
        ' Runs the body from t up to numToks - 2, and a body that begins with "\>>" is empty and
        ' returns 0. In debug state 2, execution resumes at executeIndx instead.
        If dbugState <> 2 Then
            If prgObj.tokens(t) <> "\>>" Then
                Return executeTokens(prgObj, t, prgObj.numToks - 2)
            Else
                Return 0
            End If
        Else
            Return executeTokens(prgObj, prgObj.executeIndx, prgObj.numToks - 2)
        End If
    End Function

End Module
