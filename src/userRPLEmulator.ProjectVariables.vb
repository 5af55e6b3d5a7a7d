' Removes a project's variables and directories from the emulator, parses and compares directory
' path strings such as "{ HOME A B }", and builds the tabs that show variable contents.
' CheckHPDirectory fills the module-level hpDirPathtokens array, which RemoveProjectFromEmulator
' then walks level by level. RemoveProjectFromEmulator clears the home directory tree view and the
' userRPL_Directory objects in step, then prunes ancestors that were left empty. The variable tabs
' in tabVarDisplay are counted by gvarEditorPage: New_Var raises it, Remove_Project_Vars lowers it
' and Remove_All_Vars resets it, and createNewProjTabVar relies on it to find the page it fills.
' The name lists num_var_var/var_name_var and num_var_grob/var_name_grob are read after
' ReadProjectFile, so that call must come before any loop over them.
Imports System.IO
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Module userRPLEmulator


    Public Sub RemoveProjectFromEmulator(ByVal prjIndx As Integer, ByVal reload As Boolean)

        Dim node As TreeNode
        Dim nextnode As TreeNode
        Dim childNode As TreeNode
        Dim thisobject As Object
        Dim updatecurDir As Boolean
        Dim lvitem As ListViewItem
        Dim lvitems As ListView.ListViewItemCollection
        Dim tnodes As TreeNodeCollection
        Dim tnode As TreeNode

        Dim dir As userRPL_Directory
        Dim thisdirectory As userRPL_Directory
        Dim itemname As String
        Dim itemtype As Integer
        Dim tag As String

        Dim hpDirectory As String
        Dim gname As userRPL_GlobalName

        Dim quit As Boolean
        Dim meminfo As Boolean

        Dim tmpstr As String

        Dim i, j, indx, startindx, endindx As Integer

        ' The path is copied before the global arrays are shifted further down. Once they shift,
        ' gHPDirectories(prjIndx) names another project, but the purge at the end still needs this
        ' project's path.
        hpDirectory = gHPDirectories(prjIndx)

        ' reload = False means the project is really closed, so its row in the project manager
        ' list goes and the global arrays are compacted. With reload = True only its variables and
        ' directories are cleared.
        If reload = False Then

            jalvoliaProjectManagerfrm.ListViewHP4XDEV2Projects.BeginUpdate()

            lvitems = jalvoliaProjectManagerfrm.ListViewHP4XDEV2Projects.Items()

            ' A row matches when its second column equals the project file entry. Only the first
            ' matching row is removed.
            For Each lvitem In lvitems

                tmpstr = lvitem.SubItems(1).Text
                If lvitem.SubItems(1).Text = gHp4xdev2Prjs(prjIndx) Then
                    lvitems.Remove(lvitem)
                    Exit For
                End If

            Next

            jalvoliaProjectManagerfrm.ListViewHP4XDEV2Projects.EndUpdate()

        End If

        ' update home directory tree view, variable tab view

        CheckHPDirectory(gHPDirectories(prjIndx)) ' decompose HOME directory

        tnodes = jalvoliafrm.treeViewHomeDirectory.Nodes

        ' Go thru the path to get to the the project's method directory object (directory)
        ' i is the index to the to token that represent the level
        ' nextnode represent the node in the level pointed to by i
        ' the loop iterates until it gets to the last level
        For i = 1 To UBound(hpDirPathtokens) - 1

            For Each tnode In tnodes
                If tnode.Text = hpDirPathtokens(i) Then

                    tnodes = tnode.Nodes

                    ' At the first level the object side always starts from homeDir, whatever root
                    ' token the path names.
                    If i = 1 Then ' get homedirectory

                        thisdirectory = homeDir

                    Else

                        thisdirectory = CType(thisdirectory.getItem(itemtype, hpDirPathtokens(i), ""), userRPL_Directory)

                    End If

                    nextnode = tnode

                    Exit For

                End If
            Next

        Next

        ' ReadProjectFile is called for the project file; after it, num_var_var, var_name_var,
        ' num_var_grob and var_name_grob are read as the project's variable names.
        ReadProjectFile(gHp4xdev2Prjs(prjIndx))

        ' get all the program variable objects which belongs to the project

        If num_var_var <> 0 Then

            ' remove program genereated variables (if any) from the global variable table

            For i = 1 To num_var_var

                ' tnodes is reloaded for each name because the previous pass may have removed a
                ' child. After a node is removed, Exit For stops the loop, so the changed
                ' collection is not enumerated further.
                tnodes = nextnode.Nodes

                For Each tnode In tnodes

                    If var_name_var(i) = tnode.Text Then
                        tnode.Remove()

                        ' The removed node's Text is still readable, and it gives the name of the
                        ' item to drop from the directory object.
                        thisdirectory.removeitem(tnode.Text, "")

                        Exit For
                    End If

                Next

            Next

        End If

        If num_var_grob <> 0 Then

            ' remove program genereated variables (if any) from the global variable table

            For i = 1 To num_var_grob

                tnodes = nextnode.Nodes

                For Each tnode In tnodes

                    If var_name_grob(i) = tnode.Text Then
                        tnode.Remove()

                        thisdirectory.removeitem(tnode.Text, "")

                        Exit For
                    End If

                Next

            Next

        End If

        ' Generated globals belong to this project when their directory tokenises the same as its
        ' path. Here only their tree nodes are removed; the list entries are purged near the end,
        ' and only if updatecurDir stays True.
        If gGeneratedGlobalVarList.numOfMembers <> 0 Then

            For i = 0 To gGeneratedGlobalVarList.numOfMembers - 1

                meminfo = isHPDirectorySame(gHPDirectories(prjIndx), CStr(gGeneratedGlobalVarList.hpDirectories(i)))

                If meminfo = True Then

                    tnodes = nextnode.Nodes

                    For Each tnode In tnodes

                        gname = CType(gGeneratedGlobalVarList.names(i), userRPL_GlobalName)

                        If tnode Is Nothing = True Then

                        ElseIf tnode.Text = gname.value Then
                            tnode.Remove()
                        End If

                    Next

                End If

            Next

        End If

        ' The parent is saved first because nextnode may be removed just below, and the upward
        ' climb starts from that parent.
        node = nextnode.Parent

        ' GetNodeCount(True) counts all descendants, so zero means the project's directory is now
        ' empty. Its node is removed and its object destroyed, but a root node is always kept.
        If nextnode.GetNodeCount(True) = 0 Then

            If nextnode.Parent Is Nothing = True Then ' the node is HOME

                ' do nothing

            Else

                tmpstr = nextnode.Text
                nextnode.Remove()

                thisdirectory.destroy()

            End If

        End If

        CheckHPDirectory(gHPDirectories(prjIndx)) ' decompose HOME directory
        ' hpDirPathtokens is refilled for the same path. indx starts at the parent's token: for "{
        ' HOME A B }" UBound is 4, so indx = 2, which is "A".
        indx = UBound(hpDirPathtokens) - 2
        quit = False

        ' A root node (HOME or a port) is never walked into or removed.
        Do Until quit = True OrElse node Is Nothing OrElse node.Parent Is Nothing
            nextnode = node

            node = nextnode.Parent

            ' An ancestor node is removed only if it is empty, its text matches the expected path
            ' token, and it is not HOME. The first ancestor that fails any of these ends the
            ' climb.
            If nextnode.GetNodeCount(True) = 0 And nextnode.Text = hpDirPathtokens(indx) And nextnode.Text <> "HOME" Then

                tmpstr = nextnode.Text
                nextnode.Remove()

                indx = indx - 1

            Else
                quit = True

            End If

        Loop

        CheckHPDirectory(gHPDirectories(prjIndx)) ' decompose HOME directory
        ' The same climb is done on the directory objects, starting one level up. indx = UBound -
        ' 1 is the project's own directory token, so the first pass removes it from its parent if
        ' it is empty.
        thisdirectory = thisdirectory.myParentDirObj

        quit = False

        indx = UBound(hpDirPathtokens) - 1

        Do
            ' A project directly under a root has no parent directory to walk.
            If thisdirectory Is Nothing Then Exit Do

            ' Items are fetched by 1-based position. Exit For after removeitem is needed because
            ' the count and positions change once an item is gone.
            endindx = thisdirectory.contents.Count

            For i = 1 To endindx

                thisobject = thisdirectory.getItem(itemname, itemtype, tag, i)

                If itemtype = USER_RPL_DIRECTORY_TYPE Then

                    dir = CType(thisobject, userRPL_Directory)

                    If dir.contents.Count = 0 And itemname = hpDirPathtokens(indx) Then
                        thisdirectory.removeitem(itemname, tag)
                        Exit For
                    End If

                End If

            Next

            ' If the directory still holds items the climb stops. Otherwise it moves to the parent
            ' and checks one token earlier. Example: once B is removed from A and A is empty,
            ' thisdirectory becomes A's parent and indx points at "A".
            If thisdirectory.contents.Count <> 0 Then

                quit = True

            Else

                thisdirectory = thisdirectory.myParentDirObj
                indx = indx - 1

            End If

            If thisdirectory Is Nothing = True Then
                quit = True
            End If

        Loop Until quit = True

        'update global,flags, and other variables display
        'remove all variables in the project

        Remove_Project_Vars()

        ' By default the project's generated variables are purged. Only a reload where the user
        ' answers No keeps them.
        updatecurDir = True

        If reload = False Then

            ' Shifts the later entries one place left, then shrinks both arrays. Example with 3
            ' projects at indexes 1 to 3, removing index 2: entry 3 moves into 2, the count
            ' becomes 2, and the arrays are ReDim'd to upper bound 2.
            If prjIndx < gNumHp4xdev2Prjs Then

                For i = prjIndx To gNumHp4xdev2Prjs - 1
                    gHp4xdev2Prjs(i) = gHp4xdev2Prjs(i + 1)
                    gHPDirectories(i) = gHPDirectories(i + 1)
                Next

            End If

            gNumHp4xdev2Prjs = gNumHp4xdev2Prjs - 1

            gNumPrjsOpenedInLiteVersion = gNumPrjsOpenedInLiteVersion - 1


            ReDim Preserve gHp4xdev2Prjs(gNumHp4xdev2Prjs)
            ReDim Preserve gHPDirectories(gNumHp4xdev2Prjs)

        Else

            If gGeneratedGlobalVarList.isThereItemInHpDir(hpDirectory) = True Then

                If MsgBox("There are program generated variables(s) for this project from previous run.  Purge all program generated variable(s) for this project?", _
                     MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Purge program generated variables from '" & hpDirectory & "'") = MsgBoxResult.No Then


                    updatecurDir = False

                End If

            End If

        End If

        If updatecurDir = True Then
            gGeneratedGlobalVarList.removeAllItemsInHpDir(hpDirectory)
        End If

        ' With no project left, the menus are disabled and the eval and debug states are reset to
        ' 0.
        If gNumHp4xdev2Prjs = 0 Then

            SetMenuItemState(False)
            SetEvalState(0)
            SetDbugState(0)

        End If

        ' Mono leaves no node selected when the selected one was removed; HOME is then selected,
        ' as at start.
        If reload = False And jalvoliafrm.treeViewHomeDirectory.SelectedNode Is Nothing Then
            jalvoliafrm.treeViewHomeDirectory.SelectedNode = jalvoliafrm.treeViewHomeDirectory.Nodes(4)
        End If

        jalvoliafrm.StatusBarPanelNumOfProjects.Text = gNumHp4xdev2Prjs.ToString & " Projects"

    End Sub

    ''' <summary>
    ''' Compares two directory paths by their token sequences, not their raw text. They are equal
    ''' only when both have the same number of tokens and every token matches at the same position.
    ''' </summary>
    Public Function isHPDirectorySame(ByVal hpDir1 As String, ByVal hpDir2 As String) As Boolean

        Dim i As Integer
        Dim dir1tokens() As String
        Dim dir2tokens() As String
        Dim id As Integer
        Dim tmpstr As String
        Dim token1 As userRPL_Tokens
        Dim token2 As userRPL_Tokens

        token1 = New userRPL_Tokens(hpDir1, Nothing, 0, 0, False)
        token2 = New userRPL_Tokens(hpDir2, Nothing, 0, 0, False)

        i = 0

        Do
            id = token1.getToken(tmpstr)

            ' The end of the tokens is not stored as a token.
            If id <> -4 Then

                ' ReDim Preserve grows the array by one for each token, so its Length ends up
                ' equal to the token count.
                ReDim Preserve dir1tokens(i)
                dir1tokens(i) = tmpstr

                i = i + 1
            End If

        Loop Until id = GET_TOKEN_END_REACHED


        i = 0

        Do
            id = token2.getToken(tmpstr)

            If id <> -4 Then

                ReDim Preserve dir2tokens(i)
                dir2tokens(i) = tmpstr

                i = i + 1
            End If

        Loop Until id = GET_TOKEN_END_REACHED

        token1.destroy()
        token2.destroy()

        If dir1tokens.Length <> dir2tokens.Length Then Return False


        For i = 0 To dir1tokens.Length - 1
            If dir1tokens(i) <> dir2tokens(i) Then Return False
        Next

        Return True

    End Function

    ''' <summary>
    ''' Besides returning whether the path is valid, this leaves the path's tokens in the
    ''' module-level hpDirPathtokens, which callers read afterwards. The array is filled even when
    ''' the result is False. Blank input returns early and leaves the tokens from the previous call
    ''' in place.
    ''' </summary>
    Public Function CheckHPDirectory(ByVal hpDirectory As String) As Boolean

        Dim token As userRPL_Tokens
        Dim i As Object
        Dim result As Object
        Dim tmpstr As String

        ' Text with no token at all is no path; userRPL_Tokens needs at least one token.
        If Trim(hpDirectory) = "" Then Return False

        token = New userRPL_Tokens(hpDirectory, Nothing, Nothing, Nothing, False)
        i = 0

        Do
            result = token.getToken(tmpstr)

            If result <> -4 Then

                ' Sizing the array to i + 1 from i = 0 also cuts down any longer array left by an
                ' earlier call, so Length always matches this path.
                ReDim Preserve hpDirPathtokens(i)
                hpDirPathtokens(i) = tmpstr

                i = i + 1

            End If
        Loop Until result = GET_TOKEN_END_REACHED

        token.destroy()

        ' The shortest accepted path is "{", a root and "}", which is three tokens.
        If hpDirPathtokens.Length < 3 Then

            ' Directory HOME { } is the minimum
            Return False

        End If

        If hpDirPathtokens(0) <> "{" Then

            ' syntax error in error

            Return False

        End If

        If hpDirPathtokens(hpDirPathtokens.Length - 1) <> "}" Then

            ' syntax error in error

            Return False

        End If

        If hpDirPathtokens(1) <> "HOME" And _
            hpDirPathtokens(1) <> "0:IRAM" And _
            hpDirPathtokens(1) <> "1:ERAM" And _
            hpDirPathtokens(1) <> "2:FLASH" And _
            hpDirPathtokens(1) <> "3:SD" Then

            ' syntax error in error

            Return False

        End If

        ' Only HOME paths are checked token by token. From index 1 up to the token before "}",
        ' each token must start with a letter; HOME passes this itself. Paths under one of the
        ' four port roots skip the check.
        If hpDirPathtokens(1) = "HOME" Then

            For i = 1 To hpDirPathtokens.Length - 2

                If Char.IsLetter(hpDirPathtokens(i), 0) = False Then

                    ' syntax error in error

                    Return False

                End If

            Next

        End If

        Return True

    End Function

    ''' <summary>
    ''' Always disposes page 0, gvarEditorPage times. Disposing a page removes it from the tab
    ''' control, so the next page moves up to index 0.
    ''' </summary>
    Public Sub Remove_All_Vars()

        Dim i As Integer
        Dim textb As RichTextBox

        If gvarEditorPage <> 0 Then

            For i = 1 To gvarEditorPage

                textb = CType(jalvoliafrm.tabVarDisplay.TabPages(0).Controls(0), RichTextBox)

                textb.Dispose()

                jalvoliafrm.tabVarDisplay.TabPages(0).Dispose()

            Next
        End If

        gvarEditorPage = 0
        ' No directory's variables are shown any more, so Open_Variables must rebuild them.
        gLastHPDirVarOpen = ""

    End Sub

    ''' <summary>
    ''' For each project variable name, the first tab whose title matches is disposed and
    ''' gvarEditorPage is lowered, so the counter keeps matching the number of pages. Exit For is
    ''' needed because the later pages shift down one index.
    ''' </summary>
    Public Sub Remove_Project_Vars()

        Dim textb As RichTextBox
        Dim tcount, indx, i, imax As Integer

        If num_var_var <> 0 Then

            For i = 1 To num_var_var

                ' The bound is taken fresh for each name because an earlier match lowered
                ' gvarEditorPage.
                imax = gvarEditorPage

                For indx = 0 To imax - 1

                    If var_name_var(i) = jalvoliafrm.tabVarDisplay.TabPages(indx).Text Then

                        textb = CType(jalvoliafrm.tabVarDisplay.TabPages(indx).Controls(0), RichTextBox)

                        textb.Dispose()

                        jalvoliafrm.tabVarDisplay.TabPages(indx).Dispose()

                        gvarEditorPage = gvarEditorPage - 1

                        Exit For

                    End If

                Next

            Next
        End If

        If num_var_grob <> 0 Then

            For i = 1 To num_var_grob

                imax = gvarEditorPage

                For indx = 0 To imax - 1

                    If var_name_grob(i) = jalvoliafrm.tabVarDisplay.TabPages(indx).Text Then

                        textb = CType(jalvoliafrm.tabVarDisplay.TabPages(indx).Controls(0), RichTextBox)

                        textb.Dispose()

                        jalvoliafrm.tabVarDisplay.TabPages(indx).Dispose()

                        gvarEditorPage = gvarEditorPage - 1

                        Exit For

                    End If

                Next

            Next
        End If

    End Sub

    ''' <summary>
    ''' The counter is raised before the page is added. Callers then reach the new page at
    ''' gvarEditorPage - 1, which holds only while the counter equals the number of pages.
    ''' </summary>
    Public Sub New_Var()

        Dim textb As RichTextBox
        Dim insttab As TabPage

        gvarEditorPage = gvarEditorPage + 1

        insttab = New TabPage
        textb = New RichTextBox

        insttab.BorderStyle = BorderStyle.None
        insttab.Size = jalvoliafrm.tabVarDisplay.Size

        textb.Top = insttab.Top
        textb.Left = insttab.Left

        textb.AutoSize = True
        textb.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        ' Dock Fill makes the text box cover the whole page. It stays editable here;
        ' createNewProjTabVar sets ReadOnly once the text is in.
        textb.Dock = DockStyle.Fill

        textb.BorderStyle = BorderStyle.None
        textb.Multiline = True
        textb.WordWrap = False
        textb.ScrollBars = RichTextBoxScrollBars.Both
        textb.Font = varEditorFont
        textb.BackColor = Color.White
        textb.ForeColor = varEditorColor

        textb.HideSelection = False
        textb.AllowDrop = False

        textb.Text = ""
        textb.SelectionStart = textb.TextLength

        insttab.Controls.Add(textb)
        insttab.ImageIndex = 0

        jalvoliafrm.tabVarDisplay.TabPages.Add(insttab)
        ' Mono's RichTextBox drops a SelectionColor set before its handle exists, and the HALTs
        ' are coloured as soon as the text is put in. Reading Handle creates the text box's handle,
        ' after the tab page's where the tab control has one: under Mono a text box made in a page
        ' that has no handle of its own, or a page made before its tab control, is never painted.
        If jalvoliafrm.tabVarDisplay.IsHandleCreated Then
            Dim tabHandle As IntPtr = insttab.Handle
        End If
        Dim textbHandle As IntPtr = textb.Handle

        ' Focus moves to the new text box after its handle exists.
        textb.Focus()

    End Sub


    ''' <summary>
    ''' Adds 20 new controls to GroupBoxFlags each time it runs, so it is meant to be called once.
    ''' </summary>
    Public Sub Init_Flags_Display()

        Dim PictureFlagsNextView As PictureBox
        Dim PictureFlagsView As PictureBox
        Dim LabelFlags As Label

        PictureFlagsNextView = CType(jalvoliafrm.GroupBoxFlags.Controls.Item(3), PictureBox)
        jalvoliaToolTip.SetToolTip(PictureFlagsNextView, "Next flags")

        PictureFlagsNextView = CType(jalvoliafrm.GroupBoxFlags.Controls.Item(4), PictureBox)
        jalvoliaToolTip.SetToolTip(PictureFlagsNextView, "Previous flags")

        jalvoliaToolTip.SetToolTip(jalvoliafrm.RadioButtonSystemFlags, "Display system flags")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.RadioButtonUserFlags, "Display user flags")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.ComboBoxFlagsSelectView, "Select flags")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxFlagsStopView, "Hide flags display")
        jalvoliaToolTip.SetToolTip(jalvoliafrm.PictureBoxClearAllFlags, "Clear all flags")

        jalvoliafrm.ComboBoxFlagsSelectView.SelectedIndex = 0

        ' create flag bit array display

        Dim i As Integer
        Dim x As Integer

        x = 280

        ' Ten flag boxes are placed 30 pixels apart at x = 280, 310, …, 550 and y = 22.
        For i = 1 To 10

            PictureFlagsView = New PictureBox

            PictureFlagsView.BackColor = Color.White
            PictureFlagsView.Location = New Point(x, 22)
            PictureFlagsView.Size = New Size(20, 18)
            PictureFlagsView.BorderStyle = BorderStyle.FixedSingle
            PictureFlagsView.Image = jalvoliafrm.imageListFlags.Images(0)

            jalvoliafrm.GroupBoxFlags.Controls.Add(PictureFlagsView)

            x = x + 30

        Next

        ' The ten number labels start 3 pixels further left and are 25 wide, so label i is centred
        ' over box i. For the first pair, 277 + 12.5 = 289.5, against the box centre 280 + 10 =
        ' 290. The labels sit at y = 10, above the boxes.
        x = 277

        For i = 1 To 10

            LabelFlags = New Label

            LabelFlags.BorderStyle = BorderStyle.FixedSingle
            LabelFlags.Location = New Point(x, 10)
            LabelFlags.Size = New Size(25, 10)
            LabelFlags.BackColor = Color.White
            LabelFlags.Text = i.ToString
            LabelFlags.TextAlign = ContentAlignment.MiddleCenter

            jalvoliafrm.GroupBoxFlags.Controls.Add(LabelFlags)

            x = x + 30

        Next

    End Sub

    ''' <summary>
    ''' Builds a "{ … }" path from the selected node and opens its variables. On a -1 result it
    ''' first opens the parent directory and retries. If that still gives -1, it tries once more
    ''' with gHPDirectory set to the parent path for that call only, then restores gHPDirectory.
    ''' </summary>
    Public Sub Open_Variables_SelNode()

        Dim node As TreeNode
        Dim childNode As TreeNode
        Dim retnode As TreeNode
        Dim tmpDir, currDir, hpDir As String
        Dim result As Integer

        node = jalvoliafrm.treeViewHomeDirectory.SelectedNode

        If node Is Nothing = True Then Return

        hpDir = "{ " & node.FullPath & " }"
        result = Open_Variables(hpDir)

        If result = -1 Then
            retnode = node
            node = node.Parent

            hpDir = "{ " & node.FullPath & " }"
            currDir = hpDir

            Open_Variables(hpDir)

            hpDir = "{ " & retnode.FullPath & " }"

            result = Open_Variables(hpDir)

            If result = -1 Then

                tmpDir = gHPDirectory
                gHPDirectory = currDir

                Open_Variables(hpDir)

                gHPDirectory = tmpDir
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows obj as read-only text in a variable tab. With nflag True a new tab is added and named
    ''' namestr. Otherwise the existing tab at 1-based position indx is reused and only its icon and
    ''' text are refreshed.
    ''' </summary>
    Public Sub createNewProjTabVar(ByRef obj As Object, ByVal objType As Integer, ByVal namestr As String, ByVal nflag As Boolean, ByVal indx As Integer)

        Dim textb As RichTextBox
        Dim i, a, startin As Integer
        Dim var_bin As userRPL_Binary
        Dim binBuiltinCommand As userRPL_BuiltinCommand
        Dim dir As userRPL_Directory
        Dim binBuiltinFunction As userRPL_BuiltinFunction
        Dim var_gname As userRPL_GlobalName
        Dim var_grob As userRPL_GROB
        Dim var_int As userRPL_Integer
        Dim var_invalid As userRPL_InvalidType
        Dim var_list As userRPL_List
        Dim var_prog As userRPL_Program
        Dim var_rarray As userRPL_RealArray
        Dim var_rnum As userRPL_Real
        Dim var_str As userRPL_String

        Dim nflgstr As String
        Dim found As Boolean

        ' Both HALT menu items are disabled first and enabled again only when the program shown
        ' here has at least one HALT.
        jalvoliafrm.MenuItemRemoveHALT.Enabled = False
        jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = False

        ' A HALT written in the variable's file counts as an inserted one. It is counted anew each
        ' time the tab is made, so gTotalHaltCount stays the sum over all programs.
        If objType = USER_RPL_PROGRAM_TYPE Then
            ' The program's old HALT count is taken out and the fresh count put in, so rebuilding
            ' a tab never counts twice. Example: total 5, the program's old count 2, and its
            ' tokens now hold 3 "HALT" gives 5 - 2 + 3 = 6.
            var_prog = CType(obj, userRPL_Program)
            gTotalHaltCount = gTotalHaltCount - var_prog.haltCount
            var_prog.haltCount = Array.FindAll(var_prog.tokens, Function(t As String) t = "HALT").Length
            gTotalHaltCount = gTotalHaltCount + var_prog.haltCount
        End If

        If nflag = True Then


            New_Var()

            ' The page New_Var just added is the last one, at gvarEditorPage - 1.
            jalvoliafrm.tabVarDisplay.TabPages(gvarEditorPage - 1).BorderStyle = BorderStyle.FixedSingle
            jalvoliafrm.tabVarDisplay.TabPages(gvarEditorPage - 1).Font = varTabFont
            jalvoliafrm.tabVarDisplay.TabPages(gvarEditorPage - 1).Text = namestr

            If objType = USER_RPL_PROGRAM_TYPE Then

                var_prog = CType(obj, userRPL_Program)

                If var_prog.haltCount > 0 Then

                    jalvoliafrm.tabVarDisplay.TabPages(gvarEditorPage - 1).ImageIndex = objType + 16

                    jalvoliafrm.MenuItemRemoveHALT.Enabled = True
                    jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = True

                Else

                    jalvoliafrm.tabVarDisplay.TabPages(gvarEditorPage - 1).ImageIndex = objType + 2
                End If

            Else

                jalvoliafrm.tabVarDisplay.TabPages(gvarEditorPage - 1).ImageIndex = objType + 2

            End If

            textb = CType(jalvoliafrm.tabVarDisplay.TabPages(gvarEditorPage - 1).Controls(0), RichTextBox)

        Else

            If objType = USER_RPL_PROGRAM_TYPE Then

                var_prog = CType(obj, userRPL_Program)

                If var_prog.haltCount > 0 Then

                    jalvoliafrm.tabVarDisplay.TabPages(indx - 1).ImageIndex = objType + 16

                    jalvoliafrm.MenuItemRemoveHALT.Enabled = True
                    jalvoliafrm.MenuItemRemoveAllHALTs.Enabled = True

                Else

                    jalvoliafrm.tabVarDisplay.TabPages(indx - 1).ImageIndex = objType + 2
                End If

            Else

                jalvoliafrm.tabVarDisplay.TabPages(indx - 1).ImageIndex = objType + 2

            End If


            textb = CType(jalvoliafrm.tabVarDisplay.TabPages(indx - 1).Controls(0), RichTextBox)

        End If

        Select Case objType

            Case USER_RPL_REAL_TYPE

                var_rnum = CType(obj, userRPL_Real)

                ' For most types a tag only adds a leading ":" before str. The string, program and
                ' global name cases build ":tag: " themselves from the tag field.
                If var_rnum.tag = "" Then

                    textb.Text = var_rnum.str

                Else
                    textb.Text = ":" & var_rnum.str

                End If

            Case USER_RPL_INTEGER_TYPE

                var_int = CType(obj, userRPL_Integer)

                If var_int.tag = "" Then

                    textb.Text = var_int.str

                Else
                    textb.Text = ":" & var_int.str

                End If

            Case USER_RPL_BINARY_TYPE

                var_bin = CType(obj, userRPL_Binary)

                If var_bin.tag = "" Then

                    textb.Text = var_bin.str

                Else
                    textb.Text = ":" & var_bin.str

                End If

            Case USER_RPL_GROB_TYPE

                var_grob = CType(obj, userRPL_GROB)

                If var_grob.tag = "" Then

                    textb.Text = var_grob.str

                Else
                    textb.Text = ":" & var_grob.str

                End If

            Case USER_RPL_STRING_TYPE

                var_str = CType(obj, userRPL_String)

                If var_str.tag = "" Then

                    textb.Text = Chr(34) & var_str.value & Chr(34)

                Else

                    textb.Text = ":" & var_str.tag & ": " & Chr(34) & var_str.value & Chr(34)

                End If

            Case USER_RPL_PROGRAM_TYPE

                var_prog = CType(obj, userRPL_Program)

                If var_prog.tag = "" Then

                    textb.Text = var_prog.newAllText

                Else

                    textb.Text = ":" & var_prog.tag & ": " & var_prog.newAllText

                End If

                ' Colours every occurrence of "HALT" in the shown text, searching on from just
                ' after the previous match. When IndexOf returns -1 the loop ends.
                found = False
                startin = 0

                Do

                    i = textb.Text.IndexOf("HALT", startin)

                    If i = -1 Then

                        found = True

                    Else

                        textb.SelectionStart = i
                        textb.SelectionLength = 4
                        textb.SelectionColor = haltColor

                        ' The selection is collapsed right after the match so that the next
                        ' colouring starts from an empty selection.
                        textb.SelectionStart += 4 ' to cancel the colorin
                        textb.SelectionLength = 0

                        startin = i + 4

                    End If

                Loop Until found = True

            Case USER_RPL_GLOBAL_NAME_TYPE

                var_gname = CType(obj, userRPL_GlobalName)

                If var_gname.tag = "" Then

                    textb.Text = "'" & var_gname.value & "'"

                Else

                    textb.Text = ":" & var_gname.tag & ": " & "'" & var_gname.value & "'"

                End If

            Case USER_RPL_LIST_TYPE


                var_list = CType(obj, userRPL_List)

                If var_list.tag = "" Then

                    textb.Text = var_list.str

                Else

                    textb.Text = ":" & var_list.str

                End If

            Case USER_RPL_REAL_ARRAY_TYPE

                var_rarray = CType(obj, userRPL_RealArray)

                If var_rarray.tag = "" Then

                    textb.Text = var_rarray.str

                Else

                    textb.Text = ":" & var_rarray.str

                End If


            Case USER_RPL_DIRECTORY_TYPE

                dir = CType(obj, userRPL_Directory)
                textb.Text = dir.str

            Case USER_RPL_INVALID_TYPE

                var_invalid = CType(obj, userRPL_InvalidType)
                textb.Text = var_invalid.str

            Case USER_RPL_BUILTIN_FUNCTION_TYPE

                binBuiltinFunction = CType(obj, userRPL_BuiltinFunction)
                textb.Text = binBuiltinFunction.str

            Case USER_RPL_BUILTIN_COMMAND_TYPE

                binBuiltinCommand = CType(obj, userRPL_BuiltinCommand)
                textb.Text = binBuiltinCommand.str

        End Select

        ' ReadOnly is set only after all the text and colouring are done.
        textb.ReadOnly = True

    End Sub


End Module
