''' <summary>
''' Models a tagged list of values and a numeric array, each as two parallel ArrayLists: list holds
''' the element objects and types holds the integer type code at the same index. Every method
''' dispatches on that code with Select Case to cast the element and call its dup, IsSame or str. In
''' the list class, the constructor, add, putListMember and RemoveTag rebuild the cached display
''' text str right away, so callers can read str without calling toStr. Member access uses one-based
''' indexes. Two small wrappers, one for an invalid-type marker and one for a builtin function,
''' carry text and copy or compare by it.
''' </summary>
Public Class userRPL_List
    ''' <summary>
    ''' str is the display text that toStr rebuilds after each change; str1 is a second rendering
    ''' built only when toStr1 is called, so it can be out of date between calls.
    ''' </summary>
    Public str, str1 As String
    ''' <summary>
    ''' Element objects; index i here always pairs with index i in types, and add and putListMember
    ''' write both so the two stay the same length.
    ''' </summary>
    Public list As ArrayList
    ''' <summary>
    ''' Integer type codes matching list; the Select Case blocks read them to decide which class to
    ''' cast each element to.
    ''' </summary>
    Public types As ArrayList
    ''' <summary>
    ''' Optional label; when not empty, toStr puts it in front of str as 'tag: '.
    ''' </summary>
    Public tag As String

    ''' <summary>
    ''' Reports the type through userRPLVarType with this class's code; every class here follows the
    ''' same pattern.
    ''' </summary>
    Public ReadOnly Property userRPLType() As Short
        Get
            userRPLType = userRPLVarType(USER_RPL_LIST_TYPE)
        End Get
    End Property

    ''' <summary>
    ''' Starts with no members, so the toStr call leaves str as '{ }', or 'T: { }' when tagValue is
    ''' T.
    ''' </summary>
    Public Sub New(ByVal tagValue As String)
        str1 = ""
        list = New ArrayList
        types = New ArrayList
        tag = tagValue
        toStr()
    End Sub

    Public Sub RemoveTag()
        ' The check skips the rebuild when there is no tag to drop.
        If tag <> "" Then
            tag = ""
            toStr()
        End If
    End Sub

    ''' <summary>
    ''' Deep copy: each element is copied through its own dup and keeps the same type code, so
    ''' changing the copy's members leaves this list alone.
    ''' </summary>
    Public Function dup()
        Dim list As userRPL_List
        Dim obj As Object
        ' Created with an empty tag; the real tag is set before any add runs, so each add's toStr
        ' rebuild already includes it.
        list = New userRPL_List("")
        ' Matters only for an empty source list, where no add runs to rebuild str.
        list.str = Me.str
        list.tag = Me.tag
        For q As Integer = 0 To Me.list.Count - 1
            Select Case Me.types.Item(q)
                Case USER_RPL_REAL_TYPE
                    Dim var As userRPL_Real
                    var = Me.list.Item(q)
                    obj = var.dup
                Case USER_RPL_INTEGER_TYPE
                    Dim var As userRPL_Integer
                    var = Me.list.Item(q)
                    obj = var.dup
                Case USER_RPL_BINARY_TYPE
                    Dim var As userRPL_Binary
                    var = Me.list.Item(q)
                    obj = var.dup
                Case USER_RPL_GROB_TYPE
                    Dim var As userRPL_GROB
                    var = Me.list.Item(q)
                    obj = var.dup
                Case USER_RPL_STRING_TYPE
                    Dim var As userRPL_String
                    var = Me.list.Item(q)
                    obj = var.dup
                Case USER_RPL_PROGRAM_TYPE
                    Dim var As userRPL_Program
                    var = Me.list.Item(q)
                    obj = var.dup
                Case USER_RPL_GLOBAL_NAME_TYPE
                    Dim var As userRPL_GlobalName
                    var = Me.list.Item(q)
                    obj = var.dup
                Case USER_RPL_LOCAL_NAME_TYPE
                    Dim var As userRPL_LocalName
                    var = Me.list.Item(q)
                    obj = var.dup
                Case USER_RPL_LIST_TYPE
                    Dim var As userRPL_List
                    var = Me.list.Item(q)
                    obj = var.dup
                Case USER_RPL_BUILTIN_FUNCTION_TYPE '' Function variable   
                    Dim var As userRPL_BuiltinFunction
                    var = Me.list.Item(q)
                    obj = var.dup
                Case USER_RPL_BUILTIN_COMMAND_TYPE '' Command variable   
                    Dim var As userRPL_BuiltinCommand
                    var = Me.list.Item(q)
                    obj = var.dup
                Case USER_RPL_REAL_ARRAY_TYPE
                    Dim var As userRPL_RealArray
                    var = Me.list.Item(q)
                    obj = var.dup
                Case Else
            End Select
            ' add appends both the copied object and its code and rebuilds str on the copy.
            list.add(obj, Me.types.Item(q))
        Next q
        dup = list
    End Function

    ''' <summary>
    ''' Equality is structural: same count, the same type code at each index, each pair equal by the
    ''' element's own IsSame, and equal tags. Nested lists recurse through this same method.
    ''' </summary>
    Public Function IsSame(ByVal obj As userRPL_List) As Boolean
        ' Two empty lists differ only by their tags. Example: an empty list tagged A against an
        ' empty list tagged B gives False.
        If (Me.list.Count = 0 And obj.list.Count = 0) Then Return obj.tag = Me.tag
        If Me.list.Count <> obj.list.Count Then Return False
        For q As Integer = 0 To Me.list.Count - 1
            Select Case Me.types.Item(q)
                Case USER_RPL_REAL_TYPE
                    Dim var As userRPL_Real
                    var = Me.list.Item(q)
                    ' The other element's code is checked against a fixed number before the cast,
                    ' so a mismatch returns False instead of passing a member of the wrong class
                    ' to IsSame.
                    If obj.types.Item(q) <> 3 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case USER_RPL_INTEGER_TYPE
                    Dim var As userRPL_Integer
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 10 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case USER_RPL_BINARY_TYPE
                    Dim var As userRPL_Binary
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 8 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case USER_RPL_GROB_TYPE
                    Dim var As userRPL_GROB
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 2 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case USER_RPL_STRING_TYPE
                    Dim var As userRPL_String
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 4 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case USER_RPL_PROGRAM_TYPE
                    Dim var As userRPL_Program
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 0 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case USER_RPL_GLOBAL_NAME_TYPE
                    Dim var As userRPL_GlobalName
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 6 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case USER_RPL_LOCAL_NAME_TYPE
                    Dim var As userRPL_LocalName
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 7 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case USER_RPL_LIST_TYPE
                    Dim var As userRPL_List
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 1 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case USER_RPL_BUILTIN_FUNCTION_TYPE '' Function variable   
                    Dim var As userRPL_BuiltinFunction
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 12 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case USER_RPL_BUILTIN_COMMAND_TYPE '' Command variable   
                    Dim var As userRPL_BuiltinCommand
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 13 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case USER_RPL_REAL_ARRAY_TYPE
                    Dim var As userRPL_RealArray
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 5 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                ' A member whose code matches no case is skipped without looking at the other
                ' list's member at that index.
                Case Else

            End Select
        Next q
        ' Reached only when every member matched; the tag is the last test.
        If obj.tag = Me.tag Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Builds str as '{', then a space and each member's text, then ' }'. Strings are wrapped in
    ''' double quotes; tagged strings, programs and global names get ' :tag: ' before them. Example:
    ''' members whose str are 1 and 2 plus an untagged string x, in a list tagged T, give 'T: { 1 2
    ''' "x" }'.
    ''' </summary>
    Public Overloads Sub toStr()
        str = "{"
        For q As Integer = 0 To list.Count - 1
            Select Case types.Item(q)
                Case USER_RPL_REAL_TYPE
                    Dim var As userRPL_Real
                    var = list.Item(q)
                    str &= " " & var.str
                Case USER_RPL_INTEGER_TYPE
                    Dim var As userRPL_Integer
                    var = list.Item(q)
                    str &= " " & var.str
                Case USER_RPL_BINARY_TYPE
                    Dim var As userRPL_Binary
                    var = list.Item(q)
                    str &= " " & var.str
                Case USER_RPL_GROB_TYPE
                    Dim var As userRPL_GROB
                    var = list.Item(q)
                    str &= " " & var.str
                Case USER_RPL_STRING_TYPE
                    Dim var As userRPL_String
                    var = list.Item(q)
                    If var.tag = "" Then
                        str &= " " & Chr(34) & var.value & Chr(34)
                    Else
                        str = str & " :" & var.tag & ": " & Chr(34) & var.value & Chr(34)
                    End If
                Case USER_RPL_PROGRAM_TYPE
                    Dim var As userRPL_Program
                    var = list.Item(q)
                    If var.tag = "" Then
                        str &= " " & var.allText
                    Else
                        str = str & " :" & var.tag & ": " & var.allText
                    End If
                Case USER_RPL_GLOBAL_NAME_TYPE
                    Dim var As userRPL_GlobalName
                    var = list.Item(q)
                    If var.tag = "" Then
                        str &= " " & var.value
                    Else
                        str = str & " :" & var.tag & ": " & var.value
                    End If
                Case USER_RPL_LOCAL_NAME_TYPE
                    Dim var As userRPL_LocalName
                    var = list.Item(q)
                    str &= " " & var.value
                Case USER_RPL_LIST_TYPE
                    Dim var As userRPL_List
                    var = list.Item(q)
                    ' Uses the nested list's cached str, which that list's own add and
                    ' putListMember keep current.
                    str &= " " & var.str
                Case USER_RPL_BUILTIN_FUNCTION_TYPE '' Function variable
                    Dim var As userRPL_BuiltinFunction
                    var = list.Item(q)
                    str &= " " & var.str

                Case USER_RPL_BUILTIN_COMMAND_TYPE '' Command variable 
                    Dim var As userRPL_BuiltinCommand
                    var = list.Item(q)
                    str &= " " & var.str
                Case USER_RPL_REAL_ARRAY_TYPE
                    Dim var As userRPL_RealArray
                    var = list.Item(q)
                    str &= " " & var.str
                Case Else
            End Select
        Next q
        str &= " }"
        ' The list's own tag is written as 'T: ' with no leading colon, unlike the ' :tag: ' form
        ' used for tagged members.
        If tag <> "" Then
            str = tag & ": " & str
        End If
    End Sub

    ''' <summary>
    ''' Same layout as toStr but written into str1. The differences are that GROB members contribute
    ''' their str1, and nested lists are refreshed with toStr1 first, so one call updates str1
    ''' through the whole nesting.
    ''' </summary>
    Public Overloads Sub toStr1()
        str1 = "{"
        For q As Integer = 0 To list.Count - 1
            Select Case types.Item(q)
                Case USER_RPL_REAL_TYPE
                    Dim var As userRPL_Real
                    var = list.Item(q)
                    str1 &= " " & var.str
                Case USER_RPL_INTEGER_TYPE
                    Dim var As userRPL_Integer
                    var = list.Item(q)
                    str1 &= " " & var.str
                Case USER_RPL_BINARY_TYPE
                    Dim var As userRPL_Binary
                    var = list.Item(q)
                    str1 &= " " & var.str
                Case USER_RPL_GROB_TYPE
                    Dim var As userRPL_GROB
                    var = list.Item(q)
                    str1 &= " " & var.str1
                Case USER_RPL_STRING_TYPE
                    Dim var As userRPL_String
                    var = list.Item(q)
                    If var.tag = "" Then
                        str1 &= " " & Chr(34) & var.value & Chr(34)
                    Else
                        str1 = str1 & " :" & var.tag & ": " & Chr(34) & var.value & Chr(34)
                    End If
                Case USER_RPL_PROGRAM_TYPE
                    Dim var As userRPL_Program
                    var = list.Item(q)
                    If var.tag = "" Then
                        str1 &= " " & var.allText
                    Else
                        str1 = str1 & " :" & var.tag & ": " & var.allText
                    End If
                Case USER_RPL_GLOBAL_NAME_TYPE
                    Dim var As userRPL_GlobalName
                    var = list.Item(q)
                    If var.tag = "" Then
                        str1 &= " " & var.value
                    Else
                        str1 = str1 & " :" & var.tag & ": " & var.value
                    End If
                Case USER_RPL_LOCAL_NAME_TYPE
                    Dim var As userRPL_LocalName
                    var = list.Item(q)
                    str1 &= " " & var.value
                Case USER_RPL_LIST_TYPE
                    Dim var As userRPL_List
                    var = list.Item(q)
                    ' Recursive refresh; without it a nested list's str1 could be empty or out of
                    ' date.
                    var.toStr1()
                    str1 &= " " & var.str1
                Case USER_RPL_BUILTIN_FUNCTION_TYPE '' Function variable
                    Dim var As userRPL_BuiltinFunction
                    var = list.Item(q)
                    str1 &= " " & var.str
                Case USER_RPL_BUILTIN_COMMAND_TYPE '' Command variable 
                    Dim var As userRPL_BuiltinCommand
                    var = list.Item(q)
                    str1 &= " " & var.str
                Case USER_RPL_REAL_ARRAY_TYPE
                    Dim var As userRPL_RealArray
                    var = list.Item(q)
                    str1 &= " " & var.str
                Case Else
            End Select
        Next q
        str1 &= " }"
        If tag <> "" Then
            str1 = tag & ": " & str1
        End If
    End Sub
    ''' <summary>
    ''' Appends at the end and rebuilds str, so each add costs a full rebuild. The type code must
    ''' match the object's class, or later casts in the Select Case blocks will fail.
    ''' </summary>
    Public Overloads Sub add(ByVal obj As Object, ByVal type As Integer) 'Add a member to the list
        Me.list.Add(obj)
        Me.types.Add(type)
        Me.toStr()
    End Sub
    Public Function isEmpty() As Boolean
        If Me.list.Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The index is one-based: indx 1 reads element 0. Returns -1 for an empty list or an indx
    ''' beyond Count and leaves obj and type untouched; returns 0 after filling them. An indx of 0
    ''' or less is not checked and reaches ArrayList.Item with a negative index, which throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Function getListMember(ByVal indx As Integer, ByRef obj As Object, ByRef type As Integer) As Integer 'obj: ref to object, type: ref integer variable
        If Me.isEmpty = True Then Return -1
        If indx > list.Count Then Return -1
        obj = Me.list.Item(indx - 1)
        type = Me.types.Item(indx - 1)
        Return 0
    End Function
    ''' <summary>
    ''' Replaces the member at one-based indx along with its code, then rebuilds str. Failure
    ''' returns -1; success reaches End Function without a Return, so VB returns the Integer default
    ''' 0, matching getListMember.
    ''' </summary>
    Public Overloads Function putListMember(ByVal indx As Integer, ByVal obj As Object, ByVal type As Integer) As Integer
        If Me.isEmpty = True Then Return -1
        If indx > list.Count Then Return -1
        Me.list.Item(indx - 1) = obj
        Me.types.Item(indx - 1) = type
        Me.toStr()
    End Function
    ''' <summary>
    ''' Passes each member to purgeObject in order, then calls Finalize on this object; the
    ''' ArrayLists themselves are not cleared.
    ''' </summary>
    Public Overloads Sub destroy()
        Dim q, r As Integer
        Dim x As Object
        r = Me.list.Count - 1
        For q = 0 To r
            x = list.Item(q)
            purgeObject(x)
        Next q
        Me.Finalize()
    End Sub
