' Runs parsed user RPL programs token by token on the shared rpnStack, and also handles the CASE
' structure, local-name lookup, view switching and keyboard-label commands that the token loop
' needs. evalProjObj is the entry point. It sends structure objects such as IF, CASE and FOR to
' their evaluators by first token, and sends \<< programs to executeTokens, which parses one
' object at a time and either pushes it or evaluates it through eval. Progress is kept in each
' program's executeIndx and highliteIndx, so a call can stop early and resume later where it left
' off. When dbugState is 2 the routines advance one step, update the highlight and return 0,
' relying on being called again to continue.
Option Explicit On

Partial Module userRPLEmulator

    ''' <summary>
    ''' Evaluates a CASE structure from the token ranges in progInfo. For each clause, case_cs_lst
    ''' and case_ce_lst bound the condition and case_ts_lst and case_te_lst bound the THEN body,
    ''' while case_ds and case_de bound the optional default. Clauses are tried in order, and the
    ''' first whose test is nonzero runs its body and ends the function. Example: with two clauses
    ''' whose tests pop 0 and then 1, only the second body runs and the default is skipped.
    ''' </summary>
    Public Function evalProgCASE(ByVal prgObj As userRPL_Program) As Integer
        Dim iCase As Integer
        Dim iBool As userRPL_Integer
        Dim tSBool As Integer
        Dim dBool As userRPL_Real
        Dim ret As Integer
        Dim curCaseCond As Double

        ' The clause loop is entered only while execution has not passed the END token after the
        ' last clause's THEN body; once past it, only the default section can still run.
        If prgObj.executeIndx <= prgObj.progInfo.case_te_lst(prgObj.progInfo.case_cs_lst.Count - 1) + 1 Then
            'evaluate CASE conditional statements
            For iCase = 0 To prgObj.progInfo.case_cs_lst.Count - 1
                ' When resuming after a step (case_started set), clauses before case_i were
                ' already decided, so they are skipped rather than evaluated again.
                If iCase < prgObj.progInfo.case_i And prgObj.progInfo.case_started = True Then
                Else
                    If dbugState = 2 Then
                        ' In step mode, reaching the token just before a clause's condition only
                        ' moves the highlight onto the condition and returns 0, so the condition
                        ' runs on the next call.
                        If prgObj.highliteIndx = prgObj.progInfo.case_cs_lst(iCase) - 1 Then
                            'highlite CASE conditional statement
                            Call doHighLite(prgObj, prgObj.highliteIndx, 0)
                            prgObj.highliteIndx = prgObj.progInfo.case_cs_lst(iCase)
                            prgObj.progInfo.case_i = iCase
                            Call displayStack()
                            evalProgCASE = 0
                            Exit Function
                        End If
                    End If
                    ' An executeIndx beyond case_ce means this condition already ran in an earlier
                    ' call, so its result should already be on the stack.
                    If prgObj.executeIndx <= prgObj.progInfo.case_ce_lst(iCase) Then
                        ' An end index below the start marks an empty condition; nothing runs and
                        ' ret stays 0.
                        If prgObj.progInfo.case_ce_lst(iCase) >= prgObj.progInfo.case_cs_lst(iCase) Then
                            'execute CASE conditional statement
                            ret = executeTokens(prgObj, prgObj.progInfo.case_cs_lst(iCase), prgObj.progInfo.case_ce_lst(iCase))

                            ' In step mode executeTokens stops after one object, so the clause
                            ' index is saved and the function returns, to be called again from the
                            ' same clause.
                            If dbugState = 2 Then
                                prgObj.progInfo.case_i = iCase
                                prgObj.progInfo.case_started = True
                                evalProgCASE = ret
                                Exit Function
                            End If
                        Else
                            ret = 0 'no conditional statement
                        End If
                        ' A nonzero ret is an error code from the condition and is passed up
                        ' unchanged.
                        If ret <> 0 Then
                            evalProgCASE = ret
                            Exit Function
                        End If
                    End If
                    ' Before the THEN body starts, the condition's result is taken off the stack;
                    ' once executeIndx has reached case_ts the clause was already chosen, so the
                    ' test is taken as true without popping.
                    If prgObj.executeIndx < prgObj.progInfo.case_ts_lst(iCase) Then
                        'pop stack to get conditional test
                        If rpnStack.Count = 0 Then
                            gERRFuncCmd = "THEN"
                            evalProgCASE = ERR_TOOFEWARGS
                            Exit Function
                        End If
                        ' getStackElementType(1) reads the top level; only the integer type and
                        ' the type code 3 handled as userRPL_Real are accepted, and any other type
                        ' is ERR_BADARGTYPE reported against THEN.
                        tSBool = getStackElementType(1)
                        If tSBool = USER_RPL_INTEGER_TYPE Then
                            iBool = rpnStack.Pop()
                            curCaseCond = iBool.value
                            ' The popped test object is purged once its value has been copied out.
                            Call purgeObject(iBool)
                        ElseIf tSBool = 3 Then
                            dBool = rpnStack.Pop()
                            ' Any nonzero real, 0.5 as well, counts as true.
                            curCaseCond = dBool.value
                            Call purgeObject(dBool)
                        Else
                            gERRFuncCmd = "THEN"
                            evalProgCASE = ERR_BADARGTYPE
                            Exit Function
                        End If
                    Else
                        ' Resumed inside an already chosen clause, so the test counts as true and
                        ' the remaining body tokens run.
                        curCaseCond = 1
                    End If
                    If curCaseCond <> 0 Then
                        'execute following test statement
                        If dbugState = 2 Then
                            ' In step mode, the first pass after a true test only moves
                            ' executeIndx and the highlight onto the THEN body and returns.
                            If prgObj.executeIndx = prgObj.progInfo.case_ts_lst(iCase) - 1 Then
                                'highlite THEN statement
                                prgObj.executeIndx = prgObj.progInfo.case_ts_lst(iCase)
                                prgObj.highliteIndx = prgObj.progInfo.case_ts_lst(iCase)
                                Call displayStack()
                                evalProgCASE = 0
                                Exit Function
                            End If
                        End If
                        ' An empty THEN body, with its end below its start, runs nothing and
                        ' returns 0.
                        If prgObj.progInfo.case_te_lst(iCase) >= prgObj.progInfo.case_ts_lst(iCase) Then
                            If prgObj.executeIndx <= prgObj.progInfo.case_te_lst(iCase) Then
                                'execute test statement
                                ret = executeTokens(prgObj, prgObj.progInfo.case_ts_lst(iCase), prgObj.progInfo.case_te_lst(iCase))
                                If dbugState = 2 Then
                                    prgObj.progInfo.case_i = iCase
                                    prgObj.progInfo.case_started = True
                                End If
                            Else
                                ' executeIndx past case_te means the body already finished;
                                ' numToks + 1 puts the index beyond the structure so it counts as
                                ' complete.
                                prgObj.executeIndx = prgObj.numToks + 1
                                ret = 0 'end CASE test statement
                            End If
                        Else
                            ret = 0
                        End If
                        ' A taken clause always ends the CASE here, so later clauses and the
                        ' default are never tried.
                        evalProgCASE = ret
                        Exit Function

                    ElseIf dbugState = 2 Then
                        'end test statement
                        'highlite END statement
                        Call doHighLite(prgObj, prgObj.highliteIndx, 0)
                        ' In step mode a false test jumps execution and highlight to the END after
                        ' this clause's body and sets case_i to the next clause, where the next
                        ' call resumes; outside step mode the loop simply moves on to the next
                        ' clause.
                        prgObj.highliteIndx = prgObj.progInfo.case_te_lst(iCase) + 1
                        prgObj.executeIndx = prgObj.progInfo.case_te_lst(iCase) + 1
                        prgObj.progInfo.case_i = iCase + 1
                        Call displayStack()
                        evalProgCASE = 0
                        Exit Function
                    End If
                End If
            Next
        End If

        ' In step mode, landing on the END of the last clause means no clause was taken, so the
        ' next step moves onto the default section start case_ds.
        If dbugState = 2 Then
            'END highliting
            If prgObj.executeIndx = prgObj.progInfo.case_te_lst(prgObj.progInfo.case_cs_lst.Count - 1) + 1 Then
                'set default statement if present
                prgObj.executeIndx = prgObj.progInfo.case_ds
                prgObj.highliteIndx = prgObj.progInfo.case_ds
                Call displayStack()
                evalProgCASE = 0
                Exit Function
            End If
        End If

        ' A case_ds of 0 means there is no default section. Otherwise its tokens run unless
        ' executeIndx is already past case_de, in which case the structure is marked finished by
        ' moving past numToks.
        If prgObj.progInfo.case_ds <> 0 Then
            If prgObj.executeIndx <= prgObj.progInfo.case_de Then
                evalProgCASE = executeTokens(prgObj, prgObj.progInfo.case_ds, prgObj.progInfo.case_de)
            Else
                prgObj.executeIndx = prgObj.numToks + 1
                evalProgCASE = 0
            End If
        Else
            'end of CASE prog statement
            evalProgCASE = 0
        End If
    End Function

    ''' <summary>
    ''' Finds the program, in the chain from prgObj outwards through parentProgObj, that declares a
    ''' local variable with the name held by progElementObj, and returns it in definedProg, or
    ''' Nothing if none does. The nearest enclosing program wins, so an inner local hides an outer
    ''' one of the same name. progElementObj must be a userRPL_GlobalName, since it is cast without
    ''' a check.
    ''' </summary>
    Public Sub checkIfLocalName(ByVal progElementObj As Object, ByVal prgObj As userRPL_Program, ByRef definedProg As userRPL_Program)
        Dim gotCall As Boolean
        Dim locNameObj As userRPL_GlobalName
        Dim locNameIndx As Integer
        Dim progObjTst As userRPL_Program

        gotCall = False
        locNameObj = CType(progElementObj, userRPL_GlobalName)
        definedProg = Nothing

        'does it have local variables?
        progObjTst = prgObj
        Do
            ' Reaching the top of the chain without a match ends the loop with definedProg still
            ' Nothing.
            If progObjTst Is Nothing Then
                gotCall = True
            Else
                ' Programs without locals, or with none defined, are passed over; getItem
                ' returning Nothing means the name is not among this program's locals.
                If progObjTst.locVars Is Nothing Then
                ElseIf progObjTst.locVars.numOfMembers = 0 Then
                ElseIf progObjTst.locVars.getItem(locNameIndx, locNameObj.value, "") Is Nothing Then
                Else
                    'yes
                    definedProg = progObjTst
                    Exit Do
                End If
                ' Move one level outwards, to the program that contains this one.
                progObjTst = progObjTst.parentProgObj
            End If
        Loop Until gotCall = True

    End Sub


    ''' <summary>
    ''' Toggles the main form between full view and calculator view and flips gFullView. Going to
    ''' calculator view saves the current minimum, maximum and actual size in globals before fixing
    ''' all three, and going back restores those saved values. A correct restore of the full view
    ''' therefore depends on an earlier switch to calculator view having stored them.
    ''' </summary>
    Public Sub processSwitchViews()
        Dim Frm As Form

        Frm = jalvoliafrm

        Dim newWidth As Integer

        If gFullView = True Then
            jalvoliafrm.panelProject.Visible = False
            ' The sizes are saved before they are changed, since the restore branch reads them
            ' back.
            gSaveFormMinSize = Frm.MinimumSize
            gSaveFormMaxSize = Frm.MaximumSize
            gSaveFormSize = Frm.Size

            ' Example: a calculator panel 400 pixels wide gives a form 433 wide; with minimum and
            ' maximum equal, the form cannot be resized in this view.
            newWidth = jalvoliafrm.panelCalculator.Size.Width + 33

            Frm.MinimumSize = New System.Drawing.Size(newWidth, 755)
            Frm.MaximumSize = New System.Drawing.Size(newWidth, 755)
            Frm.Size = New System.Drawing.Size(newWidth, 755)
            ' The menu text and tooltip name the view that the next switch will go to.
            jalvoliafrm.MenuItemSwitchView.Text = "Switch To Full &View"
            jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxSwitchViews, "Switch to full view")

            gFullView = False

            ' The flags picture box is disabled in calculator view and also hidden when the flags
            ' group box is not shown; the other branch re-enables it and shows it under the same
            ' condition.
            jalvoliafrm.PictureBoxViewFlags.Enabled = False


            If jalvoliafrm.GroupBoxFlags.Visible = False Then
                jalvoliafrm.PictureBoxViewFlags.Visible = False
            End If
        Else
            jalvoliafrm.panelProject.Visible = True
            Frm.MinimumSize = gSaveFormMinSize
            Frm.MaximumSize = gSaveFormMaxSize
            Frm.Size = gSaveFormSize
            jalvoliafrm.MenuItemSwitchView.Text = "Switch To Calculator &View"
            jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxSwitchViews, "Switch to calculator view")

            gFullView = True

            jalvoliafrm.PictureBoxViewFlags.Enabled = True

            If jalvoliafrm.GroupBoxFlags.Visible = False Then
                jalvoliafrm.PictureBoxViewFlags.Visible = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' Hides and blanks each key label listed in gLabelIndx(1) to gLabelIndx(gNumLabels), then
    ''' resets the label count and gLabelTag. When gDisplayLabels is False it returns at once,
    ''' without the reset. Setting gLabelTag to 0 means the next ZKEYLABELS command with a nonzero
    ''' tag is not treated as already shown.
    ''' </summary>
    Public Sub clearUCalcKeyboardLabels()
        Dim indx As Integer
        Dim labelIndx As Integer
        Dim labelCtrl As Label
        If gDisplayLabels = False Then Exit Sub
        If gNumLabels <> 0 Then
            For indx = 1 To gNumLabels
                'get label indx
                labelIndx = gLabelIndx(indx)
                ' gLabelIndx is filled from index 1 upward, so entry 0 is not read.
                labelCtrl = CType(keyLabelsLabelControls(labelIndx), Global.System.Windows.Forms.Label)

                labelCtrl.Text = ""
                labelCtrl.Visible = False

            Next

        End If
        gNumLabels = 0
        gLabelTag = 0
    End Sub

    ''' <summary>
    ''' Runs the tokens of prgObj one object at a time and returns 0, or an error code as soon as
    ''' one occurs. With iend = 0 it runs from executeIndx until the closing \&gt;&gt; token.
    ''' Otherwise it runs the range istart0 to iend, resuming at executeIndx when that lies at or
    ''' after istart0. In step mode it stops after one object and records the resume point in
    ''' executeIndx.
    ''' </summary>
    Public Function executeTokens(ByVal prgObj As userRPL_Program, ByVal istart0 As Integer, ByVal iend As Integer) As Integer
        Dim childProg As userRPL_Program = Nothing
        Dim definedProg As userRPL_Program = Nothing
        Dim obj As Object = Nothing
        Dim done As Boolean = False
        Dim ret As Integer
        Dim i As Integer = istart0
        Dim tokStart As Integer
        Dim objType As Integer
        Dim grobObj As userRPL_GROB
        Dim gNameObj As userRPL_GlobalName
        Dim locNameObj As userRPL_LocalName
        Dim cmdObj As userRPL_BuiltinCommand
        Dim argbColor As Integer
        Dim alpha As Byte
        Dim red As Byte
        Dim green As Byte
        Dim blue As Byte
        Dim colorVal As Integer
        Dim cnt As Integer
        Dim labelIndx As Integer
        Dim labelBackColor As Color
        Dim labelForeColor As Color
        Dim labelCtrl As Label
        Dim labelTag As Integer
        Dim numLabels As Integer
        Dim strObj As userRPL_String
        Dim funcObj As userRPL_BuiltinFunction
        Dim stackGrob As userRPL_GROB

        If iend = 0 Then
            i = prgObj.executeIndx
        Else
            ' An executeIndx of 0, or one before the range, means a fresh start; otherwise the
            ' range is resumed from the saved index.
            If prgObj.executeIndx = 0 Or prgObj.executeIndx < istart0 Then
                i = istart0
            Else
                i = prgObj.executeIndx
            End If
        End If

        Do
            tokStart = i
            ' allocUserRPLObject parses the object starting at token i into obj and leaves i at
            ' the token after it; tokStart keeps the object's first token for highlighting.
            objType = allocUserRPLObject(prgObj.tokens, obj, "", i, False, False, False, True, False, prgObj)
            If objType = USER_RPL_PROGRAM_TYPE Then
                childProg = CType(obj, userRPL_Program)
                ' A nested program is linked to this one, so name lookup, IFERR search and
                ' resumption can reach its parent and its position here.
                childProg.parentProgObj = prgObj
                childProg.hpPathVar = prgObj.hpPathVar
                childProg.childStartIndexInParent = tokStart
            End If
            If objType = USER_RPL_GROB_TYPE Then
                grobObj = CType(obj, userRPL_GROB)
                grobObj.progObj = prgObj
            End If

            Select Case objType
                Case USER_RPL_INVALID_TYPE
                    ' Only the first error is highlighted: the form switches to full view, the
                    ' program's directory is selected, the bad token is highlighted and the
                    ' program is pushed on progObjStack. gErrHighlited then stops later error
                    ' paths from highlighting again.
                    If gErrHighlited = False Then
                        If gFullView = False Then Call processSwitchViews()
                        jalvoliafrm.panelVarDisplay.Visible = True
                        Call SetTreeViewHomeDirNode(prgObj.hpPathVar)
                        Call GotoTabVar(prgObj.hpPathVar, jalvoliafrm.treeViewHomeDirectory.SelectedNode)
                        Call doHighLite(prgObj, tokStart, -1)
                        progObjStack.Push(prgObj)
                        gErrHighlited = True
                    End If
                    Return 262

                Case USER_RPL_PROGRAM_TYPE
                    ' A child not starting with \<< is a structure and is evaluated at once
                    ' through eval; a \<< ... \>> program literal is only pushed, like any other
                    ' object.
                    If childProg.tokens(0) <> "\<<" Then
                        rpnStack.Push(obj)
                        ret = eval()
                        If ret <> 0 Then Return ret
                    Else
                        rpnStack.Push(obj)
                    End If

                Case USER_RPL_GLOBAL_NAME_TYPE, USER_RPL_BUILTIN_FUNCTION_TYPE, USER_RPL_BUILTIN_COMMAND_TYPE
                    If objType = USER_RPL_GLOBAL_NAME_TYPE Then
                        ' A global name declared as a local in this program or an enclosing one is
                        ' replaced by a local name object bound to the declaring program, and the
                        ' global object is purged.
                        Call checkIfLocalName(obj, prgObj, definedProg)
                        If definedProg IsNot Nothing Then
                            'change to local name object
                            gNameObj = CType(obj, userRPL_GlobalName)
                            locNameObj = New userRPL_LocalName(gNameObj.value, gNameObj.tag)
                            locNameObj.referencedInProg = gNameObj.referencedInProg
                            locNameObj.definedProg = definedProg
                            Call purgeObject(obj)
                            obj = locNameObj
                        End If
                    End If
                    If objType = USER_RPL_BUILTIN_COMMAND_TYPE Then
                        cmdObj = CType(obj, userRPL_BuiltinCommand)
                        cmdObj.progObj = prgObj
                        ' HALT, WAIT and KEY save the token after the command as the resume and
                        ' highlight point before the command runs.
                        If cmdObj.str = "HALT" Or cmdObj.str = "WAIT" Or cmdObj.str = "KEY" Then
                            cmdObj.progObj.executeIndx = i
                            cmdObj.progObj.highliteIndx = i
                            ' If the command is followed directly by ELSE or END, i is moved to
                            ' numTokens rather than continuing into those tokens.
                            If cmdObj.progObj.tokens(i) = "ELSE" Or cmdObj.progObj.tokens(i) = "END" Then i = cmdObj.progObj.numTokens
                        End If
                        ' ZCOLOR reads its argument from the next token rather than from the
                        ' stack: an integer ARGB value, for example -65536 gives opaque red (A
                        ' 255, R 255, G 0, B 0). Exit Select skips eval, so the command object is
                        ' never pushed.
                        If cmdObj.str = "ZCOLOR" Then
                            If Not IsNumeric(cmdObj.progObj.tokens(i)) Then Return 262
                            argbColor = CInt(cmdObj.progObj.tokens(i))
                            i = i + 1
                            prgObj.myColor = Color.FromArgb(argbColor)
                            prgObj.colorFlag = True
                            Exit Select
                        End If
                        If cmdObj.str = "ZRANDOMCOLOR" Then
                            ' Rnd returns a value from 0 up to but not including 1, so each
                            ' channel is 0 to 255 after CByte rounds; alpha is fixed at 255 for an
                            ' opaque color.
                            red = CByte(Rnd() * 255)
                            green = CByte(Rnd() * 255)
                            blue = CByte(Rnd() * 255)
                            alpha = 255
                            prgObj.myColor = Color.FromArgb(alpha, red, green, blue)
                            prgObj.colorFlag = True
                            Exit Select
                        End If
                        If cmdObj.str = "ZKEYLABELSOFF" Then
                            Call clearUCalcKeyboardLabels()
                            Exit Select
                        End If
                        ' ZKEYLABELS is followed in the token list by a count, a tag, a background
                        ' ARGB, a foreground ARGB and a label count n, then n pairs of key-label
                        ' index and string. A non-numeric token where a number is expected returns
                        ' 262.
                        If cmdObj.str = "ZKEYLABELS" Then
                            If Not IsNumeric(cmdObj.progObj.tokens(i)) Then Return 262
                            cnt = CInt(cmdObj.progObj.tokens(i))
                            i = i + 1
                            If Not IsNumeric(cmdObj.progObj.tokens(i)) Then Return 262
                            labelTag = CInt(cmdObj.progObj.tokens(i))
                            i = i + 1
                            ' The label set is skipped when its tag matches the one already shown,
                            ' when gAdvancedVersion is False or when labels are turned off, and i
                            ' then jumps over the rest of its tokens.
                            If labelTag = gLabelTag Or gAdvancedVersion = False Or gDisplayLabels = False Then
                                'skip remaining label tokens
                                i = i + (cnt - 3)
                                If gAdvancedVersion = False Then
                                    ' The message box appears only while
                                    ' gLabelWarmMessageDisplayed is still False, so it is shown
                                    ' once.
                                    If gLabelWarmMessageDisplayed = False Then
                                        MsgBox("This application can display UCalc keyboard labels.  Feature not available in Lite Edition.  Update to the Advanced Edition for this feature.", MsgBoxStyle.Information, "UCalc Keyboard Label Display")
                                        gLabelWarmMessageDisplayed = True
                                    End If
                                End If
                                Exit Select
                            End If
                            gLabelTag = labelTag
                            If Not IsNumeric(cmdObj.progObj.tokens(i)) Then Return 262
                            colorVal = CInt(cmdObj.progObj.tokens(i))
                            i = i + 1
                            ' With gUseDefaultLabelColor set, the color token is still consumed
                            ' but ignored, which keeps i aligned with the tokens that follow.
                            If gUseDefaultLabelColor Then
                                labelBackColor = gDefaultLabelColor
                            Else
                                labelBackColor = Color.FromArgb(colorVal)
                            End If
                            If Not IsNumeric(cmdObj.progObj.tokens(i)) Then Return 262
                            colorVal = CInt(cmdObj.progObj.tokens(i))
                            i = i + 1
                            If gUseDefaultLabelColor Then
                                labelForeColor = gDefaultLabelTextColor
                            Else
                                labelForeColor = Color.FromArgb(colorVal)
                            End If
                            If Not IsNumeric(cmdObj.progObj.tokens(i)) Then Return 262
                            numLabels = CInt(cmdObj.progObj.tokens(i))
                            i = i + 1
                            'clear previous labels
                            If gNumLabels <> 0 Then
                                ' cnt is reused here as the loop counter, since the skip count is
                                ' no longer needed once the label set is accepted.
                                For cnt = 1 To gNumLabels
                                    labelIndx = gLabelIndx(cnt)
                                    labelCtrl = CType(keyLabelsLabelControls(labelIndx), Label)
                                    labelCtrl.Text = ""
                                    labelCtrl.Visible = False
                                Next
                            End If
                            gNumLabels = numLabels
                            ' ReDim gives indices 0 to gNumLabels; slots 1 to numLabels are filled
                            ' below, matching what clearUCalcKeyboardLabels reads.
                            ReDim gLabelIndx(gNumLabels)
                            For cnt = 1 To numLabels
                                If Not IsNumeric(cmdObj.progObj.tokens(i)) Then Return 262
                                labelIndx = CInt(cmdObj.progObj.tokens(i))
                                i = i + 1
                                ' Each label text is parsed as a full object from the token list,
                                ' and anything other than a string returns 262.
                                objType = allocUserRPLObject(prgObj.tokens, obj, "", i, False, False, False, True, False, prgObj)
                                If objType <> USER_RPL_STRING_TYPE Then Return 262
                                strObj = CType(obj, userRPL_String)
                                labelCtrl = CType(keyLabelsLabelControls(labelIndx), Label)
                                labelCtrl.TextAlign = ContentAlignment.MiddleCenter
                                labelCtrl.Text = strObj.value
                                jalvoliaToolTip.SetToolTip(labelCtrl, strObj.value)
                                labelCtrl.BackColor = labelBackColor
                                labelCtrl.ForeColor = labelForeColor
                                labelCtrl.Visible = True
                                ' The string object is purged once its text has been copied into
                                ' the label and its tooltip.
                                Call purgeObject(strObj)
                                gLabelIndx(cnt) = labelIndx
                            Next
                            Exit Select
                        End If
                    End If
                    If objType = USER_RPL_BUILTIN_FUNCTION_TYPE Then
                        funcObj = CType(obj, userRPL_BuiltinFunction)
                        funcObj.progObj = prgObj
                    End If
                    ' The name, function or command goes on the stack and eval runs it.
                    rpnStack.Push(obj)
                    ret = eval()
                    If rpnStack.Count <> 0 Then
                        ' A GROB left on top of the stack is relinked to this program, just as
                        ' freshly parsed GROBs are above.
                        If getStackElementType(1) = USER_RPL_GROB_TYPE Then
                            stackGrob = CType(rpnStack.Pop(), userRPL_GROB)
                            stackGrob.progObj = prgObj
                            rpnStack.Push(stackGrob)
                        End If
                    End If
                    If ret <> 0 Then
                        ' Inside an IFERR block, or a structure nested in one, the error is
                        ' returned without highlighting, leaving it to the IFERR handling.
                        Dim inIFERR As userRPL_Program = prgObj
                        ' The search starts at prgObj itself and follows parentProgObj outwards
                        ' until it reaches an IFERR structure or the top.
                        Do Until inIFERR Is Nothing OrElse inIFERR.tokens(0) = "IFERR"
                            inIFERR = inIFERR.parentProgObj
                        Loop
                        If inIFERR Is Nothing Then
                            If gErrHighlited = False Then
                                If gFullView = False Then Call processSwitchViews()
                                jalvoliafrm.panelVarDisplay.Visible = True
                                Call SetTreeViewHomeDirNode(prgObj.hpPathVar)
                                Call GotoTabVar(prgObj.hpPathVar, jalvoliafrm.treeViewHomeDirectory.SelectedNode)
                                Call doHighLite(prgObj, tokStart, -1)
                                progObjStack.Push(prgObj)
                                gErrHighlited = True
                            End If
                        End If
                        Return ret
                    End If

                Case Else
                    ' Any other parsed object is pushed without being evaluated.
                    rpnStack.Push(obj)
            End Select

            If iend = 0 Then
                ' With no end index the program runs until its closing \>>; i is moved past it and
                ' saved, so a later call sees the program as finished.
                If prgObj.tokens(i) = "\>>" Then
                    done = True
                    i = i + 1
                    If dbugState = 2 Then
                        Call HighLiteToken(prgObj, prgObj.highliteIndx, 0)
                        If gIsWaiting = False Then Call displayStack()
                    End If
                    prgObj.executeIndx = i
                    If i < prgObj.tokens.Length Then
                        prgObj.highliteIndx0 = prgObj.highliteIndx
                        prgObj.highliteIndx = i
                    End If
                Else
                    ' In step mode the loop stops after each object, saving i as the resume point
                    ' and moving the highlight there, while the old highlight is kept in
                    ' highliteIndx0.
                    If dbugState = 2 Then
                        If gIsWaiting = False Then Call displayStack()
                        prgObj.executeIndx = i
                        If i < prgObj.tokens.Length Then
                            prgObj.highliteIndx0 = prgObj.highliteIndx
                            prgObj.highliteIndx = i
                        End If
                        done = True
                    End If
                End If
            Else
                ' In range mode the loop ends once i passes iend; if the next token is the
                ' program's closing \>>, executeIndx is moved past it as well.
                If i > iend Then
                    done = True
                    If dbugState = 2 Then
                        If gIsWaiting = False Then Call displayStack()
                    End If
                    prgObj.executeIndx = i
                    If i < prgObj.numTokens Then
                        prgObj.highliteIndx0 = prgObj.highliteIndx
                        prgObj.highliteIndx = i
                        If prgObj.tokens(prgObj.executeIndx) = "\>>" Then
                            prgObj.executeIndx += 1
                        End If
                    End If
                Else
                    ' Step mode also stops after one object inside a range.
                    If dbugState = 2 Then
                        If gIsWaiting = False Then Call displayStack()
                        prgObj.executeIndx = i
                        If i < prgObj.numTokens Then
                            prgObj.highliteIndx0 = prgObj.highliteIndx
                            prgObj.highliteIndx = i
                        End If
                        done = True
                    End If
                End If
            End If
        Loop Until done = True
        Return 0
    End Function

    ''' <summary>
    ''' Runs a program object: structures go to their evaluator by first token, and \&lt;&lt;
    ''' programs go to executeTokens. Returns 0 or an error code; a first token not matched here
    ''' returns 0 without running anything.
    ''' </summary>
    Public Function evalProjObj(ByVal obj As Object) As Integer
        Dim istart As Integer = 1
        Dim prgObj As userRPL_Program
        Dim ret As Integer
        ret = 0

        'if program paused then continue to execute from cmd/fun after \<< but highlight will occurr after end of next cmd/fun
        prgObj = obj
        Dim tstr As String
        ' While gONPressed is set, execution is abandoned with code 319 and gOnStartExecuteObj is
        ' cleared.
        If gONPressed = True Then
            ret = 319
            gOnStartExecuteObj = False
        ElseIf prgObj.tokens(0) <> "\<<" Then
            tstr = prgObj.tokens(0)
            If tstr = "\->" Then
                ' assign locals
                ret = evalProgAssignLocalVars(prgObj)
            ElseIf (tstr = "IF") Or (tstr = "IFERR") Then
                ret = evalProgIForIFERR(prgObj)
            ElseIf tstr = "CASE" Then
                ret = evalProgCASE(prgObj)
            ElseIf tstr = "START" Then
                ret = evalProgSTART(prgObj)
            ElseIf tstr = "FOR" Then
                ret = evalProgFOR(prgObj)
            ElseIf tstr = "DO" Then
                ret = evalProgDO(prgObj)
            ElseIf tstr = "WHILE" Then
                ret = evalprogWHILE(prgObj)
            End If
        Else
            ' With singleStepOver, a called program runs to completion in one step: the debug
            ' state is set to 1 for the call, so executeTokens does not stop after each object,
            ' and then set back to 2.
            If singleStepOver = True Then
                If prgObj.isCalled = True Then
                    Call SetDbugState(1)
                    If prgObj.executeIndx = 0 Then prgObj.executeIndx = 1
                    ' tokens(1) being \>> means an empty program, which has nothing to run.
                    If prgObj.tokens(1) <> "\>>" Then ret = executeTokens(prgObj, istart, 0)
                    Call SetDbugState(2)
                    Return (ret)
                End If
            End If
            ' An executeIndx of 0 marks a program not yet started; execution starts at token 1,
            ' just after \<<, and highlight tracking is reset.
            If prgObj.executeIndx = 0 Then
                prgObj.executeIndx = 1
                prgObj.highliteIndx0 = 0
                prgObj.highliteTokenCnt = 0
                If dbugState = 2 Then
                    ' Only a top-level program, one without a parent, selects its directory in the
                    ' tree view before its first token is highlighted.
                    If prgObj.parentProgObj Is Nothing Then
                        Call SetTreeViewHomeDirNode(prgObj.hpPathVar)
                        Call GotoTabVar(prgObj.hpPathVar, jalvoliafrm.treeViewHomeDirectory.SelectedNode)
                        prgObj.highliteIndx = 1
                        Call HighLiteToken(prgObj, prgObj.highliteIndx, 1)
                        Call SetDbugState(2)
                    Else
                        prgObj.highliteIndx = 1
                        Call HighLiteToken(prgObj, prgObj.highliteIndx, 1)
                    End If
                End If
            End If
            ' The delay flag is used once: in step mode this call returns after the first
            ' highlight without executing, so the first token runs on the next step.
            If prgObj.delayOneSSTForProgExecution = True Then
                prgObj.delayOneSSTForProgExecution = False
                prgObj.isCalled = False
                If dbugState = 2 Then Return 0
            End If
            ' istart is passed but not used, since with iend = 0 executeTokens starts from
            ' executeIndx.
            If prgObj.tokens(1) <> "\>>" Then ret = executeTokens(prgObj, istart, 0)
        End If
        Return (ret)

    End Function

End Module
