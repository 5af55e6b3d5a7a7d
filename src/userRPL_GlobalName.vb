''' <summary>
''' Holds a global name with an optional tag and caches its display text in str, which the
''' constructor and RemoveTag rebuild from value and tag. dup copies value, tag and str, but
''' referencedInProg on the copy stays False from the constructor. IsSame treats two names as equal
''' when value and tag match.
''' </summary>
Public Class userRPL_GlobalName
    Public value As String            ' value of hp_Name
    Public referencedInProg As Boolean
    Public str As String  ' external representation of this object
    Public tag As String
    ReadOnly Property userRPLType As Short
        Get
            Return CShort(userRPLEmulator.userRPLVarType(USER_RPL_GLOBAL_NAME_TYPE))
        End Get
    End Property
    Sub New(ByVal strValue As String, ByVal tagValue As String)
        value = strValue
        referencedInProg = False
        tag = tagValue
        If tag <> "" Then
            str = tag & ": " & value
        Else
            str = value
        End If
    End Sub
    Public Sub RemoveTag()
        Me.tag = ""
        Me.str = value
    End Sub
    Public Function dup() As Object
        Dim nameObj As New userRPL_GlobalName("", "")
        nameObj.value = value
        nameObj.tag = tag
        nameObj.str = Me.str
        dup = nameObj
    End Function
    Public Sub destroy()
        Me.Finalize()
    End Sub
    Public Function IsSame(ByVal obj As userRPL_GlobalName) As Boolean
        If obj.value = value And obj.tag = tag Then
            IsSame = True
        Else
            IsSame = False
        End If
    End Function
End Class