End Class
''' <summary>
''' Same list and types layout as userRPL_List, limited to real and integer members and rendered in
''' square brackets.
''' </summary>
Public Class userRPL_RealArray
    Public str, tag As String
    Public list, types As ArrayList

    Public ReadOnly Property userRPLType() As Short
        Get
            userRPLType = userRPLVarType(USER_RPL_REAL_ARRAY_TYPE)
        End Get
    End Property
    ''' <summary>
    ''' Unlike userRPL_List, str and tag stay Nothing here until they are set. VB string comparisons
    ''' treat Nothing as an empty string, so the tag tests in toStr and IsSame still work.
    ''' </summary>
    Public Sub New()
        Me.list = New ArrayList
        Me.types = New ArrayList
    End Sub
    ''' <summary>
    ''' One-based like the list version, but with no separate empty check: on an empty array any
    ''' indx of 1 or more is greater than Count and returns -1.
    ''' </summary>
    Public Function getListMember(ByVal indx As Integer, ByRef obj As Object, ByRef type As Integer) As Integer 'obj: ref to object, type: ref integer variable
        If indx > list.Count Then Return -1
        obj = Me.list.Item(indx - 1)
        type = Me.types.Item(indx - 1)
        Return 0
    End Function
    ''' <summary>
    ''' Returns -1 when indx is past the end; otherwise it rebuilds str and returns the Integer
    ''' default 0.
    ''' </summary>
    Public Overloads Function putListMember(ByVal indx As Integer, ByVal obj As Object, ByVal type As Integer) As Integer
        If indx > list.Count Then Return -1
        Me.list.Item(indx - 1) = obj
        Me.types.Item(indx - 1) = type
        Me.toStr()
    End Function
    ''' <summary>
    ''' There is no special case for empty arrays: with zero members the loop is skipped and only
    ''' the tags decide. Members with other codes are skipped.
    ''' </summary>
    Public Function IsSame(ByVal obj As userRPL_RealArray) As Boolean
        If Me.list.Count <> obj.list.Count Then Return False
        For q As Integer = 0 To Me.list.Count - 1
            Select Case Me.types.Item(q)
                Case USER_RPL_REAL_TYPE
                    Dim var As userRPL_Real
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 3 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case USER_RPL_INTEGER_TYPE
                    Dim var As userRPL_Integer
                    var = Me.list.Item(q)
                    If obj.types.Item(q) <> 10 Then Return False
                    If var.IsSame(obj.list.Item(q)) = False Then Return False
                Case Else
            End Select
        Next q
        If obj.tag = Me.tag Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Copies each real or integer member through its own dup and keeps its code; add rebuilds str
    ''' on the copy as members arrive.
    ''' </summary>
    Public Function dup()
        Dim obj As Object
        Dim q As Integer
        Dim var As userRPL_Integer
        Dim var1 As userRPL_Real
        Dim list As userRPL_RealArray
        list = New userRPL_RealArray
        list.str = Me.str
        list.tag = Me.tag
        For q = 0 To Me.list.Count - 1
            Select Case Me.types.Item(q)
                Case USER_RPL_REAL_TYPE
                    var1 = Me.list.Item(q)
                    obj = var1.dup
                Case USER_RPL_INTEGER_TYPE
                    var = Me.list.Item(q)
                    obj = var.dup
                Case Else
            End Select
            list.add(obj, Me.types.Item(q))
        Next q
        dup = list
    End Function
    Public Overloads Sub add(ByVal obj As Object, ByVal type As Integer) 'Add a member to the list
        list.Add(obj)
        types.Add(type)
        Me.toStr()
    End Sub
    Public Overloads Sub destroy()
        Dim q, r As Integer
        Dim x As Object
        r = Me.list.Count - 1
        For q = 0 To r
            x = list.Item(q)
            purgeObject(x)
        Next q
        Me.Finalize()
    End Sub

    ''' <summary>
    ''' Always clears the tag and rebuilds, even when the tag is already empty.
    ''' </summary>
    Public Sub RemoveTag()
        Me.tag = ""
        Me.toStr()
    End Sub
    ''' <summary>
    ''' Example: members whose str are 1.5 and 2 give '[ 1.5 2 ]', and with tag M give 'M: [ 1.5 2
    ''' ]'. Members with other codes add nothing.
    ''' </summary>
    Public Overloads Sub toStr()
        str = "["
        For q As Integer = 0 To list.Count - 1
            Select Case types.Item(q)
                Case USER_RPL_REAL_TYPE
                    Dim var As userRPL_Real
                    var = list.Item(q)
                    str &= " " & var.str
                Case USER_RPL_INTEGER_TYPE
                    Dim var As userRPL_Integer
                    var = list.Item(q)
                    str &= " " & var.str
                Case Else
            End Select
        Next q
        str &= " ]"
        If tag <> "" Then
            str = tag & ": " & str
        End If
    End Sub
End Class
''' <summary>
''' Carries only the text it was built from, which becomes str.
''' </summary>
Public Class userRPL_InvalidType
    Public str As String

    Public ReadOnly Property userRPLType() As Short
        Get
            userRPLType = userRPLVarType(USER_RPL_INVALID_TYPE)
        End Get
    End Property
    Public Sub New(ByVal s As String)
        str = s
    End Sub
    ''' <summary>
    ''' Calls Finalize directly, as the destroy methods of the other classes here do.
    ''' </summary>
    Public Sub destroy()
        Me.Finalize()
    End Sub
End Class
''' <summary>
''' Identifies a builtin by its display text and its index into the command list.
''' </summary>
Public Class userRPL_BuiltinFunction ' Class should not have "details" property; 
    Public str As String  ' this is opposite of the userRPL_BuiltinCommand class.
    Public cmdFuncIndex As Integer ''' For retrieving command from the commands list within the userRPLEmulator.
    ''' <summary>
    ''' Not set by the constructor, not copied by dup and not compared by IsSame.
    ''' </summary>
    Public progObj As userRPL_Program
    Public ReadOnly Property userRPLType() As Short
        Get
            userRPLType = userRPLVarType(USER_RPL_BUILTIN_FUNCTION_TYPE)
        End Get
    End Property
    Public Sub New(ByVal s As String, ByVal cmdFuncIndx As Integer)
        cmdFuncIndex = cmdFuncIndx
        str = s
    End Sub
    Public Sub destroy()
        Me.Finalize()
    End Sub
    ''' <summary>
    ''' The copy gets the same str and cmdFuncIndex; its progObj stays Nothing.
    ''' </summary>
    Public Function dup()
        Dim obj As New userRPL_BuiltinFunction(str, cmdFuncIndex)
        dup = obj
    End Function

    ''' <summary>
    ''' Two builtins are equal only when both the index and the text match; progObj plays no part.
    ''' </summary>
    Public Function IsSame(ByVal obj As userRPL_BuiltinFunction) As Boolean
        If obj.cmdFuncIndex = Me.cmdFuncIndex And obj.str = Me.str Then Return True
        Return False
    End Function

End Class
