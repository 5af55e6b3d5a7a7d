' Loads a directory's variables into editor tabs and drives halted program evaluation: continuing,
' single-stepping and killing, plus highlighting and duplicating stack objects. Programs waiting
' to resume sit either directly on progObjStack or wrapped in prog_Stack_Element on progStack.
' processCONT and processSST move every progObjStack entry onto progStack before popping and
' passing programs to eval through rpnStack. dbugState 2 marks the halted state, and the continue,
' step and cleanup paths act only then. cleanUpProgramStacks drains both stacks after an error or
' a kill. Finishing restores the directory saved in gHPDirectoryPrevEval.
Imports System.Math
Imports System.String
Imports System.Char
Imports System.Convert
Imports System.Array
Imports System.DateTime
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Module userRPLEmulator

    ''' <summary>
    ''' Returns 0 when the variables are shown (or already were) and -1 when the path resolves
    ''' neither to a directory nor to an open tab. The guard below compares against
    ''' gLastHPDirVarOpen, so a repeat call for the same directory does nothing; processKill clears
    ''' that global to force a full reload.
    ''' </summary>
    Public Function Open_Variables(ByVal hpDirectory As String) As Integer

        Dim objErrorNum As Integer, runCnt As Integer
        Dim SameHpDir, isValid As Boolean, dirObj As userRPL_Directory
        Dim gdirObj As userRPL_Directory, ldirObj As userRPL_Directory, strg, strg2 As String
        Dim curObj As Object, pageInd As Integer
        Dim tbx As RichTextBox, progObj2 As userRPL_Program
        Dim maxList2 As Integer

        If gLastHPDirVarOpen <> "" Then

            SameHpDir = isHPDirectorySame(gLastHPDirVarOpen, hpDirectory)

            If SameHpDir Then
                Return 0
            End If

        End If

        ' When no directory object is found, the path is treated as possibly naming a single
        ' variable, and the code looks among the open tabs for one with that caption.
        gdirObj = getDirObj(hpDirectory, False)

        If gdirObj Is Nothing Then

            ' The second-to-last entry of the shared hpDirPathtokens array is taken as the
            ' candidate tab caption.
            strg = hpDirPathtokens(hpDirPathtokens.Length - 2)

            If Not gvarEditorPage = 0 Then

                ' pageInd counts from 1 while tab indexes start at 0, hence the pageInd - 1
                ' lookups; with gvarEditorPage = 3 the tabs checked are 0, 1 and 2.
                For pageInd = 1 To gvarEditorPage

                    If strg = jalvoliafrm.tabVarDisplay.TabPages.Item(pageInd - 1).Text Then
                        ' On a caption match, the third-to-last token is saved, CheckHPDirectory
                        ' is run on gHPDirectory, and that saved token must then sit
                        ' second-to-last in hpDirPathtokens, otherwise the call fails with -1.
                        strg = hpDirPathtokens(hpDirPathtokens.Length - 3)
                        CheckHPDirectory(gHPDirectory)

                        If Not strg = hpDirPathtokens(hpDirPathtokens.Length - 2) Then
                            Return -1
                        End If
                        jalvoliafrm.tabVarDisplay.SelectedIndex = pageInd - 1
                        tbx = CType(jalvoliafrm.tabVarDisplay.TabPages.Item(pageInd - 1).Controls(0), RichTextBox)
                        tbx.Focus()

                        ' The lookup is repeated with True as the second argument so the variable
                        ' itself can be fetched by name; objErrorNum receives its type code.
                        ldirObj = getDirObj(hpDirectory, True)
                        strg2 = hpDirPathtokens(hpDirPathtokens.Length - 2)
                        curObj = ldirObj.getItem(objErrorNum, strg2, "")

                        If objErrorNum = 0 Then ' current variable is a program object

                            SetMenuItemState(True)
                            ' A halted session (state 2) is left as is, so selecting a tab during
                            ' debugging does not drop out of the halted state.
                            If Not dbugState = 2 Then
                                SetDbugState(1)
                            End If

                            progObj2 = CType(curObj, userRPL_Program)

                            If progObj2.haltCount > 0 Then ' debugger is setup for current program
                                jalvoliafrm.MenuItemRemoveHALT.Enabled = True
                                jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = True
                                jalvoliafrm.MenuItemDisableAllHALTs.Enabled = True
                            Else
                                jalvoliafrm.MenuItemRemoveHALT.Enabled = False
                                jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = False
                                jalvoliafrm.MenuItemDisableAllHALTs.Enabled = False
                            End If

                            ' This overrides the choice just made for Disable All HALTs: it stays
                            ' enabled while any object holds HALTs, even if the current program
                            ' has none.
                            If gTotalHaltCount > 0 Then ' HALTs are present in UCalc objects
                                jalvoliafrm.MenuItemDisableAllHALTs.Enabled = True
                            Else
                                jalvoliafrm.MenuItemDisableAllHALTs.Enabled = False
                            End If

                        Else

                            SetMenuItemState(False)
                            SetDbugState(0)

                        End If
                        gLastHPDirVarOpen = hpDirectory

                        jalvoliafrm.StatusBarPanelCurrentVar.Text = strg2

                        Return 0

                    End If

                Next
                ' No open tab matched the variable name.
                Return -1

            Else
                Return -1
            End If

        End If

        ' Full reload: every tab is removed, then one tab is created per directory member, in
        ' member order.
        Call Remove_All_Vars()
        maxList2 = gdirObj.numOfMembers
        For runCnt = 1 To maxList2

            ' This indexed overload passes the member's name back through strg2 and its type code
            ' through objErrorNum; code 0 is handled as a program and 9 as a directory.
            curObj = gdirObj.getItem(strg2, objErrorNum, "", runCnt)

            ' The first member's name is kept for the status bar, since strg2 is overwritten on
            ' every pass.
            If runCnt = 1 Then
                strg = strg2
            End If

            isValid = True

            ' Directory members whose str is empty get no tab; members of other types are always
            ' added.
            If objErrorNum = 9 Then
                dirObj = CType(curObj, userRPL_Directory)
                If dirObj.str = "" Then
                    isValid = False
                End If
            End If

            If isValid Then
                createNewProjTabVar(curObj, objErrorNum, strg2, True, 0)
            End If

        Next

        jalvoliafrm.StatusBarPanelCurrentVar.Text = strg

        ' Member 1 is fetched again so the debug menu state matches the first tab, which is the
        ' one the status bar names. Unlike the tab-match path above, Disable All HALTs is not
        ' changed here.
        curObj = gdirObj.getItem(strg2, objErrorNum, "", 1)

        If objErrorNum = 0 Then

            SetMenuItemState(True)

            If Not dbugState = 2 Then
                SetDbugState(1)
            End If

            progObj2 = CType(curObj, userRPL_Program)

            If progObj2.haltCount > 0 Then
                jalvoliafrm.MenuItemRemoveHALT.Enabled = True
                jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = True

            Else

                jalvoliafrm.MenuItemRemoveHALT.Enabled = False
                jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = False

            End If

        Else

            SetMenuItemState(False)
            SetDbugState(0)

        End If

        jalvoliafrm.StatusBarPanelCurrentHPDirectory.Text = hpDirectory
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxReloadCurrentProject, "Reload The Current Project: " + hpDirectory)
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxRemoveCurrentProject, "Remove The Current Project: " + hpDirectory)

        ' gHPDirectory is only moved when the call comes from a tree selection
        ' (gTreeViewAfterSelect).
        If gTreeViewAfterSelect Then
            gHPDirectory = hpDirectory
        End If

        ' Recorded so the early return at the top can skip the next call for the same directory.
        gLastHPDirVarOpen = hpDirectory

        Return 0

    End Function

    ''' <summary>
    ''' Copies a stack object by calling its own dup, selected by exact comparison of the full
    ''' runtime type name. A type not listed, including any subclass of a listed type, gets Nothing.
    ''' obj must not be Nothing, because GetType is called on it.
    ''' </summary>
    Public Function dup(ByVal obj As Object) As Object

        Dim objectType As String, retObj As Object, tmpb As userRPL_Binary
        Dim isValid As Boolean, tmpbultcmd As userRPL_BuiltinCommand, tmpbultfunc As userRPL_BuiltinFunction
        Dim tmpgname As userRPL_GlobalName, tmpgrob As userRPL_GROB, tmpint As userRPL_Integer
        Dim tmplname As userRPL_LocalName, tmplist As userRPL_List, tmpprog As userRPL_Program
        Dim tmpra As userRPL_RealArray, tmpreal As userRPL_Real, tmpstr As userRPL_String

        retObj = Nothing

        objectType = obj.GetType.ToString
        isValid = objectType = "jalvolia.userRPL_Real"
        If isValid Then
            tmpreal = CType(obj, userRPL_Real)
            retObj = tmpreal.dup
            Return retObj
        End If

        isValid = objectType = "jalvolia.userRPL_Integer"
        If isValid Then
            tmpint = CType(obj, userRPL_Integer)
            retObj = tmpint.dup
            Return retObj
        End If

        isValid = objectType = "jalvolia.userRPL_Binary"
        If isValid Then
            tmpb = CType(obj, userRPL_Binary)
            retObj = tmpb.dup
            Return retObj
        End If

        isValid = objectType = "jalvolia.userRPL_GROB"
        If isValid Then
            tmpgrob = CType(obj, userRPL_GROB)
            retObj = tmpgrob.dup
            Return retObj
        End If

        isValid = objectType = "jalvolia.userRPL_String"
        If isValid Then
            tmpstr = CType(obj, userRPL_String)
            retObj = tmpstr.dup
            Return retObj
        End If

        isValid = objectType = "jalvolia.userRPL_Program"
        If isValid Then
            tmpprog = CType(obj, userRPL_Program)
            retObj = tmpprog.dup
            Return retObj
        End If

        isValid = objectType = "jalvolia.userRPL_GlobalName"
        If isValid Then
            tmpgname = CType(obj, userRPL_GlobalName)
            retObj = tmpgname.dup
            Return retObj
        End If

        isValid = objectType = "jalvolia.userRPL_LocalName"
        If isValid Then
            tmplname = CType(obj, userRPL_LocalName)
            retObj = tmplname.dup
            Return retObj
        End If

        isValid = objectType = "jalvolia.userRPL_List"
        If isValid Then
            tmplist = CType(obj, userRPL_List)
            retObj = tmplist.dup
            Return retObj
        End If

        isValid = objectType = "jalvolia.userRPL_RealArray"
        If isValid Then
            tmpra = CType(obj, userRPL_RealArray)
            retObj = tmpra.dup
            Return retObj
        End If

        isValid = objectType = "jalvolia.userRPL_BuiltinFunction"
        If isValid Then
            tmpbultfunc = CType(obj, userRPL_BuiltinFunction)
            retObj = tmpbultfunc.dup
            Return retObj
        End If

        isValid = objectType = "jalvolia.userRPL_BuiltinCommand"
        If isValid Then
            tmpbultcmd = CType(obj, userRPL_BuiltinCommand)
            retObj = tmpbultcmd.dup
            Return retObj
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Highlights a token in the editor, translating an index inside a nested sub-program into an
    ''' index in its top-level program. Each level's childStartIndexInParent is added while walking
    ''' up parentProgObj. Example: index 2 in a sub-program that starts at 5 in its parent, which in
    ''' turn starts at 10 in the top program, gives 2 + 5 + 10 = 17.
    ''' </summary>
    Public Sub doHighLite(ByVal progobj As userRPL_Program, ByVal childHiliteIndx As Integer, ByVal hiliteValue As Integer)

        Dim done As Boolean = False, prog1 As userRPL_Program, childIndx As Integer

        prog1 = progobj
        childIndx = childHiliteIndx

        ' Only highlight values other than 0 and -1 are suppressed, and only while not halted. The
        ' cleanup and continue paths pass 0, so they always highlight.
        If (gFromWaitTimerTick = True Or (gIsWaiting = True And gIsDebugOnDuringWait = False)) And hiliteValue <> -1 And dbugState <> 2 And hiliteValue <> 0 Then

            ' Nothing things to do since the HighLiting is turned off so processing speeds up during the waiting
            '    During the waiting, program will be highlited in the WAIT timer Tick routine only one time for each second

        Else

            ' A top-level program needs no index translation.
            If progobj.parentProgObj Is Nothing Then
                HighLiteToken(progobj, childHiliteIndx, hiliteValue)
                Exit Sub
            End If

            ' Each pass adds the current level's offset before stepping to the parent, and the
            ' loop stops when the program reached has no parent. That final program is the one
            ' passed to HighLiteToken.
            Do
                childIndx += prog1.childStartIndexInParent
                prog1 = CType(prog1.parentProgObj, userRPL_Program)
                If prog1.parentProgObj Is Nothing Then ' TOP most level
                    done = True
                End If
            Loop While Not done = True

            HighLiteToken(prog1, childIndx, hiliteValue)

        End If

    End Sub

    ''' <summary>
    ''' Empties progObjStack and then progStack. Each program that has a non-empty hpPathVar gets
    ''' its tree node and tab selected, and its highliteIndx0 token is highlighted with value 0.
    ''' Every popped program or stack element is destroyed.
    ''' </summary>
    Public Sub cleanUpProgramStacks()

        Dim howMany As Integer, ind2 As Integer, ind3 As Integer
        Dim progObj3 As userRPL_Program, progObj4 As userRPL_Program
        Dim tmpStckElement As prog_Stack_Element

        ' Count is an Integer used as a condition, so any non-zero count is True. howMany is read
        ' once because each Pop lowers Count.
        If progObjStack.Count Then

            howMany = progObjStack.Count

            For ind3 = 1 To howMany

                progObj4 = CType(progObjStack.Pop, userRPL_Program)

                If Not progObj4.hpPathVar = "" Then ' progObj4 is not un object on the QuickBuild stack
                    SetTreeViewHomeDirNode(progObj4.hpPathVar)
                    GotoTabVar(progObj4.hpPathVar, jalvoliafrm.treeViewHomeDirectory.SelectedNode)
                    doHighLite(progObj4, progObj4.highliteIndx0, 0)
                End If

                progObj4.destroy()

            Next
        End If

        If progStack.Count Then ' Check to see if we have any objects on the progStack incase we are in sub-program structures

            howMany = progStack.Count

            For ind2 = 1 To howMany

                tmpStckElement = CType(progStack.Pop, prog_Stack_Element)

                progObj3 = tmpStckElement.progObj

                If Not progObj3.hpPathVar = "" Then ' progObj3 is not any object on the QuickBuild stack
                    SetTreeViewHomeDirNode(progObj3.hpPathVar)
                    GotoTabVar(progObj3.hpPathVar, jalvoliafrm.treeViewHomeDirectory.SelectedNode)
                    doHighLite(progObj3, progObj3.highliteIndx0, 0)
                End If

                tmpStckElement.destroy()

            Next

        End If

    End Sub

    ''' <summary>
    ''' Abandons a halted evaluation: both program stacks are cleared only when halted (state 2).
    ''' The menus are then always reset to their idle, not-debugging layout.
    ''' </summary>
    Public Sub processKill()

        If dbugState = 2 Then

            Call cleanUpProgramStacks() ' cleanup any remaining stack objects

            SetDbugState(1)
            SetEvalState(1)

        End If

        jalvoliafrm.GroupBoxTools.Enabled = True
        jalvoliafrm.MenuItemEvalProgram.Enabled = True
        jalvoliafrm.MenuItemStartDebugging.Enabled = True
        jalvoliafrm.MenuItemInsertHALT.Enabled = True
        jalvoliafrm.MenuItemFile.Enabled = True
        jalvoliafrm.MenuItemTool.Enabled = True
        jalvoliafrm.MenuItemStepInto.Enabled = False
        jalvoliafrm.MenuItemStepOver.Enabled = False
        jalvoliafrm.MenuItemViewLocVars_Stack.Enabled = False
        jalvoliafrm.MenuItemContinue.Enabled = False
        jalvoliafrm.MenuItemStopDebugging.Enabled = False

        jalvoliafrm.panelCalc1.Enabled = False
        jalvoliafrm.PictureBoxReloadCurrentProject.Enabled = True

        ' Clearing gLastHPDirVarOpen below defeats the same-directory early return in
        ' Open_Variables, so the saved directory's variables are loaded again.
        If Not gHPDirectoryPrevEval = "" Then

            gHPDirectory = gHPDirectoryPrevEval
            SetTreeViewHomeDirNode(gHPPathVarPrevEval)
            gLastHPDirVarOpen = "" ' force a redisplay of the Variables

            GotoTabVar(gHPPathVarPrevEval, jalvoliafrm.treeViewHomeDirectory.SelectedNode)

            setDebugStateOnCurrentVariable()

        End If

        Call ViewStack()

    End Sub

    ''' <summary>
    ''' Resumes a halted evaluation. Each queued program is popped and passed to eval until the
    ''' stacks empty, an error stops the run, eval queues new programs on progObjStack, or a new
    ''' HALT sets dbugState back to 2. When gCONTPressed is False, the tree, highlight and
    ''' debug-menu steps are skipped.
    ''' </summary>
    Public Sub processCONT()

        Dim ind3, hltindx As Integer
        Dim tmpprogobj As userRPL_Program
        Dim tmpStckElement As prog_Stack_Element, errInd As Integer, tmpStckElement2 As prog_Stack_Element
        Dim howMany As Integer, ind4 As Integer, tmpCurProg As userRPL_Program

        If dbugState = 2 Then

            jalvoliafrm.panelVarDisplay.Visible = False
            jalvoliafrm.treeViewHomeDirectory.Visible = False

            ' The state is lowered to 1 first, so the check after each eval can tell whether that
            ' evaluation halted again.
            SetDbugState(1)

            If gCONTPressed Then
                SetEvalState(2) ' put the interpreter in IDLE state during the debugging session
                jalvoliafrm.GroupBoxDebug.Enabled = False
                jalvoliafrm.MenuItemDebug.Enabled = False
            End If

            ' Popping from one stack and pushing onto the other reverses order. If progObjStack
            ' holds P1 on top of P2, progStack receives P1 and then P2, so P2 is evaluated first.
            ' Both land above any elements already on progStack.
            If progObjStack.Count Then ' Check to see if we have any objects on the progObjStack 

                howMany = progObjStack.Count

                For ind3 = 1 To howMany

                    tmpprogobj = CType(progObjStack.Pop, userRPL_Program)
                    tmpStckElement2 = New prog_Stack_Element(tmpprogobj)
                    tmpStckElement2.progObj = tmpprogobj
                    progStack.Push(tmpStckElement2)

                Next
            End If

            If progStack.Count Then ' Check to see if we have any objects on the progStack incase we are in sub-program structures

                If gCONTPressed Then
                    SetTreeViewHomeDirNode(gHPDirectory)
                    Call Open_Variables_SelNode()
                End If

                gErrHighlited = False

                ' The count is fixed before the loop, but the loop can end early: on an error,
                ' when eval queues programs on progObjStack, or on a new HALT.
                howMany = progStack.Count

                For ind4 = 1 To howMany

                    tmpStckElement = CType(progStack.Pop, prog_Stack_Element)

                    tmpprogobj = tmpStckElement.progObj

                    ' Evaluation is skipped for an element stopped on an ELSE token, or on the
                    ' closing END of a block whose first token is IF. And binds tighter than Or,
                    ' so the ELSE case applies on its own. A skipped element is still destroyed
                    ' below.
                    If Not (tmpprogobj.executeIndx = tmpprogobj.numTokens - 1 And tmpprogobj.tokens(tmpprogobj.executeIndx) = "END" And tmpprogobj.tokens(0) = "IF" Or tmpprogobj.tokens(tmpprogobj.executeIndx) = "ELSE") Then

                        If gCONTPressed Then

                            hltindx = tmpprogobj.highliteIndx
                            If hltindx = 0 Then
                                hltindx = 1 ' Don't highlight the DO(n)
                            End If

                            If tmpprogobj.parentProgObj Is Nothing Then
                                Call HighLiteToken(tmpprogobj, hltindx, 0)
                            Else
                                Call doHighLite(tmpprogobj, hltindx, 0)
                            End If

                        End If

                        ' gErrTrapped is cleared so that, after eval, True means the error was
                        ' already shown and no second message box appears.
                        gErrTrapped = False

                        rpnStack.Push(tmpprogobj)
                        errInd = eval()
                        If Not errInd = 0 Then

                            Call displayStack() ' Auto re-display Stack when errInd = 1 && clear the Screen
                            If Not gErrTrapped Then ' gErrTrapped indicates if gERRM is already being displayed
                                If gERRM.value = "Interrupted" Then ' PRGM was Interpupted manually with ON key
                                    MsgBox("UCalc interrupted.  Program evaluation halted.", MsgBoxStyle.Information, "ON (ATTN) key pressed:")
                                Else
                                    MsgBox(gERRM.value, MsgBoxStyle.Exclamation, gERRFuncCmd + " Error:") ' Display the error
                                End If
                                Call cleanUpProgramStacks() ' cleanup any remaining stack objects
                                Exit For ' a serious Eval error occured --- so exit 
                            End If

                        End If

                    End If  ' END of IF STATEMENT: If codeLine starts with END or ELSE Terminator BLOCK
                    tmpStckElement.destroy()

                    ' If eval queued programs on progObjStack, the loop stops here. Both stacks
                    ' are then not empty, so the paused branch below highlights the queued program
                    ' instead of evaluating anything further in this call.
                    If progObjStack.Count Then ' What we are looking for here is the 
                        Exit For
                    End If

                    ' Only after the last planned element, with progStack empty, is the final
                    ' position of the last program highlighted.
                    If progStack.Count = 0 Then
                        If ind4 = howMany Then
                            hltindx = tmpprogobj.highliteIndx
                            If hltindx = 0 Then
                                hltindx = 1 ' Don't highlight the DO(n)
                            End If

                            If tmpprogobj.parentProgObj Is Nothing Then
                                Call HighLiteToken(tmpprogobj, hltindx, 0)
                            Else
                                Call doHighLite(tmpprogobj, hltindx, 0)
                            End If
                        End If
                    End If

                    If dbugState = 2 Then  ' User pressed HALT
                        Exit For  ' entering DEBuG mode
                    End If

                Next

                ' Both stacks empty means the evaluation has finished: the menus are restored, the
                ' interpreter is set back to idle and the saved directory is shown again.
                If progObjStack.Count = 0 And progStack.Count = 0 Then

                    ' With both start-up flags set, the form is closed as soon as the start-up
                    ' object finishes evaluating.
                    If gOnStartUpExitUCalcAfterEvalEnd And gOnStartExecuteObj Then
                        jalvoliafrm.Close()
                    End If

                    jalvoliafrm.GroupBoxDebug.Enabled = True
                    jalvoliafrm.GroupBoxTools.Enabled = True
                    jalvoliafrm.MenuItemDebug.Enabled = True
                    jalvoliafrm.MenuItemFile.Enabled = True
                    jalvoliafrm.MenuItemTool.Enabled = True
                    jalvoliafrm.MenuItemStepInto.Enabled = False
                    jalvoliafrm.MenuItemStepOver.Enabled = False
                    jalvoliafrm.MenuItemViewLocVars_Stack.Enabled = False
                    jalvoliafrm.MenuItemContinue.Enabled = False
                    jalvoliafrm.MenuItemStopDebugging.Enabled = False

                    jalvoliafrm.MenuItemEvalProgram.Enabled = True
                    jalvoliafrm.MenuItemStartDebugging.Enabled = True
                    jalvoliafrm.MenuItemInsertHALT.Enabled = True

                    ViewStack()
                    SetEvalState(1) ' put the interpreter back to IDLE state at the end of this current debugging session

                    If Not gHPDirectoryPrevEval = "" Then

                        gHPDirectory = gHPDirectoryPrevEval
                        SetTreeViewHomeDirNode(gHPPathVarPrevEval)
                        GotoTabVar(gHPPathVarPrevEval, jalvoliafrm.treeViewHomeDirectory.SelectedNode)

                        setDebugStateOnCurrentVariable()

                    End If

                    jalvoliafrm.panelCalc1.Enabled = False
                    jalvoliafrm.PictureBoxReloadCurrentProject.Enabled = True

                    ' The demo ends here: the lite-edition screen is restored unless the demo ran
                    ' in advanced mode, and with no projects loaded the menus and states are
                    ' switched off.
                    If gDemoMode Then
                        If gRunDemoInAdvancedMode = False Then
                            gAdvancedVersion = False
                            jalvoliafrm.PictBoxLiteEditonScreen.Visible = True
                        End If
                        Call BlankPICTCells(False) ' blank grob buffer during demo
                        gDemoMode = False
                        If gNumHp4xdev2Prjs = 0 Then
                            SetMenuItemState(False)
                            SetEvalState(0)
                            SetDbugState(0)
                        End If
                    End If

                    If Not gFullView Then
                        processSwitchViews()
                    End If

                Else

                    ' Work remains, so the program on top is shown. progObjStack is checked before
                    ' progStack, and because at least one of them is non-empty in this branch,
                    ' tmpCurProg is always assigned.
                    If gCONTPressed Then

                        If progObjStack.Count Then ' Check to see if we have any objects on the progObjStack 

                            tmpCurProg = CType(progObjStack.Peek, userRPL_Program)

                        ElseIf progStack.Count Then ' Check to see if we have any objects on the progStack incase we are in sub-program structures

                            tmpStckElement = CType(progStack.Peek, prog_Stack_Element)
                            tmpCurProg = tmpStckElement.progObj

                        End If

                        If Not tmpCurProg.hpPathVar = "" Then ' tmpCurProg is not un object on the QuickBuild stack
                            SetTreeViewHomeDirNode(tmpCurProg.hpPathVar)
                            GotoTabVar(tmpCurProg.hpPathVar, jalvoliafrm.treeViewHomeDirectory.SelectedNode)
                            doHighLite(tmpCurProg, tmpCurProg.highliteIndx, 1)
                        End If

                    End If

                    ' The halted state is re-entered only for a user-pressed continue that is not
                    ' inside a WAIT. The local-variable view opens only when the stack view is not
                    ' already showing.
                    If gCONTPressed And Not gIsWaiting Then
                        SetDbugState(2)
                        SetEvalState(0)
                        If Not gStackDisplayed Then
                            Call ViewLocVars()
                        End If
                    End If

                End If

            End If

            ' The panels hidden at the start stay hidden while a WAIT runs without debugging and
            ' programs are still queued. In every other case they are shown again and the screen
            ' is cleared.
            If gIsWaiting And gIsDebugOnDuringWait = False And Not (progObjStack.Count = 0 And progStack.Count = 0) Then

                jalvoliafrm.panelVarDisplay.Visible = False
                jalvoliafrm.treeViewHomeDirectory.Visible = False

            Else

                jalvoliafrm.panelVarDisplay.Visible = True
                jalvoliafrm.treeViewHomeDirectory.Visible = True

                Call displayStack() ' clear the Screen

            End If

        End If

    End Sub

    ''' <summary>
    ''' Executes one evaluation step of the halted program. Queued programs are moved onto
    ''' progStack, the top element is popped and passed once to eval, and the next position is then
    ''' either shown or the session is closed. progStack must be non-empty at the Pop below.
    ''' </summary>
    Public Sub processSST()

        Dim ind4, errInd, howMany As Integer
        Dim tmpprogobj, progobj1 As userRPL_Program
        Dim tmpStckElement, tmpStckElement2, tmpStkElement3 As prog_Stack_Element

        If dbugState = 2 Then

            If progObjStack.Count Then ' Check to see if we have any objects on the progObjStack 

                howMany = progObjStack.Count

                For ind4 = 1 To howMany

                    tmpprogobj = CType(progObjStack.Pop, userRPL_Program)
                    tmpStckElement2 = New prog_Stack_Element(tmpprogobj)
                    tmpStckElement2.progObj = tmpprogobj
                    progStack.Push(tmpStckElement2)

                Next
            End If

            tmpStkElement3 = CType(progStack.Pop, prog_Stack_Element)
            tmpprogobj = tmpStkElement3.progObj

            gErrHighlited = False
            gErrTrapped = False
            rpnStack.Push(tmpprogobj)
            errInd = eval()
            ' An untrapped error clears both stacks, so the check that follows always takes the
            ' finished branch.
            If Not errInd = 0 Then
                If Not gErrTrapped Then
                    Call displayStack() ' Auto display Stack
                    MsgBox(gERRM.value, MsgBoxStyle.Exclamation, gERRFuncCmd + " Error:") ' Display the error
                    Call cleanUpProgramStacks() ' cleanup any remaining stack objects
                End If
            End If

            ' Nothing left to run: same shutdown as the finished branch of processCONT, without
            ' the demo, start-up close and view switching.
            If progObjStack.Count = 0 And progStack.Count = 0 Then

                jalvoliafrm.GroupBoxTools.Enabled = True
                jalvoliafrm.MenuItemEvalProgram.Enabled = True
                jalvoliafrm.MenuItemStartDebugging.Enabled = True
                jalvoliafrm.MenuItemInsertHALT.Enabled = True
                jalvoliafrm.MenuItemFile.Enabled = True
                jalvoliafrm.MenuItemTool.Enabled = True
                jalvoliafrm.MenuItemStepInto.Enabled = False
                jalvoliafrm.MenuItemStepOver.Enabled = False
                jalvoliafrm.MenuItemViewLocVars_Stack.Enabled = False
                jalvoliafrm.MenuItemContinue.Enabled = False
                jalvoliafrm.MenuItemStopDebugging.Enabled = False

                SetDbugState(1)
                SetEvalState(1) ' put the interpreter back to IDLE state

                If Not gHPDirectoryPrevEval = "" Then

                    gHPDirectory = gHPDirectoryPrevEval
                    SetTreeViewHomeDirNode(gHPPathVarPrevEval)
                    GotoTabVar(gHPPathVarPrevEval, jalvoliafrm.treeViewHomeDirectory.SelectedNode)

                    setDebugStateOnCurrentVariable()

                End If

                jalvoliafrm.panelCalc1.Enabled = False
                jalvoliafrm.PictureBoxReloadCurrentProject.Enabled = True

                Call ViewStack()

            Else

                ' eval may have queued new programs, which are moved onto progStack in the same
                ' reversed order as above, so the Peek below sees the next program to run.
                If progObjStack.Count Then ' Check to see if we have any objects on the progObjStack 

                    howMany = progObjStack.Count

                    For ind4 = 1 To howMany

                        tmpprogobj = CType(progObjStack.Pop, userRPL_Program)
                        tmpStckElement2 = New prog_Stack_Element(tmpprogobj)
                        tmpStckElement2.progObj = tmpprogobj
                        progStack.Push(tmpStckElement2)

                    Next
                End If

                tmpStckElement = CType(progStack.Peek, prog_Stack_Element)
                progobj1 = tmpStckElement.progObj

                ' Only a program with a non-empty hpPathVar puts the debugger back in state 2 and
                ' selects its tree node and tab. For other programs dbugState keeps whatever value
                ' eval left.
                If Not progobj1.hpPathVar = "" Then ' progobj1 is not un object on the QuickBuild stack
                    SetDbugState(2)
                    SetTreeViewHomeDirNode(progobj1.hpPathVar)
                    GotoTabVar(progobj1.hpPathVar, jalvoliafrm.treeViewHomeDirectory.SelectedNode)
                End If

                If progobj1.parentProgObj Is Nothing Then

                    HighLiteToken(progobj1, progobj1.highliteIndx, 1)

                Else

                    doHighLite(progobj1, progobj1.highliteIndx, 1)

                End If

                If Not gStackDisplayed Then
                    Call ViewLocVars()
                End If

            End If

            ' The popped element is destroyed only after the next position has been highlighted,
            ' whichever branch ran.
            tmpStkElement3.destroy()
            Call displayStack() ' clear the Screen

        End If

    End Sub

End Module
