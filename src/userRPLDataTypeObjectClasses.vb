''' <summary>
''' Holds three user RPL number types (real, integer and binary), each stored as a parsed value, a
''' display string and an optional tag. Each class keeps str in step with value and tag: setValue,
''' RemoveTag and a successful Parse rebuild it, and a non-empty tag is put in front as "tag: ".
''' Parse returns 0 on success or the type's parse error code, and on failure leaves value and str
''' unchanged. dup builds a separate object with the same fields. IsSame compares only value and
''' tag, so the display text does not affect equality.
''' </summary>
Public Class userRPL_Real
    'This stores program Real numbers
    Public str As String
    Public value As Double
    ''' <summary>
    ''' Empty means untagged. No method here sets a non-empty tag, and a change reaches str only at
    ''' the next setValue or Parse.
    ''' </summary>
    Public tag As String

    Public ReadOnly Property userRPLType() As Short
        Get
            Return userRPLVarType(USER_RPL_REAL_TYPE)
        End Get
    End Property

    Public Sub setValue(ByVal val As Double)
        value = val
        str = value.ToString()
        ' Makes whole numbers still look like reals. When the text has no separator, a trial "."
        ' is added and kept only if the result still reads as a number in the current culture;
        ' otherwise "," is used. So 5 becomes "5." where the decimal point is ".".
        If (str.IndexOf("."c) = -1 And str.IndexOf(","c) = -1) Then
            Dim temp As String
            temp = str
            temp = temp + "."
            If Not IsNumeric(temp) Then
                str = str + ","
            Else
                str = str + "."
            End If
        End If

        If tag <> "" Then str = tag + ": " + str
    End Sub

    Public Sub New(ByVal val As Double)
        value = val
        str = value.ToString()
        If (str.IndexOf("."c) = -1 And str.IndexOf(","c) = -1) Then
            Dim temp As String
            temp = str
            temp = temp + "."
            If Not IsNumeric(temp) Then
                str = str + ","
            Else
                str = str + "."
            End If
        End If
        ' The tag is set only after str is built, so a new object's str never has a prefix.
        tag = ""
    End Sub

    Public Sub RemoveTag()
        tag = ""
        str = value.ToString()
        ' Same separator rule as setValue, but without the tag prefix.
        If (str.IndexOf("."c) = -1 And str.IndexOf(","c) = -1) Then
            Dim temp As String
            temp = str
            temp = temp + "."
            If Not IsNumeric(temp) Then
                str = str + ","
            Else
                str = str + "."
            End If
        End If
    End Sub

    ' Parse real string and return error code
    Public Function Parse(ByVal valStr As String) As Integer
        Dim errCode As Integer
        errCode = 0
        Dim intStr As String = valStr
        ' msFrameWorkUseComma picks the separator that CDbl expects, and every occurrence of the
        ' other separator is rewritten to it, so both "2,5" and "2.5" parse as 2.5.
        If msFrameWorkUseComma = False Then
            If intStr.Contains(",") Then
                intStr = intStr.Replace(",", ".")
            End If
        Else
            If intStr.Contains(".") Then
                intStr = intStr.Replace(".", ",")
            End If
        End If

        Try
            value = CDbl(intStr)
            ' str keeps the text as given rather than the rewritten form, so parsing "2,5" stores
            ' 2.5 but shows "2,5".
            str = valStr
            If tag <> "" Then str = tag + ": " + str
        Catch
            errCode = REAL_PARSE_ERROR
        Finally
        End Try
        Return errCode
    End Function

    '
    ' Destructor: Call base class's Finalize().
    '
    Public Sub destroy()
        Finalize()
    End Sub

    '
    ' Create a new object and copy all data to it
    '
    Public Function dup() As Object
        ' The copy has its own fields, so a later setValue or Parse on either object leaves the
        ' other unchanged.
        Dim p As New userRPL_Real(0)
        p.str = str
        p.value = value
        p.tag = tag
        Return p
    End Function

    '
    ' Print the variable value
    '
    Public Sub printReal()
        Console.WriteLine("Real value = {0}  string = {1}", value, str)
    End Sub

    Public Overloads Function IsSame(ByVal obj As userRPL_Real) As Boolean
        ' str is ignored, so reals parsed from "2,5" and "2.5" with the same tag count as the
        ' same.
        If obj.value = value And obj.tag = tag Then Return True Else Return False
    End Function
End Class

