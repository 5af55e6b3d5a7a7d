' Registers projects in the emulator by tying a directory path such as { HOME MYPROG } to a
' project file, then mirrors that path in both the home-directory tree view and the
' userRPL_Directory objects. processHPDirectoryOKClick validates the path and records it in the
' parallel 1-based arrays gHp4xdev2Prjs and gHPDirectories. It then calls AddProjectToEmulator,
' which reads the file's variables and creates any missing directories along the path. Finally
' SetTreeViewHomeDirNode selects the new node. Every routine reads the shared hpDirPathtokens
' array, which CheckHPDirectory fills, so the path must be tokenized before the walks over it.
Option Strict Off
Option Explicit On

Partial Module userRPLEmulator

    'all of the current vars are contained in the current dir

    Public Function SetTreeViewHomeDirNode(ByVal hpDirPath As String) As Boolean
        ' Walks the tree one level per path token, skipping the first and last token, and returns
        ' True only once the token before the closing one is matched and that node is selected. An
        ' empty path counts as success with nothing selected. If a level has no match, the next
        ' token is looked up in the same collection.
        Dim i As Integer

        Dim nNode As System.Windows.Forms.TreeNode = Nothing
        Dim treeNodes As System.Windows.Forms.TreeNodeCollection
        If hpDirPath = "" Then Return True
        CheckHPDirectory(hpDirPath)
        treeNodes = jalvoliafrm.treeViewHomeDirectory.Nodes
        For i = 1 To hpDirPathtokens.Length - 2

            For Each nNode In treeNodes
                If nNode.Text = hpDirPathtokens(i) Then
                    treeNodes = nNode.Nodes
                    If i = hpDirPathtokens.Length - 2 Then
                        jalvoliafrm.treeViewHomeDirectory.Focus()
                        jalvoliafrm.treeViewHomeDirectory.SelectedNode = nNode
                        Return True
                    End If
                    Exit For
                End If
            Next nNode
        Next i
        Return False
    End Function

    ''' <summary>
    ''' An empty hpdirStr means the input dialog is the source. In that case the dialog's text is
    ''' upper-cased and the dialog is closed at the end. A non-empty value is used as given and
    ''' leaves the dialog alone.
    ''' </summary>
    Public Sub processHPDirectoryOKClick(ByVal hpdirStr As String)
        Dim newNodeSel As System.Windows.Forms.TreeNode
        Dim errStr As String
        Dim hpDir As String

        If hpdirStr <> "" Then hpDir = hpdirStr Else hpDir = UCase(jalvoliaHPDirectoryInputfrm.TextBoxHPDirectory.Text)

        If Not CheckHPDirectory(hpDir) Then
            MsgBox("Invalid HP directory path!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Add Project")
            Exit Sub
        End If

        ' Projects occupy slots 1 to gNumHp4xdev2Prjs, so slot 0 of both arrays is never compared.
        If gNumHp4xdev2Prjs <> 0 Then
            For i As Integer = 1 To gNumHp4xdev2Prjs
                If isHPDirectorySame(gHPDirectories(i), hpDir) Then

                    MsgBox("There is already a project with the same HP directory path!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Add Project")

                    Exit Sub
                End If
            Next i
        End If

        ' The bare root path is refused because a project needs its own subdirectory under HOME.
        If isHPDirectorySame("{ HOME } ", hpDir) Then
            MsgBox("Project HP directory path can not be { HOME }, example valid paths are: { HOME GAMES HANGMAN }, { HOME MYPROG }, etc.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Add Project")
            Exit Sub
        End If

        ' The count is raised before ReDim so the new project lands in the new top slot. Both
        ' arrays are grown together so that one index addresses the project file and its directory
        ' path.
        gNumHp4xdev2Prjs = gNumHp4xdev2Prjs + 1

        ReDim Preserve gHp4xdev2Prjs(gNumHp4xdev2Prjs)
        ReDim Preserve gHPDirectories(gNumHp4xdev2Prjs)

        gHp4xdev2Prjs(gNumHp4xdev2Prjs) = fileHPDirFullPath
        gHPDirectories(gNumHp4xdev2Prjs) = hpDir

        jalvoliaProjectManagerfrm.Cursor = System.Windows.Forms.Cursors.WaitCursor

        AddProjectToProjectManagerListView(hpDir)

        jalvoliaProjectManagerfrm.Cursor = System.Windows.Forms.Cursors.Default

        ' passBackError is False, so any read or syntax error is shown in a message box rather
        ' than returned. newNodeSel stays Nothing only when the project file could not be read.
        Call AddProjectToEmulator(fileHPDirFullPath, hpDir, newNodeSel, errStr, False)

        ' A project file that cannot be read was reported and is taken out again.
        If newNodeSel Is Nothing Then
            ' The list view is 0-based while the arrays are 1-based, so project n sits at item
            ' n-1. Only the count is lowered, so the array slot stays but lies outside the range
            ' that the loops above read.
            jalvoliaProjectManagerfrm.ListViewHP4XDEV2Projects.Items.RemoveAt(gNumHp4xdev2Prjs - 1)
            gNumHp4xdev2Prjs = gNumHp4xdev2Prjs - 1
            Exit Sub
        End If

        newNodeSel.ExpandAll()

        SetTreeViewHomeDirNode(hpDir)

        ' Each project opened while gAdvancedVersion is False is counted in
        ' gNumPrjsOpenedInLiteVersion.
        If gAdvancedVersion = False Then gNumPrjsOpenedInLiteVersion = gNumPrjsOpenedInLiteVersion + 1

        If hpdirStr = "" Then jalvoliaHPDirectoryInputfrm.Close() ' Close the form
    End Sub

    ''' <summary>
    ''' Returns the str of the list found in a TOOLIST variable named in the project file, or an
    ''' empty string on any failure. The file starts with a date, a project type and an entry count,
    ''' and each entry is a path, a name and a date.
    ''' </summary>
    Public Function CheckForHPDirectoryPathFromTOOLIST(ByVal fn As String) As String
        Dim PROJECT_name As String

        Dim fpath As String
        Dim n As Integer

        Dim objTemp As Object
        Dim tVar As Date
        Dim errCode As Integer
        Dim timeDate As Date
        Dim projectType As Integer
        Dim projectNameIndex As Integer
        Dim projectHPPath As String

        Dim temp As userRPL_Integer

        Try
            FileOpen(2, fn, OpenMode.Input)

            ' For fn = "C:\P\a.prj" the last separator is at 0-based index 4, so n = 6 and Mid(fn,
            ' 1, 4) gives "C:\P", the folder without its trailing separator.
            n = fn.LastIndexOfAny("\/".ToCharArray()) + 2

            fpath = Mid(fn, 1, n - 2) 'full path without the project name, but w/o "\" in the end

            Input(2, timeDate)
            Input(2, projectType)
            Input(2, projectNameIndex)

            If projectNameIndex Then
                For i As Integer = 1 To projectNameIndex
                    Input(2, projectHPPath)
                    ' An empty stored path means the variable sits in the same folder as the
                    ' project file.
                    If projectHPPath = "" Then projectHPPath = fpath
                    Input(2, PROJECT_name)
                    Input(2, tVar)
                    If PROJECT_name = "TOOLIST" Then
                        projectHPPath = projectHPPath & "\" & PROJECT_name
                        errCode = processVarFromFile(objTemp, projectHPPath)
                        If errCode < 0 Then
                            FileClose(2)
                            Return ""
                        End If

                        ' The loaded object and the integer 1 are pushed and then GET runs, so the
                        ' popped value is item 1 of TOOLIST. That item must be a userRPL_List, or
                        ' the assignment fails and the Catch returns "".
                        rpnStack.Push(objTemp)

                        temp = New userRPL_Integer(1)
                        rpnStack.Push(temp)

                        Call userRPLCmdFuncGET()

                        Dim oListDir As userRPL_List
                        oListDir = rpnStack.Pop
                        FileClose(2)
                        Return (oListDir.str)
                    End If
                Next
            Else
                FileClose(2)
                Return ""
            End If
        Catch ex As Exception
            FileClose(2)
            Return ""
        Finally
            FileClose(2)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Loads the variables of the project file at fpath into the directory named by hpDir and
    ''' returns the tree node for that directory in tnode. tnode stays untouched if the file cannot
    ''' be read. Errors go either to a message box or, when passBackError is True, into errorText.
    ''' </summary>
    Public Sub AddProjectToEmulator(ByVal fpath As String, ByVal hpDir As String, ByRef tnode As TreeNode, ByRef errorText As String, ByVal passBackError As Boolean)


        Dim readProjectFileOK As Boolean = False
        Dim varErrorFound As Boolean = False
        Dim itemIdx As Integer
        Dim tvar As Object

        readProjectFileOK = False

        ' With no file, both variable counts are zeroed so that the loops below add nothing while
        ' the directory path is still built.
        If fpath = "" Then
            num_var_var = 0 'number of vars in PROJECT variable
            num_var_grob = 0
            readProjectFileOK = True
            'even though the PROJECT variable was empty we still need to add this program to the test program
        Else
            readProjectFileOK = ReadProjectFile(fpath)
        End If

        If readProjectFileOK Then
            Dim inode As System.Windows.Forms.TreeNode

            Dim vtreeNode As TreeNode
            Dim currDir As userRPL_Directory

            ' A project file always attaches under tree node 4 and homeDir. Without a file, the
            ' root comes from a port name that IndexOf finds after the first character of hpDir,
            ' with node 3 and g3SDDir as the fallback.
            If fpath <> "" Then
                vtreeNode = jalvoliafrm.treeViewHomeDirectory.Nodes(4)
                currDir = homeDir
            Else
                If hpDir.IndexOf("0:IRAM") > 0 Then
                    vtreeNode = jalvoliafrm.treeViewHomeDirectory.Nodes(0)
                    currDir = g0IRAMDir
                ElseIf hpDir.IndexOf("1:ERAM") > 0 Then
                    vtreeNode = jalvoliafrm.treeViewHomeDirectory.Nodes(1)
                    currDir = g1ERAMDir
                ElseIf hpDir.IndexOf("2:FLASH") > 0 Then
                    vtreeNode = jalvoliafrm.treeViewHomeDirectory.Nodes(2)
                    currDir = g2FlashDir
                Else
                    vtreeNode = jalvoliafrm.treeViewHomeDirectory.Nodes(3)
                    currDir = g3SDDir
                End If
            End If

            Dim breakp As Boolean
            ' Token 1 is the root just chosen, so the walk starts at token 2 and moves down the
            ' tree and currDir in step. This relies on hpDirPathtokens still holding the tokens of
            ' hpDir.
            For i As Integer = 2 To hpDirPathtokens.Length - 2
                breakp = False
                If vtreeNode.Nodes Is Nothing Then
                    breakp = True
                Else
                    breakp = True
                    For Each inode In vtreeNode.Nodes
                        If inode.Text = hpDirPathtokens(i) Then
                            breakp = False
                            vtreeNode = inode
                            currDir = currDir.getItem(itemIdx, hpDirPathtokens(i), "")
                            Exit For
                        End If
                    Next inode
                End If

                ' Once one level is created, the later tokens find no children under the new node,
                ' so the rest of the path is created as well. Each new directory gets its parent
                ' link and is stored under its own name in the parent.
                If breakp Then
                    ' first part of hp dir path does not exit in the treeview
                    ' we must create hp directory in tree so that
                    ' it contains all of the pieces of the hp directory path
                    Dim dnode As System.Windows.Forms.TreeNode

                    dnode = New System.Windows.Forms.TreeNode(hpDirPathtokens(i))
                    dnode.ImageIndex = 0
                    dnode.SelectedImageIndex = 1
                    vtreeNode.Nodes.Add(dnode)
                    vtreeNode = dnode

                    Dim dirObj As userRPL_Directory
                    dirObj = New userRPL_Directory
                    Dim gname As New userRPL_GlobalName(hpDirPathtokens(i), "")
                    dirObj.myParentDirObj = currDir
                    currDir.addItem(gname, dirObj, "")
                    currDir = dirObj
                End If

                If i = hpDirPathtokens.Length - 2 Then tnode = vtreeNode
            Next i

            ' For a path that is only the root, the loop never sets tnode, so the root node is
            ' returned.
            If tnode Is Nothing Then tnode = vtreeNode

            Dim initialPRJNodeCount As Integer


            ' Nodes added below are appended after the existing children. The newest one is
            ' therefore at initialPRJNodeCount + numOfVarsAdded - 1. For example, with 3 existing
            ' children the second new variable is at index 3 + 2 - 1 = 4.
            initialPRJNodeCount = vtreeNode.Nodes.Count
            ' vtreeNode already points to the variable commpenent of the hp dir
            Dim vinode As System.Windows.Forms.TreeNodeCollection
            vinode = vtreeNode.Nodes
            Dim numOfVarsAdded As Integer = 0

            If num_var_var Then
                For i As Integer = 1 To num_var_var
                    Dim varNotInNodeList As Boolean = True

                    If vinode IsNot Nothing Then
                        ' When a match exits this loop early, inode keeps pointing at the matching
                        ' node, and its icon is updated further down.
                        For Each inode In vinode 'make sure that we do not already have this node in treeveiw
                            If inode.Text = var_name_var(i) Then
                                varNotInNodeList = False
                                Exit For
                            End If
                        Next inode
                    End If
                    If varNotInNodeList Then
                        vtreeNode.Nodes.Add(New TreeNode(var_name_var(i)))
                        numOfVarsAdded = numOfVarsAdded + 1
                    End If

                    ' A result of -1 skips the icon and the directory entry, but a node added just
                    ' above stays in the tree. Any other result picks the icon as err + 2.
                    Dim err As Integer = processVarFromFile(tvar, var_path_var(i) & "\" & var_name_var(i))

                    If err <> -1 Then
                        If err = 0 Then 'a program variable gets its command line acess Directory set to the current HP Directory
                            Dim hpDirCMD As String = " { "
                            ' The tokens are taken again from hpDir so that the command path is
                            ' built from this project's directory. If tokens 1 to n-2 are HOME and
                            ' MYDIR and the variable is PROG1, the result is " {  HOME MYDIR PROG1
                            ' } ".
                            CheckHPDirectory(hpDir)
                            For j As Integer = 1 To hpDirPathtokens.Length - 2
                                hpDirCMD = hpDirCMD & " " & hpDirPathtokens(j) 'create the HP path directory string for command line entry: MYDIR1 MYDIR2 PROG1
                            Next j
                            hpDirCMD = hpDirCMD & " " & var_name_var(i) & " } "
                            Dim temp As userRPL_Program
                            temp = tvar
                            temp.hpPathVar = hpDirCMD
                        End If


                        If varNotInNodeList Then
                            vtreeNode.Nodes.Item(initialPRJNodeCount + numOfVarsAdded - 1).ImageIndex = err + 2
                            vtreeNode.Nodes.Item(initialPRJNodeCount + numOfVarsAdded - 1).SelectedImageIndex = err + 2
                        Else
                            inode.ImageIndex = err + 2
                            inode.SelectedImageIndex = err + 2
                        End If

                        Dim gname As New userRPL_GlobalName(var_name_var(i), "")
                        currDir.addItem(gname, tvar, "")
                        ' A variable of invalid type is still added. It is only flagged for the
                        ' single error report at the end.
                        If err = USER_RPL_INVALID_TYPE Then
                            varErrorFound = True
                        End If
                    End If
                Next i
            End If

            ' Same steps as the program variables, except that no command path is attached.
            If num_var_grob Then
                For i As Integer = 1 To num_var_grob
                    Dim varNotInNodeList As Boolean = True

                    If vinode IsNot Nothing Then
                        For Each inode In vinode 'make sure that we do not already have this node in treeveiw
                            If inode.Text = var_name_grob(i) Then
                                varNotInNodeList = False
                                Exit For
                            End If
                        Next inode
                    End If
                    If varNotInNodeList Then
                        vtreeNode.Nodes.Add(New TreeNode(var_name_grob(i)))
                        numOfVarsAdded = numOfVarsAdded + 1
                    End If

                    Dim err As Integer = processVarFromFile(tvar, var_path_grob(i) & "\" & var_name_grob(i))

                    If err <> -1 Then
                        If varNotInNodeList Then
                            vtreeNode.Nodes.Item(initialPRJNodeCount + numOfVarsAdded - 1).ImageIndex = err + 2
                            vtreeNode.Nodes.Item(initialPRJNodeCount + numOfVarsAdded - 1).SelectedImageIndex = err + 2
                        Else
                            inode.ImageIndex = err + 2
                            inode.SelectedImageIndex = err + 2
                        End If

                        Dim gname As New userRPL_GlobalName(var_name_grob(i), "")
                        currDir.addItem(gname, tvar, "")
                        If err = USER_RPL_INVALID_TYPE Then
                            varErrorFound = True
                        End If
                    End If
                Next i
            End If

            ' Only generated globals whose stored directory matches hpDir are added. Each one is
            ' added as a dup of the stored contents, so the list entry and the directory entry are
            ' separate objects, and its icon comes from the stored type + 2.
            If gGeneratedGlobalVarList.numOfMembers = 0 Then
            Else
                For i As Integer = 0 To gGeneratedGlobalVarList.numOfMembers - 1
                    Dim gname As userRPL_GlobalName = gGeneratedGlobalVarList.names(i)
                    If isHPDirectorySame(hpDir, gGeneratedGlobalVarList.hpDirectories(i)) Then
                        Dim vinode2 As System.Windows.Forms.TreeNodeCollection
                        ' The node collection is read again so that it includes the nodes just
                        ' added for program and graphic variables.
                        vinode2 = vtreeNode.Nodes()
                        Dim varNotInNodeList As Boolean = True

                        If vinode2 IsNot Nothing Then
                            For Each inode In vinode2  'make sure that we do not already have this node in treeveiw
                                If inode.Text = gname.value Then
                                    varNotInNodeList = False
                                    Exit For
                                End If
                            Next inode
                        End If


                        If varNotInNodeList Then
                            vtreeNode.Nodes.Add(New TreeNode(gname.value))
                            numOfVarsAdded = numOfVarsAdded + 1
                        End If

                        If varNotInNodeList Then
                            vtreeNode.Nodes.Item(initialPRJNodeCount + numOfVarsAdded - 1).ImageIndex = gGeneratedGlobalVarList.types(i) + 2
                            vtreeNode.Nodes.Item(initialPRJNodeCount + numOfVarsAdded - 1).SelectedImageIndex = gGeneratedGlobalVarList.types(i) + 2
                        Else
                            inode.ImageIndex = gGeneratedGlobalVarList.types(i) + 2
                            inode.SelectedImageIndex = gGeneratedGlobalVarList.types(i) + 2
                        End If
                        Dim gname2 As New userRPL_GlobalName(gname.value, "")
                        currDir.addItem(gname2, dup(gGeneratedGlobalVarList.contents(i)), "")
                    End If
                Next i

            End If

            ' The current variables are cleared, and then the variables of the selected project
            ' directory are opened. gHPDirectory becomes that node's FullPath in braces, with the
            ' tree's path separator between levels.
            Remove_All_Vars()

            jalvoliafrm.treeViewHomeDirectory.SelectedNode = vtreeNode
            Open_Variables_SelNode()

            gHPDirectory = "{ " & jalvoliafrm.treeViewHomeDirectory.SelectedNode.FullPath & " }"

            SetEvalState(1)


            If varErrorFound Then
                If passBackError = False Then
                    MsgBox("There are syntax error(s) found in some project variable(s) in " & hpDir & " !", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Program variable error(s)")
                Else
                    ' The message names only the last path token, which is the project's own
                    ' directory.
                    errorText = "Error(s) found in variable(s) in " & hpDirPathtokens(hpDirPathtokens.Length - 2)
                End If
            End If

            jalvoliafrm.StatusBarPanelNumOfProjects.Text = gNumHp4xdev2Prjs.ToString & " Projects"

        Else
            If passBackError = False Then
                MsgBox("Error opening HP4X project!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Open Project")
            Else
                errorText = "Error found in opening " & hpDirPathtokens(hpDirPathtokens.Length - 2)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the members of the MYCLOCK directory under HOME to the console. Members are numbered
    ''' from 1, and only programs, lists and graphics are printed; other types are skipped silently.
    ''' </summary>
    Public Sub TestReadDirectoryStructure()

        Console.WriteLine("HOME has {0} item", homeDir.numOfMembers)

        Dim curDir As userRPL_Directory
        Dim varName As String
        Dim intk As Object
        Dim k As Object

        curDir = homeDir.getItem(intk, "MYCLOCK", "")

        Console.WriteLine("MYCLOCK has {0} item", curDir.numOfMembers)

        For k = 1 To curDir.numOfMembers

            Dim tvar As Object 'userRPL_Program
            tvar = curDir.getItem(varName, intk, "", k)

            Dim varUnknown As String

            varUnknown = tvar.GetType.ToString

            ' The runtime type name decides which text property is printed: allText for a program,
            ' and str for a list or a graphic.
            If varUnknown = "jalvolia.userRPL_Program" Then
                Dim tr As userRPL_Program
                tr = tvar
                Console.WriteLine("  MYCLOCK[{0}]: {1} : {2}", k, varName, tr.allText)
            ElseIf varUnknown = "jalvolia.userRPL_List" Then
                Dim tr As userRPL_List
                tr = tvar
                Console.WriteLine("  MYCLOCK[{0}]: {1} : {2}", k, varName, tr.str)
            ElseIf varUnknown = "jalvolia.userRPL_GROB" Then
                Dim tr As userRPL_GROB
                tr = tvar
                Console.WriteLine("  MYCLOCK[{0}]: {1} : {2}", k, varName, tr.str)
            End If

        Next k

    End Sub

End Module
