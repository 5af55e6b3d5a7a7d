' Holds the runtime objects of a user RPL emulator: a directory of named entries, programs and
' their tokens, built-in command references, a stack wrapper for programs, and per-program
' control-structure bookkeeping. Source text enters through the userRPL_Tokens constructor, which
' calls splitTokenString to fill tokens, and getToken then walks them with the tStart cursor.
' userRPL_Program adds execution state and a prog_Info record, and its dup re-tokenizes allText
' while deep-copying that record. A directory keeps each entry in four parallel lists keyed by a
' userRPL_GlobalName plus a path string, and addItem, removeObj and destroy tear down the name and
' content objects they replace or drop.
Imports System.Windows.Forms.Application
Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Windows
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Text.RegularExpressions
Public Class userRPL_Directory
    Public str As String
    ''' <summary>
    ''' Parallel to contents, types and hpDirectories: index i of all four lists describes one
    ''' entry, so every insertion or removal must touch all four together.
    ''' </summary>
    Public names As ArrayList = New ArrayList
    Public contents As ArrayList = New ArrayList
    Public types As ArrayList = New ArrayList
    ''' <summary>
    ''' Path strings for each entry; lookups compare them with isHPDirectorySame rather than with
    ''' plain string equality.
    ''' </summary>
    Public hpDirectories As ArrayList = New ArrayList()
    Public myParentDirObj As userRPL_Directory

    Public ReadOnly Property userRPLType() As Short
        Get
            userRPLType = userRPLEmulator.userRPLVarType(USER_RPL_DIRECTORY_TYPE)
        End Get
    End Property

    Public ReadOnly Property numOfMembers() As Integer
        Get
            numOfMembers = contents.Count
        End Get
    End Property

    ''' <summary>
    ''' Destroys each entry's name and passes each content to purgeObject before finalizing; the
    ''' four lists still hold their references afterwards.
    ''' </summary>
    Public Sub destroy()
        Dim n As Integer = numOfMembers
        If n > 0 Then
            Dim m As userRPL_GlobalName
            Dim obj As Object
            For i As Integer = 1 To n
                m = CType(names(i - 1), userRPL_GlobalName)
                m.destroy()
                obj = contents(i - 1)
                purgeObject(obj)
            Next
        End If
        Me.Finalize()
    End Sub

    Public Sub dup()
    End Sub

    ''' <summary>
    ''' Only the path list is tested; the other enumerators are advanced in step but not read.
    ''' Returns True at the first entry that isHPDirectorySame matches with hpDir, and False for an
    ''' empty directory.
    ''' </summary>
    Public Function isThereItemInHpDir(ByVal hpDir As String) As Boolean
        isThereItemInHpDir = False
        If names.Count > 0 Then
            Dim names_e As IEnumerator = names.GetEnumerator()
            Dim contents_e As IEnumerator = contents.GetEnumerator()
            Dim types_e As IEnumerator = types.GetEnumerator()
            Dim hpDirectories_e As IEnumerator = hpDirectories.GetEnumerator()
            While names_e.MoveNext()
                contents_e.MoveNext()
                types_e.MoveNext()
                hpDirectories_e.MoveNext()
                If isHPDirectorySame(hpDir, CType(hpDirectories_e.Current(), String)) = True Then
                    isThereItemInHpDir = True
                    Exit Function
                End If
            End While
        End If

    End Function

    Public Sub removeAllItemsInHpDir(ByVal hpDir As String)
        Dim indx As Integer = 0
        ' removeObj resets indx to 0 on each call, so each pass rescans from the first entry.
        ' Example: entries X in A, Y in B, Z in A, with hpDir A: the first pass removes X, the
        ' second removes Z, and the third gets -1 and stops.
        While names.Count > 0 And indx <> -1
            removeObj(indx, "", hpDir, True)
            If indx <> -1 Then
                ' removeObj only destroys the objects; the list slots are dropped here.
                names.RemoveAt(indx)
                contents.RemoveAt(indx)
                types.RemoveAt(indx)
                hpDirectories.RemoveAt(indx)
            End If
        End While

    End Sub

    Public Sub removeitem(ByVal name As String, ByVal hpDir As String)
        Dim indx As Integer
        removeObj(indx, name, hpDir)
        If indx <> -1 Then
            names.RemoveAt(indx)
            contents.RemoveAt(indx)
            types.RemoveAt(indx)
            hpDirectories.RemoveAt(indx)
        End If
    End Sub

    ''' <summary>
    ''' Finds an entry, destroys its name and content, and reports its position through indx, or -1
    ''' if none matched. The list slots stay in place, so the caller decides whether to delete them
    ''' (removeitem) or overwrite them (addItem).
    ''' </summary>
    Public Sub removeObj(ByRef indx As Integer, ByVal name As String, ByVal hpDir As String, Optional ByVal matchHpDirOnly As Boolean = False)
        Dim obj As Object = Nothing
        indx = 0

        If names Is Nothing Then
            indx = -1
            Exit Sub
        End If
        Dim names_e As IEnumerator = names.GetEnumerator()
        Dim contents_e As IEnumerator = contents.GetEnumerator()
        Dim types_e As IEnumerator = types.GetEnumerator()
        Dim hpDirectories_e As IEnumerator = hpDirectories.GetEnumerator()
        Dim gName As userRPL_GlobalName
        While names_e.MoveNext()
            contents_e.MoveNext()
            types_e.MoveNext()
            hpDirectories_e.MoveNext()
            gName = CType(names_e.Current, userRPL_GlobalName)


            ' With matchHpDirOnly set and a non-empty hpDir, any name qualifies and only the
            ' directory test below decides the match.
            If gName.value = name Or (matchHpDirOnly = True And hpDir <> "") Then
                obj = contents_e.Current
                ' An empty hpDir accepts the first name match in any directory.
                If hpDir = "" Then
                    Exit While
                End If
                If isHPDirectorySame(hpDir, CType(hpDirectories_e.Current, String)) = True Then
                    Exit While
                End If

            End If
            ' indx advances past every entry that was not accepted, so a full scan without Exit
            ' While leaves it equal to names.Count.
            indx = indx + 1
        End While

        ' A name match in another directory sets obj but does not stop the scan, so indx reaching
        ' names.Count is what rejects it. Example: X in A and X in B, searching X in C: obj is set
        ' twice, indx ends at 2, and the result is -1.
        If obj Is Nothing Or indx >= names.Count Then
            indx = -1
            Exit Sub
        End If

        gName = CType(names(indx), userRPL_GlobalName)
        gName.destroy()
        Dim o As Object = contents(indx)
        Dim type As Object = types(indx)
        ' types holds the integer code stored by addItem. Each branch casts the content to the
        ' class for its constant and calls that class's destroy; a code matching no branch
        ' destroys only the name.
        If type = USER_RPL_REAL_TYPE Then
            Dim realObj As userRPL_Real = CType(o, userRPL_Real)
            realObj.destroy()
        ElseIf type = USER_RPL_INTEGER_TYPE Then
            Dim IntObj As userRPL_Integer = CType(o, userRPL_Integer)
            IntObj.destroy()
        ElseIf type = USER_RPL_BINARY_TYPE Then
            Dim binObj As userRPL_Binary = CType(o, userRPL_Binary)
            binObj.destroy()
        ElseIf type = USER_RPL_GROB_TYPE Then
            Dim grobObj As userRPL_GROB = CType(o, userRPL_GROB)
            grobObj.destroy()
        ElseIf type = USER_RPL_STRING_TYPE Then
            Dim sObj As userRPL_String = CType(o, userRPL_String)
            sObj.destroy()
        ElseIf type = USER_RPL_PROGRAM_TYPE Then
            Dim pObj As userRPL_Program = CType(o, userRPL_Program)
            pObj.destroy()
        ElseIf type = USER_RPL_GLOBAL_NAME_TYPE Then
            Dim gObj As userRPL_GlobalName = CType(o, userRPL_GlobalName)
            gObj.destroy()
        ElseIf type = USER_RPL_LOCAL_NAME_TYPE Then
            Dim lObj As userRPL_LocalName = CType(o, userRPL_LocalName)
            lObj.destroy()
        ElseIf type = USER_RPL_LIST_TYPE Then
            Dim lst As userRPL_List = CType(o, userRPL_List)
            lst.destroy()
        ElseIf type = USER_RPL_REAL_ARRAY_TYPE Then
            Dim arr As userRPL_RealArray = CType(o, userRPL_RealArray)
            arr.destroy()
        ElseIf type = USER_RPL_DIRECTORY_TYPE Then
            Dim dir As userRPL_Directory = CType(o, userRPL_Directory)
            dir.destroy()
        ElseIf type = USER_RPL_INVALID_TYPE Then
            Dim ivt As userRPL_InvalidType = CType(o, userRPL_InvalidType)
            ivt.destroy()
        ElseIf type = USER_RPL_BUILTIN_COMMAND_TYPE Then
            Dim bic As userRPL_BuiltinCommand = CType(o, userRPL_BuiltinCommand)
            bic.destroy()
        ElseIf type = USER_RPL_BUILTIN_FUNCTION_TYPE Then
            Dim bif As userRPL_BuiltinFunction = CType(o, userRPL_BuiltinFunction)
            bif.destroy()
        Else

        End If

    End Sub

    ''' <summary>
    ''' Looks up by name and returns the content, with its type code through objType. Nothing is
    ''' returned, and objType is left unchanged, when no name matches.
    ''' </summary>
    Public Function getItem(ByRef objType As Integer, ByVal name As String, ByVal hpDir As String) As Object
        getItem = Nothing

        If names Is Nothing Then
            Exit Function
        End If

        Dim names_e As IEnumerator = names.GetEnumerator()
        Dim contents_e As IEnumerator = contents.GetEnumerator()
        Dim types_e As IEnumerator = types.GetEnumerator()
        Dim hpDirectories_e As IEnumerator = hpDirectories.GetEnumerator()
        While names_e.MoveNext()
            contents_e.MoveNext()
            types_e.MoveNext()
            hpDirectories_e.MoveNext()
            Dim gName As userRPL_GlobalName = CType(names_e.Current, userRPL_GlobalName)

            If gName.value = name Then

                getItem = contents_e.Current
                objType = types_e.Current
                ' With a non-empty hpDir and no entry in that directory, the scan runs to the end
                ' and the last same-named entry is returned. Example: X in A then X in B, asking
                ' for X in C, gives the B entry.
                If hpDir = "" Then
                    Exit While
                End If
                If isHPDirectorySame(hpDir, CType(hpDirectories_e.Current, String)) = True Then
                    Exit While
                End If
            End If
        End While
    End Function

    ''' <summary>
    ''' Positional access with a 1-based indx: slot indx-1 fills nameStr, objType and hpDir and its
    ''' content is returned. An indx above Count gives Nothing with objType 11, the code addItem
    ''' assigns to userRPL_InvalidType.
    ''' </summary>
    Public Function getItem(ByRef nameStr As String, ByRef objType As Integer, ByRef hpDir As String, ByVal indx As Integer)
        If indx > contents.Count Then
            objType = 11
            getItem = Nothing
            Exit Function
        End If

        Dim gName As userRPL_GlobalName
        gName = CType(names(indx - 1), userRPL_GlobalName)
        nameStr = gName.value
        objType = types(indx - 1)
        hpDir = CType(hpDirectories(indx - 1), String)
        Return contents(indx - 1)
    End Function

    Public Function addItem(ByVal name As Object, ByVal obj As Object, ByVal hpDir As String) As Short
        Dim i As Integer
        Dim tp As Integer
        Dim match_found As Boolean = False
        ' Matching is on the full type name including the jalvolia namespace, so renaming a class
        ' or the namespace makes addItem return -2 for that type.
        Dim tpStr As String = obj.GetType().ToString()

        ' Codes stored in types and returned on success: Program 0, List 1, GROB 2, Real 3, String
        ' 4, RealArray 5, GlobalName 6, LocalName 7, Binary 8, Directory 9, Integer 10,
        ' InvalidType 11, BuiltinFunction 12, BuiltinCommand 13.
        If tpStr = "jalvolia.userRPL_Real" Then
            tp = 3
            match_found = True
        ElseIf tpStr = "jalvolia.userRPL_Integer" Then
            tp = 10
            match_found = True
        ElseIf tpStr = "jalvolia.userRPL_Binary" Then
            tp = 8
            match_found = True
        ElseIf tpStr = "jalvolia.userRPL_GROB" Then
            tp = 2
            match_found = True

        ElseIf tpStr = "jalvolia.userRPL_String" Then
            tp = 4
            match_found = True

        ElseIf tpStr = "jalvolia.userRPL_Program" Then
            tp = 0
            match_found = True
        ElseIf tpStr = "jalvolia.userRPL_GlobalName" Then
            tp = 6
            match_found = True
        ElseIf tpStr = "jalvolia.userRPL_LocalName" Then
            tp = 7
            match_found = True
        ElseIf tpStr = "jalvolia.userRPL_List" Then
            tp = 1
            match_found = True

        ElseIf tpStr = "jalvolia.userRPL_RealArray" Then
            tp = 5
            match_found = True

        ElseIf tpStr = "jalvolia.userRPL_BuiltinCommand" Then
            tp = 13
            match_found = True

        ElseIf tpStr = "jalvolia.userRPL_BuiltinFunction" Then
            tp = 12
            match_found = True

        ElseIf tpStr = "jalvolia.userRPL_Directory" Then
            tp = 9
            match_found = True

        ElseIf tpStr = "jalvolia.userRPL_InvalidType" Then
            tp = 11
            match_found = True
        Else

        End If

        If match_found = False Then
            addItem = DIRECTORY_ADD_ITEM_INVALID_OBJ
            Exit Function
        End If
        ' name must be a userRPL_GlobalName; CType throws InvalidCastException for any other
        ' object.
        Dim gName As userRPL_GlobalName = CType(name, userRPL_GlobalName)

        ' Destroys an existing same-named entry in the same directory, or the first same-named
        ' entry anywhere when hpDir is empty, and returns its slot in i.
        Me.removeObj(i, gName.value, hpDir)
        If i = -1 Then
            names.Add(name)
            contents.Add(obj)
            types.Add(tp)
            hpDirectories.Add(hpDir)

        Else
            ' Overwriting in place keeps the positions of the other entries. Example: with X at
            ' slot 0 and Y at slot 1, re-adding X leaves Y at positional index 2.
            names(i) = name
            contents(i) = obj
            types(i) = tp
            hpDirectories(i) = hpDir
        End If
        addItem = tp
    End Function

End Class

Public Class userRPL_Program
    Inherits userRPL_Tokens

    ''' <summary>
    ''' Destroyed along with the program; a copy made by dup gets Nothing here.
    ''' </summary>
    Public locVars As userRPL_Directory

    ''' <summary>
    ''' Shared by reference with copies. dup uses it to decide whether newAllText and tokenPositions
    ''' are carried over.
    ''' </summary>
    Public parentProgObj As Object

    Public childStartIndexInParent As Integer
    Public progInfo As prog_Info

    Public executeIndx As Integer
    Public hpPathVar As String
    Public delayOneSSTForProgExecution As Boolean
    Public highliteIndx As Integer
    Public highliteIndx0 As Integer
    Public highliteTokenCnt As Integer

    Public ReadOnly Property userRPLType() As Short
        Get
            userRPLType = userRPLEmulator.userRPLVarType(USER_RPL_PROGRAM_TYPE)
        End Get
    End Property

    Public haltCount As Integer
    Public isCalled As Boolean
    Public tag As String
    Public myColor As Color
    Public colorFlag As Boolean
    ''' <summary>
    ''' The base constructor tokenizes before any of these fields are set. The tag is kept apart
    ''' from the token list and comes from tagValue.
    ''' </summary>
    Public Sub New(ByVal str As String, ByRef sourceTokens As String(), ByVal sourceStart As Integer, ByVal sourceLength As Integer, ByVal myProgInfo As prog_Info, ByVal tagValue As String, ByVal ignoreTagFlag As Boolean)
        MyBase.New(str, sourceTokens, sourceStart, sourceLength, ignoreTagFlag)
        locVars = Nothing
        parentProgObj = Nothing
        childStartIndexInParent = 0

        progInfo = myProgInfo
        executeIndx = 0
        haltCount = 0
        hpPathVar = ""
        delayOneSSTForProgExecution = False
        isCalled = False
        tag = tagValue
        colorFlag = False

    End Sub


    ''' <summary>
    ''' Builds a fresh program from allText, so its tokens are re-derived rather than copied.
    ''' progInfo is deep-copied, and parent, execution position, path, tag and color are copied
    ''' field by field.
    ''' </summary>
    Public Function dup() As Object

        Dim lv As userRPL_Directory = Nothing

        Dim pi As prog_Info = Nothing
        ' Both branches leave lv as Nothing, so the copy starts with no local variable directory.
        If locVars Is Nothing Then
            lv = Nothing
        Else
        End If

        If progInfo Is Nothing Then
            pi = Nothing
        Else
            pi = progInfo.dup()
        End If


        ' haltCount and the highlite fields are not copied, so they keep the values the
        ' constructor gives them.
        Dim retObj As userRPL_Program = New userRPL_Program(allText, Nothing, 0, 0, pi, "", True)
        retObj.parentProgObj = Me.parentProgObj
        retObj.childStartIndexInParent = Me.childStartIndexInParent

        retObj.locVars = lv
        retObj.executeIndx = Me.executeIndx

        retObj.hpPathVar = Me.hpPathVar
        retObj.delayOneSSTForProgExecution = Me.delayOneSSTForProgExecution
        retObj.isCalled = Me.isCalled
        retObj.tag = Me.tag
        retObj.colorFlag = Me.colorFlag
        retObj.myColor = Me.myColor

        ' Only a program with no parent passes on newAllText and tokenPositions.
        If Me.parentProgObj Is Nothing Then
            retObj.newAllText = Me.newAllText
            If Me.tokenPositions Is Nothing Then

            ElseIf Me.tokenPositions.Length = 0 Then

            Else
                For ij As Integer = 0 To tokenPositions.Length - 1
                    ' The copy's array grows by one slot per step and ends the same length as the
                    ' source.
                    ReDim Preserve retObj.tokenPositions(ij)
                    retObj.tokenPositions(ij) = Me.tokenPositions(ij)
                Next
            End If
        End If

        dup = retObj

    End Function

    Public Sub destroy()
        If locVars IsNot Nothing Then
            locVars.destroy()
        End If
        If progInfo IsNot Nothing Then
            progInfo.destroy()
        End If
        Me.Finalize()
    End Sub

    Public Function eval() As Integer

        If tokens Is Nothing Then
            Return PROGRAM_NO_TOKEN_TO_EXECUTE
        End If


    End Function

    ''' <summary>
    ''' Equal when the token counts match, each token string matches in order, and the tags match.
    ''' allText and all execution state are ignored. obj and both token arrays must be non-Nothing.
    ''' </summary>
    Public Function IsSame(ByVal obj As userRPL_Program) As Boolean
        Dim tk As Integer
        If tokens.Length <> obj.tokens.Length Then
            Return False
        End If
        For tk = 0 To tokens.Length - 1
            If tokens(tk) <> obj.tokens(tk) Then
                Return False
            End If
        Next
        If obj.tag = tag Then
            Return True
        Else
            Return False
        End If

    End Function

End Class

Public Class userRPL_Tokens

    Public allText As String
    Public allTextWithOutHALT As String = ""

    Public tokens As String() = Nothing 'array of tokens. tokens are most likely strings


    ''' <summary>
    ''' Set once by the constructor from tokens.Length, and the bound that getToken checks.
    ''' </summary>
    Public numToks As Integer = 0
    ''' <summary>
    ''' Read cursor for getToken; it is advanced there and not reset in this class.
    ''' </summary>
    Public tStart As Integer = 0
    Public newAllText As String
    Public tokenPositions As Integer() = Nothing

    ''' <summary>
    ''' Re-tokenizes allText with tag stripping off, then copies newAllText and tokenPositions.
    ''' </summary>
    Public Function dup() As Object
        Dim retObj As userRPL_Tokens = New userRPL_Tokens(allText, Nothing, 0, 0, False)
        retObj.newAllText = Me.newAllText
        If Me.tokenPositions Is Nothing Then

        ElseIf Me.tokenPositions.Length = 0 Then

        Else
            For ij As Integer = 0 To Me.tokenPositions.Length - 1
                ReDim Preserve retObj.tokenPositions(ij)
                retObj.tokenPositions(ij) = Me.tokenPositions(ij)
            Next
        End If

        dup = retObj
    End Function
    Public ReadOnly Property numTokens() As Integer
        Get
            numTokens = numToks
        End Get
    End Property


    Public Sub splitTokenString(ByVal ignoreTagFlag As Boolean)
        Dim strArr() As String = Nothing
        Dim tokIndex As Integer = 0

        Dim tempStr As String

        ' Joining '# ' keeps '#' and the following text in one piece. Padding braces and brackets
        ' with spaces makes them separate tokens, e.g. "{1 2}" splits into {, 1, 2, }. Splitting
        ' on space, CR and LF can leave empty pieces, which are skipped below.
        allText = allText.Replace("# ", "#")
        allText = allText.Replace("{", " { ")
        allText = allText.Replace("}", " } ")
        allText = allText.Replace("[", " [ ")
        allText = allText.Replace("]", " ] ")
        strArr = allText.Split(New Char() {" "c, vbCr, vbLf})

        Dim ch1 As Integer = 0
        Dim firstColonIndex As Integer
        Dim secondColonIndex As Integer
        ' A first piece longer than two characters and wrapped in colons, e.g. ":A:", is a tag.
        ' With ignoreTagFlag it is skipped as a token and cut out of allText.
        If Len(strArr(0)) > 2 And ignoreTagFlag = True Then
            If Mid(strArr(0), 1, 1) = ":" And Mid(strArr(0), Len(strArr(0)), 1) = ":" Then
                ch1 = 1
                firstColonIndex = allText.IndexOf(":"c)
                secondColonIndex = allText.IndexOf(":"c, firstColonIndex + 1)
                ' Mid is 1-based and the colon index is 0-based, so secondColonIndex+2 is the
                ' character after the second colon. Example: ":A: 5" has its second colon at 2,
                ' and Mid from 4 leaves " 5".
                allText = Mid(allText, secondColonIndex + 2, Len(allText))
            End If
        End If

        Dim c As Char
        For i As Integer = ch1 To strArr.Length - 1
            ' Pieces that are empty or only trailing whitespace are dropped, so tokIndex counts
            ' only kept tokens.
            If strArr(i).TrimEnd() <> "" Then
                ReDim Preserve tokens(tokIndex)
                tokens(tokIndex) = strArr(i)

                ' Assigning a String to a Char takes its first character, so this drops one
                ' leading whitespace character such as a tab.
                c = tokens(tokIndex)
                If Char.IsWhiteSpace(c) Then
                    Dim Lng As Integer
                    Lng = tokens(tokIndex).Length
                    tokens(tokIndex) = Mid(tokens(tokIndex), 2, Lng - 1)
                End If
                ' Splits a tagged token into tag and value. Example: ":X:5" has its second colon
                ' at 2 of length 4, giving ":X:" and then "5" as the next token. A token ending in
                ' the second colon stays whole.
                If Mid(tokens(tokIndex), 1, 1) = ":" Then
                    firstColonIndex = tokens(tokIndex).IndexOf(":"c)
                    secondColonIndex = tokens(tokIndex).IndexOf(":"c, firstColonIndex + 1)
                    If secondColonIndex <> -1 And secondColonIndex <> tokens(tokIndex).Length - 1 Then
                        tempStr = tokens(tokIndex)
                        tokens(tokIndex) = Mid(tempStr, 1, secondColonIndex + 1)
                        tokIndex = tokIndex + 1
                        ReDim Preserve tokens(tokIndex)
                        tokens(tokIndex) = Mid(tempStr, secondColonIndex + 2, tempStr.Length - (secondColonIndex))
                    End If
                Else
                    ' In a quoted token that starts with a colon, a space is inserted after the
                    ' second colon when text follows it. Example: the quoted text ":AB:C" becomes
                    ' ":AB: C".
                    If Mid(tokens(tokIndex), 1, 2) = """:" And Mid(tokens(tokIndex), tokens(tokIndex).Length, 1) = """" Then
                        secondColonIndex = tokens(tokIndex).IndexOf(":"c, 2)
                        If secondColonIndex <> -1 And secondColonIndex < tokens(tokIndex).Length - 2 Then
                            tempStr = Mid(tokens(tokIndex), 1, secondColonIndex + 1) + " " + Mid(tokens(tokIndex), secondColonIndex + 2, tokens(tokIndex).Length - (secondColonIndex + 1))
                            tokens(tokIndex) = tempStr
                        End If
                    End If
                End If

                tokIndex = tokIndex + 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the index of the token handed out and advances tStart. Once tStart reaches numToks
    ''' it returns GET_TOKEN_END_REACHED and leaves token unchanged.
    ''' </summary>
    Public Function getToken(ByRef token As String) As Integer
        If tStart >= numToks Then
            Return GET_TOKEN_END_REACHED
        End If

        token = tokens(tStart)
        tStart = tStart + 1
        Return (tStart - 1)

    End Function

    Public Sub printtokens()
        System.Console.WriteLine("Number of tokens: {0}", numToks)
        For i As Object = 0 To numToks - 1
            System.Console.WriteLine("token #: {0} {1}", i, tokens(i))
        Next
    End Sub

    ''' <summary>
    ''' A non-empty str is tokenized. Otherwise sourceLength tokens are copied from sourceTokens
    ''' starting at sourceStart, and allText is rebuilt from them joined by single spaces. Example:
    ''' {"a","b","c","d"} with start 1 and length 2 gives tokens b, c and allText "b c".
    ''' </summary>
    Public Sub New(ByVal str As String, ByRef sourceTokens As String(), ByVal sourceStart As Integer, ByVal sourceLength As Integer, ByVal ignoreTagFlag As Boolean)
        allText = str

        If str <> "" Then
            splitTokenString(ignoreTagFlag)
        Else
            For i As Integer = 0 To sourceLength - 1
                ReDim Preserve tokens(i)
                tokens(i) = sourceTokens(i + sourceStart)
                allText = allText & tokens(i)
                If i <> sourceLength - 1 Then
                    allText = allText & " "
                End If
            Next
        End If

        ' tokens is read with no Nothing check, so str must yield at least one non-blank piece or
        ' sourceLength must be positive.
        numToks = tokens.Length
    End Sub

    Public Sub destroy()
        Me.Finalize()
    End Sub
End Class

Public Class userRPL_BuiltinCommand
    Public cmdFuncIndex As Integer
    Public progObj As userRPL_Program
    Public str As String
    Public ReadOnly Property userRPLType() As Short
        Get
            userRPLType = userRPLEmulator.userRPLVarType(USER_RPL_BUILTIN_COMMAND_TYPE)
        End Get
    End Property

    ''' <summary>
    ''' cmdFuncIndx is stored as given; this class does not validate it.
    ''' </summary>
    Public Sub New(ByVal s As String, ByVal cmdFuncIndx As Integer)
        cmdFuncIndex = cmdFuncIndx
        str = s
    End Sub

    Public Sub destroy()
        Me.Finalize()
    End Sub

    ''' <summary>
    ''' The copy keeps the text and index but leaves progObj unset.
    ''' </summary>
    Public Function dup()
        Dim obj As userRPL_BuiltinCommand = New userRPL_BuiltinCommand(str, Me.cmdFuncIndex)
        dup = obj
    End Function

    ''' <summary>
    ''' Equal only when both the index and the text match.
    ''' </summary>
    Public Function IsSame(ByVal obj As userRPL_BuiltinCommand) As Boolean
        If obj.cmdFuncIndex = Me.cmdFuncIndex And obj.str = Me.str Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

