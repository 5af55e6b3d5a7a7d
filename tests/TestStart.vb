''' <summary>
''' Runs the program's start routine once for the whole test run, as Main does before its splash.
''' </summary>
Module TestStart
    Private started As Boolean

    Public Sub EnsureStarted()
        If started Then Return
        started = True
        InitEmulator()
        jalvoliafrm.Show()
        Application.DoEvents()
    End Sub
End Module
