' Implements RPL calculator commands that work on the shared rpnStack: REPL, OVER, ROT, ROLL and
' ROLLD, the directory commands that read and rewrite gHPDirectory, one-argument math and trig
' functions, and saving and restoring the flag vector. Commands that validate arguments peek
' through getStackElementType and a ToArray snapshot, where index 0 is level 1, and return an
' error code before popping, so a rejected command leaves the stack unchanged. STOF is the
' exception: it pops first and pushes the list back on error. Arguments a command uses up are
' popped and passed to purgeObject. Objects that only move, as in ROT and ROLL, are popped and
' pushed back without it. The many small math wrappers only choose an option code for three shared
' workers.
Imports System.Math


Partial Module userRPLCommandsFunctions

    ''' <summary>
    ''' Level 3 holds the target, level 2 the 1-based start position and level 1 the replacement.
    ''' PICT and GROB targets go to the GROB helpers, while strings and lists are handled here. Any
    ''' other target type gives ERR_BADARGTYPE.
    ''' </summary>
    Public Function userRPLCmdFuncREPL() As Integer
        'REPL -> Replaces a portion of a string with another
        'REPL -> Replaces a portion of a list with a subset of another list
        Dim lvl1Type As Integer
        Dim lvl2Type As Integer
        Dim lvl3Type As Integer
        Dim i As Integer
        Dim rpnStackArray() As Object

        If rpnStack.Count < 3 Then Return ERR_TOOFEWARGS
        lvl1Type = getStackElementType(1)
        lvl2Type = getStackElementType(2)
        lvl3Type = getStackElementType(3)
        ' The snapshot is top first, so index 2 is level 3; reading from it lets every check
        ' finish before anything is popped.
        rpnStackArray = rpnStack.ToArray()

        If lvl3Type = USER_RPL_BUILTIN_COMMAND_TYPE Then 'Replacing in PICT
            Dim ob As userRPL_BuiltinCommand = rpnStackArray(2)
            If ob.str = "PICT" Then Return processGROBFunctions(1)
            Return ERR_BAD_ARGUMENT_VALUE
        End If
        If lvl3Type = USER_RPL_GROB_TYPE Then Return processGROBFunctions2(1) 'replacing <subGROB> in a GROB object

        If lvl3Type = USER_RPL_STRING_TYPE Then
            Dim replacedString As String = CType(rpnStackArray(2), userRPL_String).value 'String to be replaced (modified)
            Dim replacementString As String
            Dim replaceIndex As Integer

            If lvl2Type <> USER_RPL_INTEGER_TYPE And lvl2Type <> USER_RPL_REAL_TYPE Then Return ERR_BADARGTYPE
            If lvl2Type = USER_RPL_INTEGER_TYPE Then
                replaceIndex = CType(rpnStackArray(1), userRPL_Integer).value
            Else
                ' A real position is converted to Integer by VB's implicit rounding, so 2.6
                ' selects position 3.
                replaceIndex = CType(rpnStackArray(1), userRPL_Real).value
            End If
            ' Positions start at 1; zero or negative is rejected while the stack is still intact.
            If replaceIndex <= 0 Then Return ERR_BAD_ARGUMENT_VALUE
            replaceIndex = CType(replaceIndex, Decimal)

            If lvl1Type <> USER_RPL_STRING_TYPE Then Return ERR_BADARGTYPE
            replacementString = CType(rpnStackArray(0), userRPL_String).value
            ' There are three cases. A start past the end appends: "ABC" 5 "XY" gives "ABCXY". A
            ' replacement that reaches the end or beyond truncates and extends: "ABCDE" 4 "XYZ"
            ' gives "ABCXYZ". Otherwise the middle is overwritten and the tail is kept.
            If replaceIndex > replacedString.Length Then
                replacedString = replacedString & replacementString
            Else
                If replaceIndex + replacementString.Length - 1 >= replacedString.Length Then
                    replacedString = Mid(replacedString, 1, replaceIndex - 1) & replacementString
                Else
                    ' The tail starts right after the overwritten span. For "ABCDE" 2 "XY" this is
                    ' "A" & "XY" & Mid(s, 4, 5-2-2+1 = 2) = "DE", giving "AXYDE" with the same
                    ' length.
                    replacedString = Mid(replacedString, 1, replaceIndex - 1) & replacementString & Mid(replacedString, replaceIndex + replacementString.Length, replacedString.Length - replacementString.Length - replaceIndex + 1)
                End If
            End If

            ' All three arguments are purged and replaced by this single new string.
            Dim ob2 As New userRPL_String(replacedString, "")
            purgeObject(rpnStack.Pop())
            purgeObject(rpnStack.Pop())
            purgeObject(rpnStack.Pop())
            rpnStack.Push(ob2)
            Return 0
        End If

        If lvl3Type = USER_RPL_LIST_TYPE Then
            Dim replacedList As userRPL_List = CType(rpnStackArray(2), userRPL_List) 'List to be replaced (modified)
            Dim replacementList As userRPL_List
            Dim replaceIndex As Integer
            Dim ob As Object
            Dim obType As Integer
            Dim ob2 As userRPL_List
            Dim replacedItems As Object
            Dim sourceIndex As Integer

            If lvl2Type <> USER_RPL_INTEGER_TYPE And lvl2Type <> USER_RPL_REAL_TYPE Then Return ERR_BADARGTYPE
            If lvl2Type = USER_RPL_INTEGER_TYPE Then
                replaceIndex = CType(rpnStackArray(1), userRPL_Integer).value
            Else
                replaceIndex = CType(rpnStackArray(1), userRPL_Real).value
            End If
            If replaceIndex <= 0 Then Return ERR_BAD_ARGUMENT_VALUE
            replaceIndex = CType(replaceIndex, Decimal)

            If lvl1Type <> USER_RPL_LIST_TYPE Then Return ERR_BADARGTYPE
            replacementList = CType(rpnStackArray(0), userRPL_List)
            ' When the start is past the end, the original is copied with dup and copies of the
            ' replacement members are appended, so the result shares no members with the objects
            ' purged below.
            If replaceIndex > replacedList.list.Count Then
                replacedList = dup(rpnStackArray(2))
                For i = 1 To replacementList.list.Count
                    replacementList.getListMember(i, ob, obType)
                    replacedItems = dup(ob)
                    replacedList.add(replacedItems, obType)
                Next
            Else
                ' Otherwise a new list is assembled from dup copies: the members before the start,
                ' then every replacement member, then any members after the overwritten span;
                ' getListMember positions are 1-based.
                ob2 = New userRPL_List("")
                For i = 1 To replaceIndex - 1
                    replacedList.getListMember(i, ob, obType)
                    replacedItems = dup(ob)
                    ob2.add(replacedItems, obType)
                Next
                For i = 1 To replacementList.list.Count
                    replacementList.getListMember(i, ob, obType)
                    replacedItems = dup(ob)
                    ob2.add(replacedItems, obType)
                Next
                ' Example: { a b c d e } 2 { x y } copies a, then x and y; since 2+2-1 = 3 < 5,
                ' the tail copies 5-2-2+1 = 2 members from position 4 (d and e), giving { a x y d
                ' e }. When the replacement reaches the end, no tail is copied.
                If replaceIndex + replacementList.list.Count - 1 < replacedList.list.Count Then
                    sourceIndex = replaceIndex + replacementList.list.Count
                    For i = 1 To replacedList.list.Count - replacementList.list.Count - replaceIndex + 1
                        replacedList.getListMember(sourceIndex, ob, obType)
                        replacedItems = dup(ob)
                        ob2.add(replacedItems, obType)
                        sourceIndex = sourceIndex + 1
                    Next
                End If
                replacedList = ob2
            End If

            purgeObject(rpnStack.Pop())
            purgeObject(rpnStack.Pop())
            purgeObject(rpnStack.Pop())
            rpnStack.Push(replacedList)
            Return 0
        End If

        Return ERR_BADARGTYPE
    End Function

    ''' <summary>
    ''' Pushes a dup copy of level 2, so the stack grows by one and the new top is a separate object
    ''' from the original.
    ''' </summary>
    Public Function userRPLCmdFuncOVER() As Integer
        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS
        Dim rpnStackArray() As Object = rpnStack.ToArray()
        Dim ob = dup(rpnStackArray(1))
        rpnStack.Push(ob)
        Return 0
    End Function

    ''' <summary>
    ''' Moves level 3 to level 1 and shifts the other two up: a b c with c on level 1 becomes b c a.
    ''' Objects are moved, not copied, so nothing is purged.
    ''' </summary>
    Public Function userRPLCmdFuncROT() As Integer
        If rpnStack.Count < 3 Then Return ERR_TOOFEWARGS
        Dim lvl1Obj = rpnStack.Pop()
        Dim lvl2Obj = rpnStack.Pop()
        Dim lvl3Obj = rpnStack.Pop()
        rpnStack.Push(lvl2Obj)
        rpnStack.Push(lvl1Obj)
        rpnStack.Push(lvl3Obj)
        Return 0
    End Function

    ''' <summary>
    ''' n ROLL moves the object at level n, counted after n is removed, to level 1 and shifts the
    ''' n-1 objects above it up one level. The count may be an integer or a real; a real is rounded
    ''' on conversion.
    ''' </summary>
    Public Function userRPLCmdFuncROLL() As Integer
        Dim lvl1Type As Integer
        Dim lvl1Integer As userRPL_Integer
        Dim lvl1Real As userRPL_Real
        Dim lvlNumber As Integer
        Dim rollLevels As Integer
        Dim lvl1Obj As Object
        Dim i As Integer
        Dim rpnStackArray() As Object

        ' The snapshot is taken before any pop. After the count is removed, array index i holds
        ' what was level i, and these same references are pushed back below.
        rpnStackArray = rpnStack.ToArray()

        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS

        lvl1Obj = rpnStackArray(0) : lvl1Type = getStackElementType(1)
        If lvl1Type <> USER_RPL_INTEGER_TYPE And lvl1Type <> USER_RPL_REAL_TYPE Then Return ERR_BADARGTYPE

        If lvl1Type = USER_RPL_INTEGER_TYPE Then
            lvl1Integer = lvl1Obj
            rollLevels = lvl1Integer.value
        Else
            lvl1Real = lvl1Obj
            rollLevels = lvl1Real.value
        End If
        ' n must be smaller than the stack size, so at least n objects lie under the count;
        ' otherwise the call returns before popping.
        If rollLevels >= rpnStack.Count Then Return ERR_TOOFEWARGS
        ' A zero or negative count only drops the count itself and moves nothing.
        If rollLevels <= 0 Then
            purgeObject(rpnStack.Pop())
            Return 0
        End If

        ' The whole stack is popped and rebuilt, not just the top n levels. Only the count is
        ' purged, because every other object goes back.
        lvlNumber = rpnStack.Count
        purgeObject(rpnStack.Pop())
        For i = 1 To lvlNumber - 1
            rpnStack.Pop()
        Next
        ' Pushes from the deepest object upward, skipping index n, then places that object on top.
        ' Example: a b c d with 3 on top gives array [3 d c b a]; the pushes are a, c, d, then b,
        ' so the stack is a c d b from bottom to top.
        For i = lvlNumber - 1 To 1 Step -1
            If i <> rollLevels Then rpnStack.Push(rpnStackArray(i))
        Next
        rpnStack.Push(rpnStackArray(rollLevels))
        Return 0
    End Function

    ''' <summary>
    ''' n ROLLD undoes n ROLL: the object on level 1, below the count, moves down to level n, and
    ''' levels 2 to n each shift up one.
    ''' </summary>
    Public Function userRPLCmdFuncROLLD() As Integer
        Dim lvl1Type As Integer
        Dim lvl1Integer As userRPL_Integer
        Dim lvl1Real As userRPL_Real
        Dim lvlNumber As Integer
        Dim rollLevels As Integer
        Dim lvl1Obj As Object
        Dim i As Integer
        Dim rpnStackArray() As Object

        rpnStackArray = rpnStack.ToArray()

        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS

        lvl1Obj = rpnStackArray(0) : lvl1Type = getStackElementType(1)
        If lvl1Type <> USER_RPL_INTEGER_TYPE And lvl1Type <> USER_RPL_REAL_TYPE Then Return ERR_BADARGTYPE

        If lvl1Type = USER_RPL_INTEGER_TYPE Then
            lvl1Integer = lvl1Obj
            rollLevels = lvl1Integer.value
        Else
            lvl1Real = lvl1Obj
            rollLevels = lvl1Real.value
        End If
        If rollLevels >= rpnStack.Count Then Return ERR_TOOFEWARGS
        ' A zero or negative count only drops the count itself and moves nothing.
        If rollLevels <= 0 Then
            purgeObject(rpnStack.Pop())
            Return 0
        End If

        lvlNumber = rpnStack.Count
        purgeObject(rpnStack.Pop())
        For i = 1 To lvlNumber - 1
            rpnStack.Pop()
        Next
        ' Objects deeper than level n are pushed back unchanged first. When n is one less than the
        ' stack size, there are none.
        If rollLevels + 1 < lvlNumber Then
            For i = lvlNumber - 1 To rollLevels + 1 Step -1
                rpnStack.Push(rpnStackArray(i))
            Next
        End If
        ' The former level 1 is pushed so it lands at level n, then indices n down to 2 go above
        ' it. Example: a b c d with 3 on top ends as a d b c from bottom to top. With n = 1 the
        ' loop is empty and the stack is unchanged.
        rpnStack.Push(rpnStackArray(1))
        For i = rollLevels To 2 Step -1
            rpnStack.Push(rpnStackArray(i))
        Next
        Return 0
    End Function

    ''' <summary>
    ''' All the work is in userRPLCmdFuncCFandSF; this entry point only passes True.
    ''' </summary>
    Public Function userRPLCmdFuncSF() As Integer
        'SF -> sets a system or a user flag
        Return userRPLCmdFuncCFandSF(True)
    End Function

    Public Function userRPLCmdFuncEVAL() As Integer
        ' This only checks that an object exists; eval() does the rest, and its return code is
        ' passed through unchanged.
        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS
        Return eval()
    End Function

    Public Function userRPLCmdFuncHOME() As Integer
        'keeps track of the address in HOME as the root of the ptree
        gHPDirectory = "{HOME}"
        jalvoliafrm.StatusBarPanelCurrentHPDirectory.Text = gHPDirectory
        Return 0
    End Function

    Public Function userRPLCmdFuncPATH() As Integer
        'PATH returns the path to the current directory
        'path is represented by a list with the elements following the structure of the HP-48GX
        '{ HOME <subdir1> ... <currentdirectory> }
        Dim tokenDirectory As userRPL_Tokens
        Dim ob As Object
        Dim pathList As userRPL_List
        Dim cmdIndex As Integer
        Dim cmdObject As userRPL_BuiltinCommand
        Dim gname As userRPL_GlobalName

        ' The path string is tokenized, and tokens 0, 1 and the last one are skipped. For "{ HOME
        ' A B }", the tokens {, HOME, A, B and } produce list members A and B, each as a new
        ' global name.
        tokenDirectory = New userRPL_Tokens(gHPDirectory, Nothing, 0, 0, False)
        pathList = New userRPL_List("")
        ' Array.BinarySearch needs hp4xcmdlst sorted and returns a negative index when HOME is
        ' absent; the index is stored with the command object.
        cmdIndex = Array.BinarySearch(hp4xcmdlst, "HOME")
        cmdObject = New userRPL_BuiltinCommand("HOME", cmdIndex)
        ob = cmdObject
        pathList.add(ob, 13)
        ' More than three tokens means at least one subdirectory below HOME; at the root, the list
        ' holds only the HOME command.
        If tokenDirectory.tokens.Length > 3 Then
            For i As Integer = 2 To tokenDirectory.tokens.Length - 2
                gname = New userRPL_GlobalName(tokenDirectory.tokens(i), "")
                ob = gname
                pathList.add(ob, 6)
            Next
        End If
        rpnStack.Push(pathList)
        ' The tokens are released after the list is pushed; the list holds newly created objects,
        ' not the tokens.
        tokenDirectory.destroy()
        Return 0
    End Function

    Public Function userRPLCmdFuncUPDIR() As Integer
        Dim newStringLine As String
        Dim tokenDirectory As userRPL_Tokens
        Dim currentDirectory As String

        currentDirectory = gHPDirectory
        tokenDirectory = New userRPL_Tokens(currentDirectory, Nothing, 0, 0, False)
        ' At HOME, with three tokens or fewer, nothing changes. Otherwise tokens 1 to Length-3 are
        ' kept, dropping the last directory name and the closing token before the brace is
        ' re-added. Example: "{ HOME A B }" becomes "{ HOME A  }". The stack is not used.
        If tokenDirectory.tokens.Length > 3 Then
            newStringLine = "{ "
            For i As Integer = 1 To tokenDirectory.tokens.Length - 3
                newStringLine = newStringLine + tokenDirectory.tokens(i) + " "
            Next
            newStringLine = newStringLine + " }"
            gHPDirectory = newStringLine
            jalvoliafrm.StatusBarPanelCurrentHPDirectory.Text = gHPDirectory
        End If
        Return 0
    End Function

    Public Function userRPLCmdFuncEXP() As Integer
        ' Each wrapper from here on only selects an option code for processMathFuncs,
        ' processASIN_ACOS_ATAN or processSIN_COS_TAN; the codes must match the branches in those
        ' workers.
        Return processMathFuncs(10)
    End Function

    Public Function userRPLCmdFuncLN() As Integer
        Return processMathFuncs(11)
    End Function

    Public Function userRPLCmdFuncLOG() As Integer
        Return processMathFuncs(9)
    End Function

    Public Function userRPLCmdFuncALOG() As Integer
        Return processMathFuncs(8)
    End Function

    Public Function userRPLCmdFuncPOW() As Integer
        Return processMathFuncs(7)
    End Function

    Public Function userRPLCmdFuncINV() As Integer
        Return processMathFuncs(6)
    End Function

    Public Function userRPLCmdFuncSQ() As Integer
        Return processMathFuncs(5)
    End Function

    Public Function userRPLCmdFuncSquareRoot() As Integer
        Return processMathFuncs(4)
    End Function

    Public Function userRPLCmdFuncCEIL() As Integer
        Return processMathFuncs(3)
    End Function

    Public Function userRPLCmdFuncFLOOR() As Integer
        Return processMathFuncs(0)
    End Function

    Public Function userRPLCmdFuncIP() As Integer
        Return processMathFuncs(1)
    End Function

    Public Function userRPLCmdFuncFP() As Integer
        Return processMathFuncs(2)
    End Function

    Public Function userRPLCmdFuncATAN() As Integer
        Return processASIN_ACOS_ATAN(2)
    End Function

    Public Function userRPLCmdFuncACOS() As Integer
        Return processASIN_ACOS_ATAN(1)
    End Function

    Public Function userRPLCmdFuncASIN() As Integer
        Return processASIN_ACOS_ATAN(0)
    End Function

    Public Function userRPLCmdFuncTAN() As Integer
        Return processSIN_COS_TAN(2)
    End Function

    Public Function userRPLCmdFuncCOS() As Integer
        Return processSIN_COS_TAN(1)
    End Function

    Public Function userRPLCmdFuncSIN() As Integer
        Return processSIN_COS_TAN(0)
    End Function

    ''' <summary>
    ''' Inverse trig on level 1: integers and reals become Double, the Math function returns
    ''' radians, and the result is always converted to degrees as a real, whatever the angle mode.
    ''' Example: 1 ASIN gives 90. An out-of-range ASIN or ACOS input such as 2 yields NaN, not an
    ''' error. Any opt other than 0 or 1 runs ATAN.
    ''' </summary>
    Public Function processASIN_ACOS_ATAN(opt As Integer) As Integer
        'ASIN, ACOS, ATAN
        'opt = 0 -> ASIN
        'opt = 1 -> ACOS
        'opt = 2 -> ATAN
        Dim lvl1Type As Integer
        Dim lvl1Integer As userRPL_Integer
        Dim lvl1Real As userRPL_Real
        Dim rpnStackArray() As Object
        Dim angleRPN As userRPL_Real
        Dim angleStack As Double
        Dim angle As Double

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS
        lvl1Type = getStackElementType(1)

        rpnStackArray = rpnStack.ToArray()
        If lvl1Type = USER_RPL_INTEGER_TYPE Then 'item in stack is an integer
            lvl1Integer = rpnStackArray(0)
            angleStack = lvl1Integer.value
        ElseIf lvl1Type = USER_RPL_REAL_TYPE Then
            lvl1Real = rpnStackArray(0)
            angleStack = lvl1Real.value
        Else
            Return ERR_BADARGTYPE
        End If
        If opt = 0 Then
            angle = Math.Asin(angleStack)
        ElseIf opt = 1 Then
            angle = Math.Acos(angleStack)
        Else
            angle = Math.Atan(angleStack)
        End If
        angleStack = angle * 180 / Math.PI
        angleRPN = New userRPL_Real(angleStack)
        purgeObject(rpnStack.Pop())
        rpnStack.Push(angleRPN)
        Return 0
    End Function

    ''' <summary>
    ''' Level 1 is read as degrees and converted to radians before the call, so 30 SIN gives about
    ''' 0.5. Because PI is not exact, 90 TAN returns a very large finite value instead of an error.
    ''' Any opt above 1 runs TAN.
    ''' </summary>
    Public Function processSIN_COS_TAN(opt As Integer) As Integer
        'SIN, COS, TAN
        'opt = 0 -> SIN
        'opt = 1 -> COS
        'opt = 2 -> TAN
        Dim lvl1Type As Integer
        Dim lvl1Integer As userRPL_Integer
        Dim lvl1Real As userRPL_Real
        Dim rpnStackArray() As Object
        Dim angleRPN As userRPL_Real
        Dim angleStack As Double
        Dim angle As Double

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS
        lvl1Type = getStackElementType(1)

        rpnStackArray = rpnStack.ToArray()
        If lvl1Type = USER_RPL_INTEGER_TYPE Then 'item in stack is an integer
            lvl1Integer = rpnStackArray(0)
            angleStack = lvl1Integer.value
        ElseIf lvl1Type = USER_RPL_REAL_TYPE Then
            lvl1Real = rpnStackArray(0)
            angleStack = lvl1Real.value
        Else
            Return ERR_BADARGTYPE
        End If
        angle = Math.PI * angleStack / 180
        If opt = 0 Then
            angleStack = Math.Sin(angle)
        ElseIf opt = 1 Then
            angleStack = Math.Cos(angle)
        Else
            angleStack = Math.Tan(angle)
        End If
        angleRPN = New userRPL_Real(angleStack)
        purgeObject(rpnStack.Pop())
        rpnStack.Push(angleRPN)
        Return 0
    End Function

    ''' <summary>
    ''' Only option 7 reads two levels: y from level 2 and x from level 1, giving y^x. All other
    ''' options read level 1 alone. Type checks run before any pop, so an error leaves the stack
    ''' unchanged. The result is always a new real, even for integer input.
    ''' </summary>
    Public Function processMathFuncs(opt As Integer) As Integer
        'processes:
        'LN, LOG, ALOG, EXP, SQRT, SQ, INV, y^x; IP, FP, FLOOR, CEIL
        'opt = 0 -> FLOOR
        'opt = 1 -> IP
        'opt = 2 -> FP
        'opt = 3 -> CEIL
        'opt = 4 -> SQRT
        'opt = 5 -> SQ
        'opt = 6 -> INV
        'opt = 7 -> ^ or y^x
        'opt = 8 -> ALOG
        'opt = 9 -> LOG
        'opt = 10-> EXP
        'opt = 11-> LN
        Dim rpnStackArray() As Object
        Dim lvl1Type As Integer, lvl2Type As Integer
        Dim lvl1Integer As userRPL_Integer, lvl2Integer As userRPL_Integer
        Dim lvl1Real As userRPL_Real, lvl2Real As userRPL_Real
        Dim inputX As Double, inputY As Double
        Dim numerator As Double, base10 As Double
        Dim rpnResult As userRPL_Real

        'FLOOR|IP|FP|CEIL|SQRT|SQ|INV|EXP|ALOG|LOG|LN
        'The argument stored as a real or an integer is converted to an inputX real value
        'and then the transformation is applied
        If opt = 7 Then
            If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS
            lvl1Type = getStackElementType(1)
            lvl2Type = getStackElementType(2)
        Else
            If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS
            lvl1Type = getStackElementType(1)
        End If
        rpnStackArray = rpnStack.ToArray()
        If lvl1Type = USER_RPL_INTEGER_TYPE Then 'item in stack is an integer
            lvl1Integer = rpnStackArray(0)
            inputX = lvl1Integer.value
        ElseIf lvl1Type = USER_RPL_REAL_TYPE Then
            lvl1Real = rpnStackArray(0)
            inputX = lvl1Real.value
        Else
            Return ERR_BADARGTYPE
        End If
        If opt = 7 Then
            If lvl2Type = USER_RPL_INTEGER_TYPE Then
                lvl2Integer = rpnStackArray(1)
                inputY = lvl2Integer.value
            ElseIf lvl2Type = USER_RPL_REAL_TYPE Then
                lvl2Real = rpnStackArray(1)
                inputY = lvl2Real.value
            Else
                Return ERR_BADARGTYPE
            End If
        End If
        Select Case opt
            Case 0
                ' Int rounds toward negative infinity and Fix toward zero. For -2.5, FLOOR gives
                ' -3, IP gives -2, and FP gives -2.5 - (-2) = -0.5, keeping the sign.
                inputX = Int(inputX)
            Case 1
                inputX = Fix(inputX)
            Case 2
                inputX = inputX - Fix(inputX)
            Case 3
                ' Ceiling rounds up, so -2.5 CEIL gives -2.
                inputX = Math.Ceiling(inputX)
            Case 4
                inputX = Math.Sqrt(inputX)
            Case 5
                inputX = inputX * inputX
            Case 6
                numerator = 1.0#
                ' Double division, so 0 INV gives infinity rather than an error. Likewise, SQRT or
                ' LN/LOG of a negative gives NaN, and LOG or LN of 0 gives negative infinity.
                inputX = numerator / inputX
            Case 7
                ' Example: 2 on level 2 and 3 on level 1 give 8.
                inputX = Math.Pow(inputY, inputX)
            Case 8
                base10 = 10.0#
                inputX = Math.Pow(base10, inputX)
            Case 9
                inputX = Math.Log10(inputX)
            Case 10
                inputX = Math.Pow(Math.E, inputX)
            Case 11
                inputX = Math.Log(inputX)
        End Select
        '-------------------------------------------------
        rpnResult = New userRPL_Real(inputX)
        ' Level 1 is removed for every option; option 7 also removes level 2 before the result is
        ' pushed.
        purgeObject(rpnStack.Pop())
        If opt = 7 Then purgeObject(rpnStack.Pop()) 'in HP-49G this throws just one object (Y: function), while in HP-48GX the result just replaced Y/X (erasing X)
        rpnStack.Push(rpnResult)
        Return 0
    End Function

    ''' <summary>
    ''' Unlike the other commands, the list is popped before validation, so each error path pushes
    ''' it back. On success, the list is consumed without purgeObject. Its four binaries are stored
    ''' in a fixed order: members 1 and 3 go to system words 0 and 1, and members 2 and 4 go to user
    ''' words 0 and 1. updateRangeOfFlags runs only after all four are stored.
    ''' </summary>
    Public Function userRPLCmdFuncSTOF() As Integer
        'STOF
        'decodes the flag vector of the coprocessor or of the system
        'real flag vector: {#HHHHH #HHHHH #HHHHH #HHHHH}
        '         SYSTEM    USER | SYSTEM   USER   |
        '{   Hex,Angle,Prec,Exp,ClkF,ClkS,...Acc,BeepFO,Beep,...,AngleF,AngleS...}
        Dim flagVectorList As userRPL_List
        Dim ob As userRPL_Binary
        Dim lvl1Type As Integer
        Dim lvl1Object As Object
        Dim dummy As Integer, i As Integer

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS
        lvl1Type = getStackElementType(1)
        If lvl1Type <> USER_RPL_LIST_TYPE Then Return ERR_BADARGTYPE

        flagVectorList = rpnStack.Pop()
        ' Exactly four members are required and each must be binary. Here types is indexed from 0,
        ' while getListMember takes positions 1 to 4.
        If flagVectorList.list.Count <> 4 Then rpnStack.Push(flagVectorList) : Return ERR_BAD_ARGUMENT_VALUE
        For i = 0 To flagVectorList.list.Count - 1
            If flagVectorList.types(i) <> USER_RPL_BINARY_TYPE Then
                rpnStack.Push(flagVectorList)
                Return ERR_BAD_ARGUMENT_VALUE
            End If
        Next i
        lvl1Object = ob
        flagVectorList.getListMember(1, lvl1Object, dummy)
        ob = lvl1Object
        gSystemRPLFlags(0) = ob.value
        lvl1Object = ob
        flagVectorList.getListMember(2, lvl1Object, dummy)
        ob = lvl1Object
        gUserRPLFlags(0) = ob.value
        lvl1Object = ob
        flagVectorList.getListMember(3, lvl1Object, dummy)
        ob = lvl1Object
        gSystemRPLFlags(1) = ob.value
        lvl1Object = ob
        flagVectorList.getListMember(4, lvl1Object, dummy)
        ob = lvl1Object
        gUserRPLFlags(1) = ob.value

        updateRangeOfFlags()
        Return 0
    End Function

    ''' <summary>
    ''' Builds the list in the same order STOF reads it, so RCLF followed by STOF restores the same
    ''' flags. The function has no Return, so VB returns the Integer default 0, the same success
    ''' code the other commands return.
    ''' </summary>
    Public Function userRPLCmdFuncRCLF() As Integer
        'RCLF
        'recalls the flag vector of the coprocessor or of the system
        'real flag vector: {#HHHHH #HHHHH #HHHHH #HHHHH}
        Dim flagVectorList As New userRPL_List("")
        Dim ob As New userRPL_Binary(gSystemRPLFlags(0))
        flagVectorList.add(ob, 8)
        ob = New userRPL_Binary(gUserRPLFlags(0))
        flagVectorList.add(ob, 8)
        ob = New userRPL_Binary(gSystemRPLFlags(1))
        flagVectorList.add(ob, 8)
        ob = New userRPL_Binary(gUserRPLFlags(1))
        flagVectorList.add(ob, 8)
        rpnStack.Push(flagVectorList)
    End Function

End Module
