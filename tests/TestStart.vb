<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's start routine once for the whole test run, as Main does before its splash,
''' and loads one project of test variables the way File > Add Project does with a TOOLIST.
''' </summary>
Module TestStart
    Private started As Boolean
    Public ProjectFile As String
    ' evalState, dbugState and the number of projects right after the start, before any project
    Public StateAfterStart As Integer()
    Public BoundsAfterStart As Drawing.Rectangle

    Public ReadOnly TestVariables As New Dictionary(Of String, String) From {
        {"TOOLIST", "{ { HOME TESTPRJ } }"},
        {"STK", "\<< 1 2 SWAP DROP \>>"},
        {"ADD2", "\<<" & vbCrLf & "1 2 +" & vbCrLf & "\>>"},
        {"MATH", "\<< 2 3 * 1 - 2 ^ \v/ 10 MOD ABS \>>"},
        {"LOGIC", "\<< 1 2 < 3 3 == AND 4 5 > OR NOT \>>"},
        {"LISTS", "\<< 1 2 3 3 \->LIST DUP SIZE SWAP LIST\-> \>>"},
        {"STRS", "\<< 12 \->STR ""3"" + STR\-> \>>"},
        {"VARS", "\<< 5 'X' STO 'X' RCL 'X' PURGE PATH \>>"},
        {"DIRS", "\<< 'SUBD' CRDIR SUBD PATH UPDIR PATH 'SUBD' PGDIR SUBD \>>"},
        {"EMPTYADD", "\<< + \>>"},
        {"FLAGS", "\<< 5 SF 5 FS? 5 CF 5 FS? \>>"},
        {"ERRS", "\<< IFERR + THEN ERRM ERRN END \>>"},
        {"DT", "\<< DATE TIME \>>"},
        {"BIN", "\<< 255 R\->B \>>"},
        {"LOCALS", "\<< 1 2 \-> a b \<< a b + \>> \>>"},
        {"LOOPFOR", "\<< 0 1 5 FOR i i + NEXT \>>"},
        {"IFS", "\<< IF 1 2 > THEN ""yes"" ELSE ""no"" END \>>"},
        {"CASES", "\<< 2 \-> n \<< CASE n 1 == THEN ""one"" END n 2 == THEN ""two"" END ""many"" END \>> \>>"},
        {"DOLOOP", "\<< 0 DO 1 + UNTIL DUP 3 \>= END \>>"},
        {"WHILES", "\<< 0 WHILE DUP 3 < REPEAT 1 + END \>>"},
        {"STARTS", "\<< 1 1 3 START 2 * NEXT \>>"},
        {"HALTED", "\<< 1 HALT 2 \>>"},
        {"QNAME", "\<< 'STK' \>>"},
        {"IFERRSTART", "\<< IFERR 1 2 START + NEXT THEN ""caught"" END \>>"},
        {"IFERRAFTER", "\<< IFERR + THEN ""caught"" END DROP + \>>"},
        {"IFTERR", "\<< 1 \<< + \>> IFT ""after"" \>>"},
        {"OVERFLOW", "\<< 100000 100000 * \>>"},
        {"SUBSTO", "\<< 'SUBE' CRDIR SUBE 5 'X' STO VARS 'X' RCL 'X' PURGE UPDIR 'SUBE' PGDIR \>>"},
        {"MODRND", "\<< -7 3 MOD 2.5 0 RND 1 DO 2 * DUP 100 > UNTIL END \>>"},
        {"RELOADME", "\<< 1 \>>"},
        {"MAKEVAR", "\<< 42 'MADE' STO \>>"},
        {"ASK", "\<< ""Name?"" ""ABC"" INPUT \>>"},
        {"KEYLOOP", "\<< DO UNTIL KEY END \>>"},
        {"TYPES", "\<< 1 TYPE 1.5 TYPE ""a"" TYPE { } TYPE 'N' TYPE \>>"},
        {"GROBVAR", "GROB 8 2 FF00"},
        {"DRAW", "\<< ERASE { # 0d # 0d } { # 10d # 0d } LINE { # 2d # 2d } { # 6d # 5d } BOX \>>"},
        {"TEXT", "\<< ERASE ""AB"" 1 \->GROB DUP PICT { # 0d # 0d } ROT REPL \>>"},
        {"CMDS", "\<< .4 NOT 1.E30 R\->B # 7d # 2d / # 7d .3 / 1 2 3 0 ROLL 0 ROLLD -1 ROLL # FFFFFFFFFFFFFFFFh 2 / \>>"},
        {"STRCMDS", "\<< IFERR ""IF"" STR\-> THEN END ""a"" 1 + 2 ""b"" + IFERR 2 { 1 } < THEN ERRN END \>>"},
        {"CASEFRAC", "\<< CASE .5 THEN 1 END 2 END \>>"},
        {"HSTR", "\<< ""HALT"" 1 \>>"},
        {"KEEPS", "\<< 123 { ""a"" } \<< ""b"" \>> \>>"}
    }

    Public Sub EnsureStarted()
        If started Then Return
        started = True
        InitEmulator()
        jalvoliafrm.Show()
        Application.DoEvents()
        StateAfterStart = New Integer() {evalState, dbugState, gNumHp4xdev2Prjs}
        BoundsAfterStart = jalvoliafrm.Bounds
        ProjectFile = WriteProject("testprj", TestVariables)
        AddProject(ProjectFile)
    End Sub

    ''' <summary>Writes a .hp2 project file and one file per variable to a new temporary folder.</summary>
    Public Function WriteProject(ByVal name As String, ByVal vars As Dictionary(Of String, String)) As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "jalvolia-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim text As New Text.StringBuilder("#2024-01-01 00:00:00#,0," & vars.Count & vbCrLf)
        For Each v In vars
            IO.File.WriteAllText(IO.Path.Combine(folder, v.Key), v.Value & vbCrLf)
            text.Append(""""",""" & v.Key & """,#2024-01-01 00:00:00#" & vbCrLf)
        Next
        text.Append("0" & vbCrLf)
        Dim file As String = IO.Path.Combine(folder, name & ".hp2")
        IO.File.WriteAllText(file, text.ToString())
        Return file
    End Function

    ''' <summary>What Add Project does once the .hp2 file is chosen and it has a TOOLIST.</summary>
    Public Sub AddProject(ByVal file As String)
        fileHPDirFullPath = file
        processHPDirectoryOKClick(CheckForHPDirectoryPathFromTOOLIST(file))
    End Sub

    ''' <summary>Opens a variable of the test project in its tab, as a click in the HOME tree does.</summary>
    Public Sub OpenVariable(ByVal name As String)
        SetTreeViewHomeDirNode("{ HOME TESTPRJ " & name & " }")
        GotoTabVar("{ " & jalvoliafrm.treeViewHomeDirectory.SelectedNode.FullPath & " }", jalvoliafrm.treeViewHomeDirectory.SelectedNode)
    End Sub

    ''' <summary>Evaluates a variable as the EVAL button does and returns the stack display, level 1 first.</summary>
    Public Function EvalVariable(ByVal name As String) As String()
        EnsureStarted()
        clearStack()
        OpenVariable(name)
        doEval(Nothing)
        Return StackShown()
    End Function

    ''' <summary>
    ''' Runs action; the message box it shows is answered with answer, and its caption is returned.
    ''' </summary>
    Public Function AnswerDialog(ByVal answer As DialogResult, ByVal action As Action) As String
        Dim caption As String = Nothing
        Dim known As Form() = Application.OpenForms.Cast(Of Form)().ToArray()
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                   If Not known.Contains(f) AndAlso f.Modal Then
                                       t.Stop()
                                       caption = f.Text
                                       f.DialogResult = answer
                                   End If
                               Next
                           End Sub
        t.Start()
        action()
        t.Stop()
        Return caption
    End Function

    ''' <summary>Calls one of the main window's own private routines, as its handler does.</summary>
    Public Sub CallWindow(ByVal routine As String)
        Dim m = GetType(jalvoliaForm).GetMethod(routine, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        m.Invoke(jalvoliafrm, If(m.GetParameters().Length = 0, Nothing, New Object() {jalvoliafrm, EventArgs.Empty}))
    End Sub

    Public Function StackShown() As String()
        Return jalvoliafrm.ListViewStack.Items.Cast(Of ListViewItem)().
            Where(Function(i) i.SubItems.Count > 1).
            OrderBy(Function(i) CInt(i.Text.TrimEnd(":"c))).
            Select(Function(i) i.SubItems(1).Text).ToArray()
    End Function
End Module
