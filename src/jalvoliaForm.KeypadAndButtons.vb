' Turns clicks on the on-screen calculator keys into numeric key codes that are pushed onto
' keyEntryQueue, each followed by updateKeyCount, so the queue holds keys in click order. Codes
' come in groups of up to five consecutive values per key row, for example 71 to 75 for Alpha, 7,
' 8, 9 and multiply. The ON key sets gONPressed and queues nothing. Toolbar buttons and menu items
' mostly forward to shared process routines, often with a menu and a button reaching the same one,
' and many are gated on evalState, dbugState or gDemoMode. IntroTimer drives startup: it loads
' saved projects, polls until they are opened, then closes the intro form and shows the main form
' modally.
Imports System.Threading
Imports Microsoft.Win32

Partial Public Class jalvoliaForm

#Region "Key Press"

#Region "Top Row"
    ''' <summary>
    ''' Every key handler below follows this same pattern: enqueue one code, then call
    ''' updateKeyCount. The codes are the values the queue's consumer reads, so changing one changes
    ''' which key that consumer sees.
    ''' </summary>
    Private Sub PictureBoxKeyE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxKeyE.Click
        keyEntryQueue.Enqueue(15)
        updateKeyCount()
    End Sub

    Private Sub PictureBoxF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxF.Click
        keyEntryQueue.Enqueue(16)
        updateKeyCount()
    End Sub

    'SIN COS TAN keys in UCalc program have already been remapped to 4, 5, and 6
    'and unfortunately for the Tokens EXE program it is going to be different
    'these three tokens receive a value of 21, 22, and 23.  They are repurposed
    'UCalc tokens used for the trig functions SIN, COS, and TAN,
    'except they are re-purposed to be used as keys.
    Private Sub PictureBoxKeyG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxKeyG.Click
        keyEntryQueue.Enqueue(21)
        updateKeyCount()
    End Sub

    Private Sub PictureBoxKeyH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxKeyH.Click
        keyEntryQueue.Enqueue(22)
        updateKeyCount()
    End Sub

    Private Sub PictureBoxKeyI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxKeyI.Click
        keyEntryQueue.Enqueue(23)
        updateKeyCount()
    End Sub
#End Region

#Region "Second Row"
    ''' <summary>
    ''' J, K and L take 31 to 33; 34 to 36 belong to the left, down and right arrows further down,
    ''' so the next group starts at 41.
    ''' </summary>
    Private Sub PictureBoxKeyJ_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyJ.Click
        keyEntryQueue.Enqueue(31)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyK_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyK.Click
        keyEntryQueue.Enqueue(32)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyL_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyL.Click
        keyEntryQueue.Enqueue(33)
        updateKeyCount()
    End Sub

    ''' <summary>
    ''' M, N, O, P and Delete form the group 41 to 45.
    ''' </summary>
    Private Sub PictureBoxKeyM_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyM.Click
        keyEntryQueue.Enqueue(41)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyN_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyN.Click
        keyEntryQueue.Enqueue(42)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyO_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyO.Click
        keyEntryQueue.Enqueue(43)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyP_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyP.Click
        keyEntryQueue.Enqueue(44)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyDelete_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyDelete.Click
        keyEntryQueue.Enqueue(45)
        updateKeyCount()
    End Sub
#End Region

