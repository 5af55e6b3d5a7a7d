' Edits the program's shared preference globals and shows their current values. On load, the
' buttons are painted from the current font and colour globals. The startup tree is rebuilt from a
' copy of one branch of the main form's home-directory tree, and the stored startup object is
' selected in it when its path can be matched. Each handler then writes the user's choice straight
' back to a global, and several also repaint parts of the main form at once. Paired checkboxes set
' each other, so one click can raise a short chain of CheckedChanged events.
Option Strict Off

Public Class preferenceForm

    Private Sub preferenceForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The buttons act as swatches, so each one takes the global it edits as its fore or back
        ' colour.
        ButtonTextFontColor.ForeColor = varEditorColor
        ButtonTextFontColor.Font = varEditorFont

        ButtonColor.BackColor = backGroundColor
        ButtonKeyboardColor.BackColor = backGroundKeyboardColor
        ButtonSingleStepColor.ForeColor = hiliteColor
        ButtonHaltColor.ForeColor = haltColor

        ButtonDefaultLabelColor.BackColor = gDefaultLabelColor
        ButtonDefaultLabelColor.ForeColor = gDefaultLabelTextColor
        ButtonDefaultLabelTextColor.ForeColor = gDefaultLabelTextColor

        'Get HOME directory directories
        jalvoliaPreferencefrm.TreeViewStartUp.Nodes.Clear()

        ' Clone copies the node with its whole subtree, so expanding or selecting in this dialog
        ' never changes the main form's tree. Index 4 is the fifth root node there.
        Dim n2 As Windows.Forms.TreeNode = jalvoliafrm.treeViewHomeDirectory.Nodes(4).Clone()

        jalvoliaPreferencefrm.TreeViewStartUp.Nodes().Add(n2)
        ' n1 is the clone just added as the only root, and it is expanded so its first level is
        ' visible.
        Dim n1 As Windows.Forms.TreeNode = jalvoliaPreferencefrm.TreeViewStartUp.Nodes(0)
        n1.Expand()

        Dim gTreeNodeFound As Boolean = False
        ' An empty gOnStartHpDirObj means no startup object is stored, so the search is skipped.
        If Not gOnStartHpDirObj = "" Then
            Dim tn As Windows.Forms.TreeNode = Nothing
            Dim tnc As Windows.Forms.TreeNodeCollection

            'At startup check first
            CheckHPDirectory(gOnStartHpDirObj)

            ' The walk reads hpDirPathtokens after CheckHPDirectory has run and skips the first
            ' and last tokens. With five tokens, depths 1 to 3 are matched level by level, and the
            ' node matched at depth 3 is selected. If a token has no match, tnc is unchanged, so
            ' the next token is searched at the same level.
            tnc = jalvoliaPreferencefrm.TreeViewStartUp.Nodes
            For depth As Integer = 1 To hpDirPathtokens.Length - 2
                For Each tn In tnc
                    If tn.Text = hpDirPathtokens(depth) Then
                        tnc = tn.Nodes
                        ' Only a match at the final depth counts as found. Exit For leaves just
                        ' the inner loop, so the check below stops the outer loop.
                        If depth = hpDirPathtokens.Length - 2 Then
                            jalvoliaPreferencefrm.TreeViewStartUp.Focus()
                            ' Assigning SelectedNode raises TreeViewStartUp_AfterSelect, which
                            ' rebuilds gOnStartHpDirObj from the node's FullPath and may clear it
                            ' if the node has children.
                            jalvoliaPreferencefrm.TreeViewStartUp.SelectedNode = tn
                            gTreeNodeFound = True
                            Exit For
                        End If
                        Exit For
                    End If
                Next
                If gTreeNodeFound = True Then
                    jalvoliaPreferencefrm.LabelOnStartSelectedObjPath.Text = gOnStartHpDirObj
                    Exit For
                End If
            Next
        Else
            gTreeNodeFound = False
        End If

        ' Covers both an empty stored path and a path whose tokens never reached the last depth.
        If gTreeNodeFound = False Then jalvoliaPreferencefrm.LabelOnStartSelectedObjPath.Text = "No startup object currently selected."
        jalvoliaPreferencefrm.TreeViewStartUp.Focus()
    End Sub

    Private Sub ButtonTextFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTextFontColor.Click
        ' The globals are read again after changeVarEditorFont so the button shows whatever that
        ' routine left in them.
        changeVarEditorFont()
        ButtonTextFontColor.ForeColor = varEditorColor
        ButtonTextFontColor.Font = varEditorFont
    End Sub
    Private Sub CheckBoxUseTheme_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxUseTheme.CheckedChanged
        ' While the theme is on, the model checkboxes and manual colour buttons are disabled.
        ' Unchecking the theme re-enables them and reapplies the stored backGroundColor instead of
        ' AliceBlue.
        If CheckBoxUseTheme.Checked Then
            setBackGroundColor(Color.AliceBlue, backGroundKeyboardColor, True, g50g_color_scheme, False)
            CheckBoxHP49GPlus.Enabled = False
            CheckBoxHP50G.Enabled = False
            ButtonColor.Enabled = False
            ButtonKeyboardColor.Enabled = False
            ButtonRestoreDefault.Enabled = False
        Else
            setBackGroundColor(backGroundColor, backGroundKeyboardColor, False, g50g_color_scheme, True)
            CheckBoxHP49GPlus.Enabled = True
            CheckBoxHP50G.Enabled = True
            ButtonColor.Enabled = True
            ButtonKeyboardColor.Enabled = True
            ButtonRestoreDefault.Enabled = True
        End If
    End Sub

    Private Sub ButtonColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColor.Click
        ' The dialog belongs to the main form and is shared by every colour button here, so it
        ' opens on the last colour picked by any of them.
        Dim retColor As System.Windows.Forms.ColorDialog = jalvoliafrm.ColorDialogJalvoLia
        retColor.AllowFullOpen = True
        retColor.ShowHelp = True
        If retColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            setBackGroundColor(retColor.Color, backGroundKeyboardColor, False, g50g_color_scheme, False)
            ButtonColor.BackColor = retColor.Color
            ' If the theme box was checked, this raises CheckBoxUseTheme_CheckedChanged. That re-enables
            ' the colour controls and calls setBackGroundColor a second time.
            CheckBoxUseTheme.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub ButtonSingleStepColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSingleStepColor.Click
        Dim retColor As System.Windows.Forms.ColorDialog = jalvoliafrm.ColorDialogJalvoLia
        retColor.AllowFullOpen = True
        retColor.ShowHelp = True
        If retColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            ButtonSingleStepColor.ForeColor = retColor.Color
            ' hiliteColor is only stored here, and nothing on the main form is repainted.
            hiliteColor = retColor.Color
        End If
    End Sub

    Private Sub ButtonHaltColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHaltColor.Click
        Dim retColor As System.Windows.Forms.ColorDialog = jalvoliafrm.ColorDialogJalvoLia
        retColor.AllowFullOpen = True
        retColor.ShowHelp = True
        If retColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            ButtonHaltColor.ForeColor = retColor.Color
            haltColor = retColor.Color
        End If
    End Sub

    Private Sub ButtonKeyboardColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonKeyboardColor.Click
        Dim retColor As System.Windows.Forms.ColorDialog = jalvoliafrm.ColorDialogJalvoLia
        retColor.AllowFullOpen = True
        retColor.ShowHelp = True
        If retColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            ButtonKeyboardColor.BackColor = retColor.Color
            ' A BackgroundImage is drawn over BackColor, so it is cleared first to let the picked
            ' colour show.
            jalvoliafrm.panelCalc1.BackgroundImage = Nothing
            jalvoliafrm.panelCalc1.BackColor = retColor.Color
            backGroundKeyboardColor = retColor.Color
        End If
    End Sub

    Private Sub ButtonRestoreDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRestoreDefault.Click
        ' The keyboard default follows the current model flag: DimGray when g50g_color_scheme is
        ' True, g49gPlusKeyBoardColor otherwise.
        backGroundColor = Color.Silver
        If g50g_color_scheme Then
            backGroundKeyboardColor = Color.DimGray
        Else
            backGroundKeyboardColor = g49gPlusKeyBoardColor
        End If
        ' CheckedChanged is raised only if the box was checked. The theme being checked disables
        ' this button, though, so normally no event fires here.
        CheckBoxUseTheme.Checked = False
        ButtonColor.BackColor = backGroundColor
        ButtonKeyboardColor.BackColor = backGroundKeyboardColor
        setBackGroundColor(backGroundColor, backGroundKeyboardColor, False, g50g_color_scheme, True)
    End Sub

    Private Sub CheckBoxHP50G_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxHP50G.CheckedChanged
        ' Unchecking the other model box raises CheckBoxHP49GPlus_CheckedChanged, which sets
        ' g50g_color_scheme to True and calls setBackGroundColor before this handler continues.
        ' The call below then repaints a second time with DimGray.
        If CheckBoxHP50G.Checked Then
            g50g_color_scheme = True
            CheckBoxHP49GPlus.Checked = False
            backGroundKeyboardColor = Color.DimGray
            ButtonKeyboardColor.BackColor = backGroundKeyboardColor
        Else
            g50g_color_scheme = False
        End If
        ' The fourth argument here is the literal True on both branches, not g50g_color_scheme.
        setBackGroundColor(backGroundColor, backGroundKeyboardColor, False, True, True)
    End Sub
    Private Sub CheckBoxHP49GPlus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxHP49GPlus.CheckedChanged
        ' Mirrors the 50G handler: checking this box unchecks the 50G box through its own handler,
        ' then repaints with g49gPlusKeyBoardColor and a literal False.
        If CheckBoxHP49GPlus.Checked Then
            g50g_color_scheme = False
            CheckBoxHP50G.Checked = False
            backGroundKeyboardColor = g49gPlusKeyBoardColor
            ButtonKeyboardColor.BackColor = backGroundKeyboardColor
        Else
            ' Unchecking this box alone leaves both model boxes unchecked, with the flag back at
            ' True.
            g50g_color_scheme = True
        End If
        setBackGroundColor(backGroundColor, backGroundKeyboardColor, False, False, True)
    End Sub
    Private Sub CheckBoxKeyWait_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxKeyWait.CheckedChanged
        ' gInsertWaitForKey simply mirrors the box, and nothing else is updated here.
        If CheckBoxKeyWait.Checked Then
            gInsertWaitForKey = True
        Else
            gInsertWaitForKey = False
        End If
    End Sub
    Private Sub CheckBoxScreenColorDefault_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxScreenColorDefault.CheckedChanged
        ' Checking Default unchecks White, whose handler then repaints the display and sets
        ' Default to True again. Default is already True, so that raises no further event and the
        ' chain stops after one bounce.
        If CheckBoxScreenColorDefault.Checked Then
            gScreenColorDefault = True
            CheckBoxScreenColorWhite.Checked = False
        Else
            gScreenColorDefault = False
            CheckBoxScreenColorWhite.Checked = True
        End If
    End Sub
    Private Sub CheckBoxScreenColorWhite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxScreenColorWhite.CheckedChanged
        ' All screen repainting lives in this handler. White uses lite-edition image 0, and the
        ' FromArgb colour below pairs with image 1.
        If CheckBoxScreenColorWhite.Checked Then
            jalvoliafrm.pictBoxGrobDisplay.BackColor = Color.White
            jalvoliafrm.PictBoxGrobDisplayNoDisplay.BackColor = Color.White
            jalvoliafrm.PictBoxLiteEditonScreen.Image = jalvoliafrm.imgLiteEditionScreens.Images(0)
            gScreenColorDefault = False
            CheckBoxScreenColorDefault.Checked = False
        Else
            jalvoliafrm.pictBoxGrobDisplay.BackColor = Color.FromArgb(203, 218, 184)
            jalvoliafrm.PictBoxGrobDisplayNoDisplay.BackColor = Color.FromArgb(203, 218, 184)
            jalvoliafrm.PictBoxLiteEditonScreen.Image = jalvoliafrm.imgLiteEditionScreens.Images(1)
            gScreenColorDefault = True
            CheckBoxScreenColorDefault.Checked = True
        End If
        ' BlankPICTCells(False) runs on both branches, after the screen colour has been set.
        BlankPICTCells(False)
    End Sub

    Private Sub CheckBoxDisplayColors_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDisplayColors.CheckedChanged
        ' Checking the box sets gDoNotDisplayColor to True and shows PictBoxColorDisabled.
        ' Unchecking it shows PictBoxColorEnabled, and in each branch exactly one indicator ends
        ' up visible and enabled.
        If CheckBoxDisplayColors.Checked Then
            gDoNotDisplayColor = True
            jalvoliafrm.PictBoxColorEnabled.Visible = False
            jalvoliafrm.PictBoxColorEnabled.Enabled = False
            jalvoliafrm.PictBoxColorDisabled.Enabled = True
            jalvoliafrm.PictBoxColorDisabled.Visible = True
        Else
            gDoNotDisplayColor = False
            jalvoliafrm.PictBoxColorDisabled.Visible = False
            jalvoliafrm.PictBoxColorDisabled.Enabled = False
            jalvoliafrm.PictBoxColorEnabled.Enabled = True
            jalvoliafrm.PictBoxColorEnabled.Visible = True
        End If
    End Sub
    Private Sub CheckBoxEnableStartUpConfiguration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxEnableStartUpConfiguration.CheckedChanged
        ' While gOnStartFromGet is True, this and the other guarded handlers do nothing, so
        ' setting their Checked state then leaves the globals and startup routines untouched.
        If gOnStartFromGet Then Exit Sub
        doOnStartUpConfiguration()
    End Sub

    Private Sub CheckBoxStartUpDisplayView_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxStartUpDisplayView.CheckedChanged
        If gOnStartFromGet Then Exit Sub
        doOnStartUpDisplayView()
    End Sub

    Private Sub CheckBoxStartUpExitOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxStartUpExitOption.CheckedChanged
        If gOnStartFromGet Then Exit Sub
        doOnStartUpExitOption()
    End Sub

    Private Sub TreeViewStartUp_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewStartUp.AfterSelect
        'Set on startup variable
        Dim node As Windows.Forms.TreeNode = e.Node

        ' GetNodeCount(True) counts all descendants, so only a leaf other than HOME is accepted. A
        ' leaf X under HOME then DIR gives "{ HOME\DIR\X }" with the default PathSeparator.
        If (node.GetNodeCount(True) = 0) And Not (node.Text = "HOME") Then
            gOnStartHpDirObj = "{ " & node.FullPath & " }"
            jalvoliaPreferencefrm.LabelOnStartSelectedObjPath.Text = gOnStartHpDirObj
        Else
            ' Selecting a directory or HOME itself clears any stored startup object.
            gOnStartHpDirObj = ""
            jalvoliaPreferencefrm.LabelOnStartSelectedObjPath.Text = "No startup object currently selected."
        End If
    End Sub

    Private Sub CheckBoxClearStackBeforeEval_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxClearStackBeforeEval.CheckedChanged
        If gOnStartFromGet Then Exit Sub

        ' The toggle reads the global, not the box, and then sets the box to match. Checking an
        ' unchecked box with the global False assigns True, which it already has, so no event is
        ' raised again.
        If Not gClearStackBeforeEval Then
            jalvoliaPreferencefrm.CheckBoxClearStackBeforeEval.Checked = True
            gClearStackBeforeEval = True
        Else
            jalvoliaPreferencefrm.CheckBoxClearStackBeforeEval.Checked = False
            gClearStackBeforeEval = False
        End If
    End Sub

    Private Sub CheckBoxClearStackBeforeExit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxClearStackBeforeExit.CheckedChanged
        If gOnStartFromGet Then Exit Sub

        ' Same toggle pattern as the clear-before-eval box, applied to gClearStackBeforeExit.
        If Not gClearStackBeforeExit Then
            jalvoliaPreferencefrm.CheckBoxClearStackBeforeExit.Checked = True
            gClearStackBeforeExit = True
        Else
            jalvoliaPreferencefrm.CheckBoxClearStackBeforeExit.Checked = False
            gClearStackBeforeExit = False
        End If
    End Sub

    Private Sub CheckBoxDisplayKeyLabels_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDisplayKeyLabels.CheckedChanged
        ' gDisplayLabels only mirrors the box, and no key labels are redrawn here.
        If CheckBoxDisplayKeyLabels.Checked Then
            gDisplayLabels = True
        Else
            gDisplayLabels = False
        End If
    End Sub

    Private Sub CheckBoxUseDefaultLabelColor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxUseDefaultLabelColor.CheckedChanged
        ' gUseDefaultLabelColor only mirrors the box.
        If CheckBoxUseDefaultLabelColor.Checked Then
            gUseDefaultLabelColor = True
        Else
            gUseDefaultLabelColor = False
        End If
    End Sub

    Private Sub ButtonDefaultLabelColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDefaultLabelColor.Click
        Dim retColor As System.Windows.Forms.ColorDialog = jalvoliafrm.ColorDialogJalvoLia
        retColor.AllowFullOpen = True
        retColor.ShowHelp = True
        If retColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            ButtonDefaultLabelColor.BackColor = retColor.Color
            gDefaultLabelColor = retColor.Color
        End If
    End Sub

    Private Sub ButtonDefaultLabelTextColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDefaultLabelTextColor.Click
        Dim retColor As System.Windows.Forms.ColorDialog = jalvoliafrm.ColorDialogJalvoLia
        retColor.AllowFullOpen = True
        retColor.ShowHelp = True
        If retColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            ButtonDefaultLabelTextColor.ForeColor = retColor.Color
            gDefaultLabelTextColor = retColor.Color
            ' The text colour is also set on the label colour button, so that swatch previews text
            ' on the chosen background.
            ButtonDefaultLabelColor.ForeColor = gDefaultLabelTextColor
        End If
    End Sub

    Private Sub CheckBoxSelectCommaForDisplay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSelectCommaForDisplay.CheckedChanged
        If gOnStartFromGet Then Exit Sub

        ' Same global-driven toggle as the clear-stack boxes, followed by a stack redraw so the
        ' new fraction mark shows at once.
        If Not gUseCommaAsFractionMark Then
            jalvoliaPreferencefrm.CheckBoxSelectCommaForDisplay.Checked = True
            gUseCommaAsFractionMark = True
        Else
            jalvoliaPreferencefrm.CheckBoxSelectCommaForDisplay.Checked = False
            gUseCommaAsFractionMark = False
        End If
        displayStack() 'update display
    End Sub
End Class