Public Class prog_Stack_Element
    Public progObj As userRPL_Program
    Public Sub New(ByVal obj As userRPL_Program)
        progObj = obj
    End Sub

    ''' <summary>
    ''' Exceptions thrown while destroying the wrapped program are swallowed, so the element is
    ''' finalized either way.
    ''' </summary>
    Public Sub destroy()
        Try
            If progObj IsNot Nothing Then
                progObj.destroy()
            End If
        Catch ex As Exception

        End Try

        Me.Finalize()
    End Sub

End Class

''' <summary>
''' Integer position fields for IF, CASE, FOR, DO and WHILE constructs, plus flags and counters,
''' carried with a program and copied whole by dup.
''' </summary>
Public Class prog_Info
    Public if_cs As Integer
    Public if_ce As Integer
    Public if_ts As Integer
    Public if_te As Integer
    Public if_fs As Integer
    Public if_fe As Integer

    ''' <summary>
    ''' The four case lists are parallel, one item per case; dup copies them up to the length of
    ''' case_ce_lst.
    ''' </summary>
    Public case_cs_lst As New ArrayList
    Public case_ce_lst As New ArrayList
    Public case_ts_lst As New ArrayList
    Public case_te_lst As New ArrayList
    'If none of the cases match then the default option is executed.
    Public case_ds As Integer
    Public case_de As Integer

    Public case_i As Integer

    Public case_started As Boolean

    Public for_ls As Integer
    Public for_le As Integer
    Public for_is_step As Integer
    Public for_ibegin As Integer
    Public for_ifinish As Integer
    Public for_i As Integer

    Public do_ls As Integer
    Public do_le As Integer
    Public do_cs As Integer
    Public do_ce As Integer

    Public while_ls As Integer
    Public while_le As Integer
    Public while_cs As Integer
    Public while_ce As Integer

    Public if_value_checked As Boolean = False
    Public if_check_value As Integer
    Public while_value_checked As Boolean = False
    Public while_check_value As Integer
    Public for_decrMode As Boolean
    Public for_process_step As Boolean
    Public for_local_counter_global_name As String

    Public Sub destroy()

        Me.Finalize()
    End Sub

    Public Function dup()
        Dim retObj As prog_Info = New prog_Info
        retObj.if_cs = Me.if_cs
        retObj.if_ce = Me.if_ce
        retObj.if_ts = Me.if_ts
        retObj.if_te = Me.if_te
        retObj.if_fs = Me.if_fs
        retObj.if_fe = Me.if_fe

        Dim i As Integer
        ' The loop count comes from case_ce_lst, so the other three lists must hold at least that
        ' many items. All four lists in the copy are new ArrayLists filled with the same elements.
        Dim num_ends As Integer = Me.case_ce_lst.Count
        If num_ends <> 0 Then
            For i = 0 To num_ends - 1
                retObj.case_cs_lst.Add(Me.case_cs_lst(i))
                retObj.case_ce_lst.Add(Me.case_ce_lst(i))
                retObj.case_ts_lst.Add(Me.case_ts_lst(i))
                retObj.case_te_lst.Add(Me.case_te_lst(i))
            Next
        End If

        retObj.case_ds = Me.case_ds
        retObj.case_de = Me.case_de
        retObj.case_i = Me.case_i
        retObj.case_started = Me.case_started

        retObj.for_ls = Me.for_ls
        retObj.for_le = Me.for_le
        retObj.for_is_step = Me.for_is_step
        retObj.for_ibegin = Me.for_ibegin
        retObj.for_ifinish = Me.for_ifinish
        retObj.for_i = Me.for_i
        retObj.for_decrMode = Me.for_decrMode
        retObj.for_process_step = Me.for_process_step
        retObj.for_local_counter_global_name = Me.for_local_counter_global_name

        retObj.do_ls = Me.do_ls
        retObj.do_le = Me.do_le
        retObj.do_cs = Me.do_cs
        retObj.do_ce = Me.do_ce

        retObj.while_ls = Me.while_ls
        retObj.while_le = Me.while_le
        retObj.while_cs = Me.while_cs
        retObj.while_ce = Me.while_ce

        retObj.if_value_checked = Me.if_value_checked
        retObj.if_check_value = Me.if_check_value
        retObj.while_value_checked = Me.while_value_checked
        retObj.while_check_value = Me.while_check_value

        dup = retObj
    End Function
End Class
