''' <summary>
''' Holds a graphic object as a width, a height and a data string, and caches two display texts
''' built from them: str as "Graphic W x H" and str1 as "GROB W H data", each prefixed with "tag: "
''' when a tag is set. Parse and Input fill the fields from text and return 0 or an error code.
''' toStr rebuilds the texts after a change, dup makes a separate copy and IsSame compares by value.
''' </summary>
Public Class userRPL_GROB
    Public height As Integer
    Public width As Integer
    Public grobData As String
    Public str As String
    Public str1 As String
    Public tag As String
    Public colors() As Integer
    Public colorFlag As Boolean
    Public progObj As userRPL_Program
    Public ReadOnly Property userRPLType As Short
        Get
            Return CShort(userRPLEmulator.userRPLVarType(USER_RPL_GROB_TYPE))
        End Get
    End Property
    ''' <summary>
    ''' Splits on spaces, carriage returns and line feeds and reads items 1 to 3 as width, height
    ''' and data, so "GROB 8 2 FF00FF00" gives width 8, height 2 and data "FF00FF00". Too few items
    ''' or a non-numeric size throws and yields GROB_PARSE_ERROR.
    ''' </summary>
    Public Function Parse(ByVal grobStr As String) As Integer
        Dim status As Integer = 0
        Dim tObj() As String = Nothing
        Try
            tObj = grobStr.Split(New Char() {" "c, vbCr, vbLf})
            width = CInt(tObj(1))
            height = CInt(tObj(2))
            grobData = tObj(3)
            toStr()
        Catch
            status = GROB_PARSE_ERROR
        Finally
        End Try
        Return status
    End Function
    Public Sub toStr()
        Me.str = "Graphic " & CStr(width) & " x " & CStr(height)
        Me.str1 = "GROB " & CStr(width) & " " & CStr(height) & " " & grobData
        If (tag <> "") Then
            str = tag & ": " & str
            str1 = tag & ": " & str1
        End If
    End Sub

    Public Sub RemoveTag()
        Me.tag = ""
        Me.toStr()
    End Sub
    Public Function dup() As Object
        Dim i As Integer
        Dim grobObj As New userRPL_GROB
        grobObj.height = height
        grobObj.width = width
        grobObj.grobData = grobData
        grobObj.str = str
        grobObj.str1 = str1
        grobObj.tag = tag
        dup = grobObj
        If Not gDoNotDisplayColor Then
            grobObj.colorFlag = colorFlag
            If colorFlag Then
                ' The array gets height*width+1 slots and the loop fills from index 1, leaving
                ' slot 0 unset. Colours are copied only when colour display is on and the source
                ' has them; otherwise the copy keeps colorFlag False and colors Nothing.
                ReDim grobObj.colors(Me.height * Me.width)
                For i = 1 To Me.height * Me.width
                    grobObj.colors(i) = Me.colors(i)
                Next
            End If
        End If
    End Function

    Public Function IsSame(ByVal obj As userRPL_GROB) As Boolean
        If obj.height = height And obj.width = width And obj.grobData = grobData And obj.tag = tag Then
            IsSame = True
        Else
            IsSame = False
        End If
    End Function

    Public Function Input(ByVal widStr As String, ByVal hgtStr As String, ByVal gStr As String) As Integer
        Dim status As Integer = 0
        Dim tObj() As String
        If (Not IsNumeric(widStr)) Or (Not IsNumeric(hgtStr)) Then
            Return GROB_INPUT_ERROR
        End If
        Try
            width = CInt(widStr)
            height = CInt(hgtStr)
            Me.grobData = gStr
            ' The texts use the caller's strings as given, so a widStr of "08" shows as "Graphic
            ' 08 x ...", whereas toStr prints the converted number.
            Me.str = "Graphic " & widStr & " x " & hgtStr
            Me.str1 = "GROB " & widStr & " " & hgtStr & " " & gStr
            If (tag <> "") Then
                Me.str = Me.tag & ": " & str
                Me.str1 = Me.tag & ": " & str1
            End If
        Catch
            status = GROB_INPUT_ERROR
        Finally
        End Try
        Return status
    End Function

    Public Sub destroy()
        Me.finalize()
    End Sub
    Sub printGrob()
        Console.WriteLine("GROB value = {0}X{1} {2}", width, height, grobData)
    End Sub
End Class
