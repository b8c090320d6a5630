' Renders the puzzle board into an off-screen bitmap in one of three modes and then copies that
' bitmap onto the MainPuzzle control. The three modes are: the player's entries checked against a
' reference grid, the player's entries over per-cell possibility lists, and the reference grid
' alone. Each Redraw routine rebuilds globalz1.offscreen from scratch in the same order. It draws
' the background, the white 9x9 area and the grid lines, then clears the group-total flags and
' walks the cells row by row. For each cell it draws the cell content, the group total for the
' first cell of each group, and dashed group borders. All three routines share the globalz1 state:
' the cells text blocks, c_cells group numbers, groupTots, grouptotsdisplayed, and the layout
' sizes.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Compares each entry in globalz1.cells at offset (+1,+1) with the reference block at offset
    ''' (+13,+23). It draws matches in black and mismatches in magenta italic with a red circle, and
    ''' draws pencil marks for empty cells. It also clears the pencil marks of every filled cell as
    ''' a side effect, then reports the mismatch count in informationBAR.
    ''' </summary>
    Sub RedrawWHEREWRONG()
        ' Incremented once per cell whose non-empty entry differs from the reference text, and
        ' used only for the status message at the end.
        Dim wrongSquares As Integer = 0
        Dim pensolutions As New Pen(Color.Black, globalz1.txtSIZE)
        Dim pencilAS As New Pen(Color.Red, 4)
        Dim cellbrush As New SolidBrush(Color.White)
        Dim fontway As Font
        Dim solutionfont As Font
        Dim minifont As Font
        Dim hard As New SolidBrush(Color.Black)
        Dim knownmistake As New SolidBrush(Color.Magenta)
        Dim brushGroupTotals As New SolidBrush(Color.DarkRed)
        Dim brushsolutions As New SolidBrush(Color.Green)
        Dim g As Graphics
        Dim format As New StringFormat()
        format.FormatFlags = StringFormatFlags.NoClip
        Dim val As Integer

        ' The previous bitmap is disposed before being replaced, so only one off-screen bitmap
        ' exists at a time. Its size follows MainPuzzle's current size on every redraw.
        If globalz1.offscreen IsNot Nothing Then globalz1.offscreen.Dispose()
        globalz1.offscreen = New Bitmap(MainPuzzle.Width, MainPuzzle.Height)
        g = Graphics.FromImage(globalz1.offscreen)
        g.Clear(globalz1.BACKCOL)
        ' Cells span from gapey to 10*gapey on both axes, because cell (hor, ver) starts at
        ' hor*gapey. With gapey = 40, the white area runs from 40 to 400.
        g.FillRectangle(cellbrush, globalz1.gapey, globalz1.gapey, globalz1.gapey * 9, globalz1.gapey * 9)
        ' hspac is shared global state that only accumulates in the loop below, so it must start
        ' at zero or every line would be offset by the previous redraw's total.
        globalz1.hspac = 0

        '******************************************************************************************
        '******************************************************************************************
        ' DRAW ALL VERTICAL & HORIZONTAL LINES
        '******************************************************************************************
        For grd As Integer = 1 To 10

            ' After step grd, hspac equals grd*gapey. With gapey = 40, the ten lines fall at 40,
            ' 80, …, 400 and bound the nine cells.
            globalz1.hspac = globalz1.hspac + globalz1.gapey

            pensolutions = New Pen(Color.Black, 1)
            ' True for grd = 1, 4, 7 and 10, so the outer border and the 3x3 box edges use the
            ' thicker tickness pen while the rest are 1 pixel wide.
            If (grd + 2) Mod 3 = 0 Then
                pensolutions = New Pen(Color.Black, globalz1.tickness)
            End If
            g.DrawLine(pensolutions, globalz1.hspac, globalz1.gapey, globalz1.hspac, globalz1.gapey * 10)
            g.DrawLine(pensolutions, globalz1.gapey, globalz1.hspac, globalz1.gapey * 10, globalz1.hspac)
        Next

        ' This check runs before the fonts below are built, since GDI+ rejects a Font of size 0.
        ' The pen created at the top already used txtSIZE before this point.
        If globalz1.txtSIZE = 0 Then goMEDIUM()

        '******************************************************************************************
        '******************************************************************************************
        '******************************************************************************************
        fontway = New Font("Arial", globalz1.txtSIZE)
        ' Italic font used only for entries that do not match the reference text.
        solutionfont = New Font("Arial", globalz1.txtSIZE, FontStyle.Italic)
        minifont = New Font("Arial", globalz1.minitxtSIZE)
        format.FormatFlags = StringFormatFlags.NoClip

        '******************************************************************************************

        For gr As Integer = 1 To globalz1.groupCOUNT
            ' Each flag marks a group whose total has already been drawn this pass. The flags must
            ' be cleared here, or no totals would appear on any redraw after the first.
            globalz1.grouptotsdisplayed(gr) = False
        Next


        For ver As Integer = 1 To 9
            For hor As Integer = 1 To 9
                ' Pixel origin of the cell. With gapey = 40, cell (3, 2) starts at x = 120, y =
                ' 80.
                Dim offsetx As Integer = hor * globalz1.gapey
                Dim offsety As Integer = ver * globalz1.gapey
                ' The player's entry sits one column and one row past the cell's hor/ver in the
                ' shared cells array. An empty string means no entry.
                Dim solution As String = globalz1.cells(hor + 1, ver + 1)
                ' Empty cells show their pencil marks as small green digits laid out in three rows
                ' of three.
                If solution = "" Then
                    Dim PENCIL_SOLUTION As String
                    For loci As Integer = 1 To 9
                        PENCIL_SOLUTION = ""
                        If globalz1.grid(hor, ver).pencilMarks(loci) Then
                            PENCIL_SOLUTION = Str(loci)
                        End If
                        ' The row is Int((loci-1)/3), so marks 1–3 go on row 0, 4–6 on row 1 and
                        ' 7–9 on row 2. Mark 5 gives Int(4/3) = 1, one txtyoffset down. Str() puts
                        ' a leading space before positive numbers, and an unset mark draws an
                        ' empty string.
                        g.DrawString(PENCIL_SOLUTION, minifont, brushsolutions, globalz1.pencilTXToffset + offsetx + (loci - 1) Mod 3 * globalz1.minitxtSIZE, Int((loci - 1) / 3) * globalz1.txtyoffset + offsety + globalz1.pencilTXToffset, format)
                    Next
                ElseIf solution = globalz1.cells(hor + 13, ver + 23) Then
                    ' The entry equals the reference text at (+13,+23), so it is drawn in solid
                    ' black and its pencil marks are discarded.
                    g.DrawString(solution, fontway, hard, offsetx + globalz1.txtXoffset, offsety + globalz1.txtyoffset, format)
                    For loci As Integer = 1 To 9
                        globalz1.grid(hor, ver).pencilMarks(loci) = False
                    Next
                Else
                    ' A non-empty entry that differs from the reference counts as wrong. Its
                    ' pencil marks are cleared as well.
                    wrongSquares = wrongSquares + 1
                    g.DrawString(solution, solutionfont, knownmistake, offsetx + globalz1.txtXoffset, offsety + globalz1.txtyoffset, format)
                    For loci As Integer = 1 To 9
                        globalz1.grid(hor, ver).pencilMarks(loci) = False
                    Next
                    ' The circle's bounding box is the whole cell, from (offsetx, offsety) at size
                    ' gapey by gapey.
                    g.DrawEllipse(pencilAS, offsetx, offsety, CInt(globalz1.gapey), CInt(globalz1.gapey))
                End If

                ' Group number of the cell, where 0 means the cell draws no total. Reads below use
                ' hor±1 and ver±1 from 1 to 9, so c_cells must accept indexes 0 through 10 on both
                ' axes.
                val = globalz1.c_cells(hor, ver).val
                ' Cells are visited top row first, left to right, so each group's total is drawn
                ' in the top-left corner of its first cell in that order.
                If val > 0 AndAlso globalz1.grouptotsdisplayed(globalz1.c_cells(hor, ver).val) = False Then
                    g.DrawString(globalz1.groupTots(globalz1.c_cells(hor, ver).val), minifont, brushGroupTotals, offsetx + globalz1.tickness, offsety + globalz1.tickness, format)
                    globalz1.grouptotsdisplayed(globalz1.c_cells(hor, ver).val) = True
                End If

                ' Group outlines are dashed dark red lines drawn just inside the cells, inset by
                ' tickness from each cell edge.
                Dim drawpentic As New Pen(Color.DarkRed, globalz1.tickness2)
                drawpentic.DashStyle = Drawing2D.DashStyle.Dash
                'setup for segment tots
                If ver = 1 Or val <> globalz1.c_cells(hor, ver - 1).val Then
                    ' Top edge, drawn when the cell is on row 1 or the cell above is in another
                    ' group. VB's Or does not short-circuit, so c_cells(hor, 0) is still read on
                    ' row 1. By default the line spans from offsetx+tickness to
                    ' offsetx+gapey-tickness at y = offsety+tickness.
                    Dim x11 As Integer = offsetx + globalz1.tickness
                    Dim x12 As Integer = offsetx - globalz1.tickness + globalz1.gapey
                    Dim y11 As Integer = offsety + globalz1.tickness
                    Dim y12 As Integer = offsety + globalz1.tickness
                    ' If the left neighbour shares the group, the line runs to the cell edge so it
                    ' joins the neighbour's top line. If the upper-left cell also shares it, the
                    ' line goes tickness further left. There it meets the inset right edge of that
                    ' upper-left cell, closing an inner corner. With gapey = 40, tickness = 3 and
                    ' offsetx = 80, x11 moves from 83 to 80 to 77.
                    If globalz1.c_cells(hor - 1, ver).val = val Then
                        x11 = offsetx
                        If globalz1.c_cells(hor - 1, ver - 1).val = val Then
                            x11 = offsetx - globalz1.tickness
                        End If
                    End If
                    ' Mirror of the left-side rule. With offsetx = 80, gapey = 40 and tickness =
                    ' 3, x12 moves from 117 to 120 to 123.
                    If globalz1.c_cells(hor + 1, ver).val = val Then
                        x12 = offsetx + globalz1.gapey
                        If globalz1.c_cells(hor + 1, ver - 1).val = val Then
                            x12 = offsetx + globalz1.gapey + globalz1.tickness
                        End If
                    End If
                    g.DrawLine(drawpentic, x11, y11, x12, y12)
                End If

                ' Bottom edge, drawn on row 9 or where the cell below is in another group, using
                ' the same horizontal extension rules as the top edge with the lower diagonal
                ' neighbours.
                If ver = 9 Or val <> globalz1.c_cells(hor, ver + 1).val Then
                    Dim x11 As Integer = offsetx + globalz1.tickness
                    Dim x12 As Integer = offsetx - globalz1.tickness + globalz1.gapey
                    ' y11 is stored without gapey and gets it added in the DrawLine call, so both
                    ' ends sit at offsety+gapey-tickness.
                    Dim y11 As Integer = offsety - globalz1.tickness
                    Dim y12 As Integer = offsety + globalz1.gapey - globalz1.tickness
                    If globalz1.c_cells(hor - 1, ver).val = val Then
                        x11 = offsetx
                        If globalz1.c_cells(hor - 1, ver + 1).val = val Then
                            x11 = offsetx - globalz1.tickness
                        End If
                    End If
                    If globalz1.c_cells(hor + 1, ver).val = val Then
                        x12 = offsetx + globalz1.gapey
                        If globalz1.c_cells(hor + 1, ver + 1).val = val Then
                            x12 = offsetx + globalz1.gapey + globalz1.tickness
                        End If
                    End If
                    g.DrawLine(drawpentic, x11, y11 + globalz1.gapey, x12, y12)
                End If

                ' Left edge, drawn in column 1 or next to a different group. It extends vertically
                ' by the same rules as the top edge, checking the cells above and below and then
                ' the diagonals to the left.
                If hor = 1 Or val <> globalz1.c_cells(hor - 1, ver).val Then
                    Dim x11 As Integer = offsetx + globalz1.tickness
                    Dim y11 As Integer = offsety + globalz1.tickness
                    Dim x12 As Integer = offsetx + globalz1.tickness
                    Dim y12 As Integer = offsety - globalz1.tickness + globalz1.gapey
                    If globalz1.c_cells(hor, ver - 1).val = val Then
                        y11 = offsety
                        If globalz1.c_cells(hor - 1, ver - 1).val = val Then
                            y11 = offsety - globalz1.tickness
                        End If
                    End If
                    If globalz1.c_cells(hor, ver + 1).val = val Then
                        y12 = offsety + globalz1.gapey
                        If globalz1.c_cells(hor - 1, ver + 1).val = val Then
                            y12 = offsety + globalz1.gapey + globalz1.tickness
                        End If
                    End If
                    g.DrawLine(drawpentic, x11, y11, x12, y12)
                End If

                ' Right edge at x = offsetx+gapey-tickness, with the same vertical extension rules
                ' using the diagonals to the right.
                If hor = 9 Or val <> globalz1.c_cells(hor + 1, ver).val Then
                    Dim x11 As Integer = offsetx - globalz1.tickness + globalz1.gapey
                    Dim y11 As Integer = offsety + globalz1.tickness
                    Dim x12 As Integer = offsetx - globalz1.tickness + globalz1.gapey
                    Dim y12 As Integer = offsety - globalz1.tickness + globalz1.gapey
                    If globalz1.c_cells(hor, ver - 1).val = val Then
                        y11 = offsety
                        If globalz1.c_cells(hor + 1, ver - 1).val = val Then
                            y11 = offsety - globalz1.tickness
                        End If
                    End If
                    If globalz1.c_cells(hor, ver + 1).val = val Then
                        y12 = offsety + globalz1.gapey
                        If globalz1.c_cells(hor + 1, ver + 1).val = val Then
                            y12 = offsety + globalz1.gapey + globalz1.tickness
                        End If
                    End If
                    g.DrawLine(drawpentic, x11, y11, x12, y12)
                    ' Draws the unextended inset segment again along the same x, from
                    ' offsety+tickness to offsety+gapey-tickness.
                    g.DrawLine(drawpentic, offsetx - globalz1.tickness + globalz1.gapey, offsety + globalz1.tickness, offsetx - globalz1.tickness + globalz1.gapey, offsety - globalz1.tickness + globalz1.gapey)
                End If

            Next
        Next
        ' Only the bitmap's Graphics is released. The bitmap stays in globalz1.offscreen until the
        ' next redraw disposes it.
        g.Dispose()
        ' The finished bitmap is copied to the control in one call, so the board appears at once
        ' rather than piece by piece.
        Using screen As Graphics = MainPuzzle.CreateGraphics()
            screen.DrawImage(globalz1.offscreen, 0, 0)
        End Using
        ' Singular wording only for exactly one; zero and larger counts use the plural.
        If wrongSquares = 1 Then
            informationBAR.Text = wrongSquares & " Square is wrong!"
        Else
            informationBAR.Text = wrongSquares & " Squares are wrong!"
        End If
    End Sub

    ''' <summary>
    ''' Draws each cell's possibility text in small black lines, then overlays the player's entry in
    ''' the large font. It shows the number of empty cells in informationBAR and leaves pencil marks
    ''' untouched.
    ''' </summary>
    Sub RedrawPOSSIBILITIES()
        ' Starts at 81 cells and drops by one for each cell with a non-empty entry, so it ends as
        ' the count of empty cells.
        Dim remaining As Integer = 81
        Dim pensolutions As New Pen(Color.Black, 4)
        Dim fontway As New Font("Arial", globalz1.txtSIZE)
        Dim minifont As New Font("Arial", globalz1.minitxtSIZE)
        Dim hard As New SolidBrush(Color.Black)
        Dim brushGroupTotals As New SolidBrush(Color.DarkRed)
        Dim brushsolutions As New SolidBrush(Color.Green)
        Dim cellbrush As New SolidBrush(Color.White)
        Dim g As Graphics

        Dim format As New StringFormat()
        format.FormatFlags = StringFormatFlags.NoClip

        ' Same bitmap replacement and background as RedrawWHEREWRONG, except the thick grid lines
        ' below use a fixed width of 4 instead of tickness.
        If globalz1.offscreen IsNot Nothing Then globalz1.offscreen.Dispose()
        globalz1.offscreen = New Bitmap(MainPuzzle.Width, MainPuzzle.Height)
        g = Graphics.FromImage(globalz1.offscreen)
        g.Clear(globalz1.BACKCOL)
        g.FillRectangle(cellbrush, globalz1.gapey, globalz1.gapey, globalz1.gapey * 9, globalz1.gapey * 9)

        globalz1.hspac = 0


        '******************************************************************************************
        '******************************************************************************************
        ' DRAW ALL VERTICAL & HORIZONTAL LINES
        '******************************************************************************************

        For grd As Integer = 1 To 10
            globalz1.hspac = globalz1.hspac + globalz1.gapey

            pensolutions = New Pen(Color.Black, 1)
            If (grd + 2) Mod 3 = 0 Then
                pensolutions = New Pen(Color.Black, 4)
            End If
            g.DrawLine(pensolutions, globalz1.hspac, globalz1.gapey, globalz1.hspac, globalz1.gapey * 10)
            g.DrawLine(pensolutions, globalz1.gapey, globalz1.hspac, globalz1.gapey * 10, globalz1.hspac)
        Next

        '******************************************************************************************
        '******************************************************************************************
        '******************************************************************************************

        For gr As Integer = 1 To globalz1.groupCOUNT
            globalz1.grouptotsdisplayed(gr) = False
        Next

        Dim val As Integer ' value of groups
        Dim pencil As Integer = 0

        For ver As Integer = 1 To 9
            For hor As Integer = 1 To 9
                Dim offsetx As Integer = hor * globalz1.gapey
                Dim offsety As Integer = ver * globalz1.gapey
                ' Possibility text for the cell comes from the block at offset (+1,+23) and is
                ' read as consecutive three-character pieces.
                Dim solution As String = globalz1.cells(hor + 1, ver + 23)
                pencil = 0
                ' Each three-character piece is drawn on its own line, and each line moves down by
                ' minitxtSIZE+2. With "123456" and minitxtSIZE = 8, "123" goes at +0 and "456" at
                ' +10. An empty string draws nothing.
                While Len(solution) > 0
                    g.DrawString(Mid(solution, 1, 3), minifont, hard, offsetx + globalz1.possibilitySIZE, offsety + globalz1.possibilitySIZE + pencil, format)
                    pencil = pencil + globalz1.minitxtSIZE + 2
                    solution = Mid(solution, 4)
                End While

                ' The entry is drawn after the possibilities, so the large digit sits on top of
                ' any possibility text in the same cell.
                solution = globalz1.cells(hor + 1, ver + 1)
                If solution <> "" Then
                    remaining = remaining - 1
                    g.DrawString(solution, fontway, hard, offsetx + globalz1.txtXoffset, offsety + globalz1.txtyoffset, format)
                End If

                val = globalz1.c_cells(hor, ver).val
                ' Group totals are placed and limited to one per group exactly as in
                ' RedrawWHEREWRONG.
                If val > 0 AndAlso globalz1.grouptotsdisplayed(globalz1.c_cells(hor, ver).val) = False Then
                    g.DrawString(globalz1.groupTots(globalz1.c_cells(hor, ver).val), minifont, brushGroupTotals, offsetx + globalz1.tickness, offsety + globalz1.tickness, format)
                    globalz1.grouptotsdisplayed(globalz1.c_cells(hor, ver).val) = True
                End If

                Dim drawpentic As New Pen(Color.DarkRed, globalz1.tickness2)
                drawpentic.DashStyle = Drawing2D.DashStyle.Dash
                'setup for segment tots
                If ver = 1 Or val <> globalz1.c_cells(hor, ver - 1).val Then
                    ' Dashed group outline for the top edge. This block and the three after it
                    ' repeat RedrawWHEREWRONG's border rules unchanged, including the 0–10 index
                    ' range required of c_cells.
                    Dim x11 As Integer = offsetx + globalz1.tickness
                    Dim x12 As Integer = offsetx - globalz1.tickness + globalz1.gapey
                    Dim y11 As Integer = offsety + globalz1.tickness
                    Dim y12 As Integer = offsety + globalz1.tickness
                    If globalz1.c_cells(hor - 1, ver).val = val Then
                        x11 = offsetx
                        If globalz1.c_cells(hor - 1, ver - 1).val = val Then
                            x11 = offsetx - globalz1.tickness
                        End If
                    End If
                    If globalz1.c_cells(hor + 1, ver).val = val Then
                        x12 = offsetx + globalz1.gapey
                        If globalz1.c_cells(hor + 1, ver - 1).val = val Then
                            x12 = offsetx + globalz1.gapey + globalz1.tickness
                        End If
                    End If
                    g.DrawLine(drawpentic, x11, y11, x12, y12)
                End If

                If ver = 9 Or val <> globalz1.c_cells(hor, ver + 1).val Then
                    Dim x11 As Integer = offsetx + globalz1.tickness
                    Dim x12 As Integer = offsetx - globalz1.tickness + globalz1.gapey
                    Dim y11 As Integer = offsety - globalz1.tickness
                    Dim y12 As Integer = offsety + globalz1.gapey - globalz1.tickness
                    If globalz1.c_cells(hor - 1, ver).val = val Then
                        x11 = offsetx
                        If globalz1.c_cells(hor - 1, ver + 1).val = val Then
                            x11 = offsetx - globalz1.tickness
                        End If
                    End If
                    If globalz1.c_cells(hor + 1, ver).val = val Then
                        x12 = offsetx + globalz1.gapey
                        If globalz1.c_cells(hor + 1, ver + 1).val = val Then
                            x12 = offsetx + globalz1.gapey + globalz1.tickness
                        End If
                    End If
                    g.DrawLine(drawpentic, x11, y11 + globalz1.gapey, x12, y12)
                End If

                If hor = 1 Or val <> globalz1.c_cells(hor - 1, ver).val Then
                    Dim x11 As Integer = offsetx + globalz1.tickness
                    Dim y11 As Integer = offsety + globalz1.tickness
                    Dim x12 As Integer = offsetx + globalz1.tickness
                    Dim y12 As Integer = offsety - globalz1.tickness + globalz1.gapey
                    If globalz1.c_cells(hor, ver - 1).val = val Then
                        y11 = offsety
                        If globalz1.c_cells(hor - 1, ver - 1).val = val Then
                            y11 = offsety - globalz1.tickness
                        End If
                    End If
                    If globalz1.c_cells(hor, ver + 1).val = val Then
                        y12 = offsety + globalz1.gapey
                        If globalz1.c_cells(hor - 1, ver + 1).val = val Then
                            y12 = offsety + globalz1.gapey + globalz1.tickness
                        End If
                    End If
                    g.DrawLine(drawpentic, x11, y11, x12, y12)
                End If

                If hor = 9 Or val <> globalz1.c_cells(hor + 1, ver).val Then
                    Dim x11 As Integer = offsetx - globalz1.tickness + globalz1.gapey
                    Dim y11 As Integer = offsety + globalz1.tickness
                    Dim x12 As Integer = offsetx - globalz1.tickness + globalz1.gapey
                    Dim y12 As Integer = offsety - globalz1.tickness + globalz1.gapey
                    If globalz1.c_cells(hor, ver - 1).val = val Then
                        y11 = offsety
                        If globalz1.c_cells(hor + 1, ver - 1).val = val Then
                            y11 = offsety - globalz1.tickness
                        End If
                    End If
                    If globalz1.c_cells(hor, ver + 1).val = val Then
                        y12 = offsety + globalz1.gapey
                        If globalz1.c_cells(hor + 1, ver + 1).val = val Then
                            y12 = offsety + globalz1.gapey + globalz1.tickness
                        End If
                    End If
                    g.DrawLine(drawpentic, x11, y11, x12, y12)
                    g.DrawLine(drawpentic, offsetx - globalz1.tickness + globalz1.gapey, offsety + globalz1.tickness, offsetx - globalz1.tickness + globalz1.gapey, offsety - globalz1.tickness + globalz1.gapey)
                End If
            Next
        Next
        ' The Graphics is released, the bitmap is kept in globalz1.offscreen and copied to
        ' MainPuzzle as in the other routines.
        g.Dispose()
        Using screen As Graphics = MainPuzzle.CreateGraphics()
            screen.DrawImage(globalz1.offscreen, 0, 0)
        End Using
        ' Exactly one empty cell gets its own message. Zero empty cells still reads "0 Squares to
        ' go!".
        If remaining = 1 Then
            informationBAR.Text = remaining & " Square Left!"
        Else
            informationBAR.Text = remaining & " Squares to go!"
        End If
    End Sub
    ''' <summary>
    ''' Fills every cell with the reference block at offset (+13,+23), ignoring the player's entries
    ''' and marks. It uses the same grid, group totals and dashed outlines, and does not change
    ''' informationBAR.
    ''' </summary>
    Sub RedrawSolution()
        Dim pensolutions As New Pen(Color.Black, 4)
        Dim hard As New SolidBrush(Color.Black)
        Dim brushGroupTotals As New SolidBrush(Color.DarkRed)
        Dim brushsolutions As New SolidBrush(Color.Green)
        Dim fontway As New Font("Arial", globalz1.txtSIZE)
        Dim minifont As New Font("Arial", globalz1.minitxtSIZE)
        Dim val As Integer
        Dim g As Graphics
        Dim cellbrush As New SolidBrush(Color.White)
        globalz1.hspac = 0
        Dim format As New StringFormat()
        format.FormatFlags = StringFormatFlags.NoClip

        If globalz1.offscreen IsNot Nothing Then globalz1.offscreen.Dispose()
        globalz1.offscreen = New Bitmap(MainPuzzle.Width, MainPuzzle.Height)
        g = Graphics.FromImage(globalz1.offscreen)
        g.Clear(globalz1.BACKCOL)
        g.FillRectangle(cellbrush, globalz1.gapey, globalz1.gapey, globalz1.gapey * 9, globalz1.gapey * 9)

        For grd As Integer = 1 To 10
            globalz1.hspac = globalz1.hspac + globalz1.gapey
            pensolutions = New Pen(Color.Black, 1)
            If (grd + 2) Mod 3 = 0 Then
                pensolutions = New Pen(Color.Black, 4)
            End If
            g.DrawLine(pensolutions, globalz1.hspac, globalz1.gapey, globalz1.hspac, globalz1.gapey * 10)
            g.DrawLine(pensolutions, globalz1.gapey, globalz1.hspac, globalz1.gapey * 10, globalz1.hspac)
        Next

        format.FormatFlags = StringFormatFlags.NoClip
        For gr As Integer = 1 To globalz1.groupCOUNT
            globalz1.grouptotsdisplayed(gr) = False
        Next

        For ver As Integer = 1 To 9
            For hor As Integer = 1 To 9
                Dim offsetx As Integer = hor * globalz1.gapey
                Dim offsety As Integer = ver * globalz1.gapey
                ' Drawn unconditionally. An empty reference string leaves the cell blank.
                Dim solution As String = globalz1.cells(hor + 13, ver + 23)
                g.DrawString(solution, fontway, hard, offsetx + globalz1.txtXoffset, offsety + globalz1.txtyoffset, format)
                val = globalz1.c_cells(hor, ver).val
                If val > 0 AndAlso globalz1.grouptotsdisplayed(globalz1.c_cells(hor, ver).val) = False Then
                    g.DrawString(globalz1.groupTots(globalz1.c_cells(hor, ver).val), minifont, brushGroupTotals, offsetx + globalz1.tickness, offsety + globalz1.tickness, format)
                    globalz1.grouptotsdisplayed(globalz1.c_cells(hor, ver).val) = True
                End If

                Dim drawpentic As New Pen(Color.DarkRed, globalz1.tickness2)
                drawpentic.DashStyle = Drawing2D.DashStyle.Dash
                'setup for segment tots
                If ver = 1 Or val <> globalz1.c_cells(hor, ver - 1).val Then
                    ' Top-edge outline. This block and the three after it follow the same
                    ' extension rules as in the other two routines.
                    Dim x11 As Integer = offsetx + globalz1.tickness
                    Dim x12 As Integer = offsetx - globalz1.tickness + globalz1.gapey
                    Dim y11 As Integer = offsety + globalz1.tickness
                    Dim y12 As Integer = offsety + globalz1.tickness
                    If globalz1.c_cells(hor - 1, ver).val = val Then
                        x11 = offsetx
                        If globalz1.c_cells(hor - 1, ver - 1).val = val Then
                            x11 = offsetx - globalz1.tickness
                        End If
                    End If
                    If globalz1.c_cells(hor + 1, ver).val = val Then
                        x12 = offsetx + globalz1.gapey
                        If globalz1.c_cells(hor + 1, ver - 1).val = val Then
                            x12 = offsetx + globalz1.gapey + globalz1.tickness
                        End If
                    End If
                    g.DrawLine(drawpentic, x11, y11, x12, y12)
                End If

                If ver = 9 Or val <> globalz1.c_cells(hor, ver + 1).val Then
                    Dim x11 As Integer = offsetx + globalz1.tickness
                    Dim x12 As Integer = offsetx - globalz1.tickness + globalz1.gapey
                    Dim y11 As Integer = offsety - globalz1.tickness
                    Dim y12 As Integer = offsety + globalz1.gapey - globalz1.tickness
                    If globalz1.c_cells(hor - 1, ver).val = val Then
                        x11 = offsetx
                        If globalz1.c_cells(hor - 1, ver + 1).val = val Then
                            x11 = offsetx - globalz1.tickness
                        End If
                    End If
                    If globalz1.c_cells(hor + 1, ver).val = val Then
                        x12 = offsetx + globalz1.gapey
                        If globalz1.c_cells(hor + 1, ver + 1).val = val Then
                            x12 = offsetx + globalz1.gapey + globalz1.tickness
                        End If
                    End If
                    g.DrawLine(drawpentic, x11, y11 + globalz1.gapey, x12, y12)
                End If

                If hor = 1 Or val <> globalz1.c_cells(hor - 1, ver).val Then
                    Dim x11 As Integer = offsetx + globalz1.tickness
                    Dim y11 As Integer = offsety + globalz1.tickness
                    Dim x12 As Integer = offsetx + globalz1.tickness
                    Dim y12 As Integer = offsety - globalz1.tickness + globalz1.gapey
                    If globalz1.c_cells(hor, ver - 1).val = val Then
                        y11 = offsety
                        If globalz1.c_cells(hor - 1, ver - 1).val = val Then
                            y11 = offsety - globalz1.tickness
                        End If
                    End If
                    If globalz1.c_cells(hor, ver + 1).val = val Then
                        y12 = offsety + globalz1.gapey
                        If globalz1.c_cells(hor - 1, ver + 1).val = val Then
                            y12 = offsety + globalz1.gapey + globalz1.tickness
                        End If
                    End If
                    g.DrawLine(drawpentic, x11, y11, x12, y12)
                End If

                If hor = 9 Or val <> globalz1.c_cells(hor + 1, ver).val Then
                    Dim x11 As Integer = offsetx - globalz1.tickness + globalz1.gapey
                    Dim y11 As Integer = offsety + globalz1.tickness
                    Dim x12 As Integer = offsetx - globalz1.tickness + globalz1.gapey
                    Dim y12 As Integer = offsety - globalz1.tickness + globalz1.gapey
                    If globalz1.c_cells(hor, ver - 1).val = val Then
                        y11 = offsety
                        If globalz1.c_cells(hor + 1, ver - 1).val = val Then
                            y11 = offsety - globalz1.tickness
                        End If
                    End If
                    If globalz1.c_cells(hor, ver + 1).val = val Then
                        y12 = offsety + globalz1.gapey
                        If globalz1.c_cells(hor + 1, ver + 1).val = val Then
                            y12 = offsety + globalz1.gapey + globalz1.tickness
                        End If
                    End If
                    g.DrawLine(drawpentic, x11, y11, x12, y12)
                    g.DrawLine(drawpentic, offsetx - globalz1.tickness + globalz1.gapey, offsety + globalz1.tickness, offsetx - globalz1.tickness + globalz1.gapey, offsety - globalz1.tickness + globalz1.gapey)
                End If
            Next
        Next
        ' The bitmap outlives this method in globalz1.offscreen and is replaced on the next
        ' redraw.
        g.Dispose()
        Using screen As Graphics = MainPuzzle.CreateGraphics()
            screen.DrawImage(globalz1.offscreen, 0, 0)
        End Using
    End Sub
End Class
