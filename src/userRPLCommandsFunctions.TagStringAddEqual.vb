Imports System.Math

Partial Module userRPLCommandsFunctions

    '   TO_TAG (Builtin Command)
    '
    '   Inputs: The <name> to attach to the object and the object itself. The order
    '           does not matter.
    '   Outputs: The tagged object.
    '
    '   Notes: Some objects ignore all this but when the object has a custom property
    '          and in order to not break compatibility with the custom properties, this
    '          command is used
    Public Function userRPLCmdFuncTO_TAG() As Integer
        'Command: TO_TAG
        '
        'Inputs: The <name> to attach to the object and the object itself. The order
        '        does not matter.
        'Outputs: The tagged object.
        'Notes: Some objects ignore all this but when the object has a custom property
        '       and in order to not break compatibility with the custom properties, this
        '       command is used
        Dim objName As String, obj As Object, obj2 As Object
        Dim rObj As userRPL_GlobalName
        Dim rList As userRPL_List
        Dim rReal As userRPL_Real
        Dim rLocalName As userRPL_LocalName
        Dim rString As userRPL_String
        Dim rInteger As userRPL_Integer
        Dim rBinary As userRPL_Binary
        Dim rGROB As userRPL_GROB
        Dim rProgram As userRPL_Program
        Dim rRealArray As userRPL_RealArray
        Dim objType As Integer, obj2Type As Integer


        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS 'Error: Not enough arguments.

        ' Level 1 must hold the name, as a global name or a string. Level 2 holds the object to
        ' tag.
        objType = getStackElementType(1)
        obj2Type = getStackElementType(2)
        'They can be anything with the exception of string representation of objects
        If obj2Type = USER_RPL_UNKNOWN_TYPE Or obj2Type = USER_RPL_BUILTIN_FUNCTION_TYPE Or obj2Type = USER_RPL_BUILTIN_COMMAND_TYPE Then Return ERR_BADARGTYPE

        'Step 1: Get the name and the object
        If objType <> USER_RPL_GLOBAL_NAME_TYPE And objType <> USER_RPL_STRING_TYPE Then Return ERR_BADARGTYPE
        ' Both type checks run before these pops, so a rejected call leaves the stack as it was.
        obj = rpnStack.Pop
        obj2 = rpnStack.Pop
        If objType = USER_RPL_GLOBAL_NAME_TYPE Then
            rObj = CType(obj, userRPL_GlobalName)
            objName = rObj.value
        Else
            rString = CType(obj, userRPL_String)
            objName = rString.value
        End If
        'Purge the name because we already have what we need
        purgeObject(obj)

        'Step 2: Attach the name to the object
        Select Case obj2Type
            ' A type with no case here, for example a NULLNAME, is pushed back untouched and
            ' untagged.
            Case USER_RPL_REAL_TYPE
                rReal = CType(obj2, userRPL_Real)
                rReal.tag = objName
                ' The prefix goes in front of the current display text. Example: a real shown as
                ' "5" tagged with A shows "A: 5".
                rReal.str = objName & ": " & rReal.str
            Case USER_RPL_INTEGER_TYPE
                rInteger = CType(obj2, userRPL_Integer)
                rInteger.tag = objName
                rInteger.str = objName & ": " & rInteger.str
            Case USER_RPL_BINARY_TYPE
                rBinary = CType(obj2, userRPL_Binary)
                rBinary.tag = objName
                ' The binary, GROB, list and real array cases rebuild their display through toStr
                ' after the tag is set.
                rBinary.toStr()
            Case USER_RPL_GROB_TYPE
                rGROB = CType(obj2, userRPL_GROB)
                rGROB.tag = objName
                rGROB.toStr()
            Case USER_RPL_STRING_TYPE
                rString = CType(obj2, userRPL_String)
                rString.tag = objName
                ' This is built from value rather than str, so a string that is already tagged
                ' shows only the new prefix.
                rString.str = objName & ": " & rString.value
            Case USER_RPL_PROGRAM_TYPE
                rProgram = CType(obj2, userRPL_Program)
                ' Only the tag is set for a program. Its display text is not changed here.
                rProgram.tag = objName
            Case USER_RPL_GLOBAL_NAME_TYPE
                rObj = CType(obj2, userRPL_GlobalName)
                rObj.tag = objName
                rObj.str = objName & ": " & rObj.value
            Case USER_RPL_LOCAL_NAME_TYPE
                rLocalName = CType(obj2, userRPL_LocalName)
                rLocalName.tag = objName
                rLocalName.str = objName & ": " & rLocalName.value
            Case USER_RPL_LIST_TYPE
                rList = CType(obj2, userRPL_List)
                rList.tag = objName
                rList.toStr()
            Case USER_RPL_REAL_ARRAY_TYPE
                rRealArray = CType(obj2, userRPL_RealArray)
                rRealArray.tag = objName
                rRealArray.toStr()
        End Select

        'Step 3: Put the object back in the stack
        rpnStack.Push(obj2)

        Return ERR_NONE
    End Function


    '   BYTES (Builtin Function)
    '   
    '   Inputs: obj
    '   Outputs: #0, 0
    '
    '   Notes: The size of the object is not measured, so both results
    '          are zero.
    Public Function userRPLCmdFuncBYTES() As Integer
        'Function: BYTES
        '
        'Inputs: obj
        'Outputs: #0, 0
        'Notes: The size of the object is not measured, so both results
        '       are zero.
        Dim rBinary As userRPL_Binary
        Dim rReal As userRPL_Real
        Dim objType As Integer

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS 'Error: Not enough arguments.

        'Get the object type
        objType = getStackElementType(1)
        ' Any listed type is accepted and discarded. Other types return before the pop, so the
        ' stack is unchanged.
        Select Case objType
            Case USER_RPL_REAL_TYPE : purgeObject(rpnStack.Pop())
            Case USER_RPL_INTEGER_TYPE : purgeObject(rpnStack.Pop())
            Case USER_RPL_BINARY_TYPE : purgeObject(rpnStack.Pop())
            Case USER_RPL_GROB_TYPE : purgeObject(rpnStack.Pop())
            Case USER_RPL_STRING_TYPE : purgeObject(rpnStack.Pop())
            Case USER_RPL_PROGRAM_TYPE : purgeObject(rpnStack.Pop())
            Case USER_RPL_GLOBAL_NAME_TYPE : purgeObject(rpnStack.Pop())
            Case USER_RPL_LOCAL_NAME_TYPE : purgeObject(rpnStack.Pop())
            Case USER_RPL_LIST_TYPE : purgeObject(rpnStack.Pop())
            Case USER_RPL_BUILTIN_FUNCTION_TYPE : purgeObject(rpnStack.Pop())
            Case USER_RPL_BUILTIN_COMMAND_TYPE : purgeObject(rpnStack.Pop())
            Case USER_RPL_REAL_ARRAY_TYPE : purgeObject(rpnStack.Pop())
            Case Else : Return ERR_BADARGTYPE
        End Select

        'Generate the BINARY_NUMBER and REAL results
        rBinary = New userRPL_Binary(0)
        'The size is not measured, so it is assumed to be zero.
        rpnStack.Push(rBinary)
        ' The binary is pushed first, so the real 0 ends on level 1 and #0 on level 2.
        rReal = New userRPL_Real(0)
        rpnStack.Push(rReal)

        Return ERR_NONE
    End Function

    '   TO_STRING (Builtin Function)
    '
    '   Inputs: obj
    '   Outputs: string_of_obj
    '
    '   Notes: Converts any object to a string.
    Public Function userRPLCmdFuncTO_STRING() As Integer
        'Function: TO_STRING
        '
        'Inputs: obj
        'Outputs: string_of_obj
        'Notes: Converts any object to a string.
        Dim objectList As Array
        Dim obj As String, rString As userRPL_String
        Dim objectType As Integer

        If rpnStack.Count < 1 Then Return ERR_TOOFEWARGS 'Error: Not enough arguments.

        objectType = getStackElementType(1)
        ' Index 0 is read as the level-1 object, the one whose type getStackElementType(1)
        ' returned.
        objectList = rpnStack.ToArray

        Select Case objectType
            ' str is used here, so a tagged real gives its "name: " prefix as part of the text.
            Case USER_RPL_REAL_TYPE : obj = (CType(objectList(0), userRPL_Real)).str
            Case USER_RPL_INTEGER_TYPE : obj = (CType(objectList(0), userRPL_Integer)).str
            Case USER_RPL_BINARY_TYPE : obj = (CType(objectList(0), userRPL_Binary)).str
            Case USER_RPL_GROB_TYPE : obj = (CType(objectList(0), userRPL_GROB)).str
            ' A string yields its raw value, so any tag prefix is left out of the result.
            Case USER_RPL_STRING_TYPE : obj = (CType(objectList(0), userRPL_String)).value
            Case USER_RPL_PROGRAM_TYPE : obj = (CType(objectList(0), userRPL_Program)).allText
            ' Names are wrapped in single quotes. Example: a global name X becomes 'X'.
            Case USER_RPL_GLOBAL_NAME_TYPE : obj = "'" & (CType(objectList(0), userRPL_GlobalName)).value & "'"
            Case USER_RPL_LOCAL_NAME_TYPE : obj = "'" & (CType(objectList(0), userRPL_LocalName)).value & "'"
            Case USER_RPL_LIST_TYPE : obj = (CType(objectList(0), userRPL_List)).str
            Case USER_RPL_BUILTIN_FUNCTION_TYPE : obj = (CType(objectList(0), userRPL_BuiltinFunction)).str
            ' Built-in commands get a leading space before their text.
            Case USER_RPL_BUILTIN_COMMAND_TYPE : obj = " " & (CType(objectList(0), userRPL_BuiltinCommand)).str
            Case USER_RPL_REAL_ARRAY_TYPE : obj = (CType(objectList(0), userRPL_RealArray)).str
            Case Else : Return ERR_BADARGTYPE
        End Select

        'Generate the string result
        rString = New userRPL_String(obj, "")

        'Purge the object and put the resulting string back in the stack
        purgeObject(rpnStack.Pop())
        rpnStack.Push(rString)

        Return ERR_NONE
    End Function


    '   + (Builtin Function)
    '
    '   Inputs: obj1, obj2
    '   Outputs: obj1+obj2
    '
    '
    '   Notes: Returns obj1 + obj2
    Public Function userRPLCmdFuncADD() As Integer
        'Function: +
        '
        'Inputs: obj1, obj2
        'Outputs: obj1+obj2
        '
        'Notes: Returns obj1 + obj2
        Dim objectList As Array
        Dim rObject, rObject2 As Object
        Dim rBinary, rBinary2 As userRPL_Binary
        Dim rFunct As userRPL_BuiltinFunction
        Dim rCmd As userRPL_BuiltinCommand
        Dim rName As userRPL_GlobalName
        Dim rList1, rList2 As userRPL_List
        Dim rGROB As userRPL_GROB
        Dim rRInt1, rRInt2 As userRPL_Integer
        Dim rLName As userRPL_LocalName
        Dim rString1, rString2 As userRPL_String
        Dim typeObj1, typeObj2 As Integer
        Dim i, levelMember As Integer
        Dim rProgram As userRPL_Program
        Dim rRArray As userRPL_RealArray
        Dim rReal1, rReal2 As userRPL_Real
        Dim rList As userRPL_List
        Dim rRBinary As userRPL_Binary, tObject As Object

        'Verify that there are at least 2 elements in the stack
        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS 'There aren't 2 elements in the stack.

        typeObj1 = getStackElementType(1)
        typeObj2 = getStackElementType(2)

        ' A global name can only be added to a string or a list. Any other pairing returns 516
        ' before anything is popped, so the stack is unchanged.
        If typeObj1 = USER_RPL_GLOBAL_NAME_TYPE Then
            If Not (typeObj2 = USER_RPL_STRING_TYPE Or typeObj2 = USER_RPL_LIST_TYPE) Then Return 516
        End If
        If typeObj2 = USER_RPL_GLOBAL_NAME_TYPE Then
            If Not (typeObj1 = USER_RPL_STRING_TYPE Or typeObj1 = USER_RPL_LIST_TYPE) Then Return 516
        End If

        'Get the representation of the entire stack in case that it is needed.
        objectList = rpnStack.ToArray

        'Optimized code: ADD with object types INTEGER, REAL and BINARY_NUMBER
        If typeObj1 = USER_RPL_INTEGER_TYPE And typeObj2 = USER_RPL_INTEGER_TYPE Then
            'Integer + Integer = Integer
            rRInt1 = CType(rpnStack.Pop, userRPL_Integer)
            rRInt2 = CType(rpnStack.Pop, userRPL_Integer)
            ' The level-1 object is reused as the result and the level-2 operand is purged.
            ' Addition is commutative, so the operand order does not change the value.
            rRInt1.value += rRInt2.value
            ' The display text is rebuilt from the value, which drops any "name: " prefix.
            ' RemoveTag then clears the tag itself.
            rRInt1.str = rRInt1.value.ToString
            rRInt1.RemoveTag()
            rpnStack.Push(rRInt1)
            purgeObject(rRInt2)
            Return ERR_NONE
        ElseIf typeObj1 = USER_RPL_REAL_TYPE And typeObj2 = USER_RPL_REAL_TYPE Then
            'Real + Real = Real
            rReal1 = CType(rpnStack.Pop, userRPL_Real)
            rReal2 = CType(rpnStack.Pop, userRPL_Real)
            rReal1.value += rReal2.value
            rReal1.str = rReal1.value.ToString
            rReal1.RemoveTag()
            rpnStack.Push(rReal1)
            purgeObject(rReal2)
            Return ERR_NONE
        ElseIf typeObj1 = USER_RPL_INTEGER_TYPE And typeObj2 = USER_RPL_REAL_TYPE Then
            'Integer + Real = Real
            rRInt1 = CType(rpnStack.Pop, userRPL_Integer)
            rReal1 = CType(rpnStack.Pop, userRPL_Real)
            ' In mixed integer/real sums the result is always the real object, whichever level it
            ' came from.
            rReal1.value += rRInt1.value
            rReal1.str = rReal1.value.ToString
            rReal1.RemoveTag()
            rpnStack.Push(rReal1)
            purgeObject(rRInt1)
            Return ERR_NONE
        ElseIf typeObj1 = USER_RPL_REAL_TYPE And typeObj2 = USER_RPL_INTEGER_TYPE Then
            'Real + Integer = Real
            rReal1 = CType(rpnStack.Pop, userRPL_Real)
            rRInt1 = CType(rpnStack.Pop, userRPL_Integer)
            rReal1.value += rRInt1.value
            rReal1.str = rReal1.value.ToString
            rReal1.RemoveTag()
            rpnStack.Push(rReal1)
            purgeObject(rRInt1)
            Return ERR_NONE
        ElseIf typeObj1 = USER_RPL_BINARY_TYPE And typeObj2 = USER_RPL_BINARY_TYPE Then
            'Binary + Binary = Binary
            rBinary = CType(rpnStack.Pop, userRPL_Binary)
            rBinary2 = CType(rpnStack.Pop, userRPL_Binary)
            rBinary.value += rBinary2.value
            rBinary.toStr()
            rBinary.RemoveTag()
            rpnStack.Push(rBinary)
            purgeObject(rBinary2)
            Return ERR_NONE
        ElseIf typeObj1 = USER_RPL_BINARY_TYPE And typeObj2 = USER_RPL_INTEGER_TYPE Then
            'Binary + Integer = Binary
            rBinary = CType(rpnStack.Pop, userRPL_Binary)
            rRInt1 = CType(rpnStack.Pop, userRPL_Integer)
            ' The integer is added to the binary's value and the binary is kept as the result
            ' type.
            rBinary.value += rRInt1.value
            rBinary.toStr()
            rBinary.RemoveTag()
            rpnStack.Push(rBinary)
            purgeObject(rRInt1)
            Return ERR_NONE
        ElseIf typeObj1 = USER_RPL_INTEGER_TYPE And typeObj2 = USER_RPL_BINARY_TYPE Then
            'Integer + Binary = Binary
            rRInt1 = CType(rpnStack.Pop, userRPL_Integer)
            rBinary = CType(rpnStack.Pop, userRPL_Binary)
            rBinary.value += rRInt1.value
            rBinary.toStr()
            rBinary.RemoveTag()
            rpnStack.Push(rBinary)
            purgeObject(rRInt1)
            Return ERR_NONE
        ElseIf typeObj1 = USER_RPL_BINARY_TYPE And typeObj2 = USER_RPL_REAL_TYPE Then
            'Binary + Real = Binary
            rBinary = CType(rpnStack.Pop, userRPL_Binary)
            rReal1 = CType(rpnStack.Pop, userRPL_Real)
            ' Math.Round defaults to banker's rounding, so 2.5 adds 2 and 3.5 adds 4. A rounded
            ' real outside the Integer range makes CInt raise an OverflowException.
            rBinary.value += CInt(Round(rReal1.value, 0))
            rBinary.toStr()
            rBinary.RemoveTag()
            rpnStack.Push(rBinary)
            purgeObject(rReal1)
            Return ERR_NONE
        ElseIf typeObj1 = USER_RPL_REAL_TYPE And typeObj2 = USER_RPL_BINARY_TYPE Then
            'Real + Binary = Binary
            rReal1 = CType(rpnStack.Pop, userRPL_Real)
            rBinary = CType(rpnStack.Pop, userRPL_Binary)
            rBinary.value += CInt(Round(rReal1.value, 0))
            rBinary.toStr()
            rBinary.RemoveTag()
            rpnStack.Push(rBinary)
            purgeObject(rReal1)
            Return ERR_NONE
        End If

        'LIST + LIST = LIST
        If typeObj1 = USER_RPL_LIST_TYPE And typeObj2 = USER_RPL_LIST_TYPE Then
            ' The level-2 list is the result, and the level-1 members go after its own. Example:
            ' {1 2} {3} + gives {1 2 3}.
            rList1 = (CType(rpnStack.Pop, userRPL_List))
            rList2 = (CType(rpnStack.Pop, userRPL_List))
            ' An empty level-1 list skips the loop and leaves rList2 as it was.
            If Not rList1.isEmpty Then
                For i = 1 To rList1.list.Count
                    rList1.getListMember(i, rObject, levelMember)
                    ' Copies are added so the members handed to purgeObject with rList1 are not
                    ' the ones now held by rList2.
                    tObject = userRPLEmulator.dup(rObject)
                    rList2.add(tObject, levelMember)
                Next
            End If
            rpnStack.Push(rList2)
            purgeObject(rList1)
            Return ERR_NONE
        End If

        'STRING + STRING = STRING
        If typeObj1 = USER_RPL_STRING_TYPE And typeObj2 = USER_RPL_STRING_TYPE Then
            'Concatenate two strings
            rString1 = CType(rpnStack.Pop, userRPL_String)
            rString2 = CType(rpnStack.Pop, userRPL_String) 'Result modifies rString2.
            Dim tmpString As String
            tmpString = rString2.value
            ' The length check keeps ":" and "::" from counting as a label. A label such as ":A:"
            ' plus "x" gives ":A: x".
            If Len(tmpString) >= 3 Then
                If Mid(tmpString, 1, 1) = ":" And Mid(tmpString, Len(tmpString), 1) = ":" Then
                    tmpString &= " "
                End If
            End If
            rString2.value = tmpString & rString1.value
            ' The result keeps only the level-2 tag. A tag on the level-1 string is dropped with
            ' the purged object.
            If rString2.tag <> "" Then rString2.str = rString2.tag & ": " & rString2.value Else rString2.str = rString2.value
            rpnStack.Push(rString2)
            purgeObject(rString1)
            Return ERR_NONE
        End If

        'LIST + anyObject = LIST (True only if anyObject is not a LIST or NULLNAME
        If typeObj2 = USER_RPL_LIST_TYPE Then
            ' The object at level 1 is appended as is, not duplicated, and is not purged because
            ' it now lives in the list. The level-2 list keeps its tag. A NULLNAME falls through
            ' to the later cases.
            If Not (typeObj1 = USER_RPL_LIST_TYPE Or typeObj1 = USER_RPL_UNKNOWN_TYPE) Then
                rObject = rpnStack.Pop
                rList1 = (CType(rpnStack.Pop, userRPL_List))
                rList1.add(rObject, typeObj1)
                rpnStack.Push(rList1)
                Return ERR_NONE
            End If
        End If

        'anyObject + LIST = LIST (True only if anyObject is not a LIST or NULLNAME
        If typeObj1 = USER_RPL_LIST_TYPE Then
            If Not (typeObj2 = USER_RPL_LIST_TYPE Or typeObj2 = USER_RPL_UNKNOWN_TYPE) Then
                ' This is a new untagged list holding the level-2 object first, then copies of the
                ' level-1 members. Example: 5 {1 2} + gives {5 1 2}. The original list and any tag
                ' on it are purged.
                rList = New userRPL_List("")
                rList1 = (CType(rpnStack.Pop, userRPL_List))
                rObject = rpnStack.Pop
                rList.add(rObject, typeObj2)
                If Not rList1.isEmpty Then
                    For i = 1 To rList1.list.Count
                        rList1.getListMember(i, rObject, levelMember)
                        tObject = userRPLEmulator.dup(rObject)
                        rList.add(tObject, levelMember)
                    Next
                End If
                rpnStack.Push(rList)
                purgeObject(rList1)
                Return ERR_NONE
            End If
        End If

        'STRING + NOT(NULLNAME) = STRING
        If typeObj2 = USER_RPL_STRING_TYPE And typeObj1 <> USER_RPL_UNKNOWN_TYPE Then
            rObject = rpnStack.Pop
            rString2 = (CType(rpnStack.Pop, userRPL_String))
            ' Names are appended bare, without the quotes TO_STRING puts around them. A GROB
            ' contributes str1, not str.
            Select Case typeObj1
                Case USER_RPL_REAL_TYPE
                    rReal1 = CType(rObject, userRPL_Real)
                    rString2.value &= rReal1.str
                Case USER_RPL_INTEGER_TYPE
                    rRInt1 = CType(rObject, userRPL_Integer)
                    rString2.value &= rRInt1.str
                Case USER_RPL_BINARY_TYPE
                    rBinary = CType(rObject, userRPL_Binary)
                    rString2.value &= rBinary.str
                Case USER_RPL_GROB_TYPE
                    rGROB = CType(rObject, userRPL_GROB)
                    rString2.value &= rGROB.str1
                Case USER_RPL_PROGRAM_TYPE
                    rProgram = CType(rObject, userRPL_Program)
                    rString2.value &= rProgram.allText
                Case USER_RPL_GLOBAL_NAME_TYPE
                    rName = CType(rObject, userRPL_GlobalName)
                    rString2.value &= rName.value
                Case USER_RPL_LOCAL_NAME_TYPE
                    rLName = CType(rObject, userRPL_LocalName)
                    rString2.value &= rLName.value
                Case USER_RPL_BUILTIN_FUNCTION_TYPE
                    rFunct = CType(rObject, userRPL_BuiltinFunction)
                    rString2.value &= rFunct.str
                Case USER_RPL_BUILTIN_COMMAND_TYPE
                    rCmd = CType(rObject, userRPL_BuiltinCommand)
                    rString2.value &= rCmd.str
                Case USER_RPL_REAL_ARRAY_TYPE
                    rRArray = CType(rObject, userRPL_RealArray)
                    rString2.value &= rRArray.str
            End Select
            If rString2.tag <> "" Then rString2.str = rString2.tag & ": " & rString2.value Else rString2.str = rString2.value
            rpnStack.Push(rString2)
            purgeObject(rObject)
            Return ERR_NONE
        End If

        'NOT(NULLNAME) + STRING = STRING
        If typeObj1 = USER_RPL_STRING_TYPE And typeObj2 <> USER_RPL_UNKNOWN_TYPE Then
            rString1 = (CType(rpnStack.Pop, userRPL_String))
            rObject = rpnStack.Pop
            Select Case typeObj2
                Case USER_RPL_REAL_TYPE
                    rReal2 = CType(rObject, userRPL_Real)
                    rString1.value = rReal2.str & rString1.value
                Case USER_RPL_INTEGER_TYPE
                    rRInt2 = CType(rObject, userRPL_Integer)
                    rString1.value = rRInt2.str & rString1.value
                Case USER_RPL_BINARY_TYPE
                    rRBinary = CType(rObject, userRPL_Binary)
                    rString1.value = rRBinary.str & rString1.value
                Case USER_RPL_GROB_TYPE
                    rGROB = CType(rObject, userRPL_GROB)
                    rString1.value = rGROB.str1 & rString1.value
                Case USER_RPL_PROGRAM_TYPE
                    rProgram = CType(rObject, userRPL_Program)
                    rString1.value = rProgram.allText & rString1.value
                Case USER_RPL_GLOBAL_NAME_TYPE
                    rName = CType(rObject, userRPL_GlobalName)
                    rString1.value = rName.value & rString1.value
                Case USER_RPL_LOCAL_NAME_TYPE
                    rLName = CType(rObject, userRPL_LocalName)
                    rString1.value = rLName.value & rString1.value
                Case USER_RPL_BUILTIN_FUNCTION_TYPE
                    rFunct = CType(rObject, userRPL_BuiltinFunction)
                    rString1.value = rFunct.str & rString1.value
                Case USER_RPL_BUILTIN_COMMAND_TYPE
                    rCmd = CType(rObject, userRPL_BuiltinCommand)
                    rString1.value = rCmd.str & rString1.value
                Case USER_RPL_REAL_ARRAY_TYPE
                    rRArray = CType(rObject, userRPL_RealArray)
                    rString1.value = rRArray.str & rString1.value
            End Select
            If rString1.tag <> "" Then rString1.str = rString1.tag & ": " & rString1.value Else rString1.str = rString1.value
            rpnStack.Push(rString1)
            purgeObject(rObject)
            Return ERR_NONE
        End If

        ' In VB And binds tighter than Or, so this reads as (GROB and GROB) or (REALARRAY and
        ' REALARRAY). Both operands stay on the stack and -1 is returned after the message box.
        If typeObj1 = USER_RPL_GROB_TYPE And typeObj2 = USER_RPL_GROB_TYPE Or _
           typeObj1 = USER_RPL_REAL_ARRAY_TYPE And typeObj2 = USER_RPL_REAL_ARRAY_TYPE Then
            'Functions for these operand types are not supported yet
            MsgBox("Function For Operand Type Not Supported", MsgBoxStyle.Exclamation, "+ Error:")
            Return -1
        End If

        ' Every remaining pairing is rejected with both operands still on the stack.
        Return ERR_BADARGTYPE
    End Function

    '   == (Builtin Function)
    '
    '   Inputs: obj1, obj2
    '   Outputs: obj1==obj2
    '
    '   Notes: Returns 1 if obj1 is equal to obj2 or 0 otherwise.
    Public Function userRPLCmdFuncEqual() As Integer
        'Function: ==
        '
        'Inputs: obj1, obj2
        'Outputs: obj1==obj2
        '
        'Notes: Returns 1 if obj1 is equal to obj2 or 0 otherwise.
        Return userRPLCmdFuncCompareEqual(True, False)
    End Function

    '   != (Builtin Function)
    '
    '   Inputs: obj1, obj2
    '   Outputs: obj1!=obj2
    '
    '   Notes: Returns 1 if obj1 is not equal to obj2 or 0 otherwise.
    Public Function userRPLCmdFuncNotEqual() As Integer
        'Function: !=
        '
        'Inputs: obj1, obj2
        'Outputs: obj1!=obj2
        '
        'Notes: Returns 1 if obj1 is not equal to obj2 or 0 otherwise.
        Return userRPLCmdFuncCompareEqual(False, False)
    End Function

    '   SAME (Builtin Function)
    '
    '   Inputs: obj1, obj2
    '   Outputs: obj1 SAME obj2
    '
    '   Notes: Returns 1 if obj1 is the same instance with obj2 or 0 otherwise.
    Public Function userRPLCmdFuncSAME() As Integer
        'Function: SAME
        '
        'Inputs: obj1, obj2
        'Outputs: obj1 SAME obj2
        '
        'Notes: Returns 1 if obj1 is the same instance with obj2 or 0 otherwise.
        Return userRPLCmdFuncCompareEqual(True, True)
    End Function

End Module
