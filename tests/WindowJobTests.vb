''' <summary>
''' The main window's jobs, run through the routines its menus and buttons call, on the test
''' project that TestStart adds from a temporary folder.
''' </summary>
Public Class WindowJobTests

    ''' <summary>
    ''' Checks the one project TestStart left: the count is 1 and its node under the fifth top-level
    ''' tree node holds STK. Adding the same file again, first through the routine and then through
    ''' the manager's button, ends in an "Add Project" dialog each time, and the count stays 1 with
    ''' the advanced edition off.
    ''' </summary>
    <Fact>
    Public Sub AddWithToolistThenDuplicateAndLiteLimitAreRefused()
        EnsureStarted()
        Assert.Equal(1, gNumHp4xdev2Prjs)
        Assert.Equal("{ HOME TESTPRJ }", gHPDirectories(1).Trim())
        Dim prj = jalvoliafrm.treeViewHomeDirectory.Nodes(4).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "TESTPRJ")
        Assert.Contains(prj.Nodes.Cast(Of TreeNode)(), Function(n) n.Text = "STK")
        ' AnswerDialog's result is compared with a dialog caption in these tests, and with Nothing
        ' where no dialog is expected.
        Assert.Equal("Add Project", AnswerDialog(DialogResult.OK, Sub() AddProject(ProjectFile)))
        Assert.Equal("Add Project", AnswerDialog(DialogResult.OK, Sub() jalvoliaProjectManagerfrm.AddProjectToEmulatorProcessClick()))
        Assert.Equal(1, gNumHp4xdev2Prjs)
        Assert.False(gAdvancedVersion)
    End Sub

    <Fact>
    Public Sub UnreadableProjectFileIsReportedAndNotKept()
        EnsureStarted()
        ' processHPDirectoryOKClick reads the file named in fileHPDirFullPath, so that is set
        ' first; the text "not a project" gives an "Open Project" dialog, and neither the count
        ' nor the manager's list grows.
        fileHPDirFullPath = IO.Path.Combine(IO.Path.GetTempPath(), "jalvolia-unreadable.hp2")
        IO.File.WriteAllText(fileHPDirFullPath, "not a project")
        Assert.Equal("Open Project", AnswerDialog(DialogResult.OK, Sub() processHPDirectoryOKClick("{ HOME BADPRJ }")))
        Assert.Equal(1, gNumHp4xdev2Prjs)
        Assert.Equal(1, jalvoliaProjectManagerfrm.ListViewHP4XDEV2Projects.Items.Count)
    End Sub

    <Fact>
    Public Sub ProjectUnderAPortIsRemoved()
        EnsureStarted()
        ' WriteProject makes a project holding one variable P1, placed under a port rather than
        ' HOME; it becomes project 2, and RemoveProjectFromEmulator takes it out by that index,
        ' which counts from 1 as gHPDirectories(1) does above.
        fileHPDirFullPath = WriteProject("portprj", New Dictionary(Of String, String) From {{"P1", "\<< 1 \>>"}})
        processHPDirectoryOKClick("{ 0:IRAM PORTPRJ }")
        Assert.Equal(2, gNumHp4xdev2Prjs)
        RemoveProjectFromEmulator(2, False)
        Assert.Equal(1, gNumHp4xdev2Prjs)
    End Sub

    <Fact>
    Public Sub EmptyOrBlankHPDirectoryAnswerIsRefusedAndAddsNothing()
        EnsureStarted()
        ' The answer is taken from the input form's text box while the argument stays empty; both
        ' "" and three spaces must end in the "Add Project" dialog with the count still 1.
        For Each answer In {"", "   "}
            jalvoliaHPDirectoryInputfrm.TextBoxHPDirectory.Text = answer
            Assert.Equal("Add Project", AnswerDialog(DialogResult.OK, Sub() processHPDirectoryOKClick("")))
            Assert.Equal(1, gNumHp4xdev2Prjs)
        Next
    End Sub

    <Fact>
    Public Sub ReloadReadsTheChangedFileAndRemoveTakesTheProjectOut()
        EnsureStarted()
        ' RELOADME on disk is rewritten to hold 2; Finally writes back the text from TestVariables
        ' and re-adds the project if it was removed, so the last assert can read 1 again and later
        ' tests see the project as before.
        Dim file = IO.Path.Combine(IO.Path.GetDirectoryName(ProjectFile), "RELOADME")
        IO.File.WriteAllText(file, "\<< 2 \>>")
        Try
            ' the manager asks before a reload, also with no node selected in the tree (its list
            ' keeps a selection under Mono once it has a handle)
            Dim listHandle = jalvoliaProjectManagerfrm.ListViewHP4XDEV2Projects.Handle
            jalvoliaProjectManagerfrm.ListViewHP4XDEV2Projects.Items(0).Selected = True
            jalvoliafrm.treeViewHomeDirectory.SelectedNode = Nothing
            ' The Click handler is private, so it is reached by reflection with no sender and
            ' empty args; Cancel answers the confirmation, so no reload happens here.
            Dim reload = GetType(ProjectManagerForm).GetMethod("ButtonReloadProject_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Assert.Equal("Reload Project To Emulator", AnswerDialog(DialogResult.Cancel, Sub() reload.Invoke(jalvoliaProjectManagerfrm, {Nothing, EventArgs.Empty})))
            ' reloaded twice with the project's folder open, its variables are in their tabs again
            SetTreeViewHomeDirNode("{ HOME TESTPRJ }")
            GotoTabVar("{ HOME TESTPRJ }", jalvoliafrm.treeViewHomeDirectory.SelectedNode)
            ' The tab count taken before two reloads must be the same after them, so reloading
            ' does not add tabs again; evaluating RELOADME then gives 2, the rewritten file.
            Dim tabs As Integer = jalvoliafrm.tabVarDisplay.TabPages.Count
            ReloadProjectToEmulator(1)
            ReloadProjectToEmulator(1)
            Assert.Equal(tabs, jalvoliafrm.tabVarDisplay.TabPages.Count)
            Assert.Equal(New String() {"2"}, EvalVariable("RELOADME"))
            ' Removing the last project brings the count to 0, moves the selection back to HOME
            ' and drops the TESTPRJ node.
            RemoveProjectFromEmulator(1, False)
            Assert.Equal(0, gNumHp4xdev2Prjs)
            Assert.Equal("HOME", jalvoliafrm.treeViewHomeDirectory.SelectedNode.FullPath)
            Assert.DoesNotContain(jalvoliafrm.treeViewHomeDirectory.Nodes(4).Nodes.Cast(Of TreeNode)(), Function(n) n.Text = "TESTPRJ")
        Finally
            IO.File.WriteAllText(file, TestVariables("RELOADME"))
            If gNumHp4xdev2Prjs = 0 Then AddProject(ProjectFile)
        End Try
        Assert.Equal(New String() {"1"}, EvalVariable("RELOADME"))
    End Sub

    <Fact>
    Public Sub DebuggerStepsThenContinuesToTheSameResultAsEval()
        ' Plain evaluation gives the reference stack. The same program is then run under the
        ' debugger: doDbug turns the state on, it is stepped into twice and over once, and Cont
        ' runs it to its end, which turns the state off and must leave the same stack.
        Dim evaluated = EvalVariable("LOOPFOR")
        clearStack()
        OpenVariable("LOOPFOR")
        CallWindow("doDbug")
        Assert.Equal(DBUG_STATE_ON, dbugState)
        CallWindow("doStepInto")
        CallWindow("doStepInto")
        CallWindow("doStepOver")
        CallWindow("PictureBoxCont_Click")
        Assert.Equal(DBUG_STATE_OFF, dbugState)
        Assert.Equal(evaluated, StackShown())
    End Sub

    <Fact>
    Public Sub StepIntoHighlightsExactlyTheNextTokenOfAMultiLineProgram()
        EnsureStarted()
        clearStack()
        OpenVariable("ADD2")
        ' The first control of the selected tab is the text box showing the opened variable.
        Dim rt = CType(jalvoliafrm.tabVarDisplay.SelectedTab.Controls(0), RichTextBox)
        CallWindow("doDbug")
        CallWindow("doStepInto")
        ' the highlight collapses to the end of the token it colours
        Dim caret As Integer = rt.SelectionStart
        ' Finally kills the session, so a failed assert does not leave the debugger on for the
        ' next test.
        Try
            Assert.Equal("2", rt.Text.Substring(caret - 1, 1))
            rt.Select(caret - 1, 1)
            Assert.Equal(hiliteColor, rt.SelectionColor)
        Finally
            CallWindow("PictureBoxKill_Click")
        End Try
    End Sub

    <Fact>
    Public Sub SteppingPastATokenLeavesTheHaltAfterItInItsColour()
        EnsureStarted()
        clearStack()
        OpenVariable("HALTED")
        Dim rt = CType(jalvoliafrm.tabVarDisplay.SelectedTab.Controls(0), RichTextBox)
        CallWindow("doDbug")
        CallWindow("doStepInto")
        Try
            ' After one step into the token before it, HALT still shows in haltColor; Kill in
            ' Finally ends the session.
            rt.Select(rt.Text.IndexOf("HALT"), 4)
            Assert.Equal(haltColor, rt.SelectionColor)
        Finally
            CallWindow("PictureBoxKill_Click")
        End Try
    End Sub

    <Fact>
    Public Sub HaltWrittenInTheFileCanBeDisabledAndIsThenRunThrough()
        EnsureStarted()
        OpenVariable("HALTED")
        ' pages added to the shown window get their handles before their text boxes' (else Mono paints none)
        Assert.All(jalvoliafrm.tabVarDisplay.TabPages.Cast(Of TabPage)(), Sub(p) Assert.True(p.IsHandleCreated))
        Dim rt = CType(jalvoliafrm.tabVarDisplay.SelectedTab.Controls(0), RichTextBox)
        ' Before disabling, the HALT is coloured and the menu item is enabled. Once disabled,
        ' evaluation runs through the HALT to 2 and 1, with the debugger off. The handler is
        ' called again in Finally so later tests meet the HALT.
        rt.Select(rt.Text.IndexOf("HALT"), 4)
        Assert.Equal(haltColor, rt.SelectionColor)
        Assert.True(jalvoliafrm.MenuItemDisableAllHALTs.Enabled)
        CallWindow("MenuItemDisableAllHALTs_Click")
        Try
            Assert.Equal(New String() {"2", "1"}, EvalVariable("HALTED"))
            Assert.Equal(DBUG_STATE_OFF, dbugState)
        Finally
            CallWindow("MenuItemDisableAllHALTs_Click")
        End Try
    End Sub

    <Fact>
    Public Sub EvaluateLevelOneRunsTheProgramOfAQuotedName()
        ' QNAME leaves the quoted name 'STK'; evaluating the top object, with no dialog expected,
        ' runs STK and leaves 2.
        Assert.Equal(New String() {"'STK'"}, EvalVariable("QNAME"))
        Assert.Null(AnswerDialog(DialogResult.OK, Sub() CallWindow("PictureBoxEvalTopObject_Click")))
        Assert.Equal(New String() {"2"}, StackShown())
    End Sub

    <Fact>
    Public Sub HaltStopsTheProgramAndKillEndsTheSession()
        ' HALTED stops with 1 shown and the debugger on; Cont finishes to 2 and 1. A second run
        ' stops at the HALT again, and Kill ends it with the debugger off and only the 1 pushed
        ' before the HALT shown.
        Assert.Equal(New String() {"1"}, EvalVariable("HALTED"))
        Assert.Equal(DBUG_STATE_ON, dbugState)
        CallWindow("PictureBoxCont_Click")
        Assert.Equal(New String() {"2", "1"}, StackShown())
        EvalVariable("HALTED")
        CallWindow("PictureBoxKill_Click")
        Assert.Equal(DBUG_STATE_OFF, dbugState)
        Assert.Equal(New String() {"1"}, StackShown())
    End Sub

    <Fact>
    Public Sub DemoMenuItemDuringADebugSessionLeavesTheLiteEdition()
        EnsureStarted()
        clearStack()
        OpenVariable("LOOPFOR")
        ' The demo menu item is clicked while a debug session is open; after Kill the lite edition
        ' must still be in force.
        CallWindow("doDbug")
        CallWindow("MenuItemViewAdvancedEditionDemo_Click")
        CallWindow("PictureBoxKill_Click")
        Assert.False(gAdvancedVersion)
    End Sub

    <Fact>
    Public Sub WebLinkThatCannotBeOpenedIsReportedAndTheProgramGoesOn()
        EnsureStarted()
        ' The click must end in a "World Wide Web" dialog answered OK rather than an exception.
        Assert.Equal("World Wide Web", AnswerDialog(DialogResult.OK, Sub() CallWindow("PictureBoxWWW_Click")))
    End Sub

    <Fact>
    Public Sub ClearAllFlagsAfterConfirmation()
        EnsureStarted()
        ' Each flag array has two elements, as the four-zero result of concatenating them shows;
        ' Cancel leaves 5 in place and OK clears all four.
        gUserRPLFlags(0) = 5UL
        gSystemRPLFlags(1) = 1UL
        Assert.Equal("Clear flags", AnswerDialog(DialogResult.Cancel, Sub() CallWindow("PictureBoxClearAllFlags_Click")))
        Assert.Equal(5UL, gUserRPLFlags(0))
        AnswerDialog(DialogResult.OK, Sub() CallWindow("PictureBoxClearAllFlags_Click"))
        Assert.Equal(New ULong() {0, 0, 0, 0}, gUserRPLFlags.Concat(gSystemRPLFlags).ToArray())
    End Sub

    <Fact>
    Public Sub SettingsSavedAreReadBack()
        Dim shown = EvalVariable("KEEPS")
        gUserRPLFlags(1) = 9UL
        ' saved with no node selected, as Mono leaves the tree after a removal
        jalvoliafrm.treeViewHomeDirectory.SelectedNode = Nothing
        ' The settings are saved with no tree node selected and no dialog expected; the stack top
        ' is then a program whose text holds the quoted "b".
        Assert.Null(AnswerDialog(DialogResult.OK, Sub() SaveApplicationInfo()))
        Assert.Contains("""b""", CType(rpnStack.Peek(), userRPL_Program).allText)
        ' Stack, flag 1 and project count are reset so GetApplicationInfo must bring each back:
        ' one project with the same path, the same stack and flag value 9.
        clearStack()
        gUserRPLFlags(1) = 0UL
        gNumHp4xdev2Prjs = 0
        GetApplicationInfo()
        Assert.Equal(1, gNumHp4xdev2Prjs)
        Assert.Equal(ProjectFile, gHp4xdev2Prjs(1))
        Assert.Equal(shown, StackShown())
        Assert.Equal(9UL, gUserRPLFlags(1))
    End Sub

    <Fact>
    Public Sub HaltInsertedAtTheCursorThenRemoved()
        EnsureStarted()
        OpenVariable("STK")
        Dim rt = CType(jalvoliafrm.tabVarDisplay.SelectedTab.Controls(0), RichTextBox)
        ' prg fetches STK again on each call, so it sees the program after each insert or remove.
        Dim prg = Function() CType(getDirObj(gHPDirectory, False).getItem(0, "STK", ""), userRPL_Program)
        jalvoliafrm.Activate()
        rt.Focus()
        ' A zero-length selection at SWAP puts the caret there; one HALT is inserted, evaluation
        ' stops at it, and the reversed stack reads 1 then 2.
        rt.Select(rt.Text.IndexOf("SWAP"), 0)
        CallWindow("doInsertHalt")
        Assert.Equal(1, prg().haltCount)
        Assert.Contains("HALT", prg().allText)
        Assert.Equal(New String() {"1", "2"}, EvalVariable("STK").Reverse().ToArray())
        CallWindow("PictureBoxKill_Click")
        OpenVariable("STK")
        rt.Focus()
        ' Selecting the four letters of HALT and removing it brings the count to 0, and the
        ' program runs through to 2 again.
        rt.Select(rt.Text.IndexOf("HALT"), 4)
        CallWindow("doRemoveHalt")
        Assert.Equal(0, prg().haltCount)
        Assert.Equal(New String() {"2"}, EvalVariable("STK"))
        ' a "HALT" inside a string cannot be removed, and the HALT count stays
        Dim total As Integer = gTotalHaltCount
        OpenVariable("HSTR")
        rt = CType(jalvoliafrm.tabVarDisplay.SelectedTab.Controls(0), RichTextBox)
        rt.Focus()
        rt.Select(rt.Text.IndexOf("HALT"), 4)
        ' Trying to remove a HALT inside a string gives the error dialog and leaves the total HALT
        ' count unchanged.
        Assert.Equal("Insert/Remove HALT Error:", AnswerDialog(DialogResult.OK, Sub() CallWindow("doRemoveHalt")))
        Assert.Equal(total, gTotalHaltCount)
    End Sub

    <Fact>
    Public Sub OnScreenAndPcKeysFeedKEYWhileItWaits()
        EnsureStarted()
        ' With the key-wait preference on, KEYLOOP waits for a key. Each entry pairs the expected
        ' stack text with one press: on-screen key A gives 11. and PC key B gives 12.
        jalvoliaPreferencefrm.CheckBoxKeyWait.Checked = True
        Try
            Dim presses As New Dictionary(Of String, Action) From {
                {"11.", Sub() CallWindow("PictureBoxKeyA_Click")},
                {"12.", Sub() GetType(jalvoliaForm).GetMethod("jalvoliaForm_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(jalvoliafrm, {jalvoliafrm, New KeyEventArgs(Keys.B)})}}
            For Each keyCode In presses.Keys
                Dim shown = EvalVariable("KEYLOOP")
                Assert.True(gIsWaiting)
                presses(keyCode)()
                ' The loop pumps window messages every 5 ms until the wait ends or 10 seconds
                ' pass, then checks the stack the key left.
                Dim until As Date = Date.Now.AddSeconds(10)
                While gIsWaiting AndAlso Date.Now < until
                    Application.DoEvents()
                    Threading.Thread.Sleep(5)
                End While
                Assert.Equal(New String() {keyCode}, StackShown())
            Next
        Finally
            jalvoliaPreferencefrm.CheckBoxKeyWait.Checked = False
        End Try
    End Sub

    <Fact>
    Public Sub InputLeavesTheEnteredText()
        ' The result is set inside the Sub passed to AnswerDialog, which answers OK to the INPUT
        ' dialog; the stack then holds the string "ABC".
        Dim shown As String() = Nothing
        Assert.Equal("INPUT", AnswerDialog(DialogResult.OK, Sub() shown = EvalVariable("ASK")))
        Assert.Equal(New String() {"""ABC"""}, shown)
    End Sub

    <Fact>
    Public Sub ProgramMadeVariableIsKeptInTheSettingsThenPurged()
        ' MAKEVAR creates MADE. After saving, the generated list is replaced by an empty
        ' directory, and reading the settings must restore MADE as its one member. Purging with OK
        ' empties the list and removes MADE from the project directory.
        EvalVariable("MAKEVAR")
        SaveApplicationInfo()
        gGeneratedGlobalVarList = New userRPL_Directory
        GetApplicationInfo()
        Assert.Equal(1, gGeneratedGlobalVarList.numOfMembers)
        Assert.Equal("MADE", CType(gGeneratedGlobalVarList.names(0), userRPL_GlobalName).value)
        Assert.Equal("Purge program generated variables", AnswerDialog(DialogResult.OK, Sub() purgeVariables()))
        Assert.Equal(0, gGeneratedGlobalVarList.numOfMembers)
        Assert.Null(getDirObj("{ HOME TESTPRJ }", False).getItem(0, "MADE", ""))
    End Sub

End Class