#Region "Third Row"
    ''' <summary>
    ''' Q through U take 51 to 55, and V through Z take 61 to 65 below.
    ''' </summary>
    Private Sub PictureBoxKeyQ_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyQ.Click
        keyEntryQueue.Enqueue(51)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyR_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyR.Click
        keyEntryQueue.Enqueue(52)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyS_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyS.Click
        keyEntryQueue.Enqueue(53)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyT_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyT.Click
        keyEntryQueue.Enqueue(54)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyU_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyU.Click
        keyEntryQueue.Enqueue(55)
        updateKeyCount()
    End Sub

    Private Sub PictureBoxKeyV_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyV.Click
        keyEntryQueue.Enqueue(61)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyW_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyW.Click
        keyEntryQueue.Enqueue(62)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyX_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyX.Click
        keyEntryQueue.Enqueue(63)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyY_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyY.Click
        keyEntryQueue.Enqueue(64)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxZ_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxZ.Click
        keyEntryQueue.Enqueue(65)
        updateKeyCount()
    End Sub

#End Region

#Region "Fourth Row"
    ''' <summary>
    ''' Alpha, 7, 8, 9 and multiply take 71 to 75.
    ''' </summary>
    Private Sub PictureBoxKeyAlpha_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyAlpha.Click
        keyEntryQueue.Enqueue(71)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKey7_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKey7.Click
        keyEntryQueue.Enqueue(72)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKey8_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKey8.Click
        keyEntryQueue.Enqueue(73)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKey9_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKey9.Click
        keyEntryQueue.Enqueue(74)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyMULT_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyMULT.Click
        keyEntryQueue.Enqueue(75)
        updateKeyCount()
    End Sub

    ''' <summary>
    ''' One handler serves two controls, PictureBoxKeyLeft and PictureBoxKeyLeft_50g, so both
    ''' keyboard layouts send the same code 81.
    ''' </summary>
    Private Sub PictureBoxKeyLeft_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyLeft.Click, PictureBoxKeyLeft_50g.Click
        keyEntryQueue.Enqueue(81)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKey4_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKey4.Click
        keyEntryQueue.Enqueue(82)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKey5_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKey5.Click
        keyEntryQueue.Enqueue(83)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKey6_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKey6.Click
        keyEntryQueue.Enqueue(84)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyMINUS_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyMINUS.Click
        keyEntryQueue.Enqueue(85)
        updateKeyCount()
    End Sub

    ''' <summary>
    ''' Like the left key, this handler serves both the standard and the _50g control, and both send
    ''' 91.
    ''' </summary>
    Private Sub PictureBoxKeyRight_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyRight.Click, PictureBoxKeyRight_50g.Click
        keyEntryQueue.Enqueue(91)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKey1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKey1.Click
        keyEntryQueue.Enqueue(92)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKey2_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKey2.Click
        keyEntryQueue.Enqueue(93)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKey3_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKey3.Click
        keyEntryQueue.Enqueue(94)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyADD_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyADD.Click
        keyEntryQueue.Enqueue(95)
        '95 corresponds to a key being pushed down in the keyboard table array
        updateKeyCount()
    End Sub

#End Region

