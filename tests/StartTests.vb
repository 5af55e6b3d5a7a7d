''' <summary>
''' Starts the emulator once through EnsureStarted and checks what the start leaves behind: every
''' form and global created, 50 key label controls, the main window shown at its saved bounds, and,
''' as StateAfterStart recorded before the test project was added, evaluation and debugging disabled
''' with no project loaded.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartCreatesFormsAndGlobalsAndShowsMainWindowWithNoProject()
        EnsureStarted()
        Assert.NotNull(jalvoliaIntrofrm)
        Assert.NotSame(jalvoliaIntrofrm, jalvoliaAboutfrm)
        Assert.NotNull(jalvoliaProjectManagerfrm)
        Assert.NotNull(jalvoliaHPDirectoryInputfrm)
        Assert.NotNull(jalvoliaPreferencefrm)
        Assert.NotNull(jalvoliaRegisterfrm)
        Assert.NotNull(homeDir)
        Assert.NotNull(gGeneratedGlobalVarList)
        Assert.Equal(50, keyLabelsLabelControls.Length)
        Assert.True(keyLabelsLabelControls.All(Function(c) c IsNot Nothing))
        Assert.Equal(NUM_64PER_FOR_USER_FLAGS, gUserRPLFlags.Length)
        Assert.Equal(15, userRPLVarType.Length)
        Assert.True(jalvoliafrm.Visible)
        ' a first start's saved place (300, 60), held to the window's minimum size 1022 x 732
        Assert.Equal(New Drawing.Rectangle(300, 60, 1022, 780), BoundsAfterStart)
        Assert.Equal(New Integer() {EVAL_STATE_DISABLED, DBUG_STATE_DISABLED, 0}, StateAfterStart)
        Assert.False(gAdvancedVersion)
    End Sub

End Class
