' Saves and restores emulator state through file number 1 with the sequential Write and Input
' statements: two user flag words, two system flag words, the RPN stack, and the list of generated
' global variables. Each object is stored as a type code followed by its source text. On restore,
' that text is tokenized with userRPL_Tokens and rebuilt into an object by allocUserRPLObject.
' Write wraps strings in double quotes, so double quotes inside the text are swapped for @
' (programs) or ' (strings and lists) when saving and swapped back when restoring. Each restore
' routine must read its fields in exactly the order its save counterpart wrote them.
Partial Module userRPLEmulator

    ' Flags and his values

    Sub GetGeneratedGlobalVarList()
        Dim i, numOfGlobalVars As Integer
        Dim lObj As Object
        Dim varName, z, program As String
        Dim varType As Integer
        Dim newNode As TreeNode
        Dim tag As String
        Dim tok As userRPL_Tokens
        Dim lcounter, j As Integer
        Dim lGlobalName As userRPL_GlobalName


        ' Reads the count written first by SaveGeneratedGlobalVarList; a count of zero skips the
        ' loop entirely.
        Input(1, numOfGlobalVars)
        If (numOfGlobalVars) Then
            For i = 1 To numOfGlobalVars
                ' Fields come back in the order they were saved: name, type code, location string,
                ' then object text.
                Input(1, varName)
                Input(1, varType)
                Input(1, z) : Input(1, program)

                ' Type 0 text was saved with @ in place of double quotes; every other type was
                ' saved with ' in place of double quotes.
                If (varType) Then
                    program = program.Replace("'", """")
                Else
                    program = program.Replace("@", """")
                End If

                ' lcounter is reset to 0 so that parsing starts at the first token of this
                ' variable's text.
                lcounter = 0
                tok = New userRPL_Tokens(program, Nothing, 0, 0, False)
                j = allocUserRPLObject(tok.tokens, lObj, program, lcounter, True, False, False, False, False, Nothing)

                If (varType = USER_RPL_PROGRAM_TYPE) Then ReFormAllText(lObj)
                lGlobalName = New userRPL_GlobalName(varName, "")
                gGeneratedGlobalVarList.addItem(lGlobalName, lObj, z)
                ' The tokenizer is released once per variable, after its object has been built and
                ' stored.
                tok.destroy()

                ' IndexOf > 0 requires the marker after the first character, so ":2:FLASH" matches
                ' (index 1) but a location beginning with "2:FLASH" (index 0) does not.
                If (z.IndexOf("2:FLASH") > 0 Or z.IndexOf("0:IRAM") > 0 Or _
                    z.IndexOf("1:ERAM") > 0 Or z.IndexOf("3:SD") > 0) Then
                    If (CheckHPDirectory(z)) Then AddProjectToEmulator("", z, newNode, tag, False)
                End If
            Next i
        End If

    End Sub

    Sub RestoreRPLFlags()
        Dim r As userRPL_Binary
        Dim program As String
        Dim i, lcounter As Integer
        Dim tok As userRPL_Tokens
        Dim lObj As Object
        Dim j As Integer

        ' Exactly two entries are read into indexes 0 and 1, matching the two words SaveRPLFlags
        ' writes for user flags; the second loop does the same for system flags.
        i = 0
        Do
            Input(1, program)
            program = program.Replace("'", """")
            lcounter = 0
            tok = New userRPL_Tokens(program, Nothing, 0, 0, False)
            j = allocUserRPLObject(tok.tokens, lObj, program, lcounter, True, False, False, False, False, Nothing)
            tok.destroy()
            ' A flag is stored only when the text parses to type code 8, the code SaveStack uses
            ' for binary integers; otherwise the flag keeps its current value.
            If (j = 8) Then
                r = lObj
                gUserRPLFlags(i) = r.value
            End If

            i += 1
        Loop Until (i > 1)

        i = 0
        Do
            Input(1, program)
            program = program.Replace("'", """")
            lcounter = 0
            tok = New userRPL_Tokens(program, Nothing, 0, 0, False)
            j = allocUserRPLObject(tok.tokens, lObj, program, lcounter, True, False, False, False, False, Nothing)
            tok.destroy()
            If (j = 8) Then
                r = lObj
                gSystemRPLFlags(i) = r.value
            End If

            i += 1
        Loop Until (i > 1)
    End Sub

    Sub RestoreStack()
        Dim i, numOfObjects, j, lcounter, t, pos1, pos2 As Integer
        Dim str As String
        Dim tok As userRPL_Tokens
        Dim lObj As Object

        Input(1, numOfObjects)
        If (numOfObjects) Then
            For i = 1 To numOfObjects
                ' t is the type code written by SaveStack, and it selects how the text's quote
                ' substitutes are undone.
                Input(1, t)
                Input(1, str)

                ' Type 4 is a string, saved inside single quotes.
                If (t = 4) Then
                    If (Not (Len(str) < 2)) Then
                        ' When the text both starts and ends with two single quotes, only the
                        ' outer pair becomes double quotes and the inner single quotes survive.
                        ' For example, ''abc'' becomes "'abc'". Otherwise every ' becomes ", so
                        ' 'abc' becomes "abc".
                        If ((Mid(str, 1, 2) = "''") And (Mid(str, Len(str) - 1, 2) = "''")) Then
                            str = Mid(str, 2, Len(str) - 2)
                            str = """" + str + """"
                        Else
                            str = str.Replace("'", """")
                        End If
                        ' Handles a tagged string, where the second character is a colon. For ":T:
                        ' abc", pos1 = 1 and pos2 = 3. The leading quote is dropped, the text up
                        ' to one character past the second colon is kept, and a double quote is
                        ' inserted, giving :T: "abc".
                        If (Mid(str, 2, 1) = ":") Then
                            pos1 = str.IndexOf(":"c, 1)
                            pos2 = str.IndexOf(":"c, pos1 + 1)
                            str = Mid(str, 2, pos2 + 1) + """" + Mid(str, pos2 + 3, Len(str))
                        End If
                    End If
                ElseIf (t = 0) Then
                    ' Type 0 is a program, whose double quotes were saved as @.
                    str = str.Replace("@", """")
                ElseIf (t = 1) Then
                    ' Type 1 is a list, whose double quotes were saved as '.
                    str = str.Replace("'", """")
                End If

                lcounter = 0
                tok = New userRPL_Tokens(str, Nothing, 0, 0, False)
                ' Local names (type 7) are parsed with the last allocUserRPLObject flag set to
                ' True; every other type passes False.
                If (t = 7) Then
                    j = allocUserRPLObject(tok.tokens, lObj, str, lcounter, True, False, False, False, True, Nothing)
                Else
                    j = allocUserRPLObject(tok.tokens, lObj, str, lcounter, True, False, False, False, False, Nothing)
                End If
                ' SaveStack wrote the bottom object first, so pushing in read order puts the top
                ' object back on top.
                rpnStack.Push(lObj)
                tok.destroy()
            Next i
            ' The display is refreshed once, after all objects are pushed, and only when at least
            ' one object was read.
            displayStack()
        End If

    End Sub

    Sub SaveRPLFlags()
        Dim i As Integer

        ' Each word is written as binary-integer text, for example 255 becomes "# FFh", which
        ' RestoreRPLFlags parses back as type 8.
        For i = 0 To 1
            Write(1, "# " + gUserRPLFlags(i).ToString("X") + "h")
        Next i

        For i = 0 To 1
            Write(1, "# " + gSystemRPLFlags(i).ToString("X") + "h")
        Next i
    End Sub

    Sub SaveStack()
        Dim x(), obj As Object
        Dim j, numOfObjects As Integer
        Dim typeName As String
        Dim r As userRPL_Real
        Dim rr As userRPL_Integer
        Dim rb As userRPL_Binary
        Dim rg As userRPL_GROB
        Dim rs As userRPL_String
        Dim rp As userRPL_Program
        Dim rv As userRPL_GlobalName
        Dim rlv As userRPL_LocalName
        Dim rl As userRPL_List
        Dim str As String
        Dim rra As userRPL_RealArray
        Dim cmd As userRPL_BuiltinCommand
        Dim fn As userRPL_BuiltinFunction

        ' The count is written even when it is zero, so RestoreStack always has a count to read.
        Write(1, rpnStack.Count)

        If (rpnStack.Count) Then
            j = 0
            For Each obj In rpnStack
                ' Enumerating the stack yields the top object first, so x(0) ends up holding the
                ' top.
                ReDim Preserve x(j)
                x(j) = obj
                j += 1
            Next
            ' Walking the array from its last index down writes the bottom of the stack first,
            ' which is the order RestoreStack pushes in.
            For j = x.Length - 1 To 0 Step -1
                obj = x(j)
                ' Dispatch compares the full runtime type name, namespace included.
                typeName = obj.GetType.ToString
                If (typeName = "jalvolia.userRPL_Real") Then
                    ' numOfObjects is reused here as the type code written before each object's
                    ' text.
                    numOfObjects = 3
                    r = DirectCast(obj, userRPL_Real)
                    Write(1, numOfObjects)
                    ' A tagged object is written as ":" followed by its str text.
                    If (r.tag = "") Then
                        Write(1, r.str)
                    Else
                        Write(1, ":" + r.str)
                    End If
                ElseIf (typeName = "jalvolia.userRPL_Integer") Then
                    numOfObjects = USER_RPL_INTEGER_TYPE
                    rr = DirectCast(obj, userRPL_Integer)
                    Write(1, numOfObjects)
                    If (rr.tag = "") Then
                        Write(1, rr.str)
                    Else
                        Write(1, ":" + rr.str)
                    End If
                ElseIf (typeName = "jalvolia.userRPL_Binary") Then
                    numOfObjects = 8
                    rb = DirectCast(obj, userRPL_Binary)
                    Write(1, numOfObjects)
                    If (rb.tag = "") Then
                        Write(1, rb.str)
                    Else
                        Write(1, ":" + rb.str)
                    End If
                ElseIf (typeName = "jalvolia.userRPL_GROB") Then
                    numOfObjects = 2
                    rg = DirectCast(obj, userRPL_GROB)
                    Write(1, numOfObjects)
                    If (rg.tag = "") Then
                        Write(1, rg.str1)
                    Else
                        Write(1, ":" + rg.str1)
                    End If
                ElseIf (typeName = "jalvolia.userRPL_String") Then
                    numOfObjects = 4
                    rs = DirectCast(obj, userRPL_String)
                    Write(1, numOfObjects)
                    If (rs.tag = "") Then
                        ' An untagged string is wrapped in single quotes, which RestoreStack turns
                        ' back into double quotes.
                        Write(1, "'" + rs.value + "'")
                    Else
                        Write(1, "':" + rs.str + "'")
                    End If
                ElseIf (typeName = "jalvolia.userRPL_Program") Then
                    numOfObjects = 0
                    rp = DirectCast(obj, userRPL_Program)
                    Write(1, numOfObjects)
                    ' Write wraps strings in double quotes, so inner quotes are stored as @ and
                    ' turned back on restore. The program on the stack keeps its own text.
                    str = rp.allText.Replace("""", "@")
                    If (rp.tag = "") Then
                        Write(1, str)
                    Else
                        ' A tagged program gets its ":tag: " prefix built here from rp.tag, ahead
                        ' of the @-substituted text.
                        Write(1, ":" + rp.tag + ": " + str)
                    End If
                ElseIf (typeName = "jalvolia.userRPL_GlobalName") Then
                    numOfObjects = 6
                    rv = DirectCast(obj, userRPL_GlobalName)
                    Write(1, numOfObjects)
                    If (rv.tag = "") Then
                        Write(1, rv.value)
                    Else
                        Write(1, ":" + rv.str)
                    End If
                ElseIf (typeName = "jalvolia.userRPL_LocalName") Then
                    numOfObjects = 7
                    rlv = DirectCast(obj, userRPL_LocalName)
                    Write(1, numOfObjects)
                    If (rlv.tag = "") Then
                        Write(1, rlv.value)
                    Else
                        Write(1, ":" + rlv.str)
                    End If
                ElseIf (typeName = "jalvolia.userRPL_List") Then
                    numOfObjects = 1
                    rl = DirectCast(obj, userRPL_List)
                    ' toStr1 must run first so that str1 holds the list's current text.
                    rl.toStr1()
                    str = rl.str1
                    ' Double quotes become ' so that the list text survives Write, and
                    ' RestoreStack reverses this for type 1.
                    str = str.Replace("""", "'")
                    Write(1, numOfObjects)
                    If (rl.tag = "") Then
                        Write(1, str)
                    Else
                        Write(1, ":" + str)
                    End If
                ElseIf (typeName = "jalvolia.userRPL_RealArray") Then
                    numOfObjects = 5
                    rra = DirectCast(obj, userRPL_RealArray)
                    Write(1, numOfObjects)
                    If (rra.tag = "") Then
                        Write(1, rra.str)
                    Else
                        Write(1, ":" + rra.str)
                    End If
                ElseIf (typeName = "jalvolia.userRPL_BuiltinCommand") Then
                    ' Builtin commands and functions are written without any tag handling.
                    numOfObjects = USER_RPL_BUILTIN_COMMAND_TYPE
                    cmd = DirectCast(obj, userRPL_BuiltinCommand)
                    Write(1, numOfObjects)
                    Write(1, cmd.str)
                ElseIf (typeName = "jalvolia.userRPL_BuiltinFunction") Then
                    numOfObjects = USER_RPL_BUILTIN_FUNCTION_TYPE
                    fn = DirectCast(obj, userRPL_BuiltinFunction)
                    Write(1, numOfObjects)
                    Write(1, fn.str)
                End If
            Next j

        End If

    End Sub

    Sub SaveGeneratedGlobalVarList()
        Dim i As Integer
        Dim lObj As Object
        Dim varName, cc1 As String
        Dim varType As Integer
        Dim r As userRPL_Real
        Dim rr As userRPL_Integer
        Dim rb As userRPL_Binary
        Dim rg As userRPL_GROB
        Dim rs As userRPL_String
        Dim rp As userRPL_Program
        Dim str As String
        Dim rv As userRPL_GlobalName
        Dim rlv As userRPL_LocalName
        Dim rl As userRPL_List
        Dim str1 As String
        Dim rra As userRPL_RealArray

        ' The count comes first. Each variable then writes name, type, location string and text,
        ' the exact order GetGeneratedGlobalVarList reads them.
        Write(1, gGeneratedGlobalVarList.numOfMembers)
        If (gGeneratedGlobalVarList.numOfMembers) Then
            For i = 1 To gGeneratedGlobalVarList.numOfMembers
                ' getItem takes a 1-based index, returns the object, and supplies the name, type
                ' code and location string used in the writes below.
                lObj = gGeneratedGlobalVarList.getItem(varName, varType, cc1, i)
                Write(1, varName)
                Write(1, varType)
                Write(1, cc1)
                Select Case varType
                    Case USER_RPL_REAL_TYPE
                        r = DirectCast(lObj, userRPL_Real)
                        Write(1, r.str)
                    Case USER_RPL_INTEGER_TYPE
                        rr = DirectCast(lObj, userRPL_Integer)
                        Write(1, rr.str)
                    Case USER_RPL_BINARY_TYPE
                        rb = DirectCast(lObj, userRPL_Binary)
                        Write(1, rb.str)
                    Case USER_RPL_GROB_TYPE
                        rg = DirectCast(lObj, userRPL_GROB)
                        Write(1, rg.str1)
                    Case USER_RPL_STRING_TYPE
                        rs = DirectCast(lObj, userRPL_String)
                        ' Strings are written in single quotes, which the restore side turns into
                        ' double quotes.
                        Write(1, "'" + rs.value + "'")
                    Case USER_RPL_PROGRAM_TYPE
                        rp = DirectCast(lObj, userRPL_Program)
                        str = rp.allText
                        ' Program quotes become @, which the restore side turns back into double
                        ' quotes for type 0.
                        str = str.Replace("""", "@")
                        Write(1, str)
                    Case USER_RPL_GLOBAL_NAME_TYPE
                        rv = DirectCast(lObj, userRPL_GlobalName)
                        Write(1, rv.value)
                    Case USER_RPL_LOCAL_NAME_TYPE
                        rlv = DirectCast(lObj, userRPL_LocalName)
                        Write(1, rlv.value)
                    Case USER_RPL_LIST_TYPE
                        rl = DirectCast(lObj, userRPL_List)
                        ' toStr1 refreshes str1 before it is read; the list's quotes are then
                        ' swapped for '.
                        rl.toStr1()
                        str1 = rl.str1
                        str1 = str1.Replace("""", "'")
                        Write(1, str1)
                    Case USER_RPL_REAL_ARRAY_TYPE
                        rra = DirectCast(lObj, userRPL_RealArray)
                        Write(1, rra.str)
                End Select
            Next i
        End If

    End Sub

End Module
