''' <summary>
''' Holds a local name with an optional tag, a referencedInProg flag and a link to a program in
''' definedProg, and caches its display text in str from value and tag. New starts with no program
''' and the flag False, and RemoveTag resets str to the bare value. IsSame compares only value and
''' tag, ignoring the flag and the program.
''' </summary>
Public Class userRPL_LocalName
    Public value As String            ' value of hp_Name
    Public referencedInProg As Boolean
    Public definedProg As userRPL_Program
    Public str As String  ' external representation of this object
    Public tag As String
    ReadOnly Property userRPLType As Short
        Get
            Return CShort(userRPLEmulator.userRPLVarType(USER_RPL_LOCAL_NAME_TYPE))
        End Get
    End Property
    Sub New(ByVal strValue As String, ByVal tagValue As String)
        value = strValue
        referencedInProg = False
        definedProg = Nothing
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
        Dim nameObj As New userRPL_LocalName("", "")
        nameObj.value = value
        nameObj.referencedInProg = referencedinProg
        ' The copy points to the same program object rather than to a copy of it, and it keeps the
        ' flag, unlike the global name's dup.
        nameObj.definedProg = definedProg
        nameObj.tag = tag
        nameObj.str = Me.str
        dup = nameObj
    End Function
    Public Sub destroy()
        Me.Finalize()
    End Sub
    Public Function IsSame(ByVal obj As userRPL_LocalName) As Boolean
        If obj.value = value And obj.tag = tag Then
            IsSame = True
        Else
            IsSame = False
        End If
    End Function
End Class
