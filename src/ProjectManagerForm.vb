''' <summary>
''' Handles the project manager window, where the user adds an .hp2 project to the emulator's
''' project list, removes one, reloads one or closes the window. Adding first checks the Lite
''' edition limit and rejects a path that is already in the 1-based gHp4xdev2Prjs list. It then
''' takes the HP directory from the TOOLIST lookup, or asks for it in a modal input form. Remove and
''' Reload turn the list view's zero-based selection into a 1-based project index, ask the user to
''' confirm, and pass that index to RemoveProjectFromEmulator or ReloadProjectToEmulator.
''' </summary>
Public Class ProjectManagerForm

    Private Sub ButtonAddProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddProject.Click
        AddProjectToEmulatorProcessClick()
    End Sub

    ''' <summary>
    ''' Ends in one of four ways: a limit message, nothing when the dialog is cancelled, a duplicate
    ''' message, or a hand-off to processHPDirectoryOKClick or to the HP directory input dialog.
    ''' </summary>
    Public Sub AddProjectToEmulatorProcessClick()

        Dim jalvoliaProjectName, jalvoliaPCDirectory, homeDirPath As String
        Dim temp1, nameStart As Integer
        Dim shortFileName As String

        ' temp1 is 1 here only so the message can show the one-project limit; it is reused as the
        ' loop counter below.
        temp1 = 1
        If gAdvancedVersion = False And (gNumPrjsOpenedInLiteVersion >= 1) Then
            MsgBox("UCalc Lite Edition allows up to " + temp1.ToString + " project(s) opened at one time." + vbCrLf + _
                   "Upgrade to the Advanced Edition to open multiple projects.", vbCritical, "Add Project")
        Else
            'Open an Add Project dialog
            jalvoliafrm.OpenFileDialogJalvoLia.FileName = ""
            jalvoliafrm.OpenFileDialogJalvoLia.Filter = "hp4xdev2 Project (*.hp2)|*.hp2"
            jalvoliafrm.OpenFileDialogJalvoLia.Title = "Open hp4xdev2 Project"

            jalvoliafrm.OpenFileDialogJalvoLia.ShowDialog()
            jalvoliaPCDirectory = jalvoliafrm.OpenFileDialogJalvoLia.FileName

            ' The file name was cleared before the dialog opened, so a cancelled dialog leaves it
            ' empty and nothing more happens.
            If jalvoliaPCDirectory <> "" Then
                'Check to see if the hp4xdev2Prj has already been entered into the list of emulated projects
                If gNumHp4xdev2Prjs <> 0 Then
                    For temp1 = 1 To gNumHp4xdev2Prjs Step 1
                        ' The comparison ignores case, and entries run from index 1 to
                        ' gNumHp4xdev2Prjs.
                        If UCase(gHp4xdev2Prjs(temp1)) = UCase(jalvoliaPCDirectory) Then
                            MsgBox("Project's already in list!", vbExclamation, "Add Project")
                            Exit Sub
                        End If
                    Next
                End If

                'Look up the HP directory path in the TOOLIST for this project
                homeDirPath = CheckForHPDirectoryPathFromTOOLIST(jalvoliaPCDirectory)
                ' A non-empty result means the TOOLIST already gives this project's HP directory,
                ' so no prompt is shown. processHPDirectoryOKClick is passed only that directory,
                ' so the chosen file path is stored in fileHPDirFullPath first.
                If homeDirPath <> "" Then
                    fileHPDirFullPath = jalvoliaPCDirectory
                    processHPDirectoryOKClick(homeDirPath)
                    Exit Sub
                End If

                'Homedir path not found
                'Test entry box for HP directory
                jalvoliaHPDirectoryInputfrm.TextBoxHPDirectory.Text = "{ HOME }"

                fileHPDirFullPath = jalvoliaPCDirectory

                ' Drops the last four characters (the .hp2 extension) and keeps the text after the
                ' last slash or backslash. LastIndexOfAny is zero-based and Mid is one-based,
                ' hence the +2. For C:\a\Calc.hp2 the trimmed text is C:\a\Calc, the last
                ' backslash is at 4, nameStart is 6 and Mid returns Calc. With no slash the index
                ' is -1, nameStart is 1 and the whole name is kept.
                shortFileName = Mid(fileHPDirFullPath, 1, Len(fileHPDirFullPath) - 4)
                nameStart = shortFileName.LastIndexOfAny("\/".ToCharArray()) + 2
                shortFileName = Mid(shortFileName, nameStart, Len(shortFileName) - nameStart + 1)

                jalvoliaHPDirectoryInputfrm.LabelHPDirectory.Text = "Please enter the corresponding HP directory for '" + shortFileName + "'"

                ' Shown modally, so this method returns only after the input form is closed.
                jalvoliaHPDirectoryInputfrm.ShowDialog()
            End If
        End If

    End Sub

    Private Sub ButtonCloseProjectManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCloseProjectManager.Click
        jalvoliaProjectManagerfrm.Close()
    End Sub

    Private Sub ButtonRemoveProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveProject.Click
        Dim rowItem, prjIndex, nameStart As Integer
        Dim shortFileName As String
        Dim selectedindexes As ListView.SelectedIndexCollection

        ' The project count is checked before the selection, so an empty list gives the "no
        ' project" message even when no row is selected.
        If gNumHp4xdev2Prjs = 0 Then
            MsgBox("No project to remove!", vbExclamation, "Remove Project From Emulator")
            Exit Sub
        End If

        selectedindexes = jalvoliaProjectManagerfrm.ListViewHP4XDEV2Projects.SelectedIndices

        If selectedindexes.Count = 0 Then
            MsgBox("No project selected!", vbExclamation, "Remove Project From Emulator")
            Exit Sub
        End If

        ' Each pass overwrites prjIndex, so when several rows are selected only the last one in
        ' the collection is used. The +1 turns the zero-based row into the 1-based index into
        ' gHp4xdev2Prjs.
        For Each rowItem In selectedindexes
            prjIndex = rowItem + 1
        Next rowItem

        ' Uses the same shortening as the add flow, so the confirmation shows only the file name
        ' without .hp2.
        shortFileName = Mid(gHp4xdev2Prjs(prjIndex), 1, Len(gHp4xdev2Prjs(prjIndex)) - 4)
        nameStart = shortFileName.LastIndexOfAny("\/".ToCharArray()) + 2
        shortFileName = Mid(shortFileName, nameStart, Len(shortFileName) - nameStart + 1)

        If MsgBox("Remove '" + shortFileName + "'?", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Remove Project From Emulator") = MsgBoxResult.Ok Then
            RemoveProjectFromEmulator(prjIndex, False)
        End If
    End Sub

    Private Sub ButtonReloadProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReloadProject.Click
        Dim rowItem, prjIndex, nameStart As Integer
        Dim selectedindexes As ListView.SelectedIndexCollection
        Dim shortProjectName, selectedNodePath As String

        If gNumHp4xdev2Prjs = 0 Then
            MsgBox("No project to reload!", vbExclamation, "Reload Project To Emulator")
            Exit Sub
        End If

        selectedindexes = jalvoliaProjectManagerfrm.ListViewHP4XDEV2Projects.SelectedIndices

        If selectedindexes.Count = 0 Then
            MsgBox("No project selected!", vbExclamation, "Reload Project To Emulator")
            Exit Sub
        End If

        For Each rowItem In selectedindexes
            prjIndex = rowItem + 1
        Next rowItem

        shortProjectName = Mid(gHp4xdev2Prjs(prjIndex), 1, Len(gHp4xdev2Prjs(prjIndex)) - 4)
        nameStart = shortProjectName.LastIndexOfAny("\/".ToCharArray()) + 2
        shortProjectName = Mid(shortProjectName, nameStart, Len(shortProjectName) - nameStart + 1)
        ' The tree node path is saved before the reload so that the same node can be selected
        ' again afterwards; with no node selected, HOME is selected afterwards.
        selectedNodePath = " { " + If(jalvoliafrm.treeViewHomeDirectory.SelectedNode Is Nothing, "HOME", jalvoliafrm.treeViewHomeDirectory.SelectedNode.FullPath) + " } "

        If MsgBox("Reload '" + shortProjectName + "'?", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Reload Project To Emulator") = MsgBoxResult.Ok Then
            ' The node is restored after the reload and before Open_Variables_SelNode, so the
            ' variables view opens on the node that was selected before, or on HOME.
            ReloadProjectToEmulator(prjIndex)
            SetTreeViewHomeDirNode(selectedNodePath)
            Open_Variables_SelNode()
        End If
    End Sub
End Class
