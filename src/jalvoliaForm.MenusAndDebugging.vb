' Turns the main form's keystrokes and on-screen key images into integer codes pushed onto
' keyEntryQueue, and routes toolbar images and menu items to evaluation, debugging, stepping, HALT
' editing and the flags panel. Most menu handlers forward to the same do* helpers or Click
' handlers as the toolbar images, so a command usually takes one path from either source. Shared
' state lives in module-level values such as dbugState, gNumHp4xdev2Prjs and
' gComboBoxFlagsRangeIndex. Several g* booleans are set just before a call to processCONT,
' processSST or GotoTabVar and reset right after it. Stepping needs dbugState to be DBUG_STATE_ON,
' while HALT editing needs DBUG_STATE_OFF.
#Region "Imports"

Imports System.IO.File
Imports Microsoft.Win32
Imports Microsoft.Win32.Registry
Imports System.Runtime.Serialization.Formatters.Binary


#End Region

Partial Public Class jalvoliaForm

    ''' <summary>
    ''' Maps each recognised key to a numeric code in keyEntryQueue, then refreshes the count
    ''' through updateKeyCount. Several keys share a code: A–F pair with F1–F6, and Z, keypad divide
    ''' and the question-mark key all give 65. Shift+8 and keypad multiply both give 75. The arrow
    ''' keys give 25, 35, 34 and 36 for up, down, left and right. These codes must stay equal to the
    ''' ones enqueued by the PictureBoxKey*_Click handlers.
    ''' </summary>
    Private Sub jalvoliaForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.A, Keys.F1
                keyEntryQueue.Enqueue(11)
                updateKeyCount()
            Case Keys.B, Keys.F2
                keyEntryQueue.Enqueue(12)
                updateKeyCount()
            Case Keys.C, Keys.F3
                keyEntryQueue.Enqueue(13)
                updateKeyCount()
            Case Keys.D, Keys.F4
                keyEntryQueue.Enqueue(14)
                updateKeyCount()
            Case Keys.E, Keys.F5
                keyEntryQueue.Enqueue(15)
                updateKeyCount()
            Case Keys.F, Keys.F6
                keyEntryQueue.Enqueue(16)
                updateKeyCount()
            Case Keys.G
                keyEntryQueue.Enqueue(21)
                updateKeyCount()
            Case Keys.H
                keyEntryQueue.Enqueue(22)
                updateKeyCount()
            Case Keys.I
                keyEntryQueue.Enqueue(23)
                updateKeyCount()
            Case Keys.J
                keyEntryQueue.Enqueue(31)
                updateKeyCount()
            Case Keys.K
                keyEntryQueue.Enqueue(32)
                updateKeyCount()
            Case Keys.L
                keyEntryQueue.Enqueue(33)
                updateKeyCount()
            Case Keys.M
                keyEntryQueue.Enqueue(41)
                updateKeyCount()
            Case Keys.N
                keyEntryQueue.Enqueue(42)
                updateKeyCount()
            Case Keys.O
                keyEntryQueue.Enqueue(43)
                updateKeyCount()
            Case Keys.P
                keyEntryQueue.Enqueue(44)
                updateKeyCount()
            Case Keys.Back
                keyEntryQueue.Enqueue(45)
                updateKeyCount()
            Case Keys.Q
                keyEntryQueue.Enqueue(51)
                updateKeyCount()
            Case Keys.R
                keyEntryQueue.Enqueue(52)
                updateKeyCount()
            Case Keys.S
                keyEntryQueue.Enqueue(53)
                updateKeyCount()
            Case Keys.T
                keyEntryQueue.Enqueue(54)
                updateKeyCount()
            Case Keys.U
                keyEntryQueue.Enqueue(55)
                updateKeyCount()
            Case Keys.V
                keyEntryQueue.Enqueue(61)
                updateKeyCount()
            Case Keys.W
                keyEntryQueue.Enqueue(62)
                updateKeyCount()
            Case Keys.X
                keyEntryQueue.Enqueue(63)
                updateKeyCount()
            Case Keys.Y
                keyEntryQueue.Enqueue(64)
                updateKeyCount()
            Case Keys.Z, Keys.Divide, Keys.OemQuestion
                keyEntryQueue.Enqueue(65)
                updateKeyCount()
            Case Keys.D7, Keys.NumPad7
                keyEntryQueue.Enqueue(72)
                updateKeyCount()
            Case Keys.D8, Keys.NumPad8
                ' The comparison is exact, so Shift+8 gives 75 but Ctrl+Shift+8 gives 73. No other
                ' number-row key checks Shift, so Shift+7 still gives 72.
                If e.Modifiers = Keys.Shift Then
                    keyEntryQueue.Enqueue(75)
                Else
                    keyEntryQueue.Enqueue(73)
                End If
                updateKeyCount()
            Case Keys.D9, Keys.NumPad9
                keyEntryQueue.Enqueue(74)
                updateKeyCount()
            Case Keys.D4, Keys.NumPad4
                keyEntryQueue.Enqueue(82)
                updateKeyCount()
            Case Keys.D5, Keys.NumPad5
                keyEntryQueue.Enqueue(83)
                updateKeyCount()
            Case Keys.D6, Keys.NumPad6
                keyEntryQueue.Enqueue(84)
                updateKeyCount()
            Case Keys.D1, Keys.NumPad1
                keyEntryQueue.Enqueue(92)
                updateKeyCount()
            Case Keys.D2, Keys.NumPad2
                keyEntryQueue.Enqueue(93)
                updateKeyCount()
            Case Keys.D3, Keys.NumPad3
                keyEntryQueue.Enqueue(94)
                updateKeyCount()
            Case Keys.D0, Keys.NumPad0
                keyEntryQueue.Enqueue(102)
                updateKeyCount()
            Case Keys.Decimal, Keys.OemPeriod
                keyEntryQueue.Enqueue(103)
                updateKeyCount()
            Case Keys.Space
                keyEntryQueue.Enqueue(104)
                updateKeyCount()
            Case Keys.Enter
                keyEntryQueue.Enqueue(105)
                updateKeyCount()
            Case Keys.Up
                keyEntryQueue.Enqueue(25)
                updateKeyCount()
            Case Keys.Down
                keyEntryQueue.Enqueue(35)
                updateKeyCount()
            Case Keys.Left
                keyEntryQueue.Enqueue(34)
                updateKeyCount()
            Case Keys.Right
                keyEntryQueue.Enqueue(36)
                updateKeyCount()
            Case Keys.Multiply
                keyEntryQueue.Enqueue(75)
                updateKeyCount()
            Case Keys.Subtract, Keys.OemMinus
                keyEntryQueue.Enqueue(85)
                updateKeyCount()
            Case Keys.Add, Keys.Oemplus
                keyEntryQueue.Enqueue(95)
                updateKeyCount()
        End Select
        ' Set for every key, mapped or not, so keys that queued nothing are marked handled as
        ' well.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Restores the saved position and size, with width and height raised to MinimumSize when
    ''' smaller: a saved width of 0 with a minimum of 400 gives 400. StartPosition is set to Manual
    ''' first, so the assigned Location is kept.
    ''' </summary>
    Private Sub jalvoliaForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim frm As Form = CType(sender, Form)
        frm.StartPosition = FormStartPosition.Manual
        frm.Location = New Point(ghp4xdev2frmPosX, ghp4xdev2frmPosY)
        frm.Width = Math.Max(ghp4xdev2frmWidth, frm.MinimumSize.Width)
        frm.Height = Math.Max(ghp4xdev2frmHeight, frm.MinimumSize.Height)

        ' IntroTimer stays off while the tooltips and the no-project state are applied, then
        ' restarts with a 100 ms interval, so its ticks come only after this setup.
        jalvoliafrm.IntroTimer.Enabled = False
        jalvoliaSetToolTip()
        jalvoliafrm.IntroTimer.Interval = 100
        jalvoliafrm.IntroTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs from jalvoliaForm_Load. Besides attaching tooltips, it disables menus, evaluation and
    ''' debugging when no projects are loaded, before the user can reach them.
    ''' </summary>
    Private Sub jalvoliaSetToolTip()
        jalvoliaToolTip.SetToolTip(PictureBoxClearStack, "Clear Stack")
        jalvoliaToolTip.SetToolTip(PictureBoxEvalTopObject, "Evaluate Stack Level 1 Object")
        jalvoliaToolTip.SetToolTip(PictureBoxPurgeVars, "Purge all program generated variables")

        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxReloadCurrentProject, "Reload The Current Project")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxRemoveCurrentProject, "Remove The Current Project")

        If gNumHp4xdev2Prjs = 0 Then
            SetMenuItemState(False)
            SetEvalState(EVAL_STATE_DISABLED)
            SetDbugState(DBUG_STATE_DISABLED)
        End If

        jalvoliaToolTip.SetToolTip(PictureBoxSSTDown, "Single Step Into")
        jalvoliaToolTip.SetToolTip(PictureBoxSSTNoDown, "Single Step Over")
        jalvoliaToolTip.SetToolTip(PictureBoxViewLocVar_Stack, "View Local Variables")
        jalvoliaToolTip.SetToolTip(PictureBoxCont, "Continue Program Execution")
        jalvoliaToolTip.SetToolTip(PictureBoxHalt, "Insert/Delete HALT command in current variable")
        jalvoliaToolTip.SetToolTip(PictureBoxRemoveAllHalts, "Delete all HALT commands in current variable")
        jalvoliaToolTip.SetToolTip(PictureBoxEnableHalts, "Enable all HALT commands: no HALT command inserted")
        jalvoliaToolTip.SetToolTip(PictureBoxKill, "Stop debugging")
        jalvoliaToolTip.SetToolTip(PictureBoxViewFlags, "Show flags display")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxSwitchViews, "Switch to calculator view")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictBoxColorEnabled, "Color display enabled")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictBoxChangeKeyboardColor, "Randomly choose a new keyboard color")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictBoxColorDisabled, "Mono display enabled")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictBoxUCalcDemo, "Upgrade to the UCalc Advanced Edition")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictBoxUCalcDemo1, "See a demo of the UCalc Advanced Edition")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxKeyON, "Stop Program Execution")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictBoxHelp, "UCalc help and manual documentation")

        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxWWW, "Visit Web Site")

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        testClass()
    End Sub

    ''' <summary>
    ''' The project-manager, add, remove and reload menu items all open the same modal dialog and
    ''' wait for it to close.
    ''' </summary>
    Private Sub MenuItemProjectManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemProjectManager.Click
        jalvoliaProjectManagerfrm.ShowDialog()
    End Sub

    Private Sub MenuItemRemoveProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRemoveProject.Click
        jalvoliaProjectManagerfrm.ShowDialog()
    End Sub

    Private Sub MenuItemAddProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAddProject.Click
        jalvoliaProjectManagerfrm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs the same cleanup as jalvoliaForm_Closing, then End ends the process immediately.
    ''' </summary>
    Private Sub MenuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemExit.Click
        ' This optional clear runs before SaveApplicationInfo, so the saved state sees a cleared
        ' stack only when gClearStackBeforeExit is set. The clearStack after destroy runs in every
        ' case.
        If gClearStackBeforeExit Then
            clearStack()
        End If
        SaveApplicationInfo()
        gGeneratedGlobalVarList.destroy()
        clearStack()
        End
    End Sub

    ''' <summary>
    ''' Does the same cleanup as MenuItemExit_Click for closes that do not come through the Exit
    ''' menu. It never sets e.Cancel, so the close always goes ahead.
    ''' </summary>
    Private Sub jalvoliaForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If gClearStackBeforeExit Then
            clearStack()
        End If
        SaveApplicationInfo()
        gGeneratedGlobalVarList.destroy()
        clearStack()

    End Sub

    Private Sub MenuItemReloadProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemReloadProject.Click
        jalvoliaProjectManagerfrm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Opens the selected node's variable unless a debug session is on. gTreeViewAfterSelect is
    ''' True only while GotoTabVar runs, so code reached from it can tell that the call came from
    ''' the tree. The path is wrapped in braces: a node at HOME\DIR becomes "{ HOME\DIR }".
    ''' </summary>
    Private Sub treeViewHomeDirectory_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeViewHomeDirectory.AfterSelect
        Dim tempTreeNode As TreeNode = e.Node
        Dim hpStrVar As String
        If dbugState <> DBUG_STATE_ON Then
            gTreeViewAfterSelect = True
            hpStrVar = "{ " & tempTreeNode.FullPath & " }"
            GotoTabVar(hpStrVar, tempTreeNode)
            gTreeViewAfterSelect = False
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when no projects are loaded. Otherwise it resets gPViewExecuted and
    ''' gErrHighlited so nothing carries over from the last run. It then optionally clears the
    ''' stack, clears the keyboard labels and calls doEval with Nothing.
    ''' </summary>
    Private Sub PictureBoxEval_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxEval.Click
        If gNumHp4xdev2Prjs = 0 Then
            Exit Sub
        End If
        setDisplayMode()
        gPViewExecuted = False
        gErrHighlited = False
        If gClearStackBeforeEval Then
            clearStack()
        End If
        clearUCalcKeyboardLabels()
        doEval(Nothing)
    End Sub

    ''' <summary>
    ''' Builds the stack list's tooltip from the selected row. When the second column starts with
    ''' "G", the third column is used instead of the second. With several rows selected, each one
    ''' overwrites the tooltip, so the last one wins. Nothing happens while rpnStack is empty.
    ''' </summary>
    Private Sub ListViewStack_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewStack.SelectedIndexChanged
        Dim selectedLVIParams As ListViewItem
        Dim stackLVI As ListView
        Dim toolTipStr As String

        If rpnStack.Count <> 0 Then
            stackLVI = CType(sender, ListView)
            For Each selectedLVIParams In stackLVI.selectedItems
                If Mid(selectedLVIParams.SubItems(1).Text, 1, 1) = "G" Then
                    toolTipStr = selectedLVIParams.Text & " " & selectedLVIParams.SubItems(2).Text
                Else
                    toolTipStr = selectedLVIParams.Text & " " & selectedLVIParams.SubItems(1).Text
                End If
                jalvoliaToolTip.SetToolTip(ListViewStack, toolTipStr)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Moves the tree view to the variable of the clicked tab. Any exception from the cast,
    ''' GetHpPathVarStr or SetTreeViewHomeDirNode is swallowed, so a failure ends the click
    ''' silently.
    ''' </summary>
    Private Sub tabVarDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabVarDisplay.Click
        Dim varName As String
        Dim tpCtrl As TabControl
        Try
            tpCtrl = CType(sender, TabControl)
            varName = GetHpPathVarStr(tpCtrl)
            SetTreeViewHomeDirNode(varName)
        Catch
        End Try
    End Sub

    Private Sub ButtonStackClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        clearStack()
    End Sub

    ''' <summary>
    ''' Evaluates with gEvalFromUI set to 1, but only for the duration of the eval call. The stack
    ''' is redrawn before any message appears. A nonzero result shows gERRM.value in a box titled
    ''' with gERRFuncCmd followed by " Error:".
    ''' </summary>
    Private Sub ButtonEvalObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim result As Integer = 0
        gEvalFromUI = 1
        result = eval()
        gEvalFromUI = 0
        displayStack()
        If result Then
            MsgBox(gERRM.value, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, gERRFuncCmd & " Error:")
        End If
    End Sub


    ''' <summary>
    ''' Starts a session only when the debug image is enabled and dbugState is DBUG_STATE_OFF. It
    ''' disables the menus that could start another run or change files, and it enables stepping,
    ''' continue and stop. The eval and debug states are then switched. The key queue is emptied
    ''' before evalVar, so keys pressed earlier cannot feed the program.
    ''' </summary>
    Private Sub doDbug()
        If jalvoliafrm.PictureBoxDBug.Enabled And dbugState = DBUG_STATE_OFF Then
            gPViewExecuted = False
            jalvoliafrm.GroupBoxTools.Enabled = False
            jalvoliafrm.MenuItemEvalProgram.Enabled = False
            jalvoliafrm.MenuItemStartDebugging.Enabled = False
            jalvoliafrm.MenuItemInsertHALT.Enabled = False
            jalvoliafrm.MenuItemFile.Enabled = False
            jalvoliafrm.MenuItemTool.Enabled = False
            jalvoliafrm.MenuItemStepInto.Enabled = True
            jalvoliafrm.MenuItemStepOver.Enabled = True
            jalvoliafrm.MenuItemViewLocVars_Stack.Enabled = True
            jalvoliafrm.MenuItemContinue.Enabled = True
            jalvoliafrm.MenuItemStopDebugging.Enabled = True
            jalvoliafrm.MenuItemRemoveHALT.Enabled = False
            jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = False
            jalvoliafrm.MenuItemDisableAllHALTs.Enabled = False
            jalvoliafrm.PictureBoxReloadCurrentProject.Enabled = False

            SetEvalState(EVAL_STATE_DISABLED)
            SetDbugState(DBUG_STATE_ON)
            gONPressed = False
            keyEntryQueue.Clear()
            updateKeyCount()
            jalvoliafrm.panelCalc1.Enabled = True
            evalVar(False, Nothing)
            ' Highlights the program object at the top of progStack, passing 1 and 1. This relies
            ' on evalVar having left an element on progStack.
            Dim progStackElement As prog_Stack_Element = progStack.Peek()
            HighLiteToken(progStackElement.progObj, 1, 1)
        End If
    End Sub

    ''' <summary>
    ''' Does the same project check, display setup and optional stack clear as PictureBoxEval_Click.
    ''' It then hands over to doDbug instead of doEval and leaves gErrHighlited unchanged.
    ''' </summary>
    Private Sub PictureBoxDBug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxDBug.Click
        If gNumHp4xdev2Prjs = 0 Then
            Exit Sub
        End If
        setDisplayMode()
        If gClearStackBeforeEval Then
            clearStack()
        End If
        clearUCalcKeyboardLabels()
        doDbug()
    End Sub

    ''' <summary>
    ''' Ignored unless a debug session is on.
    ''' </summary>
    Private Sub doStepInto()
        If dbugState = DBUG_STATE_ON Then processSST()
    End Sub

    Private Sub PictureBoxSSTNoDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxSSTNoDown.Click
        doStepOver()
    End Sub

    ''' <summary>
    ''' gCONTPressed is True and gONPressed is False only while processCONT runs.
    ''' </summary>
    Private Sub PictureBoxCont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxCont.Click
        gCONTPressed = True
        gONPressed = False
        processCONT()
        gCONTPressed = False
    End Sub

    ''' <summary>
    ''' Uses the same processSST as doStepInto. singleStepOver, True only during this call, is the
    ''' only difference between the two.
    ''' </summary>
    Private Sub doStepOver()
        If dbugState = DBUG_STATE_ON Then

            singleStepOver = True
            processSST()
            singleStepOver = False

        End If
    End Sub

    Private Sub PictureBoxSSTDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxSSTDown.Click
        doStepInto()
    End Sub

    ''' <summary>
    ''' All three HALT helpers act only when dbugState is DBUG_STATE_OFF, so HALTs cannot be edited
    ''' during a session or while debugging is disabled. They differ only in the arguments passed to
    ''' insertHALT: doInsertHalt passes (False, False), doRemoveHalt (True, False) and
    ''' doRemoveAllHalt (True, True).
    ''' </summary>
    Private Sub doRemoveAllHalt()
        If dbugState = DBUG_STATE_OFF And dbugState <> DBUG_STATE_DISABLED Then
            insertHALT(True, True)
        End If
    End Sub

    Private Sub doRemoveHalt()
        If dbugState = DBUG_STATE_OFF And dbugState <> DBUG_STATE_DISABLED Then
            insertHALT(True, False)
        End If
    End Sub

    Private Sub doInsertHalt()
        If dbugState = DBUG_STATE_OFF And dbugState <> DBUG_STATE_DISABLED Then
            insertHALT(False, False)
        End If
    End Sub

    Private Sub PictureBoxHalt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxHalt.Click
        doInsertHalt()
    End Sub

    ' debug
    Private Sub PictureBoxKill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxKill.Click
        ' MenuItemStopDebugging_Click also calls processKill, so both stop paths behave alike.
        processKill()
    End Sub

    ''' <summary>
    ''' The start menu items reuse the image handlers, so the project check and setup run the same
    ''' way for both.
    ''' </summary>
    Private Sub MenuItemEvalProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemEvalProgram.Click
        PictureBoxEval_Click(sender, e)
    End Sub

    Private Sub MenuItemStartDebugging_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemStartDebugging.Click
        PictureBoxDBug_Click(sender, e)
    End Sub

    Private Sub MenuItemStepInto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemStepInto.Click
        doStepInto()
    End Sub

    Private Sub MenuItemStepOver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemStepOver.Click
        doStepOver()
    End Sub

    Private Sub MenuItemContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemContinue.Click
        ' Calls processCONT directly, without the gCONTPressed and gONPressed changes made by
        ' PictureBoxCont_Click.
        processCONT()
    End Sub

    Private Sub MenuItemInsertHALT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemInsertHALT.Click
        doInsertHalt()
    End Sub

    Private Sub MenuItemRemoveHALT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRemoveHALT.Click
        doRemoveHalt()
    End Sub

    Private Sub tabVarDisplay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub tabVarDisplay_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs)

    End Sub

    Private Sub MenuItemStopDebugging_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemStopDebugging.Click
        processKill()
    End Sub

    Private Sub MenuItemRemoveAllHALTs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRemoveAllHALTs.Click
        doRemoveAllHalt()
    End Sub

    Private Sub MenuItemTextFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        changeVarEditorFont()

    End Sub

    Private Sub MenuItemPreference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPreference.Click
        jalvoliaPreferencefrm.ShowDialog()

    End Sub

    Private Sub tabVarDisplay_TabIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Counts ticks in gNumSecAccumulated. Once the count reaches gNumSec, the timer stops, the
    ''' wait status text is cleared and gIsWaiting becomes False. With gNumSec = 3, the third tick
    ''' ends the wait. The program resumes through processCONT only when gIsDebugOnDuringWait is
    ''' False, with gFromWaitTimerTick True just for that call.
    ''' </summary>
    Private Sub WaitTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WaitTimer.Tick
        gNumSecAccumulated += 1
        If gNumSecAccumulated >= gNumSec Then
            jalvoliafrm.WaitTimer.Stop()
            jalvoliafrm.WaitTimer.Enabled = False
            jalvoliafrm.StatusBarPanelWaitStatus.Text = ""
            jalvoliafrm.StatusBarPanelWaitStatus.ToolTipText = ""
            gIsWaiting = False
            If Not gIsDebugOnDuringWait Then
                gFromWaitTimerTick = True
                processCONT()
                gFromWaitTimerTick = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Hides the flags group and moves panelVarDisplay up to the group's location, growing it by 57
    ''' pixels. processMenuItemFlagsView_Click reverses this and disables MenuItemFlagsView and
    ''' PictureBoxViewFlags, which this handler re-enables. That keeps the toggles alternating, and
    ''' the 57 must match in both methods.
    ''' </summary>
    Private Sub PictureBoxFlagsStopView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxFlagsStopView.Click
        Dim groupBoxLocX As Integer = jalvoliafrm.GroupBoxFlags.Location.X
        Dim groupBoxLocY As Integer = jalvoliafrm.GroupBoxFlags.Location.Y
        jalvoliafrm.panelVarDisplay.Location = New Point(groupBoxLocX, groupBoxLocY)
        jalvoliafrm.panelVarDisplay.Height += 57
        jalvoliafrm.GroupBoxFlags.Visible = False
        jalvoliafrm.MenuItemFlagsView.Enabled = True
        jalvoliafrm.PictureBoxViewFlags.Visible = True
        jalvoliafrm.PictureBoxViewFlags.Enabled = True
    End Sub

    ''' <summary>
    ''' Puts panelVarDisplay 57 pixels below the flags group's top and shrinks it by 57. For
    ''' example, a group at Y=100 places the panel at Y=157.
    ''' </summary>
    Private Sub processMenuItemFlagsView_Click()
        Dim groupBoxLocX As Integer = jalvoliafrm.GroupBoxFlags.Location.X
        Dim groupBoxLocY As Integer = jalvoliafrm.GroupBoxFlags.Location.Y + 57
        jalvoliafrm.panelVarDisplay.Location = New Point(groupBoxLocX, groupBoxLocY)
        jalvoliafrm.panelVarDisplay.Height = jalvoliafrm.panelVarDisplay.Height - 57
        jalvoliafrm.PictureBoxViewFlags.Visible = False
        jalvoliafrm.PictureBoxViewFlags.Enabled = False
        jalvoliafrm.GroupBoxFlags.Visible = True

        jalvoliafrm.MenuItemFlagsView.Enabled = False


    End Sub


    Private Sub MenuItemFlagsView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFlagsView.Click
        processMenuItemFlagsView_Click()

    End Sub

    ''' <summary>
    ''' Returns without redrawing or recording anything while GroupBoxFlags holds seven or fewer
    ''' controls. Otherwise it redraws the flag range and stores the new index in
    ''' gComboBoxFlagsRangeIndex.
    ''' </summary>
    Private Sub ComboBoxFlagsSelectView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxFlagsSelectView.SelectedIndexChanged
        If jalvoliafrm.GroupBoxFlags.Controls.Count <= 7 Then
            Exit Sub
        End If
        updateRangeOfFlags()

        gComboBoxFlagsRangeIndex = jalvoliafrm.ComboBoxFlagsSelectView.SelectedIndex

    End Sub

    Private Sub PictureBoxFlagsRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxFlagsRight.Click
        ' Pages right only while (index + 1) * 10 stays below 128. Index 11 moves to 12 because
        ' 120 < 128, but index 12 stays because 130 >= 128. Assigning SelectedIndex raises
        ' SelectedIndexChanged, which redraws the range.
        If ((gComboBoxFlagsRangeIndex + 1) * 10) >= 128 Then
            Exit Sub
        End If
        gComboBoxFlagsRangeIndex += 1
        jalvoliafrm.ComboBoxFlagsSelectView.SelectedIndex = gComboBoxFlagsRangeIndex
    End Sub

    Private Sub PictureBoxFlagsLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxFlagsLeft.Click
        ' Index 0 is the lower bound, so paging left stops there.
        If gComboBoxFlagsRangeIndex - 1 < 0 Then
            Exit Sub
        End If
        gComboBoxFlagsRangeIndex -= 1
        jalvoliafrm.ComboBoxFlagsSelectView.SelectedIndex = gComboBoxFlagsRangeIndex
    End Sub

    ''' <summary>
    ''' Choosing user flags resets to the first range. If the combo box already shows index 0,
    ''' assigning it again raises no SelectedIndexChanged, so the range is redrawn directly. Any
    ''' exception is swallowed.
    ''' </summary>
    Private Sub RadioButtonUserFlags_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonUserFlags.CheckedChanged
        Dim userRadioButton As RadioButton = CType(sender, RadioButton)
        If userRadioButton.Checked Then
            gComboBoxFlagsRangeIndex = 0
            Try
                If gComboBoxFlagsRangeIndex = jalvoliafrm.ComboBoxFlagsSelectView.SelectedIndex Then
                    updateRangeOfFlags()
                Else
                    jalvoliafrm.ComboBoxFlagsSelectView.SelectedIndex = gComboBoxFlagsRangeIndex
                End If
            Catch
            Finally

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Does the same reset as the user-flags handler, but it reads the form's radio button rather
    ''' than sender and has no exception guard.
    ''' </summary>
    Private Sub RadioButtonSystemFlags_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSystemFlags.CheckedChanged

        If jalvoliafrm.RadioButtonSystemFlags.Checked Then
            gComboBoxFlagsRangeIndex = 0
            If gComboBoxFlagsRangeIndex = jalvoliafrm.ComboBoxFlagsSelectView.SelectedIndex Then
                updateRangeOfFlags()
            Else
                jalvoliafrm.ComboBoxFlagsSelectView.SelectedIndex = gComboBoxFlagsRangeIndex
            End If
        End If

    End Sub
    Private Sub ButtonPurgeVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        purgeVariables()
    End Sub

    Private Sub PictureBoxKeyA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxKeyA.Click
        ' Same code as Keys.A and Keys.F1 in jalvoliaForm_KeyDown. Keep the two mappings in step.
        keyEntryQueue.Enqueue(11)
        updateKeyCount()
    End Sub

    Private Sub PictureBoxKeyB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxKeyB.Click
        ' The B, C and D images enqueue 12, 13 and 14, matching B/F2, C/F3 and D/F4 in
        ' jalvoliaForm_KeyDown.
        keyEntryQueue.Enqueue(12)
        updateKeyCount()
    End Sub

    Private Sub PictureBoxKeyC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxKeyC.Click
        keyEntryQueue.Enqueue(13)
        updateKeyCount()
    End Sub

    Private Sub PictureBoxKeyD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxKeyD.Click
        keyEntryQueue.Enqueue(14)
        updateKeyCount()
    End Sub

End Class
