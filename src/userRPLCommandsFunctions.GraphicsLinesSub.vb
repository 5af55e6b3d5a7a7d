' Implements the RPL graphics commands LINE, TLINE and BOX, the multi-type SUB command, and the
' dispatch for GOR and GXOR, all working on the shared rpnStack. Each command checks how many
' arguments there are and what types they hold before it removes anything, so an error code leaves
' the stack as it was. Points arrive as lists of two binary integers. They are written into the
' shared grob_cells/grob_colors grid, which is indexed from 1, and shown through Display_Grob or
' the line helpers. SUB sends its work on by the type at level 3, and GOR and GXOR hand theirs to
' processGROBFunctions or processGROBFunctions2 with an operation code.
Partial Module userRPLCommandsFunctions

    ''' <summary>
    ''' Shared by LINE and TLINE. The tline flag is not read here and is only passed to the line
    ''' helpers. Stack.ToArray puts the top first, so valueArr(0) is level 1 (the end point) and
    ''' valueArr(1) is level 2 (the start point).
    ''' </summary>
    Public Function processLINE_TLINE(tline As Boolean, prgObj As userRPL_Program) As Integer
        If rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If
        Dim valueType1 As Integer = getStackElementType(1)
        Dim valueType2 As Integer = getStackElementType(2)
        Dim valueArr As Array = rpnStack.ToArray()
        ' Both levels must be lists, and each list's first two members must be binary integers.
        ' Anything else returns ERR_BADARGTYPE before any pop.
        If valueType1 = USER_RPL_LIST_TYPE And valueType2 = USER_RPL_LIST_TYPE Then
            Dim resp As Integer
            Dim ls1 As userRPL_List = valueArr(1)
            Dim ls2 As userRPL_List = valueArr(0)
            Dim xObj As Object
            Dim yObj As Object
            Dim xPos As userRPL_Binary
            Dim yPos As userRPL_Binary
            Dim xStart As Integer
            Dim yStart As Integer
            Dim type1 As Integer
            Dim type2 As Integer
            ls1.getListMember(1, xObj, type1)
            ls1.getListMember(2, yObj, type2)
            If type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_BINARY_TYPE Then
                xPos = xObj
                xStart = CInt(xPos.value)
                yPos = yObj
                yStart = CInt(yPos.value)
                ' Only the upper bounds of the 131x80 screen are checked here, so x can go up to
                ' 130 and y up to 79.
                If xStart > 130 Or yStart > 79 Then
                    Return ERR_BAD_ARGUMENT_VALUE
                End If
            Else
                Return ERR_BADARGTYPE
            End If
            Dim xEnd As Integer
            Dim yEnd As Integer
            ls2.getListMember(1, xObj, type1)
            ls2.getListMember(2, yObj, type2)
            If type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_BINARY_TYPE Then
                xPos = xObj
                xEnd = CInt(xPos.value)
                yPos = yObj
                yEnd = CInt(yPos.value)
                If xEnd > 130 Or yEnd > 79 Then
                    Return ERR_BAD_ARGUMENT_VALUE
                End If
            Else
                Return ERR_BADARGTYPE
            End If
            resp = 1
            Dim newGROBFlag As Boolean = True
            Dim color As System.Drawing.Color = getProgramColor(prgObj)
            ' The points are joined by one horizontal and one vertical segment, not a diagonal.
            ' The helpers receive the horizontal ends as x-from and x-to, and the vertical ends as
            ' y-from and y-to.
            If yStart = yEnd Then
                drawHorizontalLine(tline, xStart, xEnd, yStart, color)
            Else
                If xStart = xEnd Then
                    drawVerticalLine(tline, yStart, yEnd, xStart, color)
                Else
                    ' Example: start {2 10} and end {8 3} give a horizontal run from x 2 to 8 at y
                    ' 10, then a vertical run at x 8 from y 3 to 10. Every other diagonal case
                    ' puts the horizontal run at yEnd and the vertical run at xStart.
                    If xStart < xEnd And yStart > yEnd Then
                        drawHorizontalLine(tline, xStart, xEnd, yStart, color)
                        drawVerticalLine(tline, yEnd, yStart, xEnd, color)
                    Else
                        drawHorizontalLine(tline, xStart, xEnd, yEnd, color)
                        drawVerticalLine(tline, yStart, yEnd, xStart, color)
                    End If
                End If
            End If
            ' The two point lists are popped only after drawing succeeds.
            purgeObject(rpnStack.Pop)
            purgeObject(rpnStack.Pop)
        Else
            Return ERR_BADARGTYPE
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Has an empty body, so it returns the Integer default of 0.
    ''' </summary>
    Public Function userRPLCmdFuncLINEDummy() As Integer
    End Function

    ''' <summary>
    ''' Has an empty body, so it returns the Integer default of 0.
    ''' </summary>
    Public Function userRPLCmdFuncTLINEDummy() As Integer
    End Function

    Public Function userRPLCmdFuncTLINE(prgObj As userRPL_Program) As Integer
        Return processLINE_TLINE(True, prgObj)
    End Function

    Public Function userRPLCmdFuncLINE(prgObj As userRPL_Program) As Integer
        Return processLINE_TLINE(False, prgObj)
    End Function

    ''' <summary>
    ''' Serves three callers. BOX passes (False, False) and draws an outline on the screen grid. SUB
    ''' on PICT passes (True, True) and copies a region of the screen grid into a new GROB. SUB on a
    ''' GROB passes (False, True) and copies a region of the GROB at level 3.
    ''' </summary>
    Public Function processPICT_GROB_SUBFunction(pictFlag As Boolean, subFlag As Boolean, prgObj As userRPL_Program) As Integer
        Dim valueType1 As Integer = getStackElementType(1)
        Dim valueType2 As Integer = getStackElementType(2)
        Dim valueArr As Array = rpnStack.ToArray()
        Dim grOb As userRPL_GROB
        Dim colorsBkp As Array
        Dim str As String
        Dim drawPixel As Boolean
        ' Level 2 is the first corner and level 1 is the second. Both must be lists whose first
        ' two members are binary integers.
        If valueType1 = USER_RPL_LIST_TYPE And valueType2 = USER_RPL_LIST_TYPE Then
            Dim ls1 As userRPL_List = valueArr(1)
            Dim ls2 As userRPL_List = valueArr(0)
            Dim xObj As Object
            Dim yObj As Object
            Dim xPos As userRPL_Binary
            Dim yPos As userRPL_Binary
            Dim xStart As Integer
            Dim yStart As Integer
            Dim type1 As Integer
            Dim type2 As Integer
            ls1.getListMember(1, xObj, type1)
            ls1.getListMember(2, yObj, type2)
            If type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_BINARY_TYPE Then
                xPos = xObj
                xStart = CInt(xPos.value)
                yPos = yObj
                yStart = CInt(yPos.value)
            Else
                Return ERR_BADARGTYPE
            End If
            Dim xEnd As Integer
            Dim yEnd As Integer
            ls2.getListMember(1, xObj, type1)
            ls2.getListMember(2, yObj, type2)
            If type1 = USER_RPL_BINARY_TYPE And type2 = USER_RPL_BINARY_TYPE Then
                xPos = xObj
                xEnd = CInt(xPos.value)
                yPos = yObj
                yEnd = CInt(yPos.value)
            Else
                Return ERR_BADARGTYPE
            End If
            ' Puts the two corners in order as xMin/yMin and xMax/yMax, whichever corner came
            ' first. Example: start {10 5} and end {3 20} go through the xEnd<xStart, yEnd>yStart
            ' branch and give xMin 3, yMin 5, xMax 10, yMax 20.
            Dim xMin As Integer
            Dim yMin As Integer
            Dim xMax As Integer
            Dim yMax As Integer
            If xStart = xEnd Then
                xMin = xStart
                xMax = xEnd
                If yEnd >= yStart Then
                    yMin = yStart
                    yMax = yEnd
                Else
                    yMin = yEnd
                    yMax = yStart
                End If
            Else
                If yStart = yEnd Then
                    yMin = yStart
                    yMax = yEnd
                    If xEnd >= xStart Then
                        xMin = xStart
                        xMax = xEnd
                    Else
                        xMin = xEnd
                        xMax = xStart
                    End If
                Else
                    If xEnd > xStart Then
                        If yStart > yEnd Then
                            xMin = xStart
                            yMin = yEnd
                            xMax = xEnd
                            yMax = yStart
                        Else
                            xMin = xStart
                            yMin = yStart
                            xMax = xEnd
                            yMax = yEnd
                        End If
                    Else
                        If yEnd > yStart Then
                            xMin = xEnd
                            yMin = yStart
                            xMax = xStart
                            yMax = yEnd
                        Else
                            xMin = xEnd
                            yMin = yEnd
                            xMax = xStart
                            yMax = yStart
                        End If
                    End If
                End If
            End If
            Dim w As Integer
            Dim h As Integer
            ' SUB on a GROB takes its bounds from the GROB at level 3. PICT and BOX use the 131x80
            ' screen.
            If subFlag Then
                If pictFlag = False Then
                    grOb = valueArr(2)
                    w = grOb.width
                    h = grOb.height
                Else
                    w = 131
                    h = 80
                End If
            Else
                w = 131
                h = 80
            End If
            ' In VB And binds tighter than Or. So this rejects the call only when both x values
            ' lie past the right edge, or both y values lie past the bottom edge.
            If xMin > w - 1 And xMax > w - 1 Or yMin > h - 1 And yMax > h - 1 Then
                Return ERR_BAD_ARGUMENT_VALUE
            End If
            ' For BOX, drawPixel turns False when the far corner lies past both the right and the
            ' bottom edge. In that case the refreshes of the right and bottom edges further down
            ' are skipped.
            If Not subFlag Then
                drawPixel = True
                If xMax > w - 1 And yMax > h - 1 Then
                    drawPixel = False
                End If
            End If
            ' Limits all four bounds to the last valid column and row, so a rectangle that only
            ' partly fits is cut at the edge.
            If xMin > w - 1 Then
                xMin = w - 1
            End If
            If xMax > w - 1 Then
                xMax = w - 1
            End If
            If yMin > h - 1 Then
                yMin = h - 1
            End If
            If yMax > h - 1 Then
                yMax = h - 1
            End If
            If subFlag Then
                If pictFlag = False Then
                    ' The GROB is rendered at the origin of the cleared work grid. The region is
                    ' then read from there, with +1 because the cell grids are indexed from 1.
                    ' Colours are later read from grob_colors_work through colorsBkp.
                    colorsBkp = grob_colors_work
                    BlankWorkCells()
                    Display_Grob_From_Str(grOb, 0, 0, grob_cells_work, grob_colors_work, 1, False)
                    str = GetGrobStr(xMin + 1, yMin + 1, xMax - xMin + 1, yMax - yMin + 1, grob_cells_work)
                Else
                    colorsBkp = grob_colors
                    str = GetGrobStr(xMin + 1, yMin + 1, xMax - xMin + 1, yMax - yMin + 1, grob_cells)
                End If
                ' Three pops remove the two corner lists and the source at level 3, which is a
                ' GROB or the PICT command.
                purgeObject(rpnStack.Pop)
                purgeObject(rpnStack.Pop)
                purgeObject(rpnStack.Pop)
                Dim resGrob As New userRPL_GROB
                resGrob.Parse(str)
                Dim i As Integer = 1
                Dim c As System.Drawing.Color
                Dim colorFound As Boolean = False
                ' The colour array is given an upper bound of width*height, and the loop fills
                ' indices 1 to width*height, column by column, x outer and y inner. Example: a 3x2
                ' region fills indices 1 to 6. colorFlag becomes True only if some pixel is not
                ' black. When colour display is off, no colours are copied and the flag stays
                ' False.
                If gDoNotDisplayColor = False Then
                    ReDim resGrob.colors((xMax - xMin + 1) * (yMax - yMin + 1))
                    For m As Integer = xMin + 1 To xMax + 1
                        For n As Integer = yMin + 1 To yMax + 1
                            c = CType(colorsBkp(m, n), System.Drawing.Color)
                            resGrob.colors(i) = c.ToArgb
                            i += 1
                            If c <> System.Drawing.Color.Black Then
                                colorFound = True
                            End If
                        Next
                    Next
                End If
                resGrob.colorFlag = colorFound
                resGrob.progObj = prgObj
                rpnStack.Push(resGrob)
            Else
                ' BOX sets cells along the top and bottom rows and the left and right columns.
                ' Each edge cell gets the program colour, or black when colour display is off.
                Dim color As System.Drawing.Color = getProgramColor(prgObj)
                For k As Integer = xMin To xMax
                    grob_cells(k + 1, yMin + 1) = 1
                    grob_cells(k + 1, yMax + 1) = 1
                    If gDoNotDisplayColor = False Then
                        grob_colors(k + 1, yMin + 1) = color
                        grob_colors(k + 1, yMax + 1) = color
                    Else
                        grob_colors(k + 1, yMin + 1) = System.Drawing.Color.Black
                        grob_colors(k + 1, yMax + 1) = System.Drawing.Color.Black
                    End If
                Next
                For l As Integer = yMin To yMax
                    grob_cells(xMin + 1, l + 1) = 1
                    grob_cells(xMax + 1, l + 1) = 1
                    If gDoNotDisplayColor = False Then
                        grob_colors(xMin + 1, l + 1) = color
                        grob_colors(xMax + 1, l + 1) = color
                    Else
                        grob_colors(xMin + 1, l + 1) = System.Drawing.Color.Black
                        grob_colors(xMax + 1, l + 1) = System.Drawing.Color.Black
                    End If
                Next
                ' Refreshes the top, right, left and bottom edges as strips one pixel thick. The
                ' right and bottom edges depend on drawPixel.
                Display_Grob(xMin + 1, yMin + 1, xMax - xMin + 1, 1, grob_colors, 1)
                If drawPixel = True Then
                    Display_Grob(xMax + 1, yMin + 1, 1, yMax - yMin + 1, grob_colors, 1)
                End If
                Display_Grob(xMin + 1, yMin + 1, 1, yMax - yMin + 1, grob_colors, 1)
                If drawPixel = True Then
                    Display_Grob(xMin + 1, yMax + 1, xMax - xMin + 1, 1, grob_colors, 1)
                End If
                purgeObject(rpnStack.Pop)
                purgeObject(rpnStack.Pop)
            End If
        Else
            Return ERR_BADARGTYPE
        End If

        Return 0
    End Function

    ''' <summary>
    ''' SUB for lists and strings. Level 2 is the start position and level 1 the end position, each
    ''' an integer or a real. Reals are converted with CInt, which rounds halves to even. This
    ''' function does not check the stack count itself; its caller userRPLCmdFuncSUB does.
    ''' </summary>
    Public Function processLIST_STR_SUBFunction(lstFlag As Boolean) As Integer
        Dim valueType1 As Integer = getStackElementType(1)
        Dim valueType2 As Integer = getStackElementType(2)
        Dim valueArr As Array = rpnStack.ToArray()
        If valueType2 = USER_RPL_INTEGER_TYPE Or valueType2 = USER_RPL_REAL_TYPE Then
            If valueType1 = USER_RPL_INTEGER_TYPE Or valueType1 = USER_RPL_REAL_TYPE Then
                Dim n1 As Integer
                Dim n2 As Integer
                If valueType2 = USER_RPL_INTEGER_TYPE Then
                    Dim bint As userRPL_Integer = valueArr(1)
                    n1 = bint.value
                Else
                    Dim breal As userRPL_Real = valueArr(1)
                    n1 = CInt(breal.value)
                End If
                ' A start below 1 is raised to 1, so {A B C} with start -3 and end 2 gives {A B}.
                If n1 < 1 Then
                    n1 = 1
                End If

                If valueType1 = USER_RPL_INTEGER_TYPE Then
                    Dim bint As userRPL_Integer = valueArr(0)
                    n2 = bint.value
                Else
                    Dim breal As userRPL_Real = valueArr(0)
                    n2 = CInt(breal.value)
                End If
                ' A negative end becomes 1, but an end of 0 stays 0. Any end below the start gives
                ' an empty result.
                If n2 < 0 Then
                    n2 = 1
                End If

                If lstFlag Then
                    Dim objs As userRPL_List = valueArr(2)
                    Dim lsRes As New userRPL_List("")
                    lsRes.toStr()

                    ' An empty source, a start past the end of the source or a start above the end
                    ' all leave lsRes empty. An end past the end of the source is cut down to the
                    ' member count. Example: a list of 5 with start 2 and end 9 copies members 2
                    ' to 5.
                    If objs.list.Count > 0 And n1 <= objs.list.Count And n1 <= n2 Then
                        If n2 > objs.list.Count Then
                            n2 = objs.list.Count
                        End If
                        For i As Integer = n1 To n2
                            Dim o1 As Object
                            Dim t1 As Integer
                            objs.getListMember(i, o1, t1)
                            ' Each member is passed through dup before it is added, rather than
                            ' added as the same reference.
                            Dim objn As Object = dup(o1)
                            lsRes.add(objn, t1)
                        Next
                    End If

                    ' The source and both positions are always popped, and the result, which may
                    ' be empty, is pushed.
                    purgeObject(rpnStack.Pop)
                    purgeObject(rpnStack.Pop)
                    purgeObject(rpnStack.Pop)
                    rpnStack.Push(lsRes)
                Else
                    Dim str As userRPL_String = valueArr(2)
                    Dim strObj As New userRPL_String("", "")
                    ' Uses the same rules as the list branch. Mid takes n2-n1+1 characters from
                    ' position n1, counted from 1. Example: "HELLO" with start 2 and end 4 gives
                    ' "ELL".
                    If str.value.Length > 0 And n1 <= str.value.Length And n1 <= n2 Then
                        If n2 > str.value.Length Then
                            n2 = str.value.Length
                        End If
                        strObj.value = Mid(str.value, n1, n2 - n1 + 1)
                        strObj.str = strObj.value
                    End If
                    purgeObject(rpnStack.Pop)
                    purgeObject(rpnStack.Pop)
                    purgeObject(rpnStack.Pop)
                    rpnStack.Push(strObj)
                End If
            Else
                Return ERR_BADARGTYPE
            End If
        Else
            Return ERR_BADARGTYPE
        End If

        Return 0
    End Function

    Public Function userRPLCmdFuncBOXDummy() As Integer
    End Function

    ''' <summary>
    ''' BOX checks for two arguments here. The helper checks their types and draws the outline.
    ''' </summary>
    Public Function userRPLCmdFuncBOX(prgObj As userRPL_Program) As Integer
        If rpnStack.Count < 2 Then
            Return ERR_TOOFEWARGS
        End If
        Return processPICT_GROB_SUBFunction(False, False, prgObj)
    End Function

    Public Function userRPLCmdFuncSUBDummy() As Integer
    End Function

    ''' <summary>
    ''' SUB chooses its handler by the type at level 3. The types at levels 1 and 2 are read here
    ''' but checked inside the handlers.
    ''' </summary>
    Public Function userRPLCmdFuncSUB(prgObj As userRPL_Program) As Integer
        If rpnStack.Count < 3 Then
            Return ERR_TOOFEWARGS
        End If
        Dim valueType1 As Integer = getStackElementType(1)
        Dim valueType2 As Integer = getStackElementType(2)
        Dim valueType3 As Integer = getStackElementType(3)
        Dim valueArr As Array = rpnStack.ToArray()
        ' A built-in command at level 3 is accepted only if it is PICT. Any other command gives
        ' ERR_BAD_ARGUMENT_VALUE rather than a type error.
        If valueType3 = USER_RPL_BUILTIN_COMMAND_TYPE Then
            Dim str As userRPL_BuiltinCommand = valueArr(2)
            If str.str = "PICT" Then
                Return processPICT_GROB_SUBFunction(True, True, prgObj)
            Else
                Return ERR_BAD_ARGUMENT_VALUE
            End If
        Else
            If valueType3 = USER_RPL_GROB_TYPE Then
                Return processPICT_GROB_SUBFunction(False, True, prgObj)
            Else
                If valueType3 = USER_RPL_LIST_TYPE Then
                    Return processLIST_STR_SUBFunction(True)
                Else
                    If valueType3 = USER_RPL_STRING_TYPE Then
                        Return processLIST_STR_SUBFunction(False)
                    Else
                        Return ERR_BADARGTYPE
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' GOR needs three arguments. PICT at level 3 goes to processGROBFunctions, a GROB at level 3
    ''' goes to processGROBFunctions2, and both get operation code 2.
    ''' </summary>
    Public Function userRPLCmdFuncGOR() As Integer
        If rpnStack.Count < 3 Then
            Return ERR_TOOFEWARGS
        End If
        Dim valueType1 As Integer = getStackElementType(1)
        Dim valueType2 As Integer = getStackElementType(2)
        Dim valueType3 As Integer = getStackElementType(3)
        Dim valueArr As Array = rpnStack.ToArray()
        ' Any built-in command other than PICT is rejected as a bad value. Any other type at level
        ' 3 is rejected as a bad type.
        If valueType3 = USER_RPL_BUILTIN_COMMAND_TYPE Then
            Dim str As userRPL_BuiltinCommand = valueArr(2)
            If str.str = "PICT" Then
                Return processGROBFunctions(2)
            Else
                Return ERR_BAD_ARGUMENT_VALUE
            End If
        Else
            If valueType3 = USER_RPL_GROB_TYPE Then
                Return processGROBFunctions2(2)
            Else
                Return ERR_BADARGTYPE
            End If
        End If
    End Function

    ''' <summary>
    ''' GXOR uses the same dispatch as GOR but passes operation code 3 to the same two helpers.
    ''' </summary>
    Public Function userRPLCmdFuncGXOR() As Integer
        If rpnStack.Count < 3 Then
            Return ERR_TOOFEWARGS
        End If
        Dim valueType1 As Integer = getStackElementType(1)
        Dim valueType2 As Integer = getStackElementType(2)
        Dim valueType3 As Integer = getStackElementType(3)
        Dim valueArr As Array = rpnStack.ToArray()
        ' As in GOR, only PICT is accepted among built-in commands, and a GROB at level 3 goes to
        ' the other helper.
        If valueType3 = USER_RPL_BUILTIN_COMMAND_TYPE Then
            Dim str As userRPL_BuiltinCommand = valueArr(2)
            If str.str = "PICT" Then
                Return processGROBFunctions(3)
            Else
                Return ERR_BAD_ARGUMENT_VALUE
            End If
        Else
            If valueType3 = USER_RPL_GROB_TYPE Then
                Return processGROBFunctions2(3)
            Else
                Return ERR_BADARGTYPE
            End If
        End If
    End Function

End Module