#Region "Fifth Row"
    ''' <summary>
    ''' ON does not go through keyEntryQueue and does not call updateKeyCount; it only raises the
    ''' gONPressed flag for other code to poll.
    ''' </summary>
    Private Sub PictureBoxKeyON_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyON.Click
        gONPressed = True
    End Sub

    ''' <summary>
    ''' Codes on this row start at 102; no handler in this file enqueues 101.
    ''' </summary>
    Private Sub PictureBoxKey0_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKey0.Click
        keyEntryQueue.Enqueue(102)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyPeriod_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyPeriod.Click
        keyEntryQueue.Enqueue(103)
        updateKeyCount()
    End Sub

    Private Sub PictureBoxKeySpace_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeySpace.Click
        keyEntryQueue.Enqueue(104)
        updateKeyCount()
    End Sub

    Private Sub PictureBoxKeyEnter_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyEnter.Click
        keyEntryQueue.Enqueue(105)
        updateKeyCount()
    End Sub
#End Region

#Region "Arrows"
    ''' <summary>
    ''' Arrow keys fill the gaps left in other groups: up is 25, and left, down and right are 34, 35
    ''' and 36.
    ''' </summary>
    Private Sub PictureBoxKeyArrowUp_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyArrowUp.Click
        keyEntryQueue.Enqueue(25)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyArrowLeft_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyArrowLeft.Click
        keyEntryQueue.Enqueue(34)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyArrowDown_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyArrowDown.Click
        keyEntryQueue.Enqueue(35)
        updateKeyCount()
    End Sub
    Private Sub PictureBoxKeyArrowRight_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxKeyArrowRight.Click
        keyEntryQueue.Enqueue(36)
        updateKeyCount()
    End Sub
#End Region

#End Region

#Region "Menu Items"

    ''' <summary>
    ''' Shared by the menu item and the toolbar button. It locates the current project by comparing
    ''' each entry of gHPDirectories with gHPDirectory, reloads it, points the tree view at the home
    ''' directory, opens the variables pane and updates the status bar.
    ''' </summary>
    Private Sub processMenuItemReloadCurrentProject_click()
        Dim prjLine As Integer
        Dim tabC As TabControl = jalvoliafrm.tabVarDisplay
        'First we find which project we are reloading
        If gNumHp4xdev2Prjs <> 0 Then
            ' Project arrays are indexed from 1. When no directory matches, the loop ends with
            ' prjLine one past the count, e.g. 4 when there are 3 projects, and that index is what
            ' the following calls receive.
            For prjLine = 1 To gNumHp4xdev2Prjs
                If isHPDirectorySame(gHPDirectories(prjLine), gHPDirectory) Then 'isHPDirectorySame returns true else false
                    Exit For
                End If
            Next
            'prjline now holds the index of the current project, which may now be reloaded
            ReloadProjectToEmulator(prjLine)
            'Now set the treeview to the current home directory
            SetTreeViewHomeDirNode(gHPDirectory)
            ' Runs after the reload and the tree view update, so the pane shows the reloaded
            ' project's variables.
            Open_Variables_SelNode() 'this makes sure that if we reload a project, then this (variables) pane is
            'automatically displayed
            If prjLine <= gNumHp4xdev2Prjs Then
                ' The status bar text is set only when a project matched.
                jalvoliafrm.StatusBarPanelCurrentVar.Text = tabC.TabPages(0).Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Forwards to the shared reload routine so the menu and the toolbar button behave the same.
    ''' </summary>
    Private Sub MenuItemReloadCurrentProject_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemReloadCurrentProject.Click
        processMenuItemReloadCurrentProject_click()
    End Sub
#End Region

#Region "Button Click"
    ''' <summary>
    ''' The button is hidden and disabled before the flags view is opened.
    ''' </summary>
    Private Sub PictureBoxViewFlags_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxViewFlags.Click
        jalvoliafrm.PictureBoxViewFlags.Visible = False
        jalvoliafrm.PictureBoxViewFlags.Enabled = False
        processMenuItemFlagsView_Click()
    End Sub

    Private Sub PictureBoxReloadCurrentProject_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxReloadCurrentProject.Click
        processMenuItemReloadCurrentProject_click()
    End Sub
    Private Sub PictureBoxClearStack_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxClearStack.Click
        clearStack()
    End Sub

    ''' <summary>
    ''' gEvalFromUI is 1 only for the duration of the eval call, letting eval tell a button press
    ''' apart from other callers. The stack is redrawn whether or not eval failed; a non-zero result
    ''' shows gERRM.value in a box titled with gERRFuncCmd, e.g. "SIN Error:" when gERRFuncCmd is
    ''' "SIN".
    ''' </summary>
    Private Sub PictureBoxEvalTopObject_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxEvalTopObject.Click
        Dim gActionDoneRecursive As Integer = 0
        gEvalFromUI = 1 'Indicates we are evaluating by clicking the button
        gActionDoneRecursive = eval()
        gEvalFromUI = 0 'We are no longer evaluating by clicking the button.
        displayStack()
        If gActionDoneRecursive <> 0 Then
            MsgBox(gERRM.value, MsgBoxStyle.Exclamation, CStr(gERRFuncCmd & " Error:"))
        End If
    End Sub

    Private Sub PictureBoxPurgeVars_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxPurgeVars.Click
        purgeVariables()
    End Sub

    Private Sub PictureBoxSwitchViews_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxSwitchViews.Click
        processSwitchViews()
    End Sub

    Private Sub MenuItemSwitchView_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemSwitchView.Click
        processSwitchViews()
    End Sub

    'Called by menu and button
    Private Sub processRemoveCurrentProject_Click()
        ' Shared by the menu item and the toolbar button. It finds the current project the same
        ' way as the reload routine, derives a short display name from its file path, and removes
        ' it only after an OK confirmation.
        Dim prjLine As Integer
        Dim prjName As String
        Dim ind As Integer

        'First we find which project we are removing
        If gNumHp4xdev2Prjs <> 0 Then
            For prjLine = 1 To gNumHp4xdev2Prjs
                If isHPDirectorySame(gHPDirectories(prjLine), gHPDirectory) Then
                    Exit For
                End If
            Next
            'prjline now holds the index of the current project, which may now be removed
            prjName = Mid(gHp4xdev2Prjs(prjLine), 1, Len(gHp4xdev2Prjs(prjLine)) - 4) 'Gets rid of the ".UCP"
            ' "\/" is a literal backslash and slash, since VB strings have no escapes, so both
            ' separator styles are found. For "C:\prj\Demo" the last separator is at 0-based index
            ' 6.
            ind = prjName.LastIndexOfAny("\/".ToCharArray())
            ' Adding 2 turns the 0-based separator index into the 1-based position just after it,
            ' which Mid needs: 6 becomes 8, the "D". With no separator the index is -1, which
            ' becomes 1, and the whole string is kept.
            ind += 2
            ' Length is Len - ind + 1, here 11 - 8 + 1 = 4, giving "Demo".
            prjName = Mid(prjName, ind, Len(prjName) - ind + 1)

            ' Only an OK answer removes the project; Cancel or closing the box leaves it in place.
            If MsgBox("Remove '" & prjName & "'?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.Critical + _
                      MsgBoxStyle.DefaultButton1, "Remove Project From Emulator") = MsgBoxResult.Ok Then
                RemoveProjectFromEmulator(prjLine, False)
            End If
        End If
    End Sub

    Private Sub PictureBoxRemoveCurrentProject_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxRemoveCurrentProject.Click
        processRemoveCurrentProject_Click()
    End Sub
    Private Sub MenuItemRemoveCurrentProject_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemRemoveCurrentProject.Click
        processRemoveCurrentProject_Click()
    End Sub

    Private Sub PictureBoxRemoveAllHalts_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxRemoveAllHalts.Click
        doRemoveAllHalt()
    End Sub

    ''' <summary>
    ''' Refused while an evaluation is running or the debugger is on, so flags are not cleared under
    ''' running code.
    ''' </summary>
    Private Sub PictureBoxClearAllFlags_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxClearAllFlags.Click
        Dim ind As Integer
        If evalState = EVAL_STATE_RUNNING Or dbugState = DBUG_STATE_ON Then
            Exit Sub
        End If
        If MsgBox("Clear all flags (user and system) ?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.Critical + _
                                MsgBoxStyle.DefaultButton1, "Clear flags") = MsgBoxResult.Ok Then
            ' Elements 0 and 1 of both the user and the system flag arrays are zeroed.
            For ind = 0 To 1
                gUserRPLFlags(ind) = 0
            Next
            For ind = 0 To 1
                gSystemRPLFlags(ind) = 0
            Next
            ' The flags view is reset to range 0. When the combo box already shows index 0,
            ' reassigning the same index raises no SelectedIndexChanged event, so
            ' updateRangeOfFlags is called directly; otherwise the new selection is assigned
            ' instead.
            gComboBoxFlagsRangeIndex = 0
            If gComboBoxFlagsRangeIndex = jalvoliafrm.ComboBoxFlagsSelectView.SelectedIndex Then
                updateRangeOfFlags()
            Else
                jalvoliafrm.ComboBoxFlagsSelectView.SelectedIndex = gComboBoxFlagsRangeIndex
            End If
        End If
    End Sub
    ''' <summary>
    ''' Works only while debugging. gStackDisplayed picks the view to switch to, so each click
    ''' toggles between local variables and the stack. The menu handler below does the same.
    ''' </summary>
    Private Sub PictureBoxViewLocVar_Stack_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxViewLocVar_Stack.Click
        If dbugState = DBUG_STATE_ON Then
            If gStackDisplayed Then
                ViewLocVars()
            Else
                ViewStack()
            End If
        End If
    End Sub

    Private Sub MenuItemViewLocVars_Stack_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemViewLocVars_Stack.Click
        If dbugState = DBUG_STATE_ON Then
            If gStackDisplayed Then
                ViewLocVars()
            Else
                ViewStack()
            End If
        End If
    End Sub