Public Class userRPL_Integer
    'This stores program Integer numbers
    Public str As String
    Public value As Integer
    Public tag As String

    Public ReadOnly Property userRPLType() As Short
        Get
            Return userRPLVarType(USER_RPL_INTEGER_TYPE)
        End Get
    End Property

    Public Sub setValue(ByVal intVal As Integer)
        value = intVal
        ' Unlike reals, no separator is added; the text is just the value's ToString.
        str = value.ToString()
        If tag <> "" Then str = tag + ": " + str
    End Sub

    Public Sub New(ByVal intVal As Integer)

        value = intVal
        str = value.ToString()
        tag = ""
    End Sub

    Public Function dup() As Object
        Dim p As New userRPL_Integer(0)
        p.str = str
        p.value = value
        p.tag = tag
        Return p
    End Function

    Public Function Parse(ByVal valStr As String) As Integer
        Dim errCode As Integer
        errCode = 0
        Try
            ' Text that is not numeric, is outside the Integer range or has a fraction (25E-1)
            ' fails, and the method returns -3 with value and str unchanged.
            If CDbl(valStr) <> Int(CDbl(valStr)) Then Return INTEGER_PARSE_ERROR
            value = CInt(valStr)
            ' As with reals, str keeps the caller's text, so "007" gives value 7 shown as "007".
            str = valStr
            If tag <> "" Then str = tag + ": " + str
        Catch
            errCode = INTEGER_PARSE_ERROR
        Finally
        End Try
        Return errCode
    End Function

    '
    ' Destructor: Call base class's Finalize().
    '
    Public Sub destroy()
        Finalize()
    End Sub

    '
    ' Print the variable value
    '
    Public Sub printInt()
        Console.WriteLine("Integer value = {0}  string = {1}", value, str)
    End Sub

    'Check if two userRPL_Integers are equal
    Public Overloads Function IsSame(ByVal obj As userRPL_Integer) As Boolean
        If obj.value = value And obj.tag = tag Then Return True Else Return False
    End Function

    Public Sub RemoveTag()

        tag = ""
        str = value.ToString()
    End Sub
End Class

Public Class userRPL_Binary
    'This stores program Binary numbers
    Public str As String
    Public value As ULong
    Public tag As String

    Public ReadOnly Property userRPLType() As Short
        Get
            Return userRPLVarType(USER_RPL_BINARY_TYPE)
        End Get
    End Property

    Public Sub setValue(ByVal binVal As ULong)

        value = binVal
        toStr()
    End Sub

    Public Sub New(ByVal binVal As ULong)

        value = binVal
        tag = ""
        toStr()
    End Sub

    Public Sub RemoveTag()

        tag = ""
        toStr()
    End Sub

    Public Sub toStr()

        ' Always shows the value as uppercase hexadecimal between "# " and "h", whatever base it
        ' was entered in: 255 gives "# FFh".
        str = "# " & value.ToString("X") & "h"
        If tag <> "" Then str = tag + ": " + str
    End Sub

    Public Function dup() As Object
        Dim p As New userRPL_Binary(CULng(Long.Parse("0")))
        p.str = str
        p.value = value
        p.tag = tag
        Return p
    End Function

    Public Function Parse(ByVal valstr As String) As Integer
        Dim errCode As Integer

        errCode = 0

        Try
            Dim type As Char
            ' The last character picks the base. The first and last characters are then dropped
            ' and leading spaces trimmed, so "# FFh" gives type h and "FF", read as hex 255. Any
            ' other last character, and an uppercase H, means the digits are read as decimal. Text
            ' shorter than two characters makes Mid throw, which gives BINARY_PARSE_ERROR.
            type = CChar(Mid(valstr, Len(valstr), 1))
            valstr = Mid(valstr, 2, Len(valstr) - 2)
            valstr = valstr.TrimStart(" "c)
            Select Case type
                Case "h"c
                    value = ULong.Parse(valstr, System.Globalization.NumberStyles.AllowHexSpecifier)
                Case Else
                    value = ULong.Parse(valstr)
            End Select
            ' Rebuilding str replaces the typed text with the hex form, so "# 10d" ends up as "#
            ' Ah".
            toStr()
        Catch
            errCode = BINARY_PARSE_ERROR
        Finally
        End Try

        Return errCode
    End Function

    '
    ' Destructor: Call base class's Finalize().
    '
    Public Sub destroy()
        Finalize()
    End Sub

    '
    ' Print the variable value
    '
    Public Sub printBin()
        Console.WriteLine("Binary value = {0}  string = {1}", value, str)
    End Sub

    'Check if two userRPL_Binary variables are equal
    Public Overloads Function IsSame(ByVal obj As userRPL_Binary) As Boolean
        ' Compares the numeric value, so binaries parsed from "# 10d" and "# Ah" with the same tag
        ' are the same.
        If obj.value = value And obj.tag = tag Then Return True Else Return False
    End Function
End Class
