' Saves the application settings to jalvolia.ini in a UCalc folder under the user's Documents
' folder and loads them back, always through VB file number 1. SaveApplicationInfo writes the
' values in a fixed order. GetApplicationInfo reads them back in that same order and applies them
' to module globals and to controls on jalvoliafrm and jalvoliaPreferencefrm. Both call the
' global-variable, stack and RPL-flag routines at the same point in the sequence, so adding,
' removing or reordering a field on one side only shifts every value after it. doStartUp uses the
' restored startup settings to select a stored object and evaluate it.
Partial Module userRPLEmulator

    Public Sub SaveApplicationInfo()

        Dim directory As String = Reflection.Assembly.GetExecutingAssembly().Location
        ' LastIndexOfAny is zero-based and Mid is one-based, so the +2 and later -2 cut the path
        ' just before its last separator: for "C:\a\b.exe" the last "\" is at index 4, ind becomes
        ' 6, and Mid(..., 1, 4) gives "C:\a".
        Dim ind As Integer = directory.LastIndexOfAny("\/".ToCharArray()) + 2
        directory = Mid(directory, 1, ind - 2)
        Dim iniDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\UCalc"

        ' The folder is created when missing, because opening the file for output needs its parent
        ' folder to exist.
        If IO.Directory.Exists(iniDirectory) Then
        Else
            IO.Directory.CreateDirectory(iniDirectory)

        End If

        Try

            ' OpenMode.Output starts the file fresh on every save, so the file holds only what
            ' this call writes.
            FileOpen(1, (iniDirectory + "\jalvolia.ini"), OpenMode.Output)
            ' The project count is written first so the reader knows how many path pairs follow;
            ' the arrays are used from index 1, and a count of 0 writes no pairs.
            Write(1, gNumHp4xdev2Prjs)

            If gNumHp4xdev2Prjs > 0 Then
                For i As Integer = 1 To gNumHp4xdev2Prjs
                    Write(1, gHp4xdev2Prjs(i))
                    Write(1, gHPDirectories(i))
                Next
            End If

            ' The braces and spaces are stored as part of the string, and they come back unchanged
            ' in gTreeViewHomeDirSelectedNodeFullPath. With no selected node HOME is stored.
            Write(1, " { " & If(jalvoliafrm.treeViewHomeDirectory.SelectedNode Is Nothing, "HOME", jalvoliafrm.treeViewHomeDirectory.SelectedNode.FullPath) & " } ")

            ' These three calls sit between the home path and the window geometry, matching where
            ' GetApplicationInfo calls GetGeneratedGlobalVarList, RestoreStack and
            ' RestoreRPLFlags; moving them breaks the read order.
            SaveGeneratedGlobalVarList()
            SaveStack()
            SaveRPLFlags()

            ' When both coordinates of the form are negative, the position and size last loaded
            ' into the globals are written back instead of the current ones, so that such a
            ' position is not saved.
            If jalvoliafrm.Location.X < 0 And jalvoliafrm.Location.Y < 0 Then
                Write(1, ghp4xdev2frmPosX)
                Write(1, ghp4xdev2frmPosY)
                Write(1, ghp4xdev2frmWidth)
                Write(1, ghp4xdev2frmHeight)
            Else
                Write(1, jalvoliafrm.Location.X)
                Write(1, jalvoliafrm.Location.Y)
                Write(1, jalvoliafrm.Width)
                Write(1, jalvoliafrm.Height)
            End If

            Write(1, varEditorFont.FontFamily.Name)

            Write(1, varEditorFont.Size)

            ' FontStyle flags are Bold 1, Italic 2, Underline 4 and Strikeout 8, so any
            ' combination is at most 15 and fits in a Byte; GetApplicationInfo decodes these bits.
            Dim cval As Byte = CByte(varEditorFont.Style)
            Write(1, cval)

            Write(1, varEditorColor.A)
            Write(1, varEditorColor.R)
            Write(1, varEditorColor.G)
            Write(1, varEditorColor.B)

            ' Booleans are stored as the integers 1 or 0, and the reader treats only 1 as True.
            If g50g_color_scheme Then
                Write(1, 1)
            Else
                Write(1, 0)
            End If

            ' Only whether a background image is set is stored, not the image itself.
            If jalvoliafrm.BackgroundImage Is Nothing Then
                Write(1, 0)
            Else
                Write(1, 1)
            End If

            Write(1, backGroundColor.A)
            Write(1, backGroundColor.R)
            Write(1, backGroundColor.G)
            Write(1, backGroundColor.B)

            Write(1, hiliteColor.A)
            Write(1, hiliteColor.R)
            Write(1, hiliteColor.G)
            Write(1, hiliteColor.B)

            Write(1, haltColor.A)
            Write(1, haltColor.R)
            Write(1, haltColor.G)
            Write(1, haltColor.B)

            Write(1, backGroundKeyboardColor.A)
            Write(1, backGroundKeyboardColor.R)
            Write(1, backGroundKeyboardColor.G)
            Write(1, backGroundKeyboardColor.B)

            If gInsertWaitForKey Then
                Write(1, 1)
            Else
                Write(1, 0)
            End If

            If gDoNotDisplayColor Then
                Write(1, 1)
            Else
                Write(1, 0)
            End If

            If gScreenColorDefault Then
                Write(1, 1)
            Else
                Write(1, 0)
            End If

            Write(1, gOnStartHpDirObj)

            If gOnStartUpEvalObj Then
                Write(1, 1)
            Else
                Write(1, 0)
            End If

            If gOnStartUpSetCalView Then
                Write(1, 1)
            Else
                Write(1, 0)
            End If

            If gOnStartUpExitUCalcAfterEvalEnd Then
                Write(1, 1)
            Else
                Write(1, 0)
            End If

            If gClearStackBeforeEval Then
                Write(1, 1)
            Else
                Write(1, 0)
            End If

            If gClearStackBeforeExit Then
                Write(1, 1)
            Else
                Write(1, 0)
            End If

            If gDisplayLabels Then
                Write(1, 1)
            Else
                Write(1, 0)
            End If

            If gUseDefaultLabelColor Then
                Write(1, 1)
            Else
                Write(1, 0)
            End If

            Write(1, gDefaultLabelColor.A)
            Write(1, gDefaultLabelColor.R)
            Write(1, gDefaultLabelColor.G)
            Write(1, gDefaultLabelColor.B)

            Write(1, gDefaultLabelTextColor.A)
            Write(1, gDefaultLabelTextColor.R)
            Write(1, gDefaultLabelTextColor.G)
            Write(1, gDefaultLabelTextColor.B)

            If gUseCommaAsFractionMark Then
                Write(1, 1)
            Else
                Write(1, 0)
            End If

        Catch
            ' Any error during writing lands here. The file may then hold only the values written
            ' before the failure, and the Finally block still closes it.
            MsgBox("Error saving jalvolia application information!", MsgBoxStyle.Exclamation, "Save Application Information")

        Finally
            FileClose(1)
        End Try

    End Sub

    Sub updateKeyCount()
        ' Shows how many entries are waiting in keyEntryQueue, for example "Key Count 3".
        jalvoliafrm.StatusBarPanelKeyCount.Text = "Key Count " & keyEntryQueue.Count.ToString
    End Sub

    Public Sub GetApplicationInfo()

        Dim i As Integer
        ' Set to 0 and never changed in this method, so the defaults block in the Catch runs on
        ' every failed load.
        Dim numTimesAppInfoAttempted As Integer
        Dim X As Byte
        Dim R As Byte
        Dim G As Byte
        Dim B As Byte

        numTimesAppInfoAttempted = 0

        Dim iniDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\UCalc"

        Try

            ' A missing file or any read failure jumps to the Catch, which applies default values;
            ' the fields read before the failure keep the values already read.
            FileOpen(1, (iniDirectory + "\jalvolia.ini"), OpenMode.Input)
            Input(1, gNumHp4xdev2Prjs)

            If gNumHp4xdev2Prjs > 0 Then
                For i = 1 To gNumHp4xdev2Prjs
                    ' ReDim Preserve grows both arrays one slot per pass, so after the loop their
                    ' upper bound equals the project count and index 0 is left unused.
                    ReDim Preserve gHp4xdev2Prjs(i)
                    ReDim Preserve gHPDirectories(i)
                    Input(1, gHp4xdev2Prjs(i))
                    Input(1, gHPDirectories(i))
                Next

            End If

            ' Receives the home path string exactly as saved, including the surrounding " { " and
            ' " } ".
            Input(1, gTreeViewHomeDirSelectedNodeFullPath)

            gNumPrjsOpenedInLiteVersion = gNumHp4xdev2Prjs

            GetGeneratedGlobalVarList()
            RestoreStack()
            RestoreRPLFlags()

            ' The saved window geometry is only stored in the globals here; nothing in this method
            ' applies it to the form.
            Input(1, ghp4xdev2frmPosX)
            Input(1, ghp4xdev2frmPosY)
            Input(1, ghp4xdev2frmWidth)
            Input(1, ghp4xdev2frmHeight)

            Dim fontFamilyName As String
            Dim fontSize As Single
            Dim cval As Byte
            Dim cFace As FontStyle

            Input(1, fontFamilyName)
            Input(1, fontSize)
            Input(1, cval)

            ' The flags are added onto Regular (0) one bit at a time. Each bit is added at most
            ' once, so the sum equals a bitwise Or: cval = 5 gives Bold + Underline.
            cFace = FontStyle.Regular
            If (cval And 1) <> 0 Then
                cFace = cFace + FontStyle.Bold
            End If
            If (cval And 2) <> 0 Then
                cFace = cFace + FontStyle.Italic
            End If
            If (cval And &H0) <> 0 Then
                cFace = cFace + FontStyle.Regular
            End If
            If (cval And 8) <> 0 Then
                cFace = cFace + FontStyle.Strikeout
            End If
            If (cval And 4) <> 0 Then
                cFace = cFace + FontStyle.Underline
            End If

            varEditorFont = New Font(fontFamilyName, fontSize, cFace)

            Input(1, X)
            Input(1, R)
            Input(1, G)
            Input(1, B)
            ' The Byte values widen to Integer for Color.FromArgb(alpha, red, green, blue); the
            ' same four-value pattern is used for every color below.
            varEditorColor = Color.FromArgb(X, R, G, B)

            Dim checkScreenColor As Integer

            Input(1, checkScreenColor)
            ' Any stored value other than 1 selects the 49G+ checkbox instead of the 50G checkbox.
            If checkScreenColor = 1 Then
                g50g_color_scheme = True
                jalvoliaPreferencefrm.CheckBoxHP50G.Checked = True
                jalvoliaPreferencefrm.CheckBoxHP49GPlus.Checked = False
            Else
                g50g_color_scheme = False
                jalvoliaPreferencefrm.CheckBoxHP50G.Checked = False
                jalvoliaPreferencefrm.CheckBoxHP49GPlus.Checked = True
            End If

            Dim fileBackGroundImageDefined As Integer

            Input(1, fileBackGroundImageDefined)

            Input(1, X)
            Input(1, R)
            Input(1, G)
            Input(1, B)
            backGroundColor = Color.FromArgb(X, R, G, B)

            ' The integer flag converts to Boolean, so any nonzero value counts as a background
            ' image. backGroundKeyboardColor here is the value already in memory, because the
            ' file's keyboard color is read only further down.
            If fileBackGroundImageDefined Then
                userRPLEmulator.setBackGroundColor(backGroundColor, backGroundKeyboardColor, True, g50g_color_scheme, False)
                jalvoliaPreferencefrm.CheckBoxUseTheme.Checked = True
            Else
                userRPLEmulator.setBackGroundColor(backGroundColor, backGroundKeyboardColor, False, g50g_color_scheme, True)
            End If

            Input(1, X)
            Input(1, R)
            Input(1, G)
            Input(1, B)
            hiliteColor = Color.FromArgb(X, R, G, B)

            Input(1, X)
            Input(1, R)
            Input(1, G)
            Input(1, B)
            haltColor = Color.FromArgb(X, R, G, B)

            Input(1, X)
            Input(1, R)
            Input(1, G)
            Input(1, B)
            ' Once read, the keyboard color is pushed to both the preference button and the
            ' calculator panel.
            backGroundKeyboardColor = Color.FromArgb(X, R, G, B)
            jalvoliaPreferencefrm.ButtonKeyboardColor.BackColor = userRPLEmulator.backGroundKeyboardColor
            jalvoliafrm.panelCalc1.BackColor = userRPLEmulator.backGroundKeyboardColor

            Dim cValue As Integer

            Input(1, cValue)
            If cValue = 1 Then
                gInsertWaitForKey = True
                jalvoliaPreferencefrm.CheckBoxKeyWait.Checked = True
            Else
                gInsertWaitForKey = False
                jalvoliaPreferencefrm.CheckBoxKeyWait.Checked = False
            End If

            Input(1, cValue)
            If cValue = 1 Then
                gDoNotDisplayColor = True
                jalvoliaPreferencefrm.CheckBoxDisplayColors.Checked = True
            Else
                gDoNotDisplayColor = False
                jalvoliaPreferencefrm.CheckBoxDisplayColors.Checked = False
            End If

            Input(1, cValue)
            If cValue = 1 Then
                gScreenColorDefault = True
                jalvoliaPreferencefrm.CheckBoxScreenColorDefault.Checked = True
                jalvoliaPreferencefrm.CheckBoxScreenColorWhite.Checked = False
                ' The default screen color and lite-edition image 1 go together; the white screen
                ' uses image 0.
                jalvoliafrm.pictBoxGrobDisplay.BackColor = Color.FromArgb(203, 218, 184)
                jalvoliafrm.PictBoxGrobDisplayNoDisplay.BackColor = Color.FromArgb(203, 218, 184)
                jalvoliafrm.PictBoxLiteEditonScreen.Image = jalvoliafrm.imgLiteEditionScreens.Images(1)
            Else
                gScreenColorDefault = False
                jalvoliaPreferencefrm.CheckBoxScreenColorDefault.Checked = False
                jalvoliaPreferencefrm.CheckBoxScreenColorWhite.Checked = True
                jalvoliafrm.pictBoxGrobDisplay.BackColor = Color.White
                jalvoliafrm.PictBoxGrobDisplayNoDisplay.BackColor = Color.White
                jalvoliafrm.PictBoxLiteEditonScreen.Image = jalvoliafrm.imgLiteEditionScreens.Images(0)
            End If

            ' gOnStartFromGet stays True for the rest of the load and is cleared after
            ' displayStack at the end of the method.
            userRPLEmulator.gOnStartFromGet = True

            Input(1, userRPLEmulator.gOnStartHpDirObj)

            ' An empty path shows a placeholder message instead of a blank label.
            If userRPLEmulator.gOnStartHpDirObj <> "" Then
                jalvoliaPreferencefrm.LabelOnStartSelectedObjPath.Text = userRPLEmulator.gOnStartHpDirObj
            Else
                jalvoliaPreferencefrm.LabelOnStartSelectedObjPath.Text = "No startup object currently selected."
            End If

            'OnStartUpEvalObj bit


            Input(1, cValue)
            ' cValue is read just above whatever gAdvancedVersion is, so the file position stays
            ' aligned; without the advanced version the three startup options are read and
            ' discarded, and their globals and controls keep their current values.
            If gAdvancedVersion Then
                If cValue = 1 Then
                    gOnStartUpEvalObj = True
                    jalvoliaPreferencefrm.PanelStartUpConfiguration1.Enabled = True
                    jalvoliaPreferencefrm.CheckBoxEnableStartUpConfiguration.Checked = True
                Else
                    gOnStartUpEvalObj = False
                    jalvoliaPreferencefrm.PanelStartUpConfiguration1.Enabled = False
                    jalvoliaPreferencefrm.CheckBoxEnableStartUpConfiguration.Checked = False
                End If
            End If

            Input(1, cValue)
            If gAdvancedVersion Then
                If cValue = 1 Then
                    gOnStartUpSetCalView = True
                    jalvoliaPreferencefrm.CheckBoxStartUpDisplayView.Checked = True
                Else
                    gOnStartUpSetCalView = False
                    jalvoliaPreferencefrm.CheckBoxStartUpDisplayView.Checked = False
                End If
            End If

            Input(1, cValue)
            If gAdvancedVersion Then
                If cValue = 1 Then
                    gOnStartUpExitUCalcAfterEvalEnd = True
                    jalvoliaPreferencefrm.CheckBoxStartUpExitOption.Checked = True
                Else
                    gOnStartUpExitUCalcAfterEvalEnd = False
                    jalvoliaPreferencefrm.CheckBoxStartUpExitOption.Checked = False
                End If
            End If

            ' From here on the settings are applied whatever the version.
            Input(1, cValue)
            If cValue = 1 Then
                gClearStackBeforeEval = True
                jalvoliaPreferencefrm.CheckBoxClearStackBeforeEval.Checked = True
            Else
                gClearStackBeforeEval = False
                jalvoliaPreferencefrm.CheckBoxClearStackBeforeEval.Checked = False
            End If

            Input(1, cValue)
            If cValue = 1 Then
                gClearStackBeforeExit = True
                jalvoliaPreferencefrm.CheckBoxClearStackBeforeExit.Checked = True
            Else
                gClearStackBeforeExit = False
                jalvoliaPreferencefrm.CheckBoxClearStackBeforeExit.Checked = False
            End If

            Input(1, cValue)
            If cValue = 1 Then
                gDisplayLabels = True
                jalvoliaPreferencefrm.CheckBoxDisplayKeyLabels.Checked = True
            Else
                gDisplayLabels = False
                jalvoliaPreferencefrm.CheckBoxDisplayKeyLabels.Checked = False
            End If

            Input(1, cValue)
            If cValue = 1 Then
                gUseDefaultLabelColor = True
                jalvoliaPreferencefrm.CheckBoxUseDefaultLabelColor.Checked = True
            Else
                gUseDefaultLabelColor = False
                jalvoliaPreferencefrm.CheckBoxUseDefaultLabelColor.Checked = False
            End If

            Input(1, X)
            Input(1, R)
            Input(1, G)
            Input(1, B)
            gDefaultLabelColor = Color.FromArgb(X, R, G, B)
            ' The label text color is applied to the default-label button's text as well as to its
            ' own button.
            jalvoliaPreferencefrm.ButtonDefaultLabelColor.BackColor = gDefaultLabelColor

            Input(1, X)
            Input(1, R)
            Input(1, G)
            Input(1, B)
            gDefaultLabelTextColor = Color.FromArgb(X, R, G, B)
            jalvoliaPreferencefrm.ButtonDefaultLabelColor.ForeColor = gDefaultLabelTextColor
            jalvoliaPreferencefrm.ButtonDefaultLabelTextColor.ForeColor = gDefaultLabelTextColor

            Input(1, cValue)
            If cValue = 1 Then
                gUseCommaAsFractionMark = True
                jalvoliaPreferencefrm.CheckBoxSelectCommaForDisplay.Checked = True
            Else
                gUseCommaAsFractionMark = False
                jalvoliaPreferencefrm.CheckBoxSelectCommaForDisplay.Checked = False
            End If

        Catch

            ' Defaults cover the project list, home path, RPL flags, window geometry, editor font
            ' and the background, highlight and halt colors. Other settings keep their current
            ' values or whatever was read before the error.
            If numTimesAppInfoAttempted = 0 Then
                gNumHp4xdev2Prjs = 0
                gNumPrjsOpenedInLiteVersion = 0
                gTreeViewHomeDirSelectedNodeFullPath = ""

                ' Only elements 0 and 1 of each flag array are cleared.
                For i = 0 To 1
                    gUserRPLFlags(i) = 0UL
                Next

                For i = 0 To 1
                    gSystemRPLFlags(i) = 0UL
                Next

                ' The default window is 758 by 780 at (300, 60).
                ghp4xdev2frmPosX = 300
                ghp4xdev2frmPosY = 60
                ghp4xdev2frmWidth = 758
                ghp4xdev2frmHeight = 780

                varEditorFont = New Font("Courier New", 9, FontStyle.Regular)
                ' Reapplies the background using the colors already in memory, with the same
                ' argument pattern as the no-image case above.
                userRPLEmulator.setBackGroundColor(backGroundColor, backGroundKeyboardColor, False, g50g_color_scheme, True)
                hiliteColor = Color.DarkCyan
                haltColor = Color.Blue
            End If

        Finally
            FileClose(1)
        End Try

        ' Runs after the file is closed, whether loading succeeded or fell back to defaults.
        displayStack()
        gOnStartFromGet = False

    End Sub
    Public Sub doStartUp()

        ' Nothing happens unless startup evaluation is enabled, and GetApplicationInfo changes
        ' that flag only in the advanced version.
        If userRPLEmulator.gOnStartUpEvalObj Then
            ' Startup stops when no object path is stored or when SetTreeViewHomeDirNode returns
            ' False for that path.
            If userRPLEmulator.gOnStartHpDirObj = "" Then Return

            If Not userRPLEmulator.SetTreeViewHomeDirNode(userRPLEmulator.gOnStartHpDirObj) Then Return

            ' The variables of the selected node are opened first, so the status bar shows its
            ' directory before that text is copied into gHPDirectory.
            userRPLEmulator.Open_Variables_SelNode()
            userRPLEmulator.gHPDirectory = jalvoliafrm.StatusBarPanelCurrentHPDirectory.Text

            userRPLEmulator.setDisplayMode()

            ' The view is switched before evaluation only when that startup option is set.
            If userRPLEmulator.gOnStartUpSetCalView Then
                userRPLEmulator.processSwitchViews()
            End If
            ' These flags are reset and gOnStartExecuteObj is raised before doEval is called,
            ' which marks the evaluation as the startup run.
            userRPLEmulator.gPViewExecuted = False
            userRPLEmulator.gErrHighlited = False
            userRPLEmulator.gOnStartExecuteObj = True
            userRPLEmulator.doEval(Nothing)

        Else
            Exit Sub
        End If

    End Sub

End Module
