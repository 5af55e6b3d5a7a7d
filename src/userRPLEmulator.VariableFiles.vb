' Loads calculator variable text files into emulator objects, re-indents program source, finds the
' display color of nested programs and disposes objects by their runtime type. processVarFromFile
' reads and filters a file into one text, tokenizes it, and passes the tokens to
' allocUserRPLObject. Depending on the code returned, it then either re-indents the resulting
' program with ReFormAllText or fills a GROB's color table from a companion .pxc file.
' ReFormAllText rebuilds newAllText and tokenPositions from a program's token array, so its tokens
' and numToks must already be set. getProgramColor climbs the chain of parent programs, and
' purgeObject calls destroy on whichever known type it receives.
Partial Module userRPLEmulator

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '' TO BE USED AS FRAMEWORK FOR USER RPL DEVELOPMENT (USER.RPL files) ''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Do not display user RPL program colors:

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Sub ReFormAllText(ByRef obj As Object)

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '' Will auto re-indent the program's AllText

        Dim isString As Boolean = False

        ' obj must hold a userRPL_Program: the assignment from Object casts at run time, and any
        ' other type fails here before any text is built.
        Dim prgObj As userRPL_Program
        prgObj = obj

        Dim tmpStr As String

        Dim lc As Integer = 0

        Dim tmpAllText As String
        Dim i, j As Integer
        Dim charCnt As Integer
        Dim indentCnt As Integer
        Dim indentVar As Integer

        ' Every recorded token position is shifted by the tag length plus 3 when the program has a
        ' tag, so a two-character tag adds 5; with no tag the shift stays 0.
        If prgObj.tag <> "" Then
            lc = Len(prgObj.tag) + 3
        End If

        ' indentVar counts every character written so far, with each line break counted as one,
        ' and supplies token positions. charCnt is the column on the current line, used for
        ' wrapping. indentCnt is the nesting depth, written as two spaces per level.
        indentVar = 0
        charCnt = 0
        indentCnt = 0

        ' Trace for the tokens \<< IF A THEN B END \>>. \<< breaks after and opens depth 1. IF
        ' gets no break because \<< already broke. THEN breaks after and opens depth 2 before B.
        ' END breaks before and drops to depth 1, then breaks after and drops to 0 because \>>
        ' follows. \>> gets no further break.
        For i = 0 To prgObj.numToks - 1

            tmpStr = prgObj.tokens(i)
            ' A token that both starts and ends with a quote is a whole string. An opening quote
            ' alone starts a string that spans several tokens, and a closing quote alone ends it.
            If Mid(tmpStr, 1, 1) = Chr(34) And Mid(tmpStr, Len(tmpStr), 1) = Chr(34) Then
                isString = False
            ElseIf Mid(tmpStr, 1, 1) = Chr(34) Then
                isString = True
            ElseIf Mid(tmpStr, Len(tmpStr), 1) = Chr(34) Then
                isString = False
            End If

            Dim tmpLastL, tmpNext, tmpLastR As Boolean
            ' Locals declared without an initializer in a VB loop body keep their value between
            ' iterations, so this copies the previous token's break-after flag before tmpNext is
            ' reset.
            Dim tmpPrevNext As Boolean = tmpNext
            tmpLastR = False
            tmpNext = False
            Dim forceSpLL, forceFR As Boolean
            forceSpLL = False
            forceFR = False
            Dim tmpNextL As Boolean
            tmpLastL = False
            tmpNextL = False

            ' Keywords only shape the layout outside strings; the token that closes a string is
            ' excluded too.
            If Not isString And Not Mid(tmpStr, Len(tmpStr), 1) = Chr(34) Then
                ' tmpLastR asks for a line break before the token and tmpNext for one after it.
                ' forceSpLL and forceFR let those breaks change the depth: up when tmpLastL or
                ' tmpNextL is set, down otherwise.
                Select Case tmpStr
                    Case "\<<"
                        tmpNextL = True
                        If Not i = 0 Then
                            tmpLastR = True
                        End If
                        tmpNext = True
                        forceFR = True
                    Case "\>>"
                        tmpLastR = True
                        forceSpLL = True
                        ' A final \>> gets no trailing break.
                        If Not i = prgObj.numToks - 1 Then
                            tmpNext = True
                            Dim nextTok As String
                            nextTok = prgObj.tokens(i + 1)
                            ' When another closing word follows directly, the break after this one
                            ' also drops a level, so both closers step out.
                            If nextTok = "\>>" Or nextTok = "END" Or nextTok = "NEXT" Or nextTok = "STEP" Or nextTok = "ELSE" Then
                                forceFR = True
                            End If
                        End If
                    Case "IF", "IFERR", "WHILE"
                        tmpLastR = True
                    Case "THEN", "REPEAT"
                        tmpNext = True
                        Dim nextTok As String
                        nextTok = prgObj.tokens(i + 1)
                        ' THEN or REPEAT directly followed by END or ELSE still breaks, but opens
                        ' no level for the empty body.
                        If Not nextTok = "END" And Not nextTok = "ELSE" Then
                            forceFR = True
                            tmpNextL = True
                        End If
                    Case "END"
                        tmpLastR = True
                        forceSpLL = True
                        tmpNext = True
                        Dim nextTok As String
                        nextTok = prgObj.tokens(i + 1)
                        If nextTok = "\>>" Or nextTok = "END" Or nextTok = "NEXT" Or nextTok = "STEP" Or nextTok = "ELSE" Or nextTok = "UNTIL" Then
                            forceFR = True
                        End If
                    Case "ELSE"
                        tmpLastR = True
                        forceSpLL = True
                        tmpNext = True
                        forceFR = True
                        tmpNextL = True
                    Case "UNTIL"
                        tmpLastR = True
                        tmpNext = True
                        forceFR = True
                        tmpNextL = True
                    Case "CASE", "START", "FOR"
                        tmpLastR = True
                        tmpNext = True
                        forceFR = True
                        tmpNextL = True
                    Case "NEXT", "STEP"
                        tmpLastR = True
                        forceSpLL = True
                        tmpNext = True
                        Dim nextTok As String
                        nextTok = prgObj.tokens(i + 1)
                        If nextTok = "\>>" Or nextTok = "END" Or nextTok = "NEXT" Or nextTok = "STEP" Or nextTok = "ELSE" Then
                            forceFR = True
                        End If
                    Case "DO"
                        tmpLastR = True
                        tmpNext = True
                        Dim nextTok As String
                        nextTok = prgObj.tokens(i + 1)
                        ' DO directly followed by UNTIL opens no level.
                        If Not nextTok = "UNTIL" Then
                            forceFR = True
                            tmpNextL = True
                        End If
                    Case Else
                        ' do nothing
                End Select
            End If

            ' The break before a token is skipped when the previous token already broke after it,
            ' and so is its depth change; this avoids blank lines.
            If tmpLastR And Not tmpPrevNext Then
                tmpAllText = tmpAllText & vbCrLf
                charCnt = 0
                indentVar = indentVar + 1
                If forceSpLL Then
                    ' tmpLastL is only ever set False in this method, so a depth change at the
                    ' break before a token always lowers the indent by one.
                    If tmpLastL Then
                        indentCnt = indentCnt + 1
                    Else
                        indentCnt = indentCnt - 1
                    End If
                End If
                For j = 1 To indentCnt
                    tmpAllText = tmpAllText & "  "
                    indentVar = indentVar + 2
                    charCnt = charCnt + 2
                Next j
            End If

            ' tokenPositions grows by one entry per token and records where the token starts in
            ' the new text, plus the tag shift.
            ReDim Preserve prgObj.tokenPositions(i)
            prgObj.tokenPositions(i) = indentVar + lc

            tmpAllText = tmpAllText & tmpStr & " "
            indentVar = indentVar + tmpStr.Length + 1
            charCnt = charCnt + tmpStr.Length + 1
            ' Once the column passes 80 after a token, the line wraps at the current depth. For
            ' example, a 5-character token written at column 78 reaches 84 and forces a break.
            If charCnt > 80 Then
                charCnt = 0
                tmpAllText = tmpAllText & vbCrLf
                indentVar = indentVar + 1
                For j = 1 To indentCnt
                    tmpAllText = tmpAllText & "  "
                    indentVar = indentVar + 2
                    charCnt = charCnt + 2
                Next j
            End If

            ' The depth is changed before the spaces are written, so the next line already sits at
            ' the new level.
            If tmpNext Then
                tmpAllText = tmpAllText & vbCrLf
                charCnt = 0
                indentVar = indentVar + 1
                If forceFR Then
                    If tmpNextL Then
                        indentCnt = indentCnt + 1
                    Else
                        indentCnt = indentCnt - 1
                    End If
                End If
                For j = 1 To indentCnt
                    tmpAllText = tmpAllText & "  "
                    indentVar = indentVar + 2
                    charCnt = charCnt + 2
                Next j
            End If
        Next i

        ' The result goes to newAllText; the token list is left as is. Line breaks are a single
        ' LF, one character as counted above, which every RichTextBox keeps as one.
        prgObj.newAllText = tmpAllText.Replace(vbCrLf, vbLf)

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' New color scheme
    Function getProgramColor(ByVal prgObj As userRPL_Program) As Color

        ' Walks up the parent programs until one has colorFlag set and returns that color, or
        ' returns Black when none has it. The loop only ends at such a program or at one without a
        ' parent.
        Dim vObj As userRPL_Program

        vObj = prgObj
        getProgramColor = Color.Black

        While True
            If vObj.colorFlag Then
                getProgramColor = vObj.myColor
                Exit Function
            Else
                If vObj.parentProgObj Is Nothing Then
                    Exit Function
                Else
                    vObj = vObj.parentProgObj
                End If
            End If
        End While

    End Function

    ''' <summary>
    ''' Returns -1 when the file can't be read or tokenized; otherwise it returns the code from
    ''' allocUserRPLObject.
    ''' </summary>
    Public Function processVarFromFile(ByRef obj As Object, ByVal fname As String) As Integer

        Dim rplTok As userRPL_Tokens

        Dim vtxt As String
        ' False converts to 0 here, so a successful read leaves errFlag at 0.
        Dim errFlag As Integer = False
        Dim tmpStr As String

        Dim i, j As Integer
        Dim curIndex As Integer

        Dim tmpColor As Integer
        Dim nr, nc As Integer

        Dim vGrob As userRPL_GROB

        Try
            ' File number 1 is reused for the .pxc file below; each Finally closes it whether or
            ' not the reads succeed.
            FileOpen(1, fname, OpenMode.Input)
            While Not EOF(1)
                tmpStr = LineInput(1)
                ' Splits text like a,#b into a b #b pair of separate tokens by turning the comma
                ' into a space.
                If tmpStr.Contains(",#") Then
                    tmpStr = tmpStr.Replace(",#", " #")
                End If

                Dim s As String = Mid(tmpStr, 1, 1)
                ' The listed @Z directives are kept with the leading @ removed, so the tokenizer
                ' sees them as words.
                If (tmpStr.StartsWith("@ZGROBCOLORS")) Then
                    tmpStr = tmpStr.Replace("@ZGROBCOLORS", "ZGROBCOLORS")
                    vtxt = vtxt & tmpStr & vbCrLf
                ElseIf tmpStr.StartsWith("@ZCOLOR") Then
                    tmpStr = tmpStr.Replace("@ZCOLOR", "ZCOLOR")
                    vtxt = vtxt & tmpStr & vbCrLf
                ElseIf tmpStr.StartsWith("@ZRANDOMCOLOR") Then
                    tmpStr = tmpStr.Replace("@ZRANDOMCOLOR", "ZRANDOMCOLOR")
                    vtxt = vtxt & tmpStr & vbCrLf
                ElseIf tmpStr.StartsWith("@ZKEYLABELS") Then
                    tmpStr = tmpStr.Replace("@ZKEYLABELS", "ZKEYLABELS")
                    vtxt = vtxt & tmpStr & vbCrLf
                ElseIf tmpStr.StartsWith("@ZKEYLABELSOFF") Then
                    tmpStr = tmpStr.Replace("@ZKEYLABELSOFF", "ZKEYLABELSOFF")
                    vtxt = vtxt & tmpStr & vbCrLf
                ElseIf Not tmpStr.StartsWith("@") And Not tmpStr.StartsWith("%") Then
                    vtxt = vtxt & tmpStr & vbCrLf
                End If

            End While

            rplTok = New userRPL_Tokens(vtxt, Nothing, 0, 0, False)

        Catch
            MsgBox("Error opening HP4X variable!", MsgBoxStyle.Exclamation, "Open Variable")
            errFlag = -1
        Finally
            FileClose(1)
        End Try

        If Not errFlag = -1 Then
            curIndex = 0
            errFlag = allocUserRPLObject(rplTok.tokens, obj, vtxt, curIndex, True, False, False, False, False, Nothing)
            If errFlag = 0 Then
                ' On result 0 the object is treated as a program and re-indented.
                ReFormAllText(obj)
            End If
            ' On result 2 the object is treated as a GROB, and its colors are loaded from the same
            ' file name with .pxc appended.
            If errFlag = 2 Then
                vGrob = obj
                vGrob.colorFlag = False
                Try
                    ' The .pxc file holds a row count, a column count, then rows times columns
                    ' integer color values.
                    FileOpen(1, fname & ".pxc", OpenMode.Input)

                    Input(1, nr)
                    Input(1, nc)
                    ' The array spans indices 0 to nr*nc and is filled from index 1. For example,
                    ' nr 2 and nc 3 read six values into colors(1) to colors(6).
                    ReDim vGrob.colors(nr * nc)
                    For j = 1 To nr * nc
                        Input(1, tmpColor)
                        vGrob.colors(j) = tmpColor
                    Next j
                    ' colorFlag turns True only after every value is read. A missing or short file
                    ' is silently ignored, leaving it False while the GROB is still returned.
                    vGrob.colorFlag = True
                Catch
                Finally
                    FileClose(1)
                End Try
            End If
            ' The token list is released on every path that got past reading, whatever code
            ' allocUserRPLObject returned.
            rplTok.destroy()
        End If
        Return errFlag
    End Function

    Public Sub purgeObject(ByVal obj As Object)

        Dim cName As String

        ' Matching uses the full type name including the jalvolia namespace, so a different
        ' namespace would make every case miss.
        cName = obj.GetType.ToString

        Select Case cName

            Case "jalvolia.userRPL_Real"
                Dim vReal As userRPL_Real
                vReal = obj
                vReal.destroy()

            Case "jalvolia.userRPL_Integer"

                Dim vInteger As userRPL_Integer
                vInteger = obj
                vInteger.destroy()

            Case "jalvolia.userRPL_Binary"

                Dim vBinary As userRPL_Binary
                vBinary = obj
                vBinary.destroy()

            Case "jalvolia.userRPL_GROB"

                Dim vGROB As userRPL_GROB
                vGROB = obj
                vGROB.destroy()

            Case "jalvolia.userRPL_String"

                Dim vString As userRPL_String
                vString = obj
                vString.destroy()

            Case "jalvolia.userRPL_Program"

                Dim vProgram As userRPL_Program
                vProgram = obj
                vProgram.destroy()

            Case "jalvolia.userRPL_GlobalName"

                Dim vGlobalName As userRPL_GlobalName
                vGlobalName = obj
                vGlobalName.destroy()

            Case "jalvolia.userRPL_List"

                Dim vList As userRPL_List
                vList = obj
                vList.destroy()

            Case "jalvolia.userRPL_RealArray"

                Dim vRealArray As userRPL_RealArray
                vRealArray = obj
                vRealArray.destroy()

            Case "jalvolia.userRPL_Directory"

                Dim vDirectory As userRPL_Directory
                vDirectory = obj
                vDirectory.destroy()

            Case "jalvolia.userRPL_InvalidType"

                Dim vInvalidType As userRPL_InvalidType
                vInvalidType = obj
                vInvalidType.destroy()

            Case "jalvolia.userRPL_BuiltinFunction"

                Dim vBuiltinFunction As userRPL_BuiltinFunction
                vBuiltinFunction = obj
                vBuiltinFunction.destroy()

            Case "jalvolia.userRPL_BuiltinCommand"

                Dim vBuiltinCommand As userRPL_BuiltinCommand
                vBuiltinCommand = obj
                vBuiltinCommand.destroy()

            ' Objects of any other type are left untouched.
            Case Else

        End Select

    End Sub

End Module
