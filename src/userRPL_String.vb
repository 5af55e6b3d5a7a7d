''' <summary>
''' Holds a string value with an optional tag and caches "tag: value", or the value alone, in str;
''' the constructor and RemoveTag keep str in step with tag. IsSame matches on value and tag.
''' </summary>
Public Class userRPL_String
    Public value As String            ' value of hp_String
    Public str As String  ' external representation of this object
    Public tag As String
    ReadOnly Property userRPLType As Short
        Get
            Return CShort(userRPLEmulator.userRPLVarType(USER_RPL_STRING_TYPE))
        End Get
    End Property

    Sub New(ByVal strValue As String, ByVal tagValue As String)
        value = strValue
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
        ' The local variable named str is the new object and hides the field, so str.str is the
        ' copy's field while Me.str is this object's text.
        Dim str As New userRPL_String("", "")
        str.value = value
        str.tag =tag
        str.str = Me.str
        dup = str

    End Function

    Public Sub destroy()
        Me.Finalize()
    End Sub

    Public Function IsSame(ByVal obj As userRPL_String) As Boolean
        If obj.value = value And obj.tag = tag Then
            IsSame = True
        Else
            IsSame = False
        End If
    End Function
End Class
