''' <summary>
''' The LCD: text glyphs from chargrbs, drawing commands, and the Advanced Edition demo.
''' </summary>
Public Class GraphicsTests

    ''' <summary>The LCD cells that are on, as "x,y" with x and y from 0.</summary>
    Private Function LitCells() As String()
        Dim lit As New List(Of String)
        For y = 1 To GRID_Y_CELL
            For x = 1 To GRID_X_CELL
                If grob_cells(x, y) <> 0 Then lit.Add((x - 1) & "," & (y - 1))
            Next
        Next
        Return lit.ToArray()
    End Function

    <Fact>
    Public Sub ToGrobOfTextHasTheGlyphPixels()
        Assert.Equal(New String() {"Graphic 8 x 5"}, EvalVariable("TEXT"))
        ' small glyphs A and B, three columns each, one blank column after each
        Dim rows = {"010" & "0" & "110", "101" & "0" & "101", "111" & "0" & "110", "101" & "0" & "101", "101" & "0" & "110"}
        Dim expected As New List(Of String)
        For y = 0 To 4
            For x = 0 To 6
                If rows(y)(x) = "1"c Then expected.Add(x & "," & y)
            Next
        Next
        Assert.Equal(expected.ToArray(), LitCells())
    End Sub

    <Fact>
    Public Sub LineAndBoxLeaveTheirPixels()
        EvalVariable("DRAW")
        Dim expected As New List(Of String)
        For y = 0 To 5
            For x = 0 To 10
                If y = 0 OrElse ((y = 2 OrElse y = 5) AndAlso x >= 2 AndAlso x <= 6) OrElse ((x = 2 OrElse x = 6) AndAlso y >= 2 AndAlso y <= 5) Then expected.Add(x & "," & y)
            Next
        Next
        Assert.Equal(expected.ToArray(), LitCells())
    End Sub

    <Fact>
    Public Sub ClippedColourGrobAndTextKeepToTheGrid()
        EnsureStarted()
        ' a coloured 2 x 2 grob whose bottom row falls below the grid: each column keeps its colours
        Dim g As New userRPL_GROB
        g.Parse("GROB 2 2 C0C0")
        g.colors = {0, Drawing.Color.Red.ToArgb(), Drawing.Color.Green.ToArgb(), Drawing.Color.Blue.ToArgb(), Drawing.Color.Yellow.ToArgb()}
        g.colorFlag = True
        Display_Grob_From_Str(g, 0, GRID_Y_CELL - 1, grob_cells_work, grob_colors_work, 1, False)
        Assert.Equal(Drawing.Color.Blue.ToArgb(), grob_colors_work(2, GRID_Y_CELL).ToArgb())
        ' text whose first glyph's blank column is the grid's last one is cut there
        Assert.Equal(4, CType(string_to_grob("AB", CHAR_SIZE_SMALL, GRID_X_CELL - 3, 1), userRPL_GROB).width)
    End Sub

    <Fact>
    Public Sub MissingDemoIsReportedAndTheEditionStaysLite()
        EnsureStarted()
        Dim demo = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "demo")
        IO.File.Move(demo, demo & ".moved")
        Try
            Assert.Equal("Open Variable", AnswerDialog(DialogResult.OK, Sub() runAdvancedEditionDemo()))
        Finally
            IO.File.Move(demo & ".moved", demo)
        End Try
        Assert.False(gDemoMode)
        Assert.False(gAdvancedVersion)
        Assert.True(gFullView)
    End Sub

    <Fact>
    Public Sub DemoRunsInTheLiteEditionAndLeavesItLite()
        EnsureStarted()
        clearStack()
        gPViewExecuted = False
        runAdvancedEditionDemo()
        Assert.True(gPViewExecuted)
        Assert.True(gAdvancedVersion)
        ' the demo waits twice; the wait timer resumes it and ends the run
        Dim until As Date = Date.Now.AddSeconds(15)
        While gDemoMode AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.False(gDemoMode)
        Assert.Equal(0, rpnStack.Count)
        Assert.False(gAdvancedVersion)
    End Sub

End Class
