' Implements stack commands that measure objects, turn them into graphics objects and read or
' change pixels of a 131×80 display buffer. Each command reads its arguments from rpnStack, where
' ToArray puts level 1 at index 0, and checks their types with getStackElementType before popping
' them through purgeObject and pushing results. The pixel and line routines share the global
' grob_cells and grob_colors arrays. These arrays are indexed from 1 while stack coordinates start
' at 0, so every write adds 1. Commands that build a new GROB instead clear grob_cells_work with
' BlankWorkCells, draw into it, read it back with GetGrobStr and parse that text into a
' userRPL_GROB.
Partial Module userRPLCommandsFunctions
    ''' <summary>
    ''' Replaces the level 1 object with its size. Reals, binaries, programs, names and builtins
    ''' count as 1. An integer gives the length of its str text, a string its character count and a
    ''' list its member count. A real array gives a list holding its element count. A GROB is
    ''' replaced by two binaries, width then height. An object of any other type is left in place
    ''' and ERR_NONE is still returned.
    ''' </summary>
    Public Function userRPLCmdFuncSIZE() As Integer

        Dim stackElements As Array
        Dim tempStr As String
        Dim type As Integer
        Dim idx As Integer
        Dim strObj As userRPL_String
        Dim intObj As userRPL_Integer
        Dim grobObj As userRPL_GROB
        Dim enewObj As userRPL_Real
        Dim snewObj As userRPL_Real
        Dim rnewObj As userRPL_Real
        Dim inewObj As userRPL_Real
        Dim rArrayObj As userRPL_RealArray
        Dim rArraySizeObj As userRPL_Real
        Dim listObj As userRPL_List
        Dim sizeReal As userRPL_Real

        If rpnStack.Count < 1 Then
            Return ERR_TOOFEWARGS
        End If

        type = getStackElementType(1)

        ' The snapshot is taken before any pop, so index 0 is the level 1 object that the cases
        ' below read.
        stackElements = rpnStack.ToArray()
        Select Case type
            Case USER_RPL_REAL_TYPE
                rnewObj = New userRPL_Real(1)
                purgeObject(rpnStack.Pop)
                rpnStack.Push(rnewObj)
            Case USER_RPL_INTEGER_TYPE
                intObj = stackElements(0)
                tempStr = intObj.str
                enewObj = New userRPL_Real(Len(tempStr))
                purgeObject(rpnStack.Pop)
                rpnStack.Push(enewObj)
            Case USER_RPL_BINARY_TYPE
                inewObj = New userRPL_Real(1)
                purgeObject(rpnStack.Pop)
                rpnStack.Push(inewObj)
            Case USER_RPL_GROB_TYPE
                grobObj = stackElements(0)
                ' Width is pushed first, so height ends on level 1 and width on level 2; a 131×64
                ' GROB leaves 131 on level 2 and 64 on level 1.
                Dim tempGnewObj As New userRPL_Binary(grobObj.width)
                Dim tempGnewObj2 As New userRPL_Binary(grobObj.height)
                purgeObject(rpnStack.Pop)
                rpnStack.Push(tempGnewObj)
                rpnStack.Push(tempGnewObj2)
            Case USER_RPL_STRING_TYPE
                strObj = stackElements(0)
                tempStr = strObj.value
                enewObj = New userRPL_Real(Len(tempStr))
                purgeObject(rpnStack.Pop)
                rpnStack.Push(enewObj)
            Case USER_RPL_PROGRAM_TYPE
                snewObj = New userRPL_Real(1)
                purgeObject(rpnStack.Pop)
                rpnStack.Push(snewObj)
            Case USER_RPL_GLOBAL_NAME_TYPE
                rnewObj = New userRPL_Real(1)
                purgeObject(rpnStack.Pop)
                rpnStack.Push(rnewObj)
            Case USER_RPL_LOCAL_NAME_TYPE
                inewObj = New userRPL_Real(1)
                purgeObject(rpnStack.Pop)
                rpnStack.Push(inewObj)
            Case USER_RPL_LIST_TYPE
                listObj = stackElements(0)
                sizeReal = New userRPL_Real(listObj.list.Count)
                purgeObject(rpnStack.Pop)
                rpnStack.Push(sizeReal)
            Case USER_RPL_BUILTIN_FUNCTION_TYPE
                snewObj = New userRPL_Real(1)
                purgeObject(rpnStack.Pop)
                rpnStack.Push(snewObj)
            Case USER_RPL_BUILTIN_COMMAND_TYPE
                snewObj = New userRPL_Real(1)
                purgeObject(rpnStack.Pop)
                rpnStack.Push(snewObj)
            Case USER_RPL_REAL_ARRAY_TYPE
                rArrayObj = stackElements(0)
                ' The size of a real array comes back wrapped in a list rather than as a bare
                ' real, holding only rArrayObj.list.Count.
                listObj = New userRPL_List("")
                rArraySizeObj = New userRPL_Real(rArrayObj.list.Count)
                listObj.add(rArraySizeObj, 3)
                purgeObject(rpnStack.Pop)
                rpnStack.Push(listObj)

        End Select


        Return ERR_NONE

    End Function
    ''' <summary>
    ''' Converts the level 2 object into a GROB of its text, using level 1 as the mode. Level 1 must
    ''' give a mode from 1 to 3. The level 2 object is turned into text according to its type, both
    ''' levels are popped, and string_to_grob builds the result.
    ''' </summary>
    Public Function userRPLCmdFuncToGROB() As Integer
        Dim stackElements As Array
        Dim tempStr As String
        Dim mode As Integer
        Dim newObj As Object
        Dim temp_grob As userRPL_GROB
        Dim tempInt As userRPL_Integer
        Dim tempBin As userRPL_Binary
        Dim tempReal As userRPL_Real
        Dim tempStrObj As userRPL_String
        Dim tempProgObj As userRPL_Program
        Dim tempGNameObj As userRPL_GlobalName
        Dim tempLNameObj As userRPL_LocalName
        Dim tempListObj As userRPL_List
        Dim tempRArrayObj As userRPL_RealArray
        Dim tempBFuncObj As userRPL_BuiltinFunction
        Dim tempBCmdObj As userRPL_BuiltinCommand
        Dim objType As Integer
        Dim type As Integer


        ' Both levels must exist before their types are read.
        If rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If

        objType = getStackElementType(1)
        type = getStackElementType(2)
        stackElements = rpnStack.ToArray()
        If objType = USER_RPL_INTEGER_TYPE Then
            tempInt = stackElements(0)
            mode = tempInt.value
        ElseIf objType = USER_RPL_REAL_TYPE Then
            tempReal = stackElements(0)
            mode = tempReal.value
        ElseIf objType = USER_RPL_LIST_TYPE Then
        Else
            Return ERR_BADARGTYPE
        End If

        ' All checks run before any pop, so a rejected mode leaves both arguments on the stack.
        If mode < 1 Or mode > 3 Then
            Return ERR_BAD_ARGUMENT_VALUE
        End If

        ' Each case takes the text form that the object's class exposes: str for most types, value
        ' for strings and names, and allText for programs. A type not listed leaves tempStr unset.
        Select Case type
            Case USER_RPL_REAL_TYPE
                tempReal = stackElements(1)
                tempStr = tempReal.str
            Case USER_RPL_INTEGER_TYPE
                tempInt = stackElements(1)
                tempStr = tempInt.str
            Case USER_RPL_BINARY_TYPE
                tempBin = stackElements(1)
                tempStr = tempBin.str
            Case USER_RPL_GROB_TYPE
                temp_grob = stackElements(1)
                tempStr = temp_grob.str
            Case USER_RPL_STRING_TYPE
                tempStrObj = stackElements(1)
                tempStr = tempStrObj.value
            Case USER_RPL_PROGRAM_TYPE
                tempProgObj = stackElements(1)
                tempStr = tempProgObj.allText
            Case USER_RPL_GLOBAL_NAME_TYPE
                tempGNameObj = stackElements(1)
                tempStr = tempGNameObj.value
            Case USER_RPL_LOCAL_NAME_TYPE
                tempLNameObj = stackElements(1)
                tempStr = tempLNameObj.value
            Case USER_RPL_LIST_TYPE
                tempListObj = stackElements(1)
                tempStr = tempListObj.str
            Case USER_RPL_BUILTIN_FUNCTION_TYPE
                tempBFuncObj = stackElements(1)
                tempStr = tempBFuncObj.str
            Case USER_RPL_BUILTIN_COMMAND_TYPE
                tempBCmdObj = stackElements(1)
                tempStr = tempBCmdObj.str
            Case USER_RPL_REAL_ARRAY_TYPE
                tempRArrayObj = stackElements(1)
                tempStr = tempRArrayObj.str
        End Select

        ' Both levels are removed before the conversion. When string_to_grob returns Nothing, no
        ' result replaces them.
        purgeObject(rpnStack.Pop)
        purgeObject(rpnStack.Pop)

        newObj = string_to_grob(tempStr, mode, 1, 1)
        If newObj IsNot Nothing Then
            rpnStack.Push(newObj)
        End If

        Return ERR_NONE

    End Function
    ''' <summary>
    ''' Builds an empty GROB from a width on level 2 and a height on level 1, both binaries. Width
    ''' up to 131 and height up to 80 are accepted, matching the display buffer. The result is made
    ''' by clearing the work buffer and serialising a region of it of that size.
    ''' </summary>
    Public Function userRPLCmdFuncBLANK() As Integer
        Dim newGrob As userRPL_GROB
        Dim tempWidthInt As userRPL_Binary
        Dim tempHeightInt As userRPL_Binary
        Dim tempStr As String

        If rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If

        Dim type2 As Integer = getStackElementType(1)
        Dim type1 As Integer = getStackElementType(2)
        Dim stackElements As Array
        If type2 = USER_RPL_BINARY_TYPE And type1 = USER_RPL_BINARY_TYPE Then
            stackElements = rpnStack.ToArray()
            tempHeightInt = stackElements(0)
            tempWidthInt = stackElements(1)

            ' The limits are checked before popping, so a size that is too large leaves both
            ' arguments on the stack. Zero is not rejected here.
            If tempWidthInt.value > 131 Or tempHeightInt.value > 80 Then
                Return ERR_BAD_ARGUMENT_VALUE
            End If

            ' Clearing first means the serialised region holds no pixels left over from an earlier
            ' composition.
            BlankWorkCells()
            tempStr = GetGrobStr(0, 0, tempWidthInt.value, tempHeightInt.value, grob_cells_work)
            newGrob = New userRPL_GROB
            newGrob.Parse(tempStr)

            purgeObject(rpnStack.Pop)
            purgeObject(rpnStack.Pop)
            rpnStack.Push(newGrob)
        Else
            Return ERR_BADARGTYPE
        End If


        Return ERR_NONE

    End Function
    ''' <summary>
    ''' Accepts only a level 1 list of exactly two binaries that are both zero. On success the list
    ''' is popped and gPViewExecuted is set; no drawing happens here. A list of another length or
    ''' with non-zero members gives ERR_BAD_ARGUMENT_VALUE, and wrong member types give
    ''' ERR_BADARGTYPE. On every error the argument stays on the stack.
    ''' </summary>
    Public Function userRPLCmdFuncPVIEW() As Integer
        Dim stackElements As Array
        Dim tempList As userRPL_List
        Dim tempBObj As userRPL_Binary
        Dim tempCObj As userRPL_Binary
        Dim tempBInt As Integer
        Dim tempCInt As Integer
        Dim typeB As Integer
        Dim typeC As Integer
        Dim objB As Object
        Dim objC As Object
        Dim type As Integer

        If rpnStack.Count < 1 Then
            Return ERR_TOOFEWARGS
        End If

        type = getStackElementType(1)
        stackElements = rpnStack.ToArray()
        If type = USER_RPL_LIST_TYPE Then
            tempList = stackElements(0)
            If tempList.list.Count = 2 Then
                tempList.getListMember(1, objB, typeB)
                tempList.getListMember(2, objC, typeC)
                If typeB = USER_RPL_BINARY_TYPE And typeC = USER_RPL_BINARY_TYPE Then
                    tempBObj = objB
                    tempBInt = tempBObj.value
                    tempCObj = objC
                    tempCInt = tempCObj.value
                    If tempBInt <> 0 Or tempCInt <> 0 Then
                        Return ERR_BAD_ARGUMENT_VALUE
                    Else
                        purgeObject(rpnStack.Pop)

                        gPViewExecuted = True
                    End If
                Else
                    Return ERR_BADARGTYPE
                End If
            Else
                Return ERR_BAD_ARGUMENT_VALUE
            End If
        Else
            Return ERR_BADARGTYPE
        End If

        Return ERR_NONE

    End Function
    ''' <summary>
    ''' Merges a source GROB into a copy of a target GROB and pushes the result. Level 3 holds the
    ''' target, level 2 a list of two binaries giving the 0-based x and y offset, and level 1 the
    ''' source. mergeMode controls how the source is drawn. The stack must already hold at least
    ''' three objects with a GROB on level 3, since only levels 1 and 2 are checked.
    ''' </summary>
    Public Function processGROBFunctions2(ByVal mergeMode As Integer) As Integer
        Dim grobTarget As userRPL_GROB
        Dim grobSource As userRPL_GROB
        Dim tempBObj As userRPL_Binary
        Dim tempCObj As userRPL_Binary
        Dim tempListObj As userRPL_List
        Dim tempStr As String
        Dim tempGrob As userRPL_GROB
        Dim foundColor As Boolean
        Dim tempColor As System.Drawing.Color
        Dim k As Integer
        Dim objB As Object
        Dim objC As Object
        Dim typeB As Integer
        Dim typeC As Integer
        Dim type As Integer
        Dim type2 As Integer
        Dim stackElements As Array
        Dim xOffset As Integer
        Dim yOffset As Integer
        Dim i As Integer
        Dim j As Integer


        type = getStackElementType(1)
        type2 = getStackElementType(2)
        stackElements = rpnStack.ToArray()

        If type2 = USER_RPL_LIST_TYPE And type = USER_RPL_GROB_TYPE Then
            grobTarget = stackElements(2)
            tempListObj = stackElements(1)
            grobSource = stackElements(0)
            If tempListObj.list.Count = 2 Then
                tempListObj.getListMember(1, objB, typeB)
                tempListObj.getListMember(2, objC, typeC)
                If typeB = USER_RPL_BINARY_TYPE And typeC = USER_RPL_BINARY_TYPE Then
                    tempBObj = objB
                    xOffset = tempBObj.value
                    tempCObj = objC
                    yOffset = tempCObj.value
                    ' The offset must fall inside the target: for a 131×64 target, x may be 0 to
                    ' 130 and y 0 to 63. This test runs before the zero-width test, so an empty
                    ' target with non-negative offsets gets ERR_BAD_ARGUMENT_VALUE.
                    If xOffset > grobTarget.width - 1 Or yOffset > grobTarget.height - 1 Then
                        Return ERR_BAD_ARGUMENT_VALUE
                    End If
                    If grobTarget.width = 0 Then
                        Return ERR_BADARGTYPE
                    End If
                    purgeObject(rpnStack.Pop)
                    purgeObject(rpnStack.Pop)
                    purgeObject(rpnStack.Pop)
                    ' An empty source changes nothing, so the target object itself is pushed back
                    ' without building a copy.
                    If grobSource.width = 0 Then
                        rpnStack.Push(grobTarget)
                        Return ERR_NONE
                    End If
                    BlankWorkCells()
                    ' The target is drawn first, in mode 1 at the origin, so that the source is
                    ' then combined with its pixels. Reversing the order would merge the target
                    ' over the source.
                    Display_Grob_From_Str(grobTarget, 0, 0, grob_cells_work, grob_colors_work, 1, False)
                    Display_Grob_From_Str(grobSource, xOffset, yOffset, grob_cells_work, grob_colors_work, mergeMode, False)
                    ' Reads back only the target's area, starting at 1,1 because the work arrays
                    ' are 1-based. Source pixels that fall outside the target are left out of the
                    ' result.
                    tempStr = GetGrobStr(1, 1, grobTarget.width, grobTarget.height, grob_cells_work)
                    tempGrob = New userRPL_GROB
                    tempGrob.Parse(tempStr)
                    k = 1
                    foundColor = False
                    If Not gDoNotDisplayColor Then
                        ' ReDim sets an upper bound of width×height, so the array holds
                        ' width×height+1 slots. Index 0 stays unused, which is why k starts at 1.
                        ReDim tempGrob.colors(tempGrob.width * tempGrob.height)
                        ' Colors are stored column by column: for a 2×2 result, k = 1 to 4 takes
                        ' cells (1,1), (1,2), (2,1) and (2,2) in that order.
                        For i = 1 To tempGrob.width
                            For j = 1 To tempGrob.height
                                tempColor = grob_colors_work(i, j)
                                tempGrob.colors(k) = tempColor.ToArgb
                                k += 1
                                ' colorFlag ends True only if at least one pixel is not pure
                                ' black. With colour display off the loop is skipped and the flag
                                ' stays False.
                                If tempColor <> System.Drawing.Color.Black Then
                                    foundColor = True
                                End If
                            Next
                        Next
                    End If
                    tempGrob.colorFlag = foundColor
                    rpnStack.Push(tempGrob)
                Else
                    Return ERR_BADARGTYPE
                End If
            Else
                Return ERR_BAD_ARGUMENT_VALUE
            End If
        Else
            Return ERR_BADARGTYPE
        End If

        Return ERR_NONE

    End Function
    ''' <summary>
    ''' Draws the level 1 GROB onto the shared display buffer grob_cells/grob_colors at the 0-based
    ''' position given by the level 2 list of two binaries, using mergeMode. Nothing is pushed back.
    ''' x must be at most 130 and y at most 79.
    ''' </summary>
    Public Function processGROBFunctions(ByVal mergeMode As Integer) As Integer
        Dim conGrob As userRPL_Binary
        Dim conTar As userRPL_Binary
        Dim conTarInt As Integer
        Dim conGrobInt As Integer
        Dim grob As userRPL_GROB
        Dim tempListObj As userRPL_List
        Dim objB As Object
        Dim objC As Object
        Dim typeB As Integer
        Dim typeC As Integer
        Dim type As Integer
        Dim type2 As Integer
        Dim stackElements As Array

        type = getStackElementType(1)
        type2 = getStackElementType(2)
        stackElements = rpnStack.ToArray()

        If type2 = USER_RPL_LIST_TYPE And type = USER_RPL_GROB_TYPE Then
            tempListObj = stackElements(1)
            grob = stackElements(0)
            If tempListObj.list.Count = 2 Then
                tempListObj.getListMember(1, objB, typeB)
                tempListObj.getListMember(2, objC, typeC)
                If typeB = USER_RPL_BINARY_TYPE And typeC = USER_RPL_BINARY_TYPE Then
                    conTar = objB
                    conTarInt = conTar.value
                    conGrob = objC
                    conGrobInt = conGrob.value
                    If conTarInt > 130 Or conGrobInt > 79 Then
                        Return ERR_BAD_ARGUMENT_VALUE
                    End If
                    ' Three levels are popped although only two are read. The level 3 object is
                    ' discarded unexamined, so at least three objects must be present.
                    purgeObject(rpnStack.Pop)
                    purgeObject(rpnStack.Pop)
                    purgeObject(rpnStack.Pop)

                    ' An empty GROB leaves the display untouched, but its arguments have already
                    ' been consumed.
                    If grob.width = 0 Then
                        Return ERR_NONE
                    End If

                    Display_Grob_From_Str(grob, conTarInt, conGrobInt, grob_cells, grob_colors, mergeMode, True)
                Else
                    Return ERR_BADARGTYPE
                End If
            Else
                Return ERR_BAD_ARGUMENT_VALUE
            End If
        Else
            Return ERR_BADARGTYPE
        End If

        Return ERR_NONE

    End Function
    ''' <summary>
    ''' Pushes 1 if the display pixel at the 0-based {x y} in the level 1 list is set in grob_cells,
    ''' and 0 otherwise. Both members must be binaries, with x at most 130 and y at most 79; {#5 #3}
    ''' reads grob_cells(6, 4). Only members 1 and 2 of the list are examined.
    ''' </summary>
    Public Function userRPLCmdFuncPIX() As Integer
        Dim conGrob As userRPL_Binary
        Dim conTar As userRPL_Binary
        Dim conTarInt As Integer
        Dim conGrobInt As Integer
        Dim tempListObj As userRPL_List
        Dim newObj As userRPL_Real
        Dim objB As Object
        Dim objC As Object
        Dim typeB As Integer
        Dim typeC As Integer
        Dim type As Integer
        Dim stackElements As Array

        If rpnStack.Count < 1 Then
            Return ERR_TOOFEWARGS
        End If
        type = getStackElementType(1)
        stackElements = rpnStack.ToArray()

        If type = USER_RPL_LIST_TYPE Then
            tempListObj = stackElements(0)
            tempListObj.getListMember(1, objB, typeB)
            tempListObj.getListMember(2, objC, typeC)
            If typeB = USER_RPL_BINARY_TYPE And typeC = USER_RPL_BINARY_TYPE Then
                conTar = objB
                conTarInt = conTar.value
                conGrob = objC
                conGrobInt = conGrob.value
                If conTarInt > 130 Or conGrobInt > 79 Then
                    Return ERR_BAD_ARGUMENT_VALUE
                End If
                purgeObject(rpnStack.Pop)

                newObj = New userRPL_Real(0)
                ' Only a cell value of exactly 1 counts as set; any other value yields 0.
                If grob_cells(conTarInt + 1, conGrobInt + 1) = 1 Then
                    newObj.setValue(1)
                End If
                rpnStack.Push(newObj)
            Else
                Return ERR_BADARGTYPE
            End If
        Else
            Return ERR_BADARGTYPE
        End If

        Return ERR_NONE

    End Function
    ''' <summary>
    ''' Shared body of PIXON and PIXOFF. onFlag is stored directly in grob_cells at the 0-based {x
    ''' y} from the level 1 list, after the same binary and range checks as PIX?. Turning a pixel on
    ''' also sets its colour from prgObj through getProgramColor, or black when colour display is
    ''' off. Turning it off leaves the stored colour as it was. The changed cell is then passed to
    ''' Display_Grob as a 1×1 region.
    ''' </summary>
    Public Function processPIXON_OFF(ByVal onFlag As Integer, ByVal prgObj As userRPL_Program) As Integer
        Dim conGrob As userRPL_Binary
        Dim conTar As userRPL_Binary
        Dim conTarInt As Integer
        Dim conGrobInt As Integer
        Dim tempListObj As userRPL_List
        Dim objB As Object
        Dim objC As Object
        Dim typeB As Integer
        Dim typeC As Integer
        Dim type As Integer
        Dim stackElements As Array

        If rpnStack.Count < 1 Then
            Return ERR_TOOFEWARGS
        End If

        type = getStackElementType(1)
        stackElements = rpnStack.ToArray()

        If type = USER_RPL_LIST_TYPE Then
            tempListObj = stackElements(0)
            tempListObj.getListMember(1, objB, typeB)
            tempListObj.getListMember(2, objC, typeC)
            If typeB = USER_RPL_BINARY_TYPE And typeC = USER_RPL_BINARY_TYPE Then
                conTar = objB
                conTarInt = conTar.value
                conGrob = objC
                conGrobInt = conGrob.value
                If conTarInt > 130 Or conGrobInt > 79 Then
                    Return ERR_BAD_ARGUMENT_VALUE
                End If
                purgeObject(rpnStack.Pop)
                ' grob_cells keeps the flag exactly as given, so only an onFlag of 1 is read back
                ' as set by the test in userRPLCmdFuncPIX.
                grob_cells(conTarInt + 1, conGrobInt + 1) = onFlag
                If onFlag = 1 Then
                    If Not gDoNotDisplayColor Then
                        grob_colors(conTarInt + 1, conGrobInt + 1) = getProgramColor(prgObj)
                    Else
                        grob_colors(conTarInt + 1, conGrobInt + 1) = Drawing.Color.Black
                    End If
                End If
                Display_Grob(conTarInt + 1, conGrobInt + 1, 1, 1, grob_colors, 1)
            Else
                Return ERR_BADARGTYPE
            End If
        Else
            Return ERR_BADARGTYPE
        End If

        Return ERR_NONE

    End Function
    ''' <summary>
    ''' Has no body, so calling it returns the Integer default of 0 and touches neither the stack
    ''' nor any pixel.
    ''' </summary>
    Public Function userRPLCmdFuncPIXONDummy() As Integer

    End Function
    Public Function userRPLCmdFuncPIXOFFDummy() As Integer

    End Function
    ''' <summary>
    ''' prgobj is passed through so the pixel takes the program's colour.
    ''' </summary>
    Public Function userRPLCmdFuncPIXON(ByVal prgobj As userRPL_Program) As Integer

        Return processPIXON_OFF(1, prgobj)

    End Function
    ''' <summary>
    ''' prgobj has no effect here, since processPIXON_OFF only sets a colour when onFlag is 1.
    ''' </summary>
    Public Function userRPLCmdFuncPIXOFF(ByVal prgobj As userRPL_Program) As Integer

        Return processPIXON_OFF(0, prgobj)

    End Function
    ''' <summary>
    ''' Sets the pixels of row y1 from column x1 to x2 inclusive, all 0-based and in either
    ''' direction, then passes that span to Display_Grob. When tline is True the pixels alternate on
    ''' and off, starting with on at x1. Off pixels are cleared in grob_cells but keep their colour.
    ''' For example, x1=2 and x2=5 with tline sets array columns 3 and 5 and clears 4 and 6.
    ''' </summary>
    Public Sub drawHorizontalLine(ByVal tline As Boolean, ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, myColor As System.Drawing.Color)

        Dim d As Integer = 1
        Dim ddx As Integer
        Dim dout As Boolean

        dout = True
        ' Stepping by -1 when x1 > x2 lets the For loop run right to left; with Step 1 it would
        ' not run at all.
        If x1 > x2 Then
            d = -1
        End If

        ' The loop bounds add 1 because the coordinates are 0-based while grob_cells and
        ' grob_colors are indexed from 1.
        For ddx = x1 + 1 To x2 + 1 Step d
            If Not tline Then
                grob_cells(ddx, y1 + 1) = 1
                If Not gDoNotDisplayColor Then
                    grob_colors(ddx, y1 + 1) = myColor
                Else
                    grob_colors(ddx, y1 + 1) = System.Drawing.Color.Black
                End If
            Else
                If dout Then
                    grob_cells(ddx, y1 + 1) = 1
                    If Not gDoNotDisplayColor Then
                        grob_colors(ddx, y1 + 1) = myColor
                    Else
                        grob_colors(ddx, y1 + 1) = System.Drawing.Color.Black
                    End If
                    dout = False
                Else
                    grob_cells(ddx, y1 + 1) = 0
                    dout = True
                End If
            End If
        Next

        ' The redrawn span always starts at the smaller column and has width |x2 - x1| + 1.
        ' Drawing from 7 back to 3 redraws array columns 4 to 8, a width of 5.
        If d = 1 Then
            Display_Grob(x1 + 1, y1 + 1, x2 - x1 + 1, 1, grob_colors, 1)
        Else
            Display_Grob(x2 + 1, y1 + 1, x1 - x2 + 1, 1, grob_colors, 1)
        End If

    End Sub
    ''' <summary>
    ''' Vertical counterpart of drawHorizontalLine: sets column x1 from row y1 to y2 inclusive,
    ''' 0-based, with the same alternating pattern when tline is True. As there, off pixels keep
    ''' their colour.
    ''' </summary>
    Public Sub drawVerticalLine(ByVal tline As Boolean, ByVal y1 As Integer, ByVal y2 As Integer, ByVal x1 As Integer, myColor As System.Drawing.Color)

        Dim d As Integer = 1
        Dim ddy As Integer
        Dim dout As Boolean

        dout = True
        If y1 > y2 Then
            d = -1
        End If

        ' As in drawHorizontalLine, a descending range needs Step -1, and the +1 maps 0-based rows
        ' to the 1-based arrays. The pattern's phase starts at y1, so a dashed line from 5 to 2
        ' turns on rows 5 and 3 rather than 4 and 2.
        For ddy = y1 + 1 To y2 + 1 Step d
            If Not tline Then
                grob_cells(x1 + 1, ddy) = 1
                If Not gDoNotDisplayColor Then
                    grob_colors(x1 + 1, ddy) = myColor
                Else
                    grob_colors(x1 + 1, ddy) = System.Drawing.Color.Black
                End If
            Else
                If dout Then
                    grob_cells(x1 + 1, ddy) = 1
                    If Not gDoNotDisplayColor Then
                        grob_colors(x1 + 1, ddy) = myColor
                    Else
                        grob_colors(x1 + 1, ddy) = System.Drawing.Color.Black
                    End If
                    dout = False
                Else
                    grob_cells(x1 + 1, ddy) = 0
                    dout = True
                End If
            End If
        Next

        ' The redrawn region starts at the smaller row, so its height is always |y2 - y1| + 1.
        If d = 1 Then
            Display_Grob(x1 + 1, y1 + 1, 1, y2 - y1 + 1, grob_colors, 1)
        Else
            Display_Grob(x1 + 1, y2 + 1, 1, y1 - y2 + 1, grob_colors, 1)
        End If

    End Sub

End Module