#End Region

#Region "Menu Items"
    Private Sub MenuItemAbout_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemAbout.Click
        jalvoliaAboutfrm.ShowDialog()
    End Sub
#End Region

#Region "ListView"
    ''' <summary>
    ''' Shows the selected item's name and its second column in a tooltip, so a value truncated in
    ''' the list can still be read. SetToolTip replaces the previous text, so with several items
    ''' selected the last one in the loop wins. Each item needs at least one subitem.
    ''' </summary>
    Private Sub ListViewLocalVariables_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewLocalVariables.SelectedIndexChanged
        'Again, this is so the user can see the entire variable name if it was truncated in the list view
        Dim lv As ListView = CType(sender, ListView)
        Dim lvi As ListViewItem
        Dim toolString As String
        For Each lvi In lv.SelectedItems
            toolString = lvi.Text & ": " & lvi.SubItems(1).Text
            jalvoliaToolTip.SetToolTip(Me.ListViewLocalVariables, toolString)
        Next
    End Sub
#End Region

#Region "PictureBoxes"
    ''' <summary>
    ''' Allowed only when the evaluator is ready or no project is loaded, and never in demo mode. It
    ''' only sets the checkbox on the preferences form; that form acts on the change.
    ''' </summary>
    Private Sub PictBoxColorEnabled_Click(sender As System.Object, e As System.EventArgs) Handles PictBoxColorEnabled.Click
        If (evalState = EVAL_STATE_READY Or gNumHp4xdev2Prjs = 0) Then
            If gDemoMode Then
                Exit Sub
            End If
            jalvoliaPreferencefrm.CheckBoxDisplayColors.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Same guard as the enabling picture box, but clears the checkbox.
    ''' </summary>
    Private Sub PictBoxColorDisabled_Click(sender As System.Object, e As System.EventArgs) Handles PictBoxColorDisabled.Click
        If (evalState = EVAL_STATE_READY Or gNumHp4xdev2Prjs = 0) Then
            If gDemoMode Then
                Exit Sub
            End If
            jalvoliaPreferencefrm.CheckBoxDisplayColors.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Same guard as the color boxes; runs the advanced edition demo only when idle and not already
    ''' in demo mode.
    ''' </summary>
    Private Sub PictBoxUCalcDemo1_Click(sender As System.Object, e As System.EventArgs) Handles PictBoxUCalcDemo1.Click
        If (evalState = EVAL_STATE_READY Or gNumHp4xdev2Prjs = 0) Then
            If gDemoMode Then
                Exit Sub
            End If
            runAdvancedEditionDemo()
        End If
    End Sub
