' Holds the emulator's shared state: the main form, the RPN stack, the variable-editor font, color
' and page count, and the background colors. changeVarEditorFont and setBackGroundColor read and
' update these fields and restyle the form's controls, so jalvoliafrm must be assigned before
' either runs. The test subs build userRPL values, push them on rpnStack and print results or
' conversions to the console.
Imports System.Globalization

Partial Module userRPLEmulator

    Public jalvoliafrm As jalvoliaForm

    Delegate Function userRPLCmd() As Integer

    'the rpn stack of the calculator
    Public rpnStack As Stack

    ''' <summary>
    ''' Number of variable-display tab pages to restyle; changeVarEditorFont walks pages 0 to
    ''' gvarEditorPage - 1, so this must not exceed the tab count.
    ''' </summary>
    Public gvarEditorPage As Integer

    'the font used to display the variable
    Public varEditorFont As Font
    Public varEditorColor As Color

    'the background colors
    Public backGroundColor As Color
    Public backGroundKeyboardColor As Color
    ''' <summary>
    ''' Keyboard panel color used when the 49g+ scheme is applied in setBackGroundColor.
    ''' </summary>
    Public g49gPlusKeyBoardColor As Color

    Public Sub changeVarEditorFont()
        Dim trBox As RichTextBox

        ' Preloading the dialog with the current font and color makes it open on the settings in
        ' use, and Cancel leaves them untouched.
        jalvoliafrm.FontDialogJalvoLia.ShowColor = True
        jalvoliafrm.FontDialogJalvoLia.Font = varEditorFont
        jalvoliafrm.FontDialogJalvoLia.Color = varEditorColor

        ' Any result other than Cancel counts as acceptance.
        If jalvoliafrm.FontDialogJalvoLia.ShowDialog() <> DialogResult.Cancel Then
            varEditorFont = jalvoliafrm.FontDialogJalvoLia.Font
            varEditorColor = jalvoliafrm.FontDialogJalvoLia.Color
            If gvarEditorPage > 0 Then
                For idx As Integer = 0 To gvarEditorPage - 1
                    ' Relies on the first control of each page being a RichTextBox; the implicit
                    ' conversion fails for any other control type.
                    trBox = jalvoliafrm.tabVarDisplay.TabPages(idx).Controls(0)
                    trBox.Font = varEditorFont
                    trBox.ForeColor = varEditorColor
                Next
            End If
        End If

    End Sub

    'this sub set the background color of each component of the emulator
    'schemeFlag = true, set the scheme to 50G
    'schemeFlag = false; set the scheme to 49g+
    'applyScheme = true: then apply scheme changes
    Public Sub setBackGroundColor(ByVal bgColor As Color, ByVal bgKeyboardColor As Color, _
                                  ByVal iflag As Boolean, ByVal schemeFlag As Boolean, ByVal applyScheme As Boolean)
        Dim rclr As Color

        'set the background colors of the emulator components
        jalvoliafrm.BackColor = bgColor
        jalvoliafrm.panelProject.BackColor = bgColor
        jalvoliafrm.panelVarDisplay.BackColor = bgColor
        jalvoliafrm.GroupBoxDebug.BackColor = bgColor
        jalvoliafrm.GroupBoxTools.BackColor = bgColor

        ' iflag False uses plain colors and clears every background image; iflag True covers the
        ' same components with the jalvolia resource image instead.
        If iflag = False Then
            jalvoliafrm.BackgroundImage = Nothing
            jalvoliafrm.panelProject.BackgroundImage = Nothing
            jalvoliafrm.panelVarDisplay.BackgroundImage = Nothing
            jalvoliafrm.GroupBoxDebug.BackgroundImage = Nothing
            jalvoliafrm.GroupBoxFlags.BackgroundImage = Nothing
            jalvoliafrm.GroupBoxTools.BackgroundImage = Nothing

            jalvoliafrm.panelCalc1.BackgroundImage = Nothing
            ' panelCalc1's scheme color set here is overwritten just below by bgKeyboardColor, so
            ' the scheme mainly switches the logo, panelCalc's color and which key pictures are
            ' visible.
            If applyScheme = True Then
                'set the new calculator scheme
                If schemeFlag = True Then
                    'switch to 50g scheme
                    jalvoliafrm.PictBoxUCalLogo.Image = jalvoliafrm.imgUCalcLogo.Images(1)
                    jalvoliafrm.panelCalc.BackColor = Color.Black
                    jalvoliafrm.panelCalc1.BackColor = Color.DimGray
                    jalvoliafrm.PictureBoxKeyLeft.Visible = False
                    jalvoliafrm.PictureBoxKeyLeft_50g.Visible = True
                    jalvoliafrm.PictureBoxKeyRight.Visible = False
                    jalvoliafrm.PictureBoxKeyRight_50g.Visible = True
                Else
                    jalvoliafrm.PictBoxUCalLogo.Image = jalvoliafrm.imgUCalcLogo.Images(0)
                    jalvoliafrm.panelCalc.BackColor = Color.Gainsboro
                    jalvoliafrm.panelCalc1.BackColor = g49gPlusKeyBoardColor
                    jalvoliafrm.PictureBoxKeyLeft.Visible = True
                    jalvoliafrm.PictureBoxKeyLeft_50g.Visible = False
                    jalvoliafrm.PictureBoxKeyRight.Visible = True
                    jalvoliafrm.PictureBoxKeyRight_50g.Visible = False
                End If
            End If

            'set the background color to display the Flags
            jalvoliafrm.panelCalc1.BackColor = bgKeyboardColor

            jalvoliafrm.RadioButtonUserFlags.BackColor = bgColor
            jalvoliafrm.RadioButtonSystemFlags.BackColor = bgColor
            ' The stored colors change only in the plain-color branch; the image branch leaves
            ' backGroundColor and backGroundKeyboardColor as they were.
            backGroundColor = bgColor
            backGroundKeyboardColor = bgKeyboardColor
        Else
            'use the hp4x image as the background picture
            jalvoliafrm.BackgroundImage = My.Resources.jalvolia
            jalvoliafrm.panelProject.BackgroundImage = My.Resources.jalvolia
            jalvoliafrm.panelVarDisplay.BackgroundImage = My.Resources.jalvolia
            jalvoliafrm.GroupBoxDebug.BackgroundImage = My.Resources.jalvolia
            jalvoliafrm.GroupBoxFlags.BackgroundImage = My.Resources.jalvolia
            jalvoliafrm.GroupBoxTools.BackgroundImage = My.Resources.jalvolia

            jalvoliafrm.panelCalc1.BackgroundImage = My.Resources.jalvolia
            ' In image mode the flag controls get a fixed Silver color rather than bgColor.
            jalvoliafrm.RadioButtonUserFlags.BackColor = Color.Silver
            jalvoliafrm.RadioButtonSystemFlags.BackColor = Color.Silver
            jalvoliafrm.PictureBoxFlagsLeft.BackColor = Color.Silver
            jalvoliafrm.PictureBoxFlagsRight.BackColor = Color.Silver
            jalvoliafrm.PictureBoxFlagsStopView.BackColor = Color.Silver
        End If

    End Sub

    'used for testing purpose only

    Public Sub testReal()

        Dim real1 As userRPL_Real = New userRPL_Real(0.0)
        Dim real2 As userRPL_Real = New userRPL_Real(-2345.67)

        ' Parse overwrites real1's initial 0.0, so the first print shows the parsed value.
        real1.Parse("123.45")
        real1.printReal()
        real2.printReal()

    End Sub

    Public Sub testInt()

        Dim int1 As userRPL_Integer = New userRPL_Integer(0)
        Dim int2 As userRPL_Integer = New userRPL_Integer(-12345)

        ' Feeds a string with a fractional part to the integer parser, so the printed result shows
        ' how userRPL_Integer.Parse handles it.
        int1.Parse("98765.65")
        int1.printInt()
        int2.printInt()

    End Sub

    Public Sub testBin()
        ' The hex string is Long.MaxValue; it is parsed as Long and then converted with CULng for
        ' the constructor.
        Dim bin1 As userRPL_Binary = New userRPL_Binary(CULng(Long.Parse("7FFFFFFFFFFFFFFF", NumberStyles.AllowHexSpecifier)))
        Dim bin2 As ULong = ULong.Parse("12345")
        Dim bin3 As ULong = ULong.Parse("45667")
        Dim bin4 As UInteger = UInteger.Parse("12344")
        Dim bin5 As UInteger = UInteger.Parse("4")
        Dim bin6 As Long
        Console.WriteLine("bin2 = {0} bin4 = {1}", bin2, bin4)
        ' The L suffix keeps the product in Long: 3 * 4294967296 = 12884901888, which does not fit
        ' in 32 bits.
        bin6 = 3 * 4294967296L
        Console.WriteLine("bin6 = {0}", bin6)
        bin1.printBin()
        ' Parses a decimal-suffixed binary literal one above the UInteger range, so the second
        ' print shows whether the full 64-bit value survives.
        bin1.Parse("#4294967296d")
        bin1.printBin()
    End Sub

    Public Sub testClass()
        Dim int1 As userRPL_Integer = New userRPL_Integer(123)
        Dim int2 As Integer
        int2 = int1.value
        int2 = 0
        int1.destroy()
        ' Reads value again after destroy to observe what destroy leaves in the object.
        int2 = int1.value
    End Sub

    Public Sub testProg()
        Dim a As String = "\<< 1 2 + \>>"
        Dim errMsg() As String = Nothing
        Dim prg1 As userRPL_Program
        Dim prg2 As userRPL_Program
        Dim x As Object
        ' errMsg starts as Nothing and is handed to the constructor together with the program
        ' text.
        prg1 = New userRPL_Program(a, errMsg, 0, 0, Nothing, "", False)
        x = prg1
        rpnStack.Push(x)
        displayStack()
        ' dup yields a second program object; after this push, displayStack shows both the
        ' original and the duplicate.
        prg2 = dup(x)
        x = prg2
        rpnStack.Push(x)
        displayStack()
    End Sub

    Public Sub testStack()
        Dim arr As Array = rpnStack.ToArray()
        Console.WriteLine("number of stack element: {0}", arr.Length)
    End Sub

    Public Sub testDouble()
        Dim db As Double = 2.49
        Dim db1 As Integer
        ' CInt rounds half to even, so 2.49 gives 2, 2.5 gives 2 and 2.51 gives 3.
        db1 = CInt(db)
        Console.WriteLine(" d = {0}  i = {1}", db, db1)
        db = 2.5
        db1 = CInt(db)
        Console.WriteLine(" d = {0}  i = {1}", db, db1)
        db = 2.51
        db1 = CInt(db)
        Console.WriteLine(" d = {0}  i = {1}", db, db1)
        db = 1.5
        testDouble1(db)
        db = 3.0
        testDouble1(db)
        db = 5.0
        testDouble1(db)
    End Sub


    Public Sub testDouble1(ByVal d As Double)
        ' Depends on ToString using "." as the decimal separator; under a culture that uses a
        ' comma, index is -1 and every value is reported as having no fractional part.
        Dim index As Integer = d.ToString.IndexOf("."c)
        If index = -1 Then
            Console.WriteLine(" d = {0}, no fractional part", d)
        ElseIf index = d.ToString.Length - 1 Then
            ' 1.5 prints as "1.5" (index 1, fractional), while 3.0 and 5.0 print as "3" and "5"
            ' (index -1, none).
            Console.WriteLine(" d = {0}, no fractional part", d)
        Else
            Console.WriteLine(" d = {0}, has fractional part", d)
        End If
    End Sub

    Public Sub testPurgeObject()
        Dim intObj As New userRPL_Integer(12345)
        Console.WriteLine(" intObj value = {0}", intObj.value)
        ' Printing value again after purgeObject shows what the purge leaves in the object.
        purgeObject(intObj)
        Console.WriteLine(" intObj value after purge = {0}", intObj.value)
    End Sub

    Public Sub testException()
        ' The array is empty, so the loop body never runs and nothing is printed.
        Dim errall() As String = {}
        For Each errMsg As String In errall
            Console.WriteLine(errMsg)
        Next
    End Sub


    Public Sub testStringSub()
        Dim a As String = "ab " & """abc"" 34"
        Dim b As String
        ' Turns ab "abc" 34 into ab 'abc' 34 by swapping each double quote for a single quote.
        b = a.Replace("""", "'")
    End Sub

End Module
