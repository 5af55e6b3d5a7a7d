' Emulates the calculator's graphics screen as a 1-based grid of on/off cells with one colour per
' cell. The grid is drawn into a bitmap at twice the size and shown in a picture box when
' userRPLEmulator.gPViewExecuted is set. GROB objects enter through Display_Grob_From_Str, which
' decodes their hex rows into a cell grid under a merge mode and can then redraw that area through
' Display_Grob and Draw_A_Pixel. GetGrobStr does the reverse, encoding a grid area back into a
' GROB string. string_to_grob turns text into a GROB by copying glyphs from the font sheets loaded
' by get_char_file into the work grid and encoding that area, so get_char_file must succeed first.
Option Explicit On

Module modGrob4Emulator

    'HP50G GROB High Resolution Screen = 131 x 80
    'It is 131 and not 262
    Public Const GRID_X_CELL As Integer = 131
    Public Const GRID_Y_CELL As Integer = 80

    Public Const DRAW_MODE_PIXEL_ON As Integer = 1
    Public Const DRAW_MODE_PIXEL_OFF As Integer = 2

    Public Const MERGE_MODE_REPL As Integer = 1
    Public Const MERGE_MODE_GOR As Integer = 2
    Public Const MERGE_MODE_GXOR As Integer = 3

    Public Const CHAR_SIZE_SMALL As Integer = 1
    Public Const CHAR_SIZE_MEDIUM As Integer = 2
    Public Const CHAR_SIZE_LARGE As Integer = 3


    Public Const CHAR_HEIGHT_SMALL As Integer = 5
    Public Const CHAR_HEIGHT_MEDIUM As Integer = 7
    Public Const CHAR_HEIGHT_LARGE As Integer = 9

    ''' <summary>
    ''' On/off state (0 or 1) of the screen cells, indexed 1 to GRID_X_CELL and 1 to GRID_Y_CELL;
    ''' the loops here never touch index 0. Display_Grob always reads this grid.
    ''' </summary>
    Public grob_cells(GRID_X_CELL, GRID_Y_CELL) As Byte
    ''' <summary>
    ''' Scratch grid that BlankWorkCells clears and string_to_grob fills before encoding it with
    ''' GetGrobStr.
    ''' </summary>
    Public grob_cells_work(GRID_X_CELL, GRID_Y_CELL) As Byte
    ''' <summary>
    ''' Colour drawn for each lit cell; Display_Grob_From_Str fills it per cell and BlankPICTCells
    ''' resets it to black.
    ''' </summary>
    Public grob_colors(GRID_X_CELL, GRID_Y_CELL) As Drawing.Color
    Public grob_colors_work(GRID_X_CELL, GRID_Y_CELL) As Drawing.Color

    ''' <summary>
    ''' Each cell is painted as a 2x2 block, so cell (x, y) starts at bitmap pixel ((x-1)*2,
    ''' (y-1)*2); cell (131, 80) reaches pixel (261, 159), the last one.
    ''' </summary>
    Public grobSpaceBitMap As New System.Drawing.Bitmap(262, 160)

    ''' <summary>
    ''' Font sheets for the small, medium and large sizes, read in that order by get_char_file; each
    ''' glyph is a rectangle inside its sheet.
    ''' </summary>
    Public char1_cells(110, 17) As Byte
    Public char2_cells(131, 23) As Byte
    Public char3_cells(131, 29) As Byte
    ''' <summary>
    ''' Indexed by size (1 to 3) and glyph index (1 to 68): the glyph width in cells, and the sheet
    ''' column and row of the glyph's top-left cell.
    ''' </summary>
    Public cw1(3, 68) As Integer
    Public csx1(3, 68) As Integer
    Public csy1(3, 68) As Integer

    ''' <summary>
    ''' Set only after get_char_file reads the whole font file; string_to_grob returns Nothing while
    ''' it is False.
    ''' </summary>
    Public enableChar As Boolean = False

    ''' <summary>
    ''' Paints one 1-based cell as a 2x2 block. Lit cells take their colour from colors; unlit cells
    ''' take the background, which is pale green when gScreenColorDefault is set and white
    ''' otherwise.
    ''' </summary>
    Public Sub Draw_A_Pixel(ByVal DM As Integer, ByVal xcell As Integer, ByVal ycell As Integer, ByRef colors As Array, ByVal mergeMode As Integer)
        If DM = DRAW_MODE_PIXEL_ON Then
            grobSpaceBitMap.SetPixel((xcell - 1) * 2, (ycell - 1) * 2,
                                     CType(colors(xcell, ycell), Drawing.Color))
            grobSpaceBitMap.SetPixel((xcell - 1) * 2 + 1, (ycell - 1) * 2,
                                     CType(colors(xcell, ycell), Drawing.Color))
            grobSpaceBitMap.SetPixel((xcell - 1) * 2, (ycell - 1) * 2 + 1,
                                     CType(colors(xcell, ycell), Drawing.Color))
            grobSpaceBitMap.SetPixel((xcell - 1) * 2 + 1, (ycell - 1) * 2 + 1,
                                     CType(colors(xcell, ycell), Drawing.Color))
        Else
            If userRPLEmulator.gScreenColorDefault Then
                grobSpaceBitMap.SetPixel((xcell - 1) * 2, (ycell - 1) * 2,
                                         System.Drawing.Color.FromArgb(203, 218, 184))
                grobSpaceBitMap.SetPixel((xcell - 1) * 2 + 1, (ycell - 1) * 2,
                                         System.Drawing.Color.FromArgb(203, 218, 184))
                grobSpaceBitMap.SetPixel((xcell - 1) * 2, (ycell - 1) * 2 + 1,
                                         System.Drawing.Color.FromArgb(203, 218, 184))
                grobSpaceBitMap.SetPixel((xcell - 1) * 2 + 1, (ycell - 1) * 2 + 1,
                                         System.Drawing.Color.FromArgb(203, 218, 184))
            Else
                grobSpaceBitMap.SetPixel((xcell - 1) * 2, (ycell - 1) * 2,
                                         System.Drawing.Color.White)
                grobSpaceBitMap.SetPixel((xcell - 1) * 2 + 1, (ycell - 1) * 2,
                                         System.Drawing.Color.White)
                grobSpaceBitMap.SetPixel((xcell - 1) * 2, (ycell - 1) * 2 + 1,
                                         System.Drawing.Color.White)
                grobSpaceBitMap.SetPixel((xcell - 1) * 2 + 1, (ycell - 1) * 2 + 1,
                                         System.Drawing.Color.White)
            End If
        End If
        ' The bitmap is reattached to the picture box after every cell, but only Display_Grob
        ' refreshes the box.
        If userRPLEmulator.gPViewExecuted Then
            userRPLEmulator.jalvoliafrm.pictBoxGrobDisplay.Image = grobSpaceBitMap
        End If
    End Sub

    ''' <summary>
    ''' Combines a new pixel with the stored cell. GOR ors them, and GXOR flips the stored cell
    ''' where the new pixel is 1, so stored 1 with new 1 gives 0. REPL or any other mode returns the
    ''' new pixel unchanged.
    ''' </summary>
    Public Function On_or_off(ByVal pix,
                              ByVal xcell,
                              ByVal ycell,
                              ByRef cells,
                              ByVal mergeMode) As Integer

        Select Case mergeMode
            Case MERGE_MODE_GOR
                Return pix Or cells(xcell, ycell)
            Case MERGE_MODE_GXOR
                Return pix Xor cells(xcell, ycell)
        End Select
        Return pix
    End Function

    ''' <summary>
    ''' Redraws the rectangle of grob_cells that starts at the 1-based cell (dxs, dys), using the
    ''' given colours; both callers here pass a rectangle already inside the grid.
    ''' </summary>
    Public Sub Display_Grob(ByVal dxs As Integer,
                            ByVal dys As Integer,
                            ByVal dwid As Integer,
                            ByVal dhgt As Integer,
                            ByRef colors As Array,
                            ByVal mergeMode As Integer)

        Dim x As Integer, y As Integer

        For y = dys To dys + dhgt - 1
            For x = dxs To dxs + dwid - 1
                If (grob_cells(x, y)) Then
                    Draw_A_Pixel(DRAW_MODE_PIXEL_ON, x, y, colors, mergeMode)
                Else
                    Draw_A_Pixel(DRAW_MODE_PIXEL_OFF, x, y, colors, mergeMode)
                End If
            Next
        Next
        If userRPLEmulator.gPViewExecuted Then
            userRPLEmulator.jalvoliafrm.pictBoxGrobDisplay.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Writes a GROB onto cells at the 0-based offset (gxstart, gystart), so offset 0 lands on cell
    ''' 1. Each bit is merged under mergeMode, and the affected area is redrawn when displayFlag is
    ''' set.
    ''' </summary>
    Public Sub Display_Grob_From_Str(ByRef grobObj As userRPL_GROB,
                                     ByVal gxstart As Integer,
                                     ByVal gystart As Integer,
                                     ByRef cells As Array,
                                     ByRef colors As Array,
                                     ByVal mergeMode As Integer,
                                     ByVal displayFlag As Boolean)

        Dim width As Integer = grobObj.width
        Dim height As Integer = grobObj.height
        Dim grobdata As String = grobObj.grobData
        Dim defColor As Drawing.Color

        Dim iw As Integer, iwm As Integer, wcx As Integer, wcy As Integer
        Dim x As Integer, y As Integer, nc0 As Integer
        Dim xor1 As Integer, iyf As Integer, xp As Integer
        Dim yp As Integer, nw As Integer, ny As Integer
        Dim tp As Integer, myp As Integer, i As Integer
        Dim rc As Integer, litpix As Integer

        ' Colours are laid down column by column, top to bottom, so with colorFlag set the GROB's
        ' colour list is consumed in that order starting at entry 1.
        If Not userRPLEmulator.gDoNotDisplayColor Then
            If Not grobObj.colorFlag Then defColor = userRPLEmulator.getProgramColor(grobObj.progObj)
            wcx = gxstart + 1
            wcy = gystart + 1
            If (wcy + height - 1) > GRID_Y_CELL Then
                iyf = GRID_Y_CELL
            Else
                iyf = wcy + height - 1
            End If
            tp = 1
            For myp = 1 To width
                xp = gxstart + myp
                ' Once a column falls past the right edge, every later column does too, so the
                ' loop stops and the remaining colours are never read.
                If xp <= GRID_X_CELL Then
                    For yp = 1 To height
                        If (gystart + yp) <= GRID_Y_CELL Then
                            If grobObj.colorFlag Then
                                colors(gxstart + myp, gystart + yp) = System.Drawing.Color.FromArgb(grobObj.colors(tp))
                                tp += 1
                            Else
                                colors(gxstart + myp, gystart + yp) = defColor
                            End If
                        Else
                            ' A pixel below the bottom edge still uses up its one colour.
                            If grobObj.colorFlag Then
                                tp += 1
                            End If
                        End If
                    Next
                Else
                    Exit For
                End If
            Next
        End If
        ' Each row is padded to whole bytes at two hex digits per byte. A width of 10 gives nw = 2
        ' and nc0 = 4 digits per row, and only the first 10 of those 16 bits are drawn.
        xor1 = width Mod 8
        nw = width \ 8
        If xor1 > 0 Then
            nw += 1
        End If
        nc0 = 2 * nw
        wcx = gxstart + 1
        wcy = gystart + 1
        ny = 1
        ' Rows below the bottom edge are never read; rows come in order, so stopping early skips
        ' only trailing data.
        If (wcy + height - 1) > GRID_Y_CELL Then
            iyf = GRID_Y_CELL
        Else
            iyf = wcy + height - 1
        End If
        For yp = wcy To iyf
            x = wcx
            For myp = 1 To nc0
                ' The digit pointer ny advances for every digit, even one past the right edge, so
                ' each row starts on its own digits.
                litpix = Asc(Mid(grobdata, ny, 1))
                ny += 1
                If x <= GRID_X_CELL Then
                    ' Digits '0' to '9' map to 0 to 9 and 'A' to 'F' map to 10 to 15, so 'D' gives
                    ' 13.
                    If litpix < 65 Then
                        litpix -= 48
                    Else
                        litpix -= 55
                    End If
                    i = 0
                    ' A digit's four bits cover four cells left to right, lowest bit first: 13 =
                    ' binary 1101 lights cells 1, 3 and 4 and gives 0 to cell 2.
                    Do
                        ' Padding bits past the GROB's width are skipped, while x still advances
                        ' so the next digit starts four cells on.
                        If (x - wcx + 1) <= width Then
                            If (litpix And CLng(Math.Pow(2, i))) <> 0 Then
                                If x <= GRID_X_CELL Then
                                    ' Unlit bits also go through On_or_off, so under REPL they
                                    ' clear the old cell, while GOR and GXOR keep it.
                                    cells(x, yp) = On_or_off(1, x, yp, cells, mergeMode)
                                End If
                            Else
                                If x <= GRID_X_CELL Then
                                    cells(x, yp) = On_or_off(0, x, yp, cells, mergeMode)
                                End If
                            End If
                        End If
                        x += 1
                        i += 1
                    Loop While i <= 3
                End If
            Next
        Next

        ' Clips the redraw area to the grid: gxstart 120 with width 20 gives wcx 121 and a drawn
        ' width of 131 - 121 + 1 = 11.
        If (wcx + width - 1) > GRID_X_CELL Then
            width = GRID_X_CELL - wcx + 1
        End If
        If (wcy + height - 1) > GRID_Y_CELL Then
            height = GRID_Y_CELL - wcy + 1
        End If

        ' Display_Grob redraws from grob_cells rather than from cells.
        If displayFlag Then Display_Grob(wcx, wcy, width, height, colors, mergeMode)
    End Sub

    ''' <summary>
    ''' Clears the work grid to unlit black cells before text is rendered into it.
    ''' </summary>
    Public Sub BlankWorkCells()
        Dim x As Integer, y As Integer

        For x = 1 To GRID_X_CELL
            For y = 1 To GRID_Y_CELL
                grob_cells_work(x, y) = 0
                grob_colors_work(x, y) = System.Drawing.Color.Black
            Next
        Next
    End Sub

    ''' <summary>
    ''' With justResetColorFlag True, only the colours return to black and nothing is redrawn.
    ''' Otherwise every cell is cleared and the whole screen is repainted in REPL mode, showing the
    ''' background colour.
    ''' </summary>
    Public Sub BlankPICTCells(ByVal justResetColorFlag As Boolean)
        Dim x As Integer, y As Integer

        For x = 1 To GRID_X_CELL
            For y = 1 To GRID_Y_CELL
                If Not justResetColorFlag Then grob_cells(x, y) = 0
                grob_colors(x, y) = System.Drawing.Color.Black
            Next
        Next
        If Not justResetColorFlag Then Display_Grob(1, 1, GRID_X_CELL, GRID_Y_CELL, grob_colors, MERGE_MODE_REPL)
    End Sub

    ''' <summary>
    ''' Encodes the area of cells starting at the 1-based cell (xstart, ystart) as "GROB w h "
    ''' followed by hex digits, reversing Display_Grob_From_Str's decoding. Each row takes 2 ×
    ''' ceil(width / 8) digits, and each digit holds four cells with the leftmost as bit 0. Any
    ''' nonzero cell counts as lit.
    ''' </summary>
    Public Function GetGrobStr(ByVal xstart As Integer,
                               ByVal ystart As Integer,
                               ByVal iwidth As Integer,
                               ByVal iheight As Integer,
                               ByRef cells As Array) As String

        Dim bnext As Integer, litpix As Integer
        Dim g As String, gout As String
        Dim xsize As Integer, ysize As Integer
        Dim ix As Integer, iy As Integer, iw As Integer
        Dim i As Integer, xm As Integer, ym As Integer

        xsize = xstart + iwidth - 1
        ysize = ystart + iheight - 1
        gout = "GROB " & iwidth & " " & iheight & " "
        ix = iwidth Mod 8
        iw = iwidth \ 8
        If ix > 0 Then
            iw += 1
        End If
        ym = 2 * iw
        For iy = ystart To ysize
            xm = xstart
            For i = 1 To ym
                litpix = 0
                ix = 0
                Do
                    ' Cells past the area's right edge fill the byte padding with 0, so a width of
                    ' 10 still yields 4 digits per row with the last 6 bits clear.
                    If xm > xsize Then
                        bnext = 0
                    Else
                        bnext = CInt(cells(xm, iy))
                    End If
                    xm += 1
                    If bnext <> 0 Then
                        litpix = CInt(litpix + Math.Pow(2, ix))
                    End If
                    ix = ix + 1
                Loop While ix <= 3
                ' litpix is at most 15, so the final case only produces F; cells 1, 0, 1, 1 give 1
                ' + 4 + 8 = 13, written as D.
                If (litpix) < 10 Then
                    g = CStr(litpix)
                Else
                    Select Case litpix
                        Case 10 : g = "A"
                        Case 11 : g = "B"
                        Case 12 : g = "C"
                        Case 13 : g = "D"
                        Case 14 : g = "E"
                        Case Else : g = "F"
                    End Select
                End If
                gout = gout & g
            Next
        Next
        Return gout
    End Function
    ''' <summary>
    ''' Reads the font file chargrbs from the current directory through file number 1. The fixed
    ''' read order must match the file: small sheet, its 68 width/x/y triples, medium sheet and
    ''' triples, then large sheet and triples.
    ''' </summary>
    Public Sub get_char_file()
        Dim f1 As String = CurDir() & "\chargrbs"
        Dim ix As Integer, iy As Integer

        Try
            FileOpen(1, f1, OpenMode.Input)
            For ix = 1 To 110
                For iy = 1 To 17
                    Input(1, char1_cells(ix, iy))
                Next
            Next
            For ix = 1 To 68
                Input(1, cw1(1, ix))
                Input(1, csx1(1, ix))
                Input(1, csy1(1, ix))
            Next
            For ix = 1 To GRID_X_CELL
                For iy = 1 To 23
                    Input(1, char2_cells(ix, iy))
                Next
            Next
            For ix = 1 To 68
                Input(1, cw1(2, ix))
                Input(1, csx1(2, ix))
                Input(1, csy1(2, ix))
            Next
            For ix = 1 To GRID_X_CELL
                For iy = 1 To 29
                    Input(1, char3_cells(ix, iy))
                Next
            Next
            For ix = 1 To 68
                Input(1, cw1(3, ix))
                Input(1, csx1(3, ix))
                Input(1, csy1(3, ix))
            Next
            ' Only a complete read enables text; the Exit Sub still runs the Finally block, which
            ' closes the file.
            enableChar = True
            Exit Sub
        Catch ex As Exception
            FileClose(1)
            MsgBox("Characters file 'chargrbs' not found!", MsgBoxStyle.Exclamation)
            enableChar = False
        Finally
            FileClose(1)
        End Try
    End Sub

    ''' <summary>
    ''' Renders str in size CharSize as a GROB whose top-left is the 1-based work-grid cell (mpx,
    ''' mpy). Returns Nothing when the font is not loaded, and an empty GROB of the size's height
    ''' for an empty string.
    ''' </summary>
    Public Function string_to_grob(ByVal str As String,
                                   ByVal CharSize As Integer,
                                   ByVal mpx As Integer,
                                   ByVal mpy As Integer)

        Dim mo As Integer, xc As Integer, x1 As Integer
        Dim xf As Integer, yf As Integer, no1 As Integer
        Dim mgx As Integer, mgy As Integer, mgw As Integer
        Dim mgh As Integer, px As Integer, py As Integer
        Dim f1 As Integer, k1 As Integer, m1 As Integer, n1 As Integer
        Dim s As String, overflowX As Boolean = False
        Dim overflowY As Boolean = False

        Dim nwid As Integer, nhgt As Integer
        Dim results As String, myCharGrob As Object = Nothing

        If enableChar Then
            If str <> "" Then

                mgx = mpx
                mgy = mpy

                BlankWorkCells()

                Select Case CharSize
                    Case CHAR_SIZE_SMALL
                        nhgt = CHAR_HEIGHT_SMALL
                    Case CHAR_SIZE_MEDIUM
                        nhgt = CHAR_HEIGHT_MEDIUM
                    Case CHAR_SIZE_LARGE
                        nhgt = CHAR_HEIGHT_LARGE
                End Select
                For xc = 1 To str.Length
                    ' Maps a character code to a glyph index. Codes 32 to 96 give 1 to 65, and
                    ' lowercase letters share the uppercase glyphs, so both 'a' and 'A' give 34.
                    ' Codes 123 to 125 give 66 to 68, and anything else gives 0.
                    x1 = Asc(Mid(str, xc, 1))
                    If (x1 >= 97) And (x1 <= 122) Then
                        x1 = x1 - 32 - 31
                    Else
                        If (x1 >= 123) And (x1 <= 125) Then
                            x1 = x1 - 57
                        Else
                            If (x1 >= 32) And (x1 <= 96) Then
                                x1 = x1 - 31
                            Else : x1 = 0
                            End If
                        End If
                    End If

                    ' Index 0 and indices 3 and 65 (codes 34 and 96) are skipped, drawing nothing
                    ' and taking no width.
                    If (x1 <> 0) And (x1 <> 3) And (x1 <> 65) Then
                        xf = csx1(CharSize, x1)
                        yf = csy1(CharSize, x1)

                        For mo = 1 To cw1(CharSize, x1)
                            For no1 = 1 To nhgt
                                ' Copies the glyph from the sheet rectangle at (xf, yf) into the
                                ' work grid; cells past the grid edge are not written.
                                px = mo + mpx - 1
                                py = no1 + mpy - 1
                                If (px <= GRID_X_CELL) And (py <= GRID_Y_CELL) Then
                                    If CharSize = CHAR_SIZE_SMALL Then grob_cells_work(px, py) = char1_cells(xf + mo - 1, yf + no1 - 1)
                                    If CharSize = CHAR_SIZE_MEDIUM Then grob_cells_work(px, py) = char2_cells(xf + mo - 1, yf + no1 - 1)
                                    If CharSize = CHAR_SIZE_LARGE Then grob_cells_work(px, py) = char3_cells(xf + mo - 1, yf + no1 - 1)
                                End If
                                ' Reaching the last column or row means the text was clipped, so
                                ' the result is cut to end at the grid edge.
                                If px >= GRID_X_CELL Then overflowX = True
                                If py >= GRID_Y_CELL Then overflowY = True
                            Next
                        Next
                        ' Each glyph is followed by one blank column.
                        mpx += (cw1(CharSize, x1) + 1)
                    End If
                Next
                ' The width includes the trailing blank column: glyphs 3 and 4 wide starting at
                ' mpx 1 leave mpx at 10, so nwid = 9.
                nwid = mpx - mgx
                If overflowX Then nwid = GRID_X_CELL - mgx + 1
                mgh = nhgt
                If overflowY Then mgh = GRID_Y_CELL - mgy + 1
                If nwid > GRID_X_CELL Then nwid = GRID_X_CELL
                If mgh > GRID_Y_CELL Then mgh = GRID_Y_CELL
                results = GetGrobStr(mgx, mgy, nwid, mgh, grob_cells_work)

                Dim myNewGrobObj As New userRPL_GROB
                myNewGrobObj.Parse(results)
                myCharGrob = myNewGrobObj
            Else
                Dim myNewGrobObj As New userRPL_GROB
                Select Case CharSize
                    Case CHAR_SIZE_SMALL
                        nhgt = CHAR_HEIGHT_SMALL
                    Case CHAR_SIZE_MEDIUM
                        nhgt = CHAR_HEIGHT_MEDIUM
                    Case CHAR_SIZE_LARGE
                        nhgt = CHAR_HEIGHT_LARGE
                End Select
                ' An empty string becomes a GROB of the chosen height with width 0 and data "0".
                myNewGrobObj.height = nhgt
                myNewGrobObj.width = 0
                myNewGrobObj.grobData = "0"
                myNewGrobObj.toStr()
                myCharGrob = myNewGrobObj
            End If
        End If
        Return myCharGrob
    End Function

End Module