#End Region

#Region "Disable All Halts"
    ''' <summary>
    ''' Calls the same two routines in the same order as the EnableHalts picture box below, so the
    ''' menu item and the button stay in step.
    ''' </summary>
    Private Sub MenuItemDisableAllHALTs_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemDisableAllHALTs.Click
        processPictureBoxEnableHalts_Click()
        process_MenuItemDisableAllHALTS_Click()
    End Sub
#End Region

#Region "Timer stuff"
    ''' <summary>
    ''' Startup driver with two paths. While gIntroTimer is true, the first tick calls
    ''' AddSavedProjectsToEmulator and switches to 1000 ms polling. Later ticks bump
    ''' gNumHp4xdev2PrjsOpened by one once it equals the project count, and finish on the next tick
    ''' when the count is lower. With 2 projects, the opened count goes from 2 to 3, and the
    ''' following tick sees 2 &lt; 3. When gIntroTimer is false, the timer stops and doStartUp runs.
    ''' </summary>
    Private Sub IntroTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles IntroTimer.Tick
        If gIntroTimer Then
            If gOpenPrjsStarted = False Then
                AddSavedProjectsToEmulator()
                jalvoliafrm.IntroTimer.Interval = 1000
            Else
                If gNumHp4xdev2Prjs = gNumHp4xdev2PrjsOpened Then
                    gNumHp4xdev2PrjsOpened = gNumHp4xdev2PrjsOpened + 1
                ElseIf gNumHp4xdev2Prjs < gNumHp4xdev2PrjsOpened Then
                    If gNumHp4xdev2Prjs = 0 Then
                        ' With no projects the evaluator is disabled; otherwise it is made ready.
                        SetEvalState(EVAL_STATE_DISABLED)
                    Else
                        SetEvalState(EVAL_STATE_READY)
                    End If
                    ' The timer is stopped and gIntroTimer cleared before ShowDialog, because
                    ' ShowDialog blocks this handler until the main form closes and the timer must
                    ' not fire into it again.
                    jalvoliafrm.IntroTimer.Enabled = False
                    gIntroTimer = False
                    jalvoliaIntrofrm.Visible = False
                    jalvoliaIntrofrm.Close()
                    jalvoliafrm.ShowDialog()
                End If
            End If
        Else
            jalvoliafrm.IntroTimer.Enabled = False
            doStartUp()
        End If
    End Sub
#End Region

    Private Sub PictureBoxEnableHalts_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxEnableHalts.Click
        processPictureBoxEnableHalts_Click()
        process_MenuItemDisableAllHALTS_Click()
    End Sub

    ''' <summary>
    ''' Puts fixed captions on the Delete and multiply key labels, going through an Object array and
    ''' casting each entry back to Label.
    ''' </summary>
    Private Sub ButtonSpecial_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSpecial.Click
        Dim theLabel As Label
        Dim argList(2) As Object
        argList(0) = jalvoliafrm.keyLabel_Del
        argList(1) = jalvoliafrm.keyLabel_MULT
        theLabel = CType(argList(0), Label)
        theLabel.Text = "delete"
        theLabel = CType(argList(1), Label)
        theLabel.Text = "key U"
    End Sub

    Private Sub MenuItemWWW_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Opens wwwSite through openWebAddress; the WWW picture box at the end does the same.
    ''' </summary>
    Private Sub MenuItemDownloadFreePrograms_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemDownloadFreePrograms.Click
        openWebAddress(wwwSite)
    End Sub

