' Draws the 9×9 puzzle board into an offscreen bitmap and copies it onto the MainPuzzle panel.
' There are three variants: grid lines only, grid with group outlines and totals, and the full
' board with entries and pencil marks. Each redraw only hides the panel while starting is True.
' Otherwise it disposes the previous bitmap, makes one the panel's size and shows it through
' CreateGraphics. Entries come from cells, indexed one higher than grid; group membership comes
' from c_cells, which is also read at neighbour indices 0 and 10. BlankSquare empties cells and
' resets the picture boxes so RedrawGrids then shows every square as empty.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public WithEvents images As System.Windows.Forms.ImageList
    Public WithEvents MainPuzzle As System.Windows.Forms.Panel
    Friend WithEvents informationBAR As System.Windows.Forms.Label

    ''' <summary>
    ''' Resets all 81 squares. An empty string in cells marks a square as unfilled, which
    ''' RedrawGrids then draws as pencil marks. Each picture box gets a copy of the first image in
    ''' images and is made visible, enabled and placed behind sibling controls.
    ''' </summary>
    Public Sub BlankSquare()
        Dim i As Integer, j As Integer

        For i = 1 To 9
            For j = 1 To 9
                ' cells is offset by one in both indices, so square (1,1) is cells(2,2);
                ' RedrawGrids reads it with the same offset.
                globalz1.cells(i + 1, j + 1) = ""
                globalz1.grid(i, j).original = False
                With globalz1.grid(i, j).pic
                    .Image = images.Images(0).Clone

                    .Visible = True
                    .Enabled = True

                    .SendToBack()
                End With
            Next
        Next

    End Sub
    ''' <summary>
    ''' Draws the board with group outlines and totals, writing each square's c_cells value rather
    ''' than the player's entry, and clears every pencil mark. id is never decremented here, so the
    ''' label always reads 81 squares left.
    ''' </summary>
    Sub RedrawGridsandgroups()
        ' While starting is True the panel is hidden and nothing is drawn.
        If starting = True Then
            MainPuzzle.Visible = False
            Exit Sub
        Else
            MainPuzzle.Visible = True
        End If

        Dim i As Integer, j As Integer, id As Integer = 81

        Dim num As Integer, strng As String
        Dim gp As Graphics, backpen2 As New Pen(Color.Black, txtSIZE)

        Dim cell_font As New Font("Arial", txtSIZE), mtxt_font As New Font("Arial", minitxtSIZE), backbrush As New SolidBrush(Color.Black), grpbrush As New SolidBrush(Color.DarkRed), pencilbrush As New SolidBrush(Color.Green), cellbrush As New SolidBrush(Color.White)
        Dim sf As New StringFormat()
        sf.FormatFlags = StringFormatFlags.NoClip
        Dim mark As Integer


        ' The old bitmap is disposed before being replaced, so each redraw frees its image memory;
        ' the new one matches the panel's current size.
        If offscreen IsNot Nothing Then offscreen.Dispose()
        offscreen = New Bitmap(MainPuzzle.Width, MainPuzzle.Height)
        gp = Graphics.FromImage(offscreen)

        gp.Clear(BACKCOL)
        ' The board spans gapey to gapey*10 on both axes, leaving a one-cell margin of BACKCOL
        ' around it.
        gp.FillRectangle(cellbrush, gapey, gapey, gapey * 9, gapey * 9)
        hspac = 0

        ' Ten lines each way bound nine cells. (i + 2) Mod 3 = 0 holds for i = 1, 4, 7 and 10, so
        ' with gapey = 40 the thick lines fall at 40, 160, 280 and 400, marking the 3×3 boxes.
        For i = 1 To 10
            hspac = hspac + gapey
            backpen2 = New Pen(Color.Black, 1)
            If (i + 2) Mod 3 = 0 Then backpen2 = New Pen(Color.Black, tickness)
            gp.DrawLine(backpen2, hspac, gapey, hspac, gapey * 10)
            gp.DrawLine(backpen2, gapey, hspac, gapey * 10, hspac)

        Next
        Dim px As Integer, py As Integer

        ' grouptotsdisplayed lets each group's total appear once. Because j is the outer loop, the
        ' total lands in the leftmost square of the group's top row.
        For i = 1 To groupCOUNT
            grouptotsdisplayed(i) = False
        Next

        Dim x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer

        For j = 1 To 9
            For i = 1 To 9
                px = i * gapey
                py = j * gapey
                strng = c_cells(i, j).val

                gp.DrawString(strng, cell_font, backbrush, px + txtXoffset, py + txtyoffset, sf)
                For mark = 1 To 9
                    grid(i, j).pencilMarks(mark) = False

                Next

                ' A val of zero or less draws no total, but that square's edges are still outlined
                ' against neighbours with another value.
                num = c_cells(i, j).val
                If num > 0 Then
                    If grouptotsdisplayed(c_cells(i, j).val) = False Then
                        gp.DrawString(groupTots(c_cells(i, j).val), mtxt_font, grpbrush, px + tickness, py + tickness, sf)
                        grouptotsdisplayed(c_cells(i, j).val) = True
                    End If
                End If
                ' Each side of a square whose neighbour has another group value gets a dotted line
                ' inset by tickness. VB's Or evaluates both operands, so c_cells is read at
                ' indices 0 and 10 even on the board edge and must be sized to hold them.
                backpen2 = New Pen(Color.DarkRed, tickness2)
                backpen2.DashStyle = Drawing2D.DashStyle.Dot
                ' Top edge. With gapey = 40 and tickness = 3, square (2,2) has px = 80 and py =
                ' 80, so the line runs from x 83 to 117 at y 83. If (1,2) shares the group, x1
                ' becomes 80; if (1,1) does too, x1 becomes 77, meeting the inset right edge of
                ' (1,1) at the inner corner.
                If j = 1 Or num <> c_cells(i, j - 1).val Then
                    x1 = px + tickness
                    x2 = px - tickness + gapey
                    y1 = py + tickness
                    y2 = py + tickness
                    If c_cells(i - 1, j).val = num Then
                        x1 = px
                        If c_cells(i - 1, j - 1).val = num Then x1 = px - tickness
                    End If
                    If c_cells(i + 1, j).val = num Then
                        x2 = px + gapey
                        If c_cells(i + 1, j - 1).val = num Then x2 = px + gapey + tickness
                    End If
                    gp.DrawLine(backpen2, x1, y1, x2, y2)
                End If

                ' Bottom edge: y1 + gapey and y2 both equal py + gapey - tickness, so the line is
                ' horizontal and inset upward; its x ends extend as for the top edge.
                If j = 9 Or num <> c_cells(i, j + 1).val Then
                    x1 = px + tickness
                    x2 = px - tickness + gapey
                    y1 = py - tickness
                    y2 = py + gapey - tickness
                    If c_cells(i - 1, j).val = num Then
                        x1 = px
                        If c_cells(i - 1, j + 1).val = num Then x1 = px - tickness
                    End If
                    If c_cells(i + 1, j).val = num Then
                        x2 = px + gapey
                        If c_cells(i + 1, j + 1).val = num Then x2 = px + gapey + tickness
                    End If
                    gp.DrawLine(backpen2, x1, y1 + gapey, x2, y2)
                End If
                ' Left edge at x = px + tickness; the y ends extend to meet same-group neighbours
                ' above and below, by the same rule as the top edge.
                If i = 1 Or num <> c_cells(i - 1, j).val Then
                    x1 = px + tickness
                    y1 = py + tickness
                    x2 = px + tickness
                    y2 = py - tickness + gapey
                    If c_cells(i, j - 1).val = num Then
                        y1 = py
                        If c_cells(i - 1, j - 1).val = num Then y1 = py - tickness
                    End If

                    If c_cells(i, j + 1).val = num Then
                        y2 = py + gapey
                        If c_cells(i - 1, j + 1).val = num Then y2 = py + gapey + tickness
                    End If
                    gp.DrawLine(backpen2, x1, y1, x2, y2)
                End If

                ' Right edge at x = px + gapey - tickness, with the same extension rule; the
                ' second DrawLine covers the unextended span.
                If i = 9 Or num <> c_cells(i + 1, j).val Then
                    x1 = px - tickness + gapey
                    y1 = py + tickness
                    x2 = px - tickness + gapey
                    y2 = py - tickness + gapey
                    If c_cells(i, j - 1).val = num Then
                        y1 = py
                        If c_cells(i + 1, j - 1).val = num Then y1 = py - tickness
                    End If
                    If c_cells(i, j + 1).val = num Then
                        y2 = py + gapey
                        If c_cells(i + 1, j + 1).val = num Then y2 = py + gapey + tickness
                    End If
                    gp.DrawLine(backpen2, x1, y1, x2, y2)
                    gp.DrawLine(backpen2, px - tickness + gapey, py + tickness, px - tickness + gapey, py - tickness + gapey)
                End If
            Next
        Next

        ' The finished bitmap is copied to the panel in one DrawImage; offscreen stays in the
        ' field after its Graphics is disposed.
        gp.Dispose()
        Using screen As Graphics = MainPuzzle.CreateGraphics
            screen.DrawImage(offscreen, 0, 0)
        End Using
        informationBAR.Text = "Squares Left ... " + CStr(id)

    End Sub

    ''' <summary>
    ''' Draws the full board: the player's entries from cells, pencil marks in empty squares, and
    ''' group totals and outlines as in RedrawGridsandgroups. id starts at 81 and loses one per
    ''' filled square, so the label shows how many squares are still empty.
    ''' </summary>
    Sub RedrawGrids()
        If starting = True Then
            MainPuzzle.Visible = False
            Exit Sub
        Else
            MainPuzzle.Visible = True
        End If

        Dim i As Integer, j As Integer, id As Integer = 81

        Dim num As Integer, strng As String
        Dim gp As Graphics, backpen2 As New Pen(Color.Black, txtSIZE)
        ' A zero txtSIZE or minitxtSIZE would give a zero-size Font, which the Font constructor
        ' rejects. So goMEDIUM runs first, while freeTIME is positive.
        If txtSIZE * minitxtSIZE = 0 AndAlso freeTIME > 0 Then
            goMEDIUM()
        End If
        Dim cell_font As New Font("Arial", txtSIZE), mtxt_font As New Font("Arial", minitxtSIZE), backbrush As New SolidBrush(Color.Black), grpbrush As New SolidBrush(Color.DarkRed), pencilbrush As New SolidBrush(Color.Green), cellbrush As New SolidBrush(Color.White)
        Dim sf As New StringFormat()
        sf.FormatFlags = StringFormatFlags.NoClip
        Dim mark As Integer


        If offscreen IsNot Nothing Then offscreen.Dispose()
        offscreen = New Bitmap(MainPuzzle.Width, MainPuzzle.Height)
        gp = Graphics.FromImage(offscreen)

        gp.Clear(BACKCOL)
        gp.FillRectangle(cellbrush, gapey, gapey, gapey * 9, gapey * 9)
        hspac = 0

        For i = 1 To 10
            hspac = hspac + gapey
            backpen2 = New Pen(Color.Black, 1)
            If (i + 2) Mod 3 = 0 Then backpen2 = New Pen(Color.Black, tickness)
            gp.DrawLine(backpen2, hspac, gapey, hspac, gapey * 10)
            gp.DrawLine(backpen2, gapey, hspac, gapey * 10, hspac)

        Next
        Dim px As Integer, py As Integer

        For i = 1 To groupCOUNT
            grouptotsdisplayed(i) = False
        Next

        Dim x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer

        For j = 1 To 9
            For i = 1 To 9
                px = i * gapey
                py = j * gapey
                ' An empty string marks an unfilled square; anything else is drawn as the square's
                ' entry.
                strng = cells(i + 1, j + 1)
                If strng = "" Then
                    For mark = 1 To 9
                        strng = ""
                        ' Str puts a leading space before positive numbers, so a set mark is drawn
                        ' as a space then its digit. An unset mark draws an empty string in its
                        ' slot.
                        If grid(i, j).pencilMarks(mark) = True Then strng = Str(mark)
                        ' Marks form a 3×3 block. For mark = 8, the column is (7 Mod 3) = 1 and
                        ' the row is Int(7 / 3) = 2, so the mark sits one minitxtSIZE right and
                        ' two txtyoffset down.
                        gp.DrawString(strng, mtxt_font, pencilbrush, pencilTXToffset + px + ((mark - 1) Mod 3) * minitxtSIZE, Int((mark - 1) / 3) * txtyoffset + py + pencilTXToffset, sf)
                    Next
                Else

                    ' For example, with 30 filled squares id ends at 51, shown as Squares Left ...
                    ' 51.
                    id = id - 1

                    gp.DrawString(strng, cell_font, backbrush, px + txtXoffset, py + txtyoffset, sf)
                    ' Pencil marks on a filled square are cleared, so they do not reappear if the
                    ' square is emptied again.
                    For mark = 1 To 9
                        grid(i, j).pencilMarks(mark) = False
                    Next
                End If

                ' From here on, the group totals and outlines match RedrawGridsandgroups step for
                ' step.
                num = c_cells(i, j).val

                If num > 0 Then

                    If grouptotsdisplayed(c_cells(i, j).val) = False Then
                        gp.DrawString(groupTots(c_cells(i, j).val), mtxt_font, grpbrush, px + tickness, py + tickness, sf)
                        grouptotsdisplayed(c_cells(i, j).val) = True
                    End If
                End If
                backpen2 = New Pen(Color.DarkRed, tickness2)
                backpen2.DashStyle = Drawing2D.DashStyle.Dot
                If j = 1 Or num <> c_cells(i, j - 1).val Then
                    x1 = px + tickness
                    x2 = px - tickness + gapey
                    y1 = py + tickness
                    y2 = py + tickness
                    If c_cells(i - 1, j).val = num Then
                        x1 = px
                        If c_cells(i - 1, j - 1).val = num Then x1 = px - tickness
                    End If
                    If c_cells(i + 1, j).val = num Then
                        x2 = px + gapey
                        If c_cells(i + 1, j - 1).val = num Then x2 = px + gapey + tickness
                    End If
                    gp.DrawLine(backpen2, x1, y1, x2, y2)
                End If

                If j = 9 Or num <> c_cells(i, j + 1).val Then
                    x1 = px + tickness
                    x2 = px - tickness + gapey
                    y1 = py - tickness
                    y2 = py + gapey - tickness
                    If c_cells(i - 1, j).val = num Then
                        x1 = px
                        If c_cells(i - 1, j + 1).val = num Then x1 = px - tickness
                    End If
                    If c_cells(i + 1, j).val = num Then
                        x2 = px + gapey
                        If c_cells(i + 1, j + 1).val = num Then x2 = px + gapey + tickness
                    End If
                    gp.DrawLine(backpen2, x1, y1 + gapey, x2, y2)
                End If
                If i = 1 Or num <> c_cells(i - 1, j).val Then
                    x1 = px + tickness
                    y1 = py + tickness
                    x2 = px + tickness
                    y2 = py - tickness + gapey
                    If c_cells(i, j - 1).val = num Then
                        y1 = py
                        If c_cells(i - 1, j - 1).val = num Then y1 = py - tickness
                    End If

                    If c_cells(i, j + 1).val = num Then
                        y2 = py + gapey
                        If c_cells(i - 1, j + 1).val = num Then y2 = py + gapey + tickness
                    End If
                    gp.DrawLine(backpen2, x1, y1, x2, y2)
                End If

                If i = 9 Or num <> c_cells(i + 1, j).val Then
                    x1 = px - tickness + gapey
                    y1 = py + tickness
                    x2 = px - tickness + gapey
                    y2 = py - tickness + gapey
                    If c_cells(i, j - 1).val = num Then
                        y1 = py
                        If c_cells(i + 1, j - 1).val = num Then y1 = py - tickness
                    End If
                    If c_cells(i, j + 1).val = num Then
                        y2 = py + gapey
                        If c_cells(i + 1, j + 1).val = num Then y2 = py + gapey + tickness
                    End If
                    gp.DrawLine(backpen2, x1, y1, x2, y2)
                    gp.DrawLine(backpen2, px - tickness + gapey, py + tickness, px - tickness + gapey, py - tickness + gapey)
                End If
            Next
        Next

        gp.Dispose()
        Using screen As Graphics = MainPuzzle.CreateGraphics
            screen.DrawImage(offscreen, 0, 0)
        End Using
        informationBAR.Text = "Squares Left ... " + CStr(id)

    End Sub

    ''' <summary>
    ''' Shows only the empty grid with its box lines, without values, totals or outlines, and sets
    ''' the status label to Generating. The text is set before the starting check, so the label
    ''' changes even when nothing is drawn.
    ''' </summary>
    Sub RedrawBLANKone()
        Me.informationBAR.Text = "Generating ... "
        If starting = True Then
            MainPuzzle.Visible = False
            Exit Sub
        Else
            MainPuzzle.Visible = True
        End If

        Dim i As Integer

        Dim gp As Graphics, backpen2 As New Pen(Color.Black, txtSIZE)

        Dim cell_font As New Font("Arial", txtSIZE), mtxt_font As New Font("Arial", minitxtSIZE), backbrush As New SolidBrush(Color.Black), grpbrush As New SolidBrush(Color.DarkRed), pencilbrush As New SolidBrush(Color.Green), cellbrush As New SolidBrush(Color.White)
        Dim sf As New StringFormat()
        sf.FormatFlags = StringFormatFlags.NoClip

        If offscreen IsNot Nothing Then offscreen.Dispose()
        offscreen = New Bitmap(MainPuzzle.Width, MainPuzzle.Height)
        gp = Graphics.FromImage(offscreen)

        gp.Clear(BACKCOL)
        gp.FillRectangle(cellbrush, gapey, gapey, gapey * 9, gapey * 9)
        hspac = 0

        For i = 1 To 10
            hspac = hspac + gapey
            backpen2 = New Pen(Color.Black, 1)
            If (i + 2) Mod 3 = 0 Then backpen2 = New Pen(Color.Black, tickness)
            gp.DrawLine(backpen2, hspac, gapey, hspac, gapey * 10)
            gp.DrawLine(backpen2, gapey, hspac, gapey * 10, hspac)

        Next

        gp.Dispose()
        Using screen As Graphics = MainPuzzle.CreateGraphics
            screen.DrawImage(offscreen, 0, 0)
        End Using

        Me.informationBAR.Text = "Generating ... "
        ' After the bitmap is shown, the label is brought in front of other controls and made
        ' visible.
        informationBAR.BringToFront()
        informationBAR.Visible = True
    End Sub
End Class
