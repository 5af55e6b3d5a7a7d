Imports System.Math
Imports jalvolia.userRPLEmulator

Partial Module userRPLCommandsFunctions

    ''' <summary>
    ''' Stores a value into a global or local variable. opt 0 stores as is; opt 1 to 4 first combine
    ''' the two arguments with ADD, SUBT, MULT or DIV and store the result. Every failure after the
    ''' first Pop rebuilds the stack from content1Copy and content2Copy, so both copies must exist
    ''' before anything is popped.
    ''' </summary>
    Function processFuncSTO(ByVal opt As Integer) As Integer
        Dim dObj As userRPL_Directory
        Dim gObj, targetAlias As userRPL_GlobalName
        Dim result, I, level As Integer
        Dim lObj As userRPL_LocalName
        Dim prog As userRPL_Program
        Dim isLocal As Boolean
        Dim Content1, Content2, targetContent As Object
        Dim content1Copy, content2Copy As Object
        Dim targetName As Object
        Dim targetContentAR As Object
        Dim targetContentIR As Object
        Dim content1Type, content2Type As Integer
        Dim lObjt1, lObjt2 As userRPL_LocalName
        Dim gObjt1, gObjt2 As userRPL_GlobalName
        Dim userRPLRealObject As userRPL_Real
        Dim userRPLIntegerObject As userRPL_Integer
        Dim treeNd As TreeNode

        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS
        ' get types of params
        content1Type = getStackElementType(1)
        content2Type = getStackElementType(2)
        ' Stack.ToArray lists the top first, so index 0 is level 1 and index 1 is level 2,
        ' matching getStackElementType(1) and (2).
        Dim rpnStackA As Array = rpnStack.ToArray
        ' At least one of the two arguments must be a name; it becomes the target.
        If content1Type <> USER_RPL_GLOBAL_NAME_TYPE And content1Type <> USER_RPL_LOCAL_NAME_TYPE And content2Type <> USER_RPL_GLOBAL_NAME_TYPE And content2Type <> USER_RPL_LOCAL_NAME_TYPE Then Return ERR_BADARGTYPE
        If opt = 0 Then
            ' Storing a name into the same name is rejected with 297.
            If content1Type = USER_RPL_LOCAL_NAME_TYPE And content1Type = content2Type Then
                lObjt1 = CType(rpnStackA(0), userRPL_LocalName)
                lObjt2 = CType(rpnStackA(1), userRPL_LocalName)
                If lObjt1.IsSame(lObjt2) Then Return 297
            End If
            If content1Type = USER_RPL_GLOBAL_NAME_TYPE And content1Type = content2Type Then
                gObjt1 = CType(rpnStackA(0), userRPL_GlobalName)
                gObjt2 = CType(rpnStackA(1), userRPL_GlobalName)
                If gObjt1.IsSame(gObjt2) Then Return 297
            End If
            ' For a plain store the name must be at level 1; a name at level 2 with a value at
            ' level 1 is refused.
            If (content2Type = USER_RPL_LOCAL_NAME_TYPE Or content2Type = USER_RPL_GLOBAL_NAME_TYPE) And (content1Type <> USER_RPL_LOCAL_NAME_TYPE And content1Type <> USER_RPL_GLOBAL_NAME_TYPE) Then Return ERR_BADARGTYPE
        End If
        ' get content of variable to be stored
        Content1 = rpnStackA(CInt(0))
        Content2 = rpnStackA(CInt(1))
        content1Copy = dup(rpnStackA(CInt(0)))
        content2Copy = dup(rpnStackA(CInt(1)))
        ' get name of target variable
        targetAlias = Nothing
        isLocal = False
        ' The target is the level 1 name when there is one, otherwise the level 2 name.
        If content1Type = USER_RPL_LOCAL_NAME_TYPE Then
            lObj = CType(rpnStackA(CInt(0)), userRPL_LocalName)
            ' a local name must belong to a program
            prog = lObj.definedProg
            If prog Is Nothing Then Return 3
            ' Local variables go into the owning program's locVars under a global-name alias with
            ' an empty tag.
            targetAlias = New userRPL_GlobalName(lObj.value, "")
            isLocal = True
        ElseIf content1Type = USER_RPL_GLOBAL_NAME_TYPE Then
            dObj = getDirObj(gHPDirectory, False)
            targetAlias = CType(dup(rpnStackA(CInt(0))), userRPL_GlobalName)
        Else
            If content2Type = USER_RPL_LOCAL_NAME_TYPE Then
                lObj = CType(rpnStackA(CInt(1)), userRPL_LocalName)
                ' a local name must belong to a program
                prog = lObj.definedProg
                If prog Is Nothing Then Return 3
                targetAlias = New userRPL_GlobalName(lObj.value, "")
                isLocal = True
            Else
                dObj = getDirObj(gHPDirectory, False)
                targetAlias = CType(dup(rpnStackA(CInt(1))), userRPL_GlobalName)
            End If
        End If
        If opt = 0 Then
            ' The level 1 name is dropped here, so every failure below restores it from
            ' content1Copy.
            purgeObject(rpnStack.Pop())
            If content2Type = USER_RPL_LOCAL_NAME_TYPE Or content2Type = USER_RPL_GLOBAL_NAME_TYPE Then
                targetName = rpnStack.Pop()
                targetContent = Nothing
                ' A name at level 2 is not stored itself; its current content is looked up and
                ' stored instead.
                result = evalNameObj(content2Type, targetName, True, targetContent, level)
                If result <> ERR_NONE Then
                    If targetAlias IsNot Nothing Then
                        purgeObject(targetAlias)
                    End If
                    ' Pushing level 2 before level 1 puts both arguments back at their original
                    ' levels.
                    rpnStack.Push(content2Copy)
                    rpnStack.Push(content1Copy)
                    Return result
                End If
            Else
                targetContent = rpnStack.Pop()
            End If
        Else
            ' IR is the level 1 argument and AR the level 2 argument; each one that is a name is
            ' replaced by its content before the arithmetic.
            targetContentIR = rpnStack.Pop()
            targetContentAR = rpnStack.Pop()
            If content1Type = USER_RPL_LOCAL_NAME_TYPE Or content1Type = USER_RPL_GLOBAL_NAME_TYPE Then
                targetName = Nothing
                result = evalNameObj(content1Type, targetContentIR, True, targetName, level)
                If result <> ERR_NONE Then
                    If targetAlias IsNot Nothing Then
                        purgeObject(targetAlias)
                    End If
                    purgeObject(targetContentAR)
                    rpnStack.Push(content2Copy)
                    rpnStack.Push(content1Copy)
                    Return result
                End If
                targetContentIR = targetName
            End If
            If content2Type = USER_RPL_LOCAL_NAME_TYPE Or content2Type = USER_RPL_GLOBAL_NAME_TYPE Then
                targetName = Nothing
                result = evalNameObj(content2Type, targetContentAR, True, targetName, level)
                If result <> ERR_NONE Then
                    If targetAlias IsNot Nothing Then
                        purgeObject(targetAlias)
                    End If
                    purgeObject(targetContentIR)
                    rpnStack.Push(content2Copy)
                    rpnStack.Push(content1Copy)
                    Return result
                End If
                targetContentAR = targetName
            End If
            ' Pushed back at their original levels, so the arithmetic command sees the operands in
            ' the order they were entered.
            rpnStack.Push(targetContentAR)
            rpnStack.Push(targetContentIR)

            Select Case opt
                Case 1
                    result = userRPLCmdFuncADD()
                Case 2
                    result = userRPLCmdFuncSUBT()
                Case 3
                    result = userRPLCmdFuncMULT()
                Case 4
                    result = userRPLCmdFuncDIV()
            End Select
            If result = ERR_NONE Then
                ' When both arguments were names, an integer result is stored as a real.
                If (content1Type = USER_RPL_GLOBAL_NAME_TYPE Or content1Type = USER_RPL_LOCAL_NAME_TYPE) And (content2Type = USER_RPL_GLOBAL_NAME_TYPE Or content2Type = USER_RPL_LOCAL_NAME_TYPE) Then
                    If getStackElementType(1) = USER_RPL_INTEGER_TYPE Then
                        targetContent = rpnStack.Pop()
                        userRPLIntegerObject = CType(targetContent, userRPL_Integer)
                        userRPLRealObject = New userRPL_Real(userRPLIntegerObject.value)
                        purgeObject(targetContent)
                        targetContent = userRPLRealObject
                    Else
                        targetContent = rpnStack.Pop()
                    End If
                Else
                    targetContent = rpnStack.Pop()
                End If
            Else
                If targetAlias IsNot Nothing Then
                    purgeObject(targetAlias)
                End If
                ' The two items left on the stack are discarded before the original arguments are
                ' restored.
                purgeObject(rpnStack.Pop())
                purgeObject(rpnStack.Pop())
                rpnStack.Push(content2Copy)
                rpnStack.Push(content1Copy)
                Return result
            End If
        End If

        ' A local store ends here; the directory, variable list, tabs and tree are not touched.
        If isLocal Then
            If prog.locVars.addItem(targetAlias, targetContent, "") < 0 Then
            End If
            purgeObject(content1Copy)
            purgeObject(content2Copy)
            Return ERR_NONE
        End If
        Dim tVOCHOME As String
        ' Tags 0 to 3 send the store to a port directory. tVOCHOME keeps the working directory and
        ' is put back at the end only under the same tag test.
        If targetAlias.tag = "2" Then
            tVOCHOME = gHPDirectory
            gHPDirectory = " { 2:FLASH } "
        ElseIf targetAlias.tag = "0" Then
            tVOCHOME = gHPDirectory
            gHPDirectory = " { 0:IRAM } "
        ElseIf targetAlias.tag = "1" Then
            tVOCHOME = gHPDirectory
            gHPDirectory = " { 1:ERAM } "
        ElseIf targetAlias.tag = "3" Then
            tVOCHOME = gHPDirectory
            gHPDirectory = " { 3:SD } "
        End If
        dObj = getDirObj(gHPDirectory, False)
        result = dObj.addItem(targetAlias, targetContent, "")
        ' ReFormAllText runs only when the directory accepted the item.
        If result = ERR_NONE Then ReFormAllText(targetContent)

        gObj = CType(dup(targetAlias), userRPL_GlobalName)
        Content2 = dup(targetContent)
        ' The list is keyed by the directory path, which is the port path when a tag redirected
        ' the store.
        gGeneratedGlobalVarList.addItem(gObj, Content2, gHPDirectory)

        ' remember the current Directory
        Dim currDir As String = " { " & jalvoliafrm.treeViewHomeDirectory.SelectedNode.FullPath & " } "
        SetTreeViewHomeDirNode(gHPDirectory)
        Open_Variables_SelNode()
        ' search tabs first
        For I = 1 To gvarEditorPage
            If gObj.value = jalvoliafrm.tabVarDisplay.TabPages(I - 1).Text Then
                jalvoliafrm.tabVarDisplay.SelectedIndex = I - 1
                Dim RB As RichTextBox = CType(jalvoliafrm.tabVarDisplay.TabPages(I - 1).Controls(0), RichTextBox)
                createNewProjTabVar(targetContent, result, gObj.value, False, I)
                Exit For
            End If
        Next
        If I > gvarEditorPage Then
            createNewProjTabVar(targetContent, result, gObj.value, True, 0)
        End If
        SetTreeViewHomeDirNode(gHPDirectory)
        ' now search in the tree
        Dim currSelN As TreeNode = jalvoliafrm.treeViewHomeDirectory.SelectedNode
        Dim tnc As TreeNodeCollection = currSelN.Nodes
        Dim newAdd As Boolean = True

        If tnc IsNot Nothing Then
            ' After Exit For, treeNd still points to the matching node and is reused below.
            For Each treeNd In tnc
                If treeNd.Text = gObj.value Then
                    newAdd = False
                    Exit For
                End If
            Next treeNd
        End If
        If newAdd Then
            currSelN.Nodes.Add(New TreeNode(gObj.value))
        End If
        tnc = currSelN.Nodes
        ' getItem writes the variable's type code into result; the tree image index is that code
        ' plus 2.
        targetContent = gGeneratedGlobalVarList.getItem(result, gObj.value, gHPDirectory)
        If newAdd Then
            ' Nodes.Add appends, so a new node is the last one in the collection.
            currSelN.Nodes(tnc.Count - 1).ImageIndex = result + 2
            currSelN.Nodes(tnc.Count - 1).SelectedImageIndex = result + 2
        Else
            treeNd.ImageIndex = result + 2
            treeNd.SelectedImageIndex = result + 2
        End If
        jalvoliafrm.treeViewHomeDirectory.ExpandAll()

        If targetAlias.tag = "2" Or targetAlias.tag = "0" Or targetAlias.tag = "1" Or targetAlias.tag = "3" Then gHPDirectory = tVOCHOME
        SetTreeViewHomeDirNode(currDir)
        Open_Variables_SelNode()
        purgeObject(content1Copy)
        purgeObject(content2Copy)
        Return ERR_NONE
    End Function
    ''' <summary>
    ''' Prolog: Exchanges the top two objects of the stack.
    ''' swap:  (x y) -->  (y x)
    ''' To swap the top two stack objects, use the command SWAP.
    ''' </summary>
    ''' <returns>An integer to inform 
    ''' if the command could be interpreted correctly or not.</returns>
    ''' <remarks></remarks>
    Public Function userRPLCmdFuncSWAP() As Integer

        ' start with enough checks to determine if emulator should stop
        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS

        ' store the top of the stack (level 1)
        Dim obj1 As Object = rpnStack.Pop()

        ' store the level 2 of the stack
        Dim obj2 As Object = rpnStack.Pop()

        ' swap 
        rpnStack.Push(obj1)
        rpnStack.Push(obj2)

        Return ERR_NONE

    End Function
    ''' <summary>
    ''' Prolog: On the stack the number of ticks of the system clock at the resolution of 8192 per second.
    ''' ticks:  ( -- n )
    ''' Returns a binary integer representing the ticks count (1/8192 of a second).
    ''' </summary>
    ''' <returns>An integer to inform 
    ''' if the command could be interpreted correctly or not.</returns>
    ''' <remarks></remarks>
    Public Function userRPLCmdFuncTICKS() As Integer
        Dim res As System.DateTime
        Dim uval As ULong
        Dim tBin As userRPL_Binary
        res = System.DateTime.Now
        ' DateTime.Ticks counts 100 ns units, so dividing by 10^7 gives seconds and multiplying by
        ' 8192 gives calculator ticks: one second of local time is 8192 ticks. The arithmetic is
        ' done in Double, so the low digits of the result are rounded.
        uval = CType(res.Ticks / (10 ^ 7) * 8192, ULong)
        tBin = New userRPL_Binary(uval)
        Dim userRPLBinaryobject1 As Object = CObj(tBin)
        rpnStack.Push(userRPLBinaryobject1)
        Return ERR_NONE
    End Function
    ''' <summary>
    ''' Prolog: On the stack the current date.
    ''' date:  ( -- n )
    ''' Returns a real number built in this manner: MM.DDYYYY.
    ''' </summary>
    ''' <returns>An integer to inform 
    ''' if the command could be interpreted correctly or not.</returns>
    ''' <remarks></remarks>
    Public Function userRPLCmdFuncDATE() As Integer
        Dim res As System.DateTime
        Dim val As Double
        ' The fraction holds the day in its first two digits and the year in the next four: month
        ' 3 and day 7 give 3.07, and the year adds its value times 10^-6.
        res = System.DateTime.Now
        ' 09/24/2011
        val = res.Month + res.Day / 10 ^ 2 + res.Year / 10 ^ 6
        ' native setting
        Dim userRPLRealObject As userRPL_Real = New userRPL_Real(val)
        rpnStack.Push(userRPLRealObject)
        Return ERR_NONE
    End Function
    ''' <summary>
    ''' Prolog: Checks the validity of the time value.
    ''' </summary>
    ''' <param name="timeVal">Time value as returned by TIME and TSTR</param>
    ''' <returns>An integer to inform 
    ''' if the time value is valid or not.</returns>
    ''' <remarks></remarks>
    Public Function checkTimeValidity(ByVal timeVal As Double) As Integer
        ' Returns 1 for an invalid value and ERR_NONE otherwise. The value is HH.MMSS: 13.4520 is
        ' 13 hours, 45 minutes, 20 seconds; digits after the seconds are ignored.
        Dim nHours, nMinutes, nSeconds As Integer

        If timeVal < 0 Then Return 1
        nHours = CInt(Int(timeVal))
        If nHours > 23 Then Return 1
        ' Rounding before Int keeps binary error from turning 30 minutes into 29, or 20 seconds
        ' into 19.
        nMinutes = CInt(Int(Math.Round((timeVal - nHours) * 100, 6)))
        If nMinutes > 59 Then Return 1
        nSeconds = CInt(Int(Math.Round(((timeVal - nHours) * 100 - nMinutes) * 100, 4)))
        If nSeconds > 59 Then Return 1
        Return ERR_NONE
    End Function
    ''' <summary>
    ''' Prolog: Checks the validity of the date value.
    ''' </summary>
    ''' <param name="dateVal">Date value as returned by DATE and TSTR</param>
    ''' <returns>An integer to inform 
    ''' if the date value is valid or not.</returns>
    ''' <remarks></remarks>
    Public Function checkDateValidity(ByVal dateVal As Double, _
                                      ByRef month As Integer, _
                                      ByRef day As Integer, _
                                      ByRef year As Integer) As Integer
        ' Returns 1 when invalid. month, day and year are written as far as parsing got, so
        ' callers read them only after ERR_NONE.
        Dim monthDays() As Integer = New Integer(11) {31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31}
        Dim nDays As Integer
        Dim currentDateTime As System.DateTime = System.DateTime.Now

        If dateVal < 0 Then Return 1
        month = CInt(Int(dateVal))
        If (month = 0) Or (month > 12) Then Return 1
        ' CInt rounds to nearest: 9.242011 gives 24.2011, so day 24; the remaining fraction times
        ' 10^4 is the year.
        day = CInt((dateVal - month) * 100)
        year = CInt(((dateVal - month) * 100 - day) * 10 ^ 4)
        ' A value without year digits means the current year.
        If (year = 0) Then year = currentDateTime.Year
        ' get the # of days in month
        nDays = monthDays(month - 1)
        ' Every year divisible by 4 gets a 29-day February.
        If ((year Mod 4 = 0)) And (month = 2) Then nDays = nDays + 1
        If (day = 0) Or (day > nDays) Then Return 1
        Return ERR_NONE
    End Function
    ''' <summary>
    ''' Prolog: Finds the Julian day.
    ''' </summary>
    ''' <param name="month">month portion of date</param>
    ''' <param name="day">day</param>
    ''' <param name="year">year</param>
    ''' <returns>julian day</returns>
    ''' <remarks></remarks>
    Public Function julianDay(ByVal month As Integer, _
                              ByVal day As Integer, _
                              ByVal year As Integer) As Double
        ' Counts days on a continuous scale, treating months 1 and 2 as months 13 and 14 of the
        ' previous year. Only differences between results are used as day counts: in a year not
        ' divisible by 4, day 1 of month 3 comes out exactly one above day 28 of month 2.
        Dim y As Double
        Dim m As Double
        Dim jDay As Double

        y = year
        If month <= 2 Then y = y - 1
        y = Int(y * 365.25)
        m = month + 1
        If month <= 2 Then m = m + 12
        ' futureOrPastDate subtracts the same 1720982 constant, so the two must change together.
        jDay = y + Int(30.6001 * m) + day + 1.720982 * 10 ^ 6
        Return jDay
    End Function
    ''' <summary>
    ''' Prolog: Finds a future or past date.
    ''' </summary>
    ''' <param name="month">month portion of date</param>
    ''' <param name="day">day</param>
    ''' <param name="year">year</param>
    ''' <param name="month1">output month</param>
    ''' <param name="day1">output day</param>
    ''' <param name="year1">output year</param>
    ''' <param name="numdays"># of days to advance from this date</param>
    ''' <remarks></remarks>
    Public Sub futureOrPastDate(ByVal month As Integer, _
                                ByVal day As Integer, _
                                ByVal year As Integer, _
                                ByRef month1 As Integer, _
                                ByRef day1 As Integer, _
                                ByRef year1 As Integer, _
                                ByVal numDays As Integer)
        ' Inverse of julianDay after adding numDays, which may be negative. C is the year for
        ' months 3 to 12 and one less for months 1 and 2; D 14 and 15 mean months 1 and 2.
        ' Example: day 1 of month 3 of year Y gives C = Y, D = 4, day1 = 1, month1 = 3.
        Dim JDN, C, D As Double

        JDN = julianDay(month, day, year) - 1.720982 * 10 ^ 6 + numDays
        C = Int((JDN - 122.1) / 365.25)
        D = Int((JDN - Int(365.25 * C)) / 30.60001)
        day1 = CInt(JDN - Int(365.25 * C) - Int(30.6001 * D))
        If ((D = 14) Or (D = 15)) Then
            month1 = CInt(D - 13)
        ElseIf (D < 14) Then
            month1 = CInt(D - 1)
        End If
        If (month1 > 2) Then
            year1 = CInt(C)
        ElseIf (month1 = 1) Or (month1 = 2) Then
            year1 = CInt(C + 1)
        End If
    End Sub
    ''' <summary>
    ''' Prolog: User RPL Command Add a # of days or a number to a date
    ''' +DATE:  ( N date -- date )
    ''' Returns the new date value which is equal to date plus n 
    ''' if date is expressed as MMDD.YYYY or a date plus Int(n)if
    ''' date is expressed as a number, which is in internal units (1=24 hours).
    ''' </summary>
    ''' <returns>An integer to inform 
    ''' if the command could be interpreted correctly or not.</returns>
    ''' <remarks></remarks>
    Public Function userRPLCmdFuncDATE_ADD() As Integer
        Dim m, d, y As Integer
        Dim m1, d1, y1 As Integer
        Dim type1, type2 As Integer
        Dim rpnStackA As Array
        Dim userRPLIntegerObject As userRPL_Integer
        Dim userRPLRealObject, userRPLRealObject1 As userRPL_Real
        Dim newDateVal As Double
        Dim numDays As Integer

        ' start with enough checks to determine if emulator should stop
        If rpnStack.Count() < 2 Then Return ERR_TOOFEWARGS
        ' get types of the two top most arguments of the stack
        type1 = getStackElementType(1)
        type2 = getStackElementType(2)

        ' Both arguments are read and checked before anything is popped, so an error leaves the
        ' stack unchanged.
        rpnStackA = rpnStack.ToArray()
        If (type1 <> USER_RPL_REAL_TYPE) And (type1 <> USER_RPL_INTEGER_TYPE) Then
            Return ERR_BADARGTYPE
        Else
            If type1 = USER_RPL_REAL_TYPE Then
                userRPLRealObject = CType(rpnStackA(0), userRPL_Real)
                ' CInt rounds a real day count to the nearest whole number.
                numDays = CInt(userRPLRealObject.value)
            ElseIf type1 = USER_RPL_INTEGER_TYPE Then
                userRPLIntegerObject = CType(rpnStackA(0), userRPL_Integer)
                numDays = userRPLIntegerObject.value
            End If
        End If
        If (type2 <> USER_RPL_REAL_TYPE) Then
            Return ERR_BADARGTYPE
        Else
            userRPLRealObject1 = CType(rpnStackA(1), userRPL_Real)
            If Not (checkDateValidity(userRPLRealObject1.value, m, d, y) = ERR_NONE) Then
                Return ERR_DT
            End If
        End If
        ' purge the date and # of days variables from the stack
        purgeObject(rpnStack.Pop())
        purgeObject(rpnStack.Pop())

        futureOrPastDate(m, d, y, m1, d1, y1, numDays)
        ' Built like DATE; a date given without a year comes back with the current year.
        newDateVal = m1 + d1 / 10 ^ 2 + y1 / 10 ^ 6
        userRPLRealObject = New userRPL_Real(newDateVal)
        rpnStack.Push(userRPLRealObject)
        Return ERR_NONE
    End Function
    ''' <summary>
    ''' Prolog: User RPL Command Returns the number of days between date1 and date2.
    ''' DDAYS:  ( date1 date2 -- n )
    ''' </summary>
    ''' <returns>An integer to inform 
    ''' if the command could be interpreted correctly or not.</returns>
    ''' <remarks></remarks>
    Public Function userRPLCmdFuncDDAYS() As Integer
        Dim m1, d1, y1 As Integer
        Dim m2, d2, y2 As Integer
        Dim type1, type2 As Integer
        Dim rpnStackA As Array
        Dim userRPLRealObject1, userRPLRealObject2, userRPLRealObject3 As userRPL_Real
        Dim jdn1, jdn2 As Double

        ' start with enough checks to determine if emulator should stop
        If rpnStack.Count < 2 Then Return ERR_TOOFEWARGS
        ' get types of the two top most arguments of the stack
        type1 = getStackElementType(1)
        type2 = getStackElementType(2)

        ' Both dates are validated before anything is popped, so an error leaves the stack
        ' unchanged.
        rpnStackA = rpnStack.ToArray()
        If (type1 <> USER_RPL_REAL_TYPE) Or (type2 <> USER_RPL_REAL_TYPE) Then
            Return ERR_BADARGTYPE
        Else
            userRPLRealObject2 = CType(rpnStackA(0), userRPL_Real)
            If Not (checkDateValidity(userRPLRealObject2.value, m1, d1, y1) = ERR_NONE) Then
                Return ERR_DT
            End If
            userRPLRealObject3 = CType(rpnStackA(1), userRPL_Real)
            If Not (checkDateValidity(userRPLRealObject3.value, m2, d2, y2) = ERR_NONE) Then
                Return ERR_DT
            End If
            jdn1 = julianDay(m1, d1, y1)
            jdn2 = julianDay(m2, d2, y2)
        End If
        ' purge the two dates from the stack
        purgeObject(rpnStack.Pop())
        purgeObject(rpnStack.Pop())

        ' The result is the level 1 date minus the level 2 date, positive when level 1 is later.
        userRPLRealObject1 = New userRPL_Real(jdn1 - jdn2)
        Dim userRPLRealobject11 As Object = CObj(userRPLRealObject1)
        rpnStack.Push(userRPLRealobject11)
        Return ERR_NONE
    End Function
    ''' <summary>
    ''' Prolog: On the stack the time of the day.
    ''' TIME:  ( -- n )
    ''' Returns a real number built in this manner: HH.MMSSmmm (hours, minutes, seconds and milliseconds)
    ''' </summary>
    ''' <returns>An integer to inform 
    ''' if the command could be interpreted correctly or not.</returns>
    ''' <remarks></remarks>
    Public Function userRPLCmdFuncTIME() As Integer
        Dim res As System.DateTime
        Dim hr, mn, s, ms As Double
        res = System.DateTime.Now
        hr = res.Hour
        mn = res.Minute
        s = res.Second
        ms = res.Millisecond
        ' 14 h 5 min 30 s 250 ms gives 14.053025; milliseconds take the fifth to seventh decimals,
        ' which checkTimeValidity ignores.
        Dim val1 As Double = hr + mn / 100 + s / (10 ^ 4) + ms / (10 ^ 7)
        Dim userRPLrealObject3 As userRPL_Real = New userRPL_Real(val1)
        Dim userRPLRealObject2 As Object = CObj(userRPLrealObject3)
        rpnStack.Push(userRPLRealObject2)
        Return ERR_NONE
    End Function
    ''' <summary>
    ''' Returns a list of the variables (of the specified type) in the current directory.
    ''' </summary>
    ''' <returns>An integer to inform 
    ''' if the command could be interpreted correctly or not.</returns>
    ''' <remarks></remarks>
    Public Function userRPLCmdFuncTVARS() As Integer
        ' Takes a type number from level 1 and returns a list of the names in the current
        ' directory whose type matches it.
        Dim obj As Object
        Dim k, typeIndex As Integer
        Dim currentDirObj As userRPL_Directory
        Dim sizeOfDir As Integer
        Dim resVal As userRPL_List
        Dim found As Boolean = False
        Dim typeVal As Integer
        Dim userRPLIntegerObject1 As userRPL_Integer
        Dim userRPLRealObject1 As userRPL_Real
        Dim gObj As userRPL_GlobalName
        Dim varName As String
        Dim varIsDir As Integer
        Dim varDirName As String

        ' start with enough checks to determine if emulator should stop
        If rpnStack.Count() = 0 Then Return ERR_TOOFEWARGS
        ' get types of the top most argument of the stack
        typeVal = getStackElementType(1)
        ' the parameter of tvars can only be a number
        If (typeVal <> USER_RPL_INTEGER_TYPE) And (typeVal <> USER_RPL_REAL_TYPE) Then Return ERR_BADARGTYPE
        ' extract the param value
        If typeVal = USER_RPL_INTEGER_TYPE Then
            obj = rpnStack.Pop()
            userRPLIntegerObject1 = CType(obj, userRPL_Integer)
            typeIndex = userRPLIntegerObject1.value
        End If
        If typeVal = USER_RPL_REAL_TYPE Then
            obj = rpnStack.Pop()
            userRPLRealObject1 = CType(obj, userRPL_Real)
            ' CInt rounds a real type number to the nearest whole number.
            typeIndex = CInt(userRPLRealObject1.value)
        End If
        ' purge the var type number (integer or real) from the stack
        purgeObject(obj)

        ' The argument is consumed even when the result is empty.
        resVal = New userRPL_List("")
        For k = 0 To userRPLVarType.Length - 1
            If (typeIndex = userRPLVarType(k)) Then
                found = True
                Exit For
            End If
        Next k
        ' -1 and numbers not found in userRPLVarType give an empty list.
        If (typeIndex = -1) Or (found = False) Then
            rpnStack.Push(resVal)
            Return ERR_NONE
        End If
        ' now get a copy of the current Dir object
        currentDirObj = getDirObj(gHPDirectory, False)
        ' check the size of the current Dir 
        sizeOfDir = currentDirObj.numOfMembers
        ' if the Dir contains at least one var
        If sizeOfDir <> 0 Then
            For k = 1 To sizeOfDir
                ' extract the item from the current Dir copy object by position
                varDirName = ""
                ' Items are fetched by 1-based position; varIsDir receives a code used as an index
                ' into userRPLVarType, so it must lie within that table.
                obj = currentDirObj.getItem(varName, varIsDir, varDirName, k)
                If userRPLVarType(varIsDir) = typeIndex Then
                    gObj = New userRPL_GlobalName(varName, "")
                    resVal.add(gObj, USER_RPL_GLOBAL_NAME_TYPE)
                End If

            Next k
        End If
        rpnStack.Push(resVal)
        Return ERR_NONE
    End Function
End Module