#Region "FAKE THINGS"


    ''' <summary>
    ''' The picture box and the preview menu item both open the registration form modally.
    ''' </summary>
    Private Sub PictBoxUCalcDemo_Click(sender As System.Object, e As System.EventArgs) Handles PictBoxUCalcDemo.Click
        jalvoliaRegisterfrm.ShowDialog()
    End Sub

    Private Sub MenuItemPreviewAdvancedEdition_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemPreviewAdvancedEdition.Click
        jalvoliaRegisterfrm.ShowDialog()
    End Sub

    Private Sub MenuItemViewAdvancedEditionDemo_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemViewAdvancedEditionDemo.Click
        ' Under the same guard as the demo button.
        PictBoxUCalcDemo1_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Any exception from Process.Start, not only a missing jalvolia.chm, is reported as a missing
    ''' help file. The path is built from apploc.
    ''' </summary>
    Private Sub MenuItemHelp_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemHelp.Click
        Try
            System.Diagnostics.Process.Start(apploc & "\jalvolia.chm")
        Catch
            MessageBox.Show("UCalc Help File not found!", "Help", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Turns off the theme checkbox, then picks a random keyboard color. Rnd returns a value from 0
    ''' up to but not including 1, so Rnd * 255 stays within Byte range, and CByte rounds it, e.g.
    ''' 0.5 * 255 = 127.5 becomes 128.
    ''' </summary>
    Private Sub PictBoxChangeKeyboardColor_Click(sender As System.Object, e As System.EventArgs) Handles PictBoxChangeKeyboardColor.Click
        jalvoliaPreferencefrm.CheckBoxUseTheme.Checked = False
        Dim red As Byte
        Dim green As Byte
        Dim blue As Byte
        Dim alpha As Byte
        red = CByte(Rnd() * 255)
        green = CByte(Rnd() * 255)
        blue = CByte(Rnd() * 255)
        alpha = CByte(255)
        ' Roughly half the time alpha stays 255, fully opaque; otherwise it gets its own random
        ' value.
        If Rnd() > 0.5 Then
            alpha = CByte(Rnd() * 255)
        End If
        backGroundKeyboardColor = Color.FromArgb(alpha, red, green, blue)
        ' The main background color is passed through unchanged; only the keyboard color is new.
        setBackGroundColor(backGroundColor, backGroundKeyboardColor, False, g50g_color_scheme, False)
    End Sub

    ''' <summary>
    ''' Same help launch and error handling as the Help menu item.
    ''' </summary>
    Private Sub PictBoxHelp_Click(sender As System.Object, e As System.EventArgs) Handles PictBoxHelp.Click
        Try
            System.Diagnostics.Process.Start(apploc & "\jalvolia.chm")
        Catch
            MessageBox.Show("UCalc Help File not found!", "Help", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    Private Sub PictureBoxWWW_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxWWW.Click
        openWebAddress(wwwSite)
    End Sub
#End Region
End Class
