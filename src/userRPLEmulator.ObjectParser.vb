' Parses one RPL-style object from a token array, starting at the index passed in istart, and
' returns its type code while handing the built object back through obj. An optional leading
' ":name:" token becomes the object's tag. The next token is classified by getTokenObjType, and a
' Select Case builds the matching real, integer, binary, graphic, string, program, name, list,
' real array, built-in or directory object. Lists and real arrays call this same function for each
' element, and istart is left just past whatever was consumed so the enclosing loop can continue.
' Program parsing reports error positions through the shared globals gPrgCmdType and gPrgErrStart,
' which the failure block at ECS reads to compose an "Invalid Syntax" message when iflag is set.
Imports System.Drawing.Imaging
Imports System.Int32
Imports System.IO
Imports System.IO.File
Imports System.Math

Partial Module userRPLEmulator

    ''' <summary>
    ''' iflag demands that the object use up every token. lflag and pflag enable nested programs and
    ''' ZGROBCOLORS data. lflag also skips the up-front list brace check and re-checks nested
    ''' programs. pflag marks names as referenced and records the failing token. aflag is set for
    ''' real array elements and makes most kinds fail at once. lnflag is only passed on to
    ''' getTokenObjType.
    ''' </summary>
    Public Function allocUserRPLObject(ByRef tokens() As String, ByRef obj As Object, ByRef allText As String, ByRef istart As Integer, ByVal iflag As Boolean, ByVal lflag As Boolean, ByVal aflag As Boolean, ByVal pflag As Boolean, ByVal lnflag As Boolean, ByVal prgObj As userRPL_Program) As Integer

        Dim hasName As Boolean, isGlobal As Boolean, tokenType As Integer
        Dim isError As Boolean
        Dim i, p1, p2, p3, p4, p5 As Integer, errStr As String, tempStr As String
        Dim curIndex As Integer, tstr As String, errString As String
        Dim tname As String = "", rObj As userRPL_Real, iObj As userRPL_Integer
        Dim bObj As userRPL_Binary, imageStr As String, imageObj As userRPL_GROB
        Dim errFreeZGROB As Boolean, totalTokens As Integer, allnames As Boolean
        Dim strObj As userRPL_String, pObj As prog_Info, prgObj1 As userRPL_Program
        Dim jndex, i1, diff As Integer, prgObj2 As userRPL_Program
        Dim prgStr As String, pIndex, hrmCount As Integer, lObj As userRPL_List
        Dim tempObj As Object, typeCode As Integer, loopCMDCount, revisedArraySize As Integer, revisedTotalTokens As Integer
        Dim endFlag1 As Boolean, cmdObj As userRPL_BuiltinCommand, arraySize As Integer, raObj As userRPL_RealArray
        Dim token2() As String, signs As Integer, bfObj As userRPL_BuiltinFunction
        Dim bcObj As userRPL_BuiltinCommand, dObj As userRPL_Directory, iTokens() As String
        Dim iC, loopCount As Integer, pObj1 As prog_Info, tokensInsideBrackets As Integer
        Dim arrayEndPosition As Integer, isValid As Boolean, idx, indx, tokenArrSize As Integer

        ' obj starts as Nothing so that every failure path, including the GoTo ECS jumps and the
        ' Catch, can be detected at ECS by obj Is Nothing.
        obj = Nothing
        ' A token starting with a colon must be a whole tag: for ":A:" p1 is 2 and Len is 3, so
        ' tname becomes "A" and istart moves on to the tagged object; a second colon elsewhere, no
        ' second colon, or nothing after the tag fails the parse.
        If CChar(tokens(istart)) = ":"c Then
            p1 = tokens(istart).IndexOf(":"c, 1)
            If p1 <> -1 Then
                If Len(tokens(istart)) <> p1 + 1 Then GoTo ECS
                tname = Mid(tokens(istart), 2, p1 - 1)
                istart += 1
                If istart >= tokens.Length Then GoTo ECS
            Else
                GoTo ECS
            End If
        End If

        curIndex = istart
        ' The separator swap works on a copy used only to classify the token; the Parse calls
        ' below still receive the raw text in tokens(istart).
        tstr = tokens(istart)
        ' only replace if necessary
        If (msFrameWorkUseComma = False) Then
            If (tstr.Contains(",")) Then tstr = tstr.Replace(",", ".")
        Else
            If (tstr.Contains(".")) Then tstr = tstr.Replace(".", ",")
        End If

        ' getTokenObjType also fills signs, later handed to the built-in constructors, and
        ' hasName, which is used with pflag to mark referenced names.
        tokenType = getTokenObjType(tstr, signs, hasName, lnflag)

        ' Exit Try leaves obj unset, which is how a branch reports failure; an exception in any
        ' branch, such as reading tokens past the end, is caught below with the same result.
        Try
            Select Case tokenType

                Case USER_RPL_REAL_TYPE
                    ' In whole-input mode a real must be the only token, or the only token after a
                    ' tag, so an input of two numbers is rejected here.
                    If iflag = True Then
                        ' if first token is a name, it should also be the last token
                        If tname = "" Then
                            If tokens.Length <> 1 Then Exit Try
                        Else
                            If tokens.Length <> (1 + 1) Then Exit Try
                        End If
                    End If

                    rObj = New userRPL_Real(0.0R)
                    rObj.tag = tname
                    ' The \pi token is mapped straight to Math.PI instead of being parsed.
                    If tokens(istart) = "\pi" Then
                        rObj.setValue(PI)
                        obj = rObj
                    Else
                        ' Parse returns True on failure: the object is destroyed and obj stays
                        ' Nothing, which ECS turns into an invalid result.
                        If rObj.Parse(tokens(istart)) Then
                            rObj.destroy()
                        Else
                            obj = rObj
                        End If
                    End If

                    ' istart moves past the token whether or not Parse succeeded; failure is
                    ' carried by obj and the returned type code.
                    istart = istart + 1

                Case USER_RPL_INTEGER_TYPE
                    If iflag = True Then
                        ' if first token is a name, it should also be the last token
                        If tname = "" Then
                            If tokens.Length <> (1) Then Exit Try
                        Else
                            If tokens.Length <> (1 + 1) Then Exit Try
                        End If
                    End If

                    iObj = New userRPL_Integer(0)
                    iObj.tag = tname
                    ' As with reals, a True result from Parse means failure.
                    If iObj.Parse(tokens(istart)) Then
                        iObj.destroy()
                    Else
                        obj = iObj
                    End If

                    istart = istart + 1

                Case USER_RPL_BINARY_TYPE

                    ' Binary values cannot be real array elements, so array mode fails at once.
                    If aflag = True Then GoTo ECS
                    If iflag = True Then
                        ' if first token is a name, it should also be the last token
                        If tname = "" Then
                            If tokens.Length <> (1) Then Exit Try
                        Else
                            If tokens.Length <> (1 + 1) Then Exit Try
                        End If
                    End If

                    bObj = New userRPL_Binary(ULong.Parse("0"))
                    bObj.tag = tname

                    tstr = tokens(istart)
                    ' A token whose last character is neither d nor h gets a d appended before
                    ' parsing, so a token ending in "101" is parsed as ending in "101d".
                    If (Mid(tstr, Len(tstr), 1) <> "d" And Mid(tstr, Len(tstr), 1) <> "h") Then tstr = tstr + "d"

                    If bObj.Parse(tstr) Then
                        bObj.destroy()
                    Else
                        obj = bObj
                    End If
                    istart = istart + 1

                Case USER_RPL_GROB_TYPE
                    If aflag = True Then GoTo ECS
                    ' A graphic takes four tokens, its type token and the three passed to Input,
                    ' so whole-input mode needs exactly four, or five with a tag.
                    If iflag = True Then
                        ' if first token is a name, it should also be the last token
                        If tname = "" Then
                            If tokens.Length <> (4) Then Exit Try
                        Else
                            If tokens.Length <> (5) Then Exit Try
                        End If
                    End If

                    ' Guards the reads of istart+1 to istart+3 below.
                    If (tokens.Length - istart) < 4 Then Exit Try

                    imageObj = New userRPL_GROB()
                    imageObj.tag = tname
                    ' Input, like Parse, returns True on failure.
                    If imageObj.Input(tokens(istart + 1), tokens(istart + 2), tokens(istart + 3)) Then
                        imageObj.destroy()
                    Else
                        obj = imageObj

                        istart = istart + 4
                        ' Only in program or list context may a ZGROBCOLORS marker follow the four
                        ' graphic tokens, carrying width times height colour values.
                        If (pflag Or lflag) Then
                            ' errFreeZGROB = true if SUCCESSFUL (no errors)
                            errFreeZGROB = True
                            imageObj.colorFlag = False

                            If (gDoNotDisplayColor = False) Then
                                If (tokens(istart) = "ZGROBCOLORS") Then
                                    istart = istart + 1
                                    ' The array is sized width*height, giving indices 0 to
                                    ' width*height, and the loop fills from index 1, so a 2 x 3
                                    ' graphic stores its six values in colors(1) to colors(6).
                                    ReDim imageObj.colors(imageObj.height * imageObj.width)

                                    For loopCount = 1 To imageObj.width * imageObj.height
                                        ' The first non-numeric token stops the read, and the
                                        ' whole graphic is discarded at the check below.
                                        If (Not IsNumeric(tokens(istart))) Then
                                            errFreeZGROB = False
                                            Exit For
                                        End If

                                        imageObj.colors(loopCount) = CInt(tokens(istart))
                                        istart = istart + 1
                                    Next
                                    imageObj.colorFlag = True
                                End If
                            Else
                                ' With colour display turned off, the marker and all its values
                                ' are skipped: a 4 x 4 graphic skips 17 tokens, and colorFlag
                                ' stays False.
                                If tokens(istart) = "ZGROBCOLORS" Then istart += (imageObj.width * imageObj.height + 1)
                            End If

                            ' Only a graphic parsed in program or list context gets prgObj
                            ' attached; outside those contexts progObj is not assigned here.
                            If errFreeZGROB Then
                                ' successful!
                                imageObj.progObj = prgObj
                            Else
                                ' Not Successful!
                                imageObj.destroy()
                                obj = Nothing
                            End If
                        End If
                    End If

                Case USER_RPL_STRING_TYPE
                    If aflag = True Then GoTo ECS
                    ' totalTokens counts tokens without the tag and only decides whether the
                    ' two-token case may read istart+1.
                    errStr = "" : isError = False : totalTokens = tokens.Length
                    If tname <> "" Then totalTokens -= 1

                    ' A single token made of two quotes is the empty string and takes one token.
                    If Mid(tokens(istart), 1, 1) = """" And Len(tokens(istart)) = 2 Then
                        If Mid(tokens(istart), 2, 1) = """" Then
                            strObj = New userRPL_String("", tname)
                            obj = strObj
                            istart = istart + 1
                            Exit Try
                        End If
                    ElseIf totalTokens > 1 Then
                        ' Two lone quote tokens in a row are read as a string holding one space
                        ' and take two tokens.
                        If Mid(tokens(istart), 1, 1) = """" And Mid(tokens(istart + 1), 1, 1) = """" And _
                                        Len(tokens(istart)) = 1 And Len(tokens(istart + 1)) = 1 Then
                            strObj = New userRPL_String(" ", tname)
                            obj = strObj
                            istart = istart + 2
                            Exit Try
                        End If
                    End If

                    ' The loop joins tokens with single spaces until one ends in a quote; isError
                    ' here means the closing quote was found, not an error. The tokens "abc and
                    ' def" give abc def, while "abc followed by a lone quote gives "abc " with its
                    ' trailing space kept.
                    Do
                        tstr = tokens(istart)
                        If (Mid(tstr, 1, 1) = """") Then
                            ' A lone quote as the first token opens the string with a space; a
                            ' lone quote later closes it and adds nothing.
                            If Len(tstr) < 2 Then
                                If errStr = "" Then
                                    tstr = " "
                                Else
                                    tstr = ""
                                    isError = True
                                End If
                            Else
                                tstr = Mid(tstr, 2, Len(tstr) - 1)
                            End If
                        End If

                        If tstr <> "" Then
                            ' Check if this is last token by stripping '"' at the end.
                            If (Mid(tstr, Len(tstr), 1) = """") And (Len(tstr) > 1) Then
                                ' Stripping the final quote marks this token as the last one of
                                ' the string.
                                tstr = Mid(tstr, 1, Len(tstr) - 1)
                                isError = True
                            End If
                        End If

                        If isError = False Then
                            errStr = errStr & tstr & " "
                        Else
                            errStr = errStr & tstr
                        End If

                        ' Running out of tokens before a closing quote leaves obj Nothing, so an
                        ' unterminated string is invalid.
                        If (isError = False) And (istart + 1 >= tokens.Length) Then
                            isError = True
                            Exit Try
                        Else
                            ' istart also moves past the closing token, so it ends just after the
                            ' string.
                            istart = istart + 1
                        End If
                    Loop Until isError = True

                    strObj = New userRPL_String(errStr, tname)
                    obj = strObj

                Case USER_RPL_PROGRAM_TYPE
                    ' There are three paths: a structure token other than \<< inside a program or
                    ' list, a whole program given as the entire input, and a nested \<< ... \>>
                    ' block inside a program or list.
                    pObj = New prog_Info()

                    If aflag = True Then GoTo ECS
                    If tokens(istart) <> "\<<" Then
                        If (lflag Or pflag) Then
                            p2 = istart
                            ' checkPrgSyntax gets istart and pObj; a zero result is failure, and
                            ' any other is taken as the end position, so the program spans p1 - p2
                            ' tokens from the saved start p2.
                            p1 = checkPrgSyntax(tokens, istart, pObj)
                            If p1 Then
                                prgObj1 = New userRPL_Program("", tokens, p2, p1 - p2, pObj, tname, False)
                                obj = prgObj1
                            Else
                                pObj.destroy()
                            End If
                        End If
                    ElseIf iflag Then
                        ' In whole-input mode the program is built from the full text and every
                        ' token, and its own token list must open with \<< and close with \>>.
                        prgObj1 = New userRPL_Program(allText, tokens, 0, 0, pObj, tname, True)

                        allnames = (prgObj1.tokens(0) = "\<<") And (prgObj1.tokens(prgObj1.tokens.Length - 1) = "\>>")
                        ' A missing opener is reported at token 0 and a missing closer at the last
                        ' token, through the globals read at ECS.
                        If Not allnames Then
                            If (prgObj1.tokens(0) <> "\<<") Then
                                gPrgCmdType = "\<<" : gPrgErrStart = 0
                            Else
                                gPrgCmdType = "\>>" : gPrgErrStart = prgObj1.tokens.Length - 1
                            End If

                            prgObj1.destroy()
                            Exit Try
                        End If

                        ' Nothing is passed instead of pObj, so this pass only validates the
                        ' structure.
                        If checkPrgSyntax(tokens, istart, Nothing) = 0 Then
                            prgObj1.destroy()
                            Exit Try
                        End If

                        ' program is really a prgObj1...(all tokens between \<< and \>>
                        ' inclusive
                        If istart < tokens.Length Then
                            ' If istart is still short of the end after the syntax check, tokens
                            ' remain after the program, and the error is placed at its last token.
                            gPrgCmdType = "\>>" : gPrgErrStart = prgObj1.tokens.Length - 1
                            prgObj1.destroy()
                            Exit Try
                        End If

                        ' check to see if quotes are balanced
                        prgStr = allText
                        ' Every double quote in the raw text is counted, inside strings or not,
                        ' and i keeps the offset of the last one.
                        hrmCount = 0
                        pIndex = 0
                        Do Until pIndex = -1
                            pIndex = prgStr.IndexOf("""", pIndex)
                            If pIndex <> -1 Then
                                hrmCount += 1
                                i = pIndex
                                pIndex += 1
                            Else
                                Exit Do
                            End If
                        Loop
                        ' DivRem leaves the remainder in p2, so an odd quote count gives 1 and
                        ' fails the program.
                        Math.DivRem(hrmCount, 2, p2)

                        If p2 Then
                            prgObj1.destroy()
                            gPrgCmdType = """"
                            ' The position is stored negated so that ECS reads it as a character
                            ' offset into allText, not a token index: a last quote at offset 40
                            ' gives -40.
                            gPrgErrStart = -i
                            Exit Try
                        End If

                        ' Opening and closing braces are counted separately over the raw text;
                        ' unequal counts fail at the offset of the last opening brace.
                        hrmCount = 0 : p1 = 0 : pIndex = 0
                        Do Until pIndex = -1
                            pIndex = prgStr.IndexOf("{", pIndex)
                            If pIndex <> -1 Then
                                hrmCount += 1
                                i = pIndex
                                pIndex += 1
                            Else
                                Exit Do
                            End If
                        Loop
                        pIndex = 0
                        Do Until pIndex = -1
                            pIndex = prgStr.IndexOf("}", pIndex)
                            If pIndex <> -1 Then
                                p1 += 1
                                pIndex += 1
                            Else
                                Exit Do
                            End If
                        Loop
                        If hrmCount <> p1 Then
                            prgObj1.destroy()
                            gPrgCmdType = "{"
                            gPrgErrStart = -i
                            Exit Try
                        End If

                        ' The same count is repeated for square brackets, with both counters reset
                        ' first.
                        hrmCount = 0 : p1 = 0 : pIndex = 0
                        Do Until pIndex = -1
                            pIndex = prgStr.IndexOf("[", pIndex)
                            If pIndex <> -1 Then
                                hrmCount += 1
                                i = pIndex
                                pIndex += 1
                            Else
                                Exit Do
                            End If
                        Loop
                        pIndex = 0
                        Do Until pIndex = -1
                            pIndex = prgStr.IndexOf("]", pIndex)
                            If pIndex <> -1 Then
                                p1 += 1
                                pIndex += 1
                            Else
                                Exit Do
                            End If
                        Loop
                        If hrmCount <> p1 Then
                            prgObj1.destroy()
                            gPrgCmdType = "["
                            gPrgErrStart = -i
                            Exit Try
                        End If

                        ' The program is handed back only after every check passes; each earlier
                        ' failure destroyed it.
                        obj = prgObj1
                    Else
                        If lflag Or pflag Then
                            ' A nested program needs at least its \<< and \>> tokens left.
                            If (tokens.Length - istart) < 2 Then Exit Try
                            p2 = 0 : p3 = 0 : pIndex = 0
                            ' Openers and closers are counted from istart until they balance, so
                            ' inner programs are skipped: for \<< \<< 1 \>> \>> at indices 0 to 4
                            ' the match is at 4.
                            For i = istart To tokens.Length - 1
                                If tokens(i) = "\<<" Then p2 += 1
                                If tokens(i) = "\>>" Then
                                    p3 += 1
                                    If p2 = p3 Then
                                        pIndex = i
                                        Exit For
                                    End If
                                End If
                            Next
                            ' pIndex stays 0 only when no matching closer exists, since a match
                            ' can never be at index 0, where the opener itself would have to be.
                            If pIndex = 0 Then Exit Try
                            i1 = 0
                            ' The block covers istart to pIndex inclusive, so istart 3 and pIndex
                            ' 7 take 5 tokens, and istart then moves to 8.
                            prgObj2 = New userRPL_Program("", tokens, istart, pIndex - istart + 1, pObj, tname, False)
                            ' In list context the copied tokens are syntax-checked again from
                            ' index 0 through i1; in program context no check is made here.
                            If lflag Then
                                If checkPrgSyntax(prgObj2.tokens, i1, Nothing) = 0 Then
                                    prgObj2.destroy()
                                    Exit Try
                                End If
                            End If
                            obj = prgObj2
                            istart = pIndex + 1
                        End If
                    End If

                Case USER_RPL_GLOBAL_NAME_TYPE, USER_RPL_LOCAL_NAME_TYPE 'name Global or Local
                    If aflag = True Then GoTo ECS
                    If iflag = True Then
                        ' if first token is a name, it should also be the last token
                        If tname = "" Then
                            If tokens.Length <> (1) Then Exit Try
                        Else
                            If tokens.Length <> (1 + 1) Then Exit Try
                        End If
                    End If

                    tstr = tokens(istart)
                    ' A quoted name such as 'X' loses its quotes; an opening quote with no closing
                    ' one is invalid.
                    If Mid(tokens(istart), 1, 1) = "'" Then
                        If Mid(tokens(istart), Len(tokens(istart)), 1) <> "'" Then Exit Try
                        tstr = Mid(tokens(istart), 2, Len(tokens(istart)) - 2)
                    End If

                    If tokenType = USER_RPL_GLOBAL_NAME_TYPE Then
                        'global name
                        Dim gObj As userRPL_GlobalName
                        gObj = New userRPL_GlobalName(tstr, tname)
                        ' In program context, names for which getTokenObjType set hasName are
                        ' marked as referenced in the program.
                        If (pflag And hasName) Then gObj.referencedInProg = True
                        obj = gObj
                    Else
                        'local name
                        Dim lNameObj As userRPL_LocalName
                        lNameObj = New userRPL_LocalName(tstr, tname)
                        If (pflag And hasName) Then lNameObj.referencedInProg = True
                        obj = lNameObj
                    End If
                    istart = istart + 1

                Case USER_RPL_LIST_TYPE

                    If aflag = True Then GoTo ECS
                    ' treat list as tagged object only in \pf or \lf.
                    totalTokens = tokens.Length
                    If tname <> "" Then totalTokens -= 1
                    ' Without lflag the braces are checked up front: they must balance within the
                    ' tokens, and in whole-input mode the closing brace must be the last token.
                    If lflag = False Then
                        ' no tag during loading flag
                        If (tokens.Length - istart) < 2 Then Exit Try
                        pIndex = 0
                        p1 = 0
                        ' The scan stops where the counts first match, which is the brace closing
                        ' the first one. In the test below And binds tighter than Or, so it reads:
                        ' unbalanced, or whole-input with tokens left after the brace.
                        For i = istart To (istart + totalTokens - 1)
                            If tokens(i) = "{" Then pIndex += 1
                            If tokens(i) = "}" Then p1 += 1
                            If pIndex = p1 Then Exit For
                        Next
                        ' if input flag is true, it mean that all
                        ' tokens have to be used in constructing obj
                        ' unless obj is name Global, name Local, or
                        ' tagged object.  This function will examine
                        ' only first literal object and ensure
                        ' that immediate last token is end of that
                        ' object for single string input.  For array
                        ' of string containing single object definition
                        ' condition will trap in upper function.
                        ' this function only return object construction
                        ' success or fail.

                        'if i (stop index) is before last token index then exit.
                        If pIndex <> p1 Or iflag And i < tokens.Length - 1 Then Exit Try
                    End If

                    lObj = New userRPL_List(tname)

                    ' through out all additional component of array,
                    ' treat array as string array contains tag in 
                    ' token(istart) only when loading from file
                    isError = False
                    ' Steps past the opening brace; a closing brace right after it gives an empty
                    ' list.
                    istart += 1
                    If tokens(istart) = "}" Then
                        istart += 1
                    Else
                        Do
                            ' Each element is parsed by a recursive call with lflag True and iflag
                            ' False, which moves istart past it.
                            typeCode = allocUserRPLObject(tokens, tempObj, "", istart, False, True, False, False, lnflag, Nothing)
                            If typeCode = USER_RPL_INVALID_TYPE Then
                                lObj.destroy()
                                Exit Try
                            ElseIf typeCode = USER_RPL_BUILTIN_COMMAND_TYPE Then
                                cmdObj = tempObj
                                ' HALT is not accepted as a list element.
                                If cmdObj.str = "HALT" Then
                                    lObj.destroy()
                                    Exit Try
                                End If
                            End If

                            lObj.add(tempObj, typeCode)

                            ' The loop ends on the closing brace; running off the end raises an
                            ' index exception that the Catch turns into an invalid result.
                            If tokens(istart) = "}" Then
                                istart += 1
                                isError = True
                            End If
                        Loop Until isError = True
                    End If

                    lObj.toStr()
                    obj = lObj

                Case USER_RPL_REAL_ARRAY_TYPE
                    If aflag = True Then GoTo ECS
                    ' The smallest array is "[", one number and "]": three tokens from istart, which
                    ' is already past a tag.
                    If (tokens.Length - istart) < 3 Then Exit Try
                    If tokens(istart) <> "[" Then Exit Try
                    tokenArrSize = tokens.Length
                    If tname <> "" Then tokenArrSize -= 1

                    ' Both values end up as the last token index: untagged "[ 1 2 ]" gives 4 - 1 =
                    ' 3, and tagged ":A: [ 1 ]" gives 4 - 1 = 3 as well.
                    revisedArraySize = tokenArrSize : If tname = "" Then revisedArraySize -= 1
                    arrayEndPosition = 0
                    ' Finds the first "]", which in whole-input mode must be the last token;
                    ' arrayEndPosition only serves as a found flag and stays 0 when no "]" is
                    ' found.
                    For idx = (istart + 1) To revisedArraySize
                        If tokens(idx) = "]" Then
                            If iflag And idx <> revisedArraySize Then
                                Exit Try
                            End If
                            arrayEndPosition = idx - 1
                            Exit For
                        End If
                    Next
                    If arrayEndPosition = 0 Then Exit Try

                    raObj = New userRPL_RealArray()

                    isError = False
                    istart += 1
                    Do
                        ' Elements are parsed with aflag True, so most kinds fail at once; only
                        ' code 3 or the integer type code is accepted, and anything else destroys
                        ' the array.
                        typeCode = allocUserRPLObject(tokens, tempObj, "", istart, False, False, True, False, lnflag, Nothing)
                        If (typeCode <> 3) And (typeCode <> USER_RPL_INTEGER_TYPE) Then
                            raObj.destroy()
                            Exit Try
                        Else
                            raObj.add(tempObj, typeCode)
                            ' The loop ends when the element just parsed is followed by "]", which
                            ' is consumed.
                            If tokens(istart) = "]" Then
                                istart += 1
                                isError = True
                            End If
                        End If
                    Loop Until isError = True

                    raObj.tag = tname
                    raObj.toStr()
                    obj = raObj

                Case USER_RPL_BUILTIN_FUNCTION_TYPE 'builtin primitive	
                    ' 'builtin primitive' is a type of command

                    If aflag = True Then GoTo ECS
                    ' No tag is allowed here in whole-input mode: the input must be exactly the
                    ' one command token.
                    If iflag = True Then
                        ' if first token is name, it should also be the last token
                        If tokens.Length <> (1) Then Exit Try
                    End If

                    ' The signs value from getTokenObjType goes to the constructor with the token
                    ' text.
                    bfObj = New userRPL_BuiltinFunction(tokens(istart), signs)
                    obj = bfObj
                    istart += 1

                Case USER_RPL_BUILTIN_COMMAND_TYPE 'builtin command

                    If aflag = True Then GoTo ECS
                    ' As with built-in functions, whole-input mode accepts only a single untagged
                    ' token.
                    If iflag = True Then
                        ' if first token is a name, it should also be the last token
                        If tokens.Length <> (1) Then Exit Try
                    End If

                    bcObj = New userRPL_BuiltinCommand(tokens(istart), signs)
                    obj = bcObj
                    istart += 1

                Case USER_RPL_DIRECTORY_TYPE

                    ' A directory takes the full text as its str and does not advance istart.
                    dObj = New userRPL_Directory()
                    dObj.str = allText
                    obj = dObj

                Case Else
                    obj = Nothing
            End Select
        Catch
            ' Any exception in the branches, such as an index past the end of tokens or a failed
            ' conversion, ends as a failed parse.
            obj = Nothing
        End Try

ECS:
        ' All failures meet here, and obj Is Nothing is the only failure test, so each branch must
        ' leave obj unset when it fails.
        If obj Is Nothing Then
            ' Only whole-input mode builds a readable error object; otherwise obj stays Nothing.
            If iflag = True Then
                errStr = allText & vbCrLf & vbCrLf & "***** Invalid Syntax *****" & vbCrLf
                ' Program errors add the position and offending command taken from gPrgCmdType and
                ' gPrgErrStart.
                If tokenType = USER_RPL_PROGRAM_TYPE Then
                    errStr = errStr & "Error Info: index = " & Abs(gPrgErrStart).ToString & _
                        "  command = " & gPrgCmdType & vbCrLf
                    errStr = errStr & "Error found near: "
                    ' A non-negative position is a token index, so up to ten tokens from it are
                    ' shown.
                    If gPrgErrStart >= 0 Then
                        For indx = 0 To 9
                            If (indx + gPrgErrStart >= tokens.Length) Then Exit For
                            errStr = errStr & (tokens(indx + gPrgErrStart) & " ")
                        Next
                    Else
                        ' A negative position is a character offset into allText, and its absolute
                        ' value is written back to the global. For offset 40 in a 45-character
                        ' text, 40 + 10 >= 45, so the last 5 characters are shown; otherwise ten
                        ' are shown.
                        gPrgErrStart = Abs(gPrgErrStart)
                        If (gPrgErrStart + 10 >= allText.Length) Then
                            errStr = errStr & allText.Substring(gPrgErrStart, allText.Length - gPrgErrStart)
                        Else
                            errStr = errStr & allText.Substring(gPrgErrStart, 10)
                        End If
                    End If
                    errStr = errStr & " ..." & vbCrLf
                End If
                Dim errObj As New userRPL_InvalidType(errStr)
                obj = errObj
            End If
            ' In program context the token at the current istart is saved to gERRFuncCmd.
            If pflag Then gERRFuncCmd = tokens(istart)
            ' The caller gets the invalid type code even in whole-input mode, where obj holds the
            ' error object.
            tokenType = USER_RPL_INVALID_TYPE
        End If
        ' On success this is the type chosen by getTokenObjType.
        Return tokenType

    End Function
End Module
