' Prints the current puzzle on one page and also handles the printer-choice panel, a batch game
' generator, the form repaint and the help text. A menu click builds a PrintDocument for the
' chosen printer. Its PrintPage handler swaps the shared layout globals for fixed print sizes and
' draws the main 9x9 grid with values, pencil marks, group totals and dashed group outlines, plus
' a half-size grid from another block of cells. It then restores the globals. The printer name
' lives in PRINTERNAMESELECTED, which changes only when the panel filled by GETprinters is
' confirmed with Button1.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox

    Private Sub pd_PrintPage(ByVal sender As Object, _
    ByVal ev As PrintPageEventArgs)

        '-------------------pd_PrintPage-----------------------------------------------
        Dim br1 As SolidBrush
        Dim br2 As SolidBrush
        Dim br4 As SolidBrush
        Dim pe1 As Pen
        Dim fo1 As Font
        Dim fo2 As Font

        Dim sf1 As StringFormat
        Dim celly As Long
        Dim dothecellTOT As Integer
        Dim s2 As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim col1 As Integer
        Dim row1 As Integer
        Dim vspacx As Long
        Dim vpos As Long
        Dim dx As Integer
        ' Replaces the shared offscreen bitmap with a blank one sized to MainPuzzle, disposing the
        ' old one first so its GDI resources are released.
        If globalz1.offscreen IsNot Nothing Then globalz1.offscreen.Dispose()
        globalz1.offscreen = New Bitmap(MainPuzzle.Width, MainPuzzle.Height)
        pe1 = New Pen(Color.Black, txtSIZE)
        'LOAD BRUSHES
        br1 = New SolidBrush(Color.Black)
        br2 = New SolidBrush(Color.DarkRed)
        br4 = New SolidBrush(Color.Green)
        Dim txtXoffsetx, txtyoffsetx, txtSIZEx, minitxtSIZEx, tickness2x, ticknessx As Long
        Dim brush1 As New SolidBrush(Color.White)
        Dim gapeyx As Long
        sf1 = New StringFormat
        sf1.FormatFlags = StringFormatFlags.NoWrap
        ev.Graphics.Clear(Color.White)
        ev.Graphics.FillRectangle(brush1, gapey, gapey, 9 * gapey, 9 * gapey)

        ' Saves the screen layout globals so the fixed print sizes set below can be put back at
        ' the end; gapey acts as the cell size in pixels and tickness as the inset of the group
        ' outlines.
        gapeyx = gapey
        vspacx = vspac
        txtXoffsetx = txtXoffset
        txtyoffsetx = txtyoffset
        txtSIZEx = txtSIZE
        minitxtSIZEx = minitxtSIZE
        tickness2x = tickness2
        ticknessx = tickness
        ' Fixed print metrics: with 50-unit cells the main grid runs from x 200 to 650 and from y
        ' 50 to 500, whatever size the screen is set to.
        gapey = 50
        vspac = 10
        txtXoffset = 12
        txtyoffset = 9
        txtSIZE = 24
        minitxtSIZE = 7
        tickness2 = 1
        tickness = 4
        fo1 = New Font("Arial", globalz1.txtSIZE)
        fo2 = New Font("Arial", minitxtSIZE)

        hspac = 0
        ' Draws 10 lines in each direction at hspac = 50, 100, ..., 500, with vertical lines
        ' shifted right by 150; dx = 1, 4, 7 and 10 satisfy (dx + 2) Mod 3 = 0 and get a 2-wide
        ' black pen for the 3x3 box edges, and the rest are 1-wide gray.
        For dx = 1 To 10
            hspac = hspac + gapey
            pe1 = New Pen(Color.Gray, 1)
            If ((dx + 2) Mod 3) = 0 Then
                pe1 = New Pen(Color.Black, 2)
            End If
            ev.Graphics.DrawLine(pe1, 150 + hspac, gapey - 1, 150 + hspac, (10 * gapey) + 1)
            ev.Graphics.DrawLine(pe1, 150 + gapey, hspac, 150 + (10 * gapey), hspac)

        Next
        ' This second pass redraws only the thick box lines, so gray lines drawn later in the
        ' first pass cannot paint over them where they cross.
        hspac = 0
        For dx = 1 To 10
            hspac = hspac + gapey
            If ((dx + 2) Mod 3) = 0 Then
                pe1 = New Pen(Color.Black, 2)
                ev.Graphics.DrawLine(pe1, 150 + hspac, gapey - 1, 150 + hspac, (10 * gapey) + 1)
                ev.Graphics.DrawLine(pe1, 150 + gapey, hspac, 150 + (10 * gapey), hspac)
            End If

        Next

        ' The second grid uses half-size cells: celly = 25 and a base 700 units down, so it spans
        ' x 175 to 400 and y 725 to 950, with the same thick/thin rule.
        celly = gapey / 2

        vpos = 0

        For dx = 1 To 10

            vpos = vpos + celly
            pe1 = New Pen(Color.Gray, 1)
            If ((dx + 2) Mod 3) = 0 Then
                pe1 = New Pen(Color.Black, 2)
            End If
            ev.Graphics.DrawLine(pe1, 150 + vpos, 700 + celly - 1, 150 + vpos, 700 + (celly * 10) + 1)
            'Draw horizontal lines
            ev.Graphics.DrawLine(pe1, 150 + celly, 700 + vpos, 150 + (celly * 10), 700 + vpos)
        Next
        vpos = 0
        For dx = 1 To 10

            vpos = vpos + celly
            If ((dx + 2) Mod 3) = 0 Then
                pe1 = New Pen(Color.Black, 2)
                ev.Graphics.DrawLine(pe1, 150 + vpos, 700 + celly - 1, 150 + vpos, 700 + (celly * 10) + 1)
                'Draw horizontal lines
                ev.Graphics.DrawLine(pe1, 150 + celly, 700 + vpos, 150 + (celly * 10), 700 + vpos)
            End If
        Next

        Dim yy As Integer
        For yy = 1 To groupCOUNT
            grouptotsdisplayed(yy) = False
        Next

        ' Credit line at the top-left corner in the small green font; the unregistered wording is
        ' longer and starts at 30,30 instead of 10,10.
        If registered Then
            ev.Graphics.DrawString("(C) Grid Games       www.gridgames.example", fo2, br4, 10, 10, sf1)
        Else
            ev.Graphics.DrawString("(C) Grid Games  www.gridgames.example      UNREGISTERED VERSION     ***  PLEASE REGISTER!  *** ", fo2, br4, 30, 30, sf1)
        End If

        ' Fills the small grid with the text of cells(14..22, 24..32), the first index following
        ' the column j, offset by txtXoffset and txtyoffset inside each 25-unit cell.
        For i = 1 To 9
            For j = 1 To 9

                col1 = 150 + (j * celly)
                row1 = 700 + (i * celly)
                s2 = cells(13 + j, 23 + i)

                ev.Graphics.DrawString(s2, fo2, br4, col1 + txtXoffset, row1 + txtyoffset, sf1)
            Next j
        Next i
        ' Resets the per-group flags right before the main grid, because that is where the group
        ' totals are drawn.
        For yy = 1 To groupCOUNT
            grouptotsdisplayed(yy) = False
        Next

        For i = 1 To 9
            For j = 1 To 9

                ' Main grid cell origin: column j at 150 + 50j and row i at 50i, so cell (1,1)
                ' starts at (200,50), matching the grid lines above.
                col1 = 150 + (j * gapey)
                row1 = ((i * gapey))
                s2 = cells(1 + j, 1 + i)

                ' An empty cell prints its pencil marks in a 3x3 layout: mark k goes to column
                ' (k-1) Mod 3 and row Int((k-1)/3), spaced minitxtSIZE across and txtyoffset down.
                ' For example, k = 5 lands 7 right and 9 down from the pencilTXToffset corner; Str
                ' gives positive numbers a leading space.
                If s2 = "" Then
                    For k = 1 To 9
                        s2 = ""
                        If grid(j, i).pencilMarks(k) = True Then
                            s2 = Str(k)
                        End If
                        ev.Graphics.DrawString(s2, fo2, br4, pencilTXToffset + col1 + ((k - 1) Mod 3) * minitxtSIZE, _
                        (Int((k - 1) / 3) * txtyoffset) + row1 + pencilTXToffset, sf1)

                    Next
                Else

                    ' A filled cell prints its value in the large black font, and its pencil marks
                    ' in grid are cleared, so printing also drops marks under entered numbers.
                    ev.Graphics.DrawString(s2, fo1, br1, col1 + txtXoffset, txtyoffset + row1, sf1)

                    For k = 1 To 9
                        grid(j, i).pencilMarks(k) = False
                    Next

                End If

                ' c_cells(j, i).val is the cell's group number; zero means no group, which skips
                ' the total.
                dothecellTOT = c_cells(j, i).val

                If dothecellTOT > 0 Then
                    ' Cells are visited row by row and left to right, so the total lands in the
                    ' group's first cell in that order, inset by tickness from its top-left
                    ' corner; the flag keeps it from repeating in the group's other cells.
                    If grouptotsdisplayed(c_cells(j, i).val) = False Then
                        ev.Graphics.DrawString(groupTots(c_cells(j, i).val), fo2, br2, col1 + tickness, row1 + tickness, sf1)
                        grouptotsdisplayed(c_cells(j, i).val) = True
                    End If
                End If

                ' Group outlines use a 1-wide dashed dark red pen inset 4 units inside the cell,
                ' and are drawn only on sides where the neighbouring cell belongs to another
                ' group.
                pe1 = New Pen(Color.DarkRed, tickness2)
                pe1.DashStyle = DashStyle.Dash

                ' Top edge, drawn on the first row or when the cell above is in another group. It
                ' normally spans col1+4 to col1+46. If the left neighbour shares the group, the
                ' line reaches the cell border; if the upper-left cell shares it too, the line
                ' runs 4 further to meet that cell's vertical outline at the inner corner. The
                ' right end follows the same rule.
                If ((i = 1) Or (dothecellTOT <> c_cells(j, i - 1).val)) Then
                    Dim x1 As Integer
                    Dim x2 As Integer
                    Dim y1 As Integer
                    Dim y2 As Integer

                    x1 = col1 + tickness
                    x2 = col1 - tickness + gapey
                    y1 = row1 + tickness
                    y2 = row1 + tickness
                    If c_cells(j - 1, i).val = dothecellTOT Then
                        x1 = col1
                        If c_cells(j - 1, i - 1).val = dothecellTOT Then x1 = col1 - tickness
                    End If
                    If c_cells(j + 1, i).val = dothecellTOT Then
                        x2 = col1 + gapey
                        If c_cells(j + 1, i - 1).val = dothecellTOT Then x2 = col1 + gapey + tickness
                    End If
                    ev.Graphics.DrawLine(pe1, x1, y1, x2, y2)
                End If


                ' Bottom edge, the mirror of the top edge against the cell below; it sits at row1
                ' + gapey - tickness, so row1 + 46, and its ends stretch using the lower-left and
                ' lower-right neighbours.
                If ((i = 9) Or (dothecellTOT <> c_cells(j, i + 1).val)) Then
                    Dim x1 As Integer
                    Dim x2 As Integer
                    Dim y1 As Integer
                    Dim y2 As Integer

                    x1 = col1 + tickness
                    x2 = col1 - tickness + gapey
                    y1 = row1 - tickness
                    y2 = row1 + gapey - tickness
                    If c_cells(j - 1, i).val = dothecellTOT Then
                        x1 = col1
                        If c_cells(j - 1, i + 1).val = dothecellTOT Then x1 = col1 - tickness
                    End If
                    If c_cells(j + 1, i).val = dothecellTOT Then
                        x2 = col1 + gapey
                        If c_cells(j + 1, i + 1).val = dothecellTOT Then x2 = col1 + gapey + tickness
                    End If
                    ev.Graphics.DrawLine(pe1, x1, y1 + gapey, x2, y2)
                End If
                'Draw vertical lines
                If ((j = 1) Or (dothecellTOT <> c_cells(j - 1, i).val)) Then

                    Dim x1 As Integer
                    Dim x2 As Integer
                    Dim y1 As Integer
                    Dim y2 As Integer

                    ' Left edge at x = col1 + 4 from row1+4 to row1+46. It stretches to the cell
                    ' border when the cell above or below shares the group, and 4 beyond when the
                    ' diagonal cell on that side also does.
                    x1 = col1 + tickness
                    x2 = col1 + tickness
                    y1 = row1 + tickness
                    y2 = row1 - tickness + gapey
                    If c_cells(j, i - 1).val = dothecellTOT Then
                        y1 = row1
                        If c_cells(j - 1, i - 1).val = dothecellTOT Then y1 = row1 - tickness
                    End If
                    If c_cells(j, i + 1).val = dothecellTOT Then
                        y2 = row1 + gapey
                        If c_cells(j - 1, i + 1).val = dothecellTOT Then y2 = row1 + gapey + tickness
                    End If
                    ev.Graphics.DrawLine(pe1, x1, y1, x2, y2)
                End If
                If ((j = 9) Or (dothecellTOT <> c_cells(j + 1, i).val)) Then
                    Dim x1 As Integer
                    Dim x2 As Integer
                    Dim y1 As Integer
                    Dim y2 As Integer

                    ' Right edge at x = col1 + 46, stretched by the same rule using the cells
                    ' above, below and diagonally to the right.
                    x1 = col1 - tickness + gapey
                    x2 = col1 - tickness + gapey
                    y1 = row1 + tickness
                    y2 = row1 - tickness + gapey
                    If c_cells(j, i - 1).val = dothecellTOT Then
                        y1 = row1
                        If c_cells(j + 1, i - 1).val = dothecellTOT Then y1 = row1 - tickness
                    End If
                    If c_cells(j, i + 1).val = dothecellTOT Then
                        y2 = row1 + gapey
                        If c_cells(j + 1, i + 1).val = dothecellTOT Then y2 = row1 + gapey + tickness
                    End If
                    ev.Graphics.DrawLine(pe1, x1, y1, x2, y2)
                    ev.Graphics.DrawLine(pe1, col1 - tickness + gapey, row1 + tickness, col1 - tickness + gapey, row1 - tickness + gapey)

                End If

            Next j
        Next i

        ' Puts back the saved screen metrics so later screen drawing uses its own sizes again.
        gapey = gapeyx

        vspac = vspacx

        txtXoffset = txtXoffsetx
        txtyoffset = txtyoffsetx
        txtSIZE = txtSIZEx
        minitxtSIZE = minitxtSIZEx
        tickness2 = tickness2x
        tickness = ticknessx
        ' Copies the offscreen bitmap onto MainPuzzle through a temporary Graphics that Using
        ' disposes.
        Using screen As Graphics = MainPuzzle.CreateGraphics
            screen.DrawImage(offscreen, 0, 0)
        End Using
        ' Single page: PrintDocument stops after this event.
        ev.HasMorePages = False

        '-------------------pd_PrintPage-----------------------------------------------
    End Sub

    Private Sub MenuItem36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem36.Click

        ' With no printer chosen, this only opens the selection panel. GETprinters does not set
        ' PRINTERNAMESELECTED, so the check below still fails, and printing needs another click
        ' after a printer is confirmed.
        If PRINTERNAMESELECTED = "None" Then GETprinters()

        If PRINTERNAMESELECTED <> "None" Then
            Try

                Dim pd As System.Drawing.Printing.PrintDocument

                pd = New System.Drawing.Printing.PrintDocument()
                ' pd.Print raises PrintPage for the named printer; any failure, such as an unknown
                ' printer name, is shown with the full exception text.
                AddHandler pd.PrintPage, AddressOf pd_PrintPage
                pd.PrinterSettings.PrinterName = PRINTERNAMESELECTED
                pd.Print()
            Catch ex As Exception
                MessageBox.Show(ex.ToString(), "An error occurred while printing")
            End Try
        End If
    End Sub

    Private Sub MenuItem38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '--------------Printer Setup ------------------------------
        PrintDialog1.ShowDialog()
        '---------------------------------------------------------
    End Sub

    Private Sub MenuItem38_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem38.Click
        GETprinters()
    End Sub

    ''' <summary>
    ''' Fills ComboBox1 with "None" followed by each installed printer, preselects the current
    ''' choice by its text and shows Panel1; the choice takes effect only through Button1.
    ''' </summary>
    Sub GETprinters()
        Dim x As Integer
        Panel1.Visible = True
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("None")
        For x = 0 To PrinterSettings.InstalledPrinters.Count - 1
            ComboBox1.Items.Add(PrinterSettings.InstalledPrinters.Item(x))
        Next
        ComboBox1.Text = PRINTERNAMESELECTED
    End Sub
    '------------------------------------------------
    Private Sub Button1_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Takes the combo's text as it stands, so a typed name is accepted too; Button4 closes the
        ' panel without changing the choice.
        PRINTERNAMESELECTED = ComboBox1.Text
        Panel1.Visible = False
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Panel1.Visible = False
    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim i As Integer

        ' Makes up to 800 new games and saves them. canbeSAVED is set True before each one and
        ' checked again before each later step, so once it turns False the rest of that pass is
        ' skipped.
        For i = 1 To 800
            canbeSAVED = True
            gimmeanewgame()
            If canbeSAVED Then redoBUTTONclick()
            If canbeSAVED Then redoBUTTONclick()
            If canbeSAVED Then saveGRIDtoFILE()
        Next

    End Sub

    Private Sub Form1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' Each repaint of the form redraws through paintCHOICES.
        paintCHOICES()




    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        ' Four modal message boxes shown in turn; each must be closed before the next one appears.
        MsgBox("Fill the square using the same" & vbCrLf & _
        "logic and rules as traditional" & vbCrLf & _
         "SudoKu, 1-9 in each column,row" & vbCrLf & _
        "and 3x3 square." & vbCrLf & _
        "" & vbCrLf & _
        "The boxes within each enclosed" & vbCrLf & _
        "area have to sum to the number" & vbCrLf & _
        "at the top left of the group." & vbCrLf & _
        "" & vbCrLf & _
        "A number cannot be repeated in" & vbCrLf & _
        "an enclosed area even if it is" & vbCrLf & _
        "legally OK under SudoKu rules." & vbCrLf & _
        "" & vbCrLf & _
        "Look for groups of 2 which can" & vbCrLf & _
        "only have one possiblity (e.g." & vbCrLf & _
        "17 can only be 9 and 8.  4 can" & vbCrLf & _
        "only be 3 and 1. (2 & 2 breaks" & vbCrLf & _
        "the No repeat numbera rule.)" & vbCrLf & _
        "" & vbCrLf & _
        "Remember, each row, column and" & vbCrLf & _
        "3x3 square add up to 45." & vbCrLf & _
        "" & vbCrLf & _
        "- + - + - + - + - + - + - + - + - + - + - + -", , "How to play! (1)")
        MsgBox("Use the mouse to put numbers in!" & vbCrLf & _
        "Click on a square then select the" & vbCrLf & _
        "number you think goes there.  You" & vbCrLf & _
        "can delete an entry by selecting a" & vbCrLf & _
        "blank." & vbCrLf & _
        "" & vbCrLf & _
        "Click with the RIGHT mouse button" & vbCrLf & _
        "to enter a pencil mark/reminder." & vbCrLf & _
        "(Pencil marks will disappear when" & vbCrLf & _
        "you put a number in the box.)" & vbCrLf & _
        "" & vbCrLf & _
        "You can UNDO your last moves with" & vbCrLf & _
        "the UNDO button at the top of the" & vbCrLf & _
        "game screen." & vbCrLf & _
        "" & vbCrLf & _
        "If it all goes wrong then you can" & vbCrLf & _
        "restart the current grid from the" & vbCrLf & _
        "GAME menu." & vbCrLf & _
        "" & vbCrLf & _
        "If you don't finish a puzzle you" & vbCrLf & _
        "can save your progress and resume" & vbCrLf & _
        "later with the Save/Load game manu" & vbCrLf & _
        "items." & vbCrLf & _
        "" & vbCrLf & _
        "And finally, you can print your grid" & vbCrLf & _
        "and solve on the train or with your" & vbCrLf & _
        "favourite pencil." & vbCrLf & _
        "" & vbCrLf & _
        "- + - + - + - + - + - + - + - + - + - + - + -", , "How to play! (2)")
        MsgBox("You can change the size of the game" & vbCrLf & _
        "with the SIZE option under CONFIGURE." & vbCrLf & _
        "Small is best for 800x600 screens, " & vbCrLf & _
        "Medium suits up to 1024x768 and " & vbCrLf & _
        "Large is for anyone lucky enough to" & vbCrLf & _
        "own a huge screen!" & vbCrLf & _
        "" & vbCrLf & _
        "The border colour can be changed as" & vbCrLf & _
        "you desire, white works well but looks" & vbCrLf & _
        "boring!  RIGHT mouse clik in the edge" & vbCrLf & _
        "of a game or use the menu option!" & vbCrLf & _
        "" & vbCrLf & _
        "Help is at hand, you can check your" & vbCrLf & _
        "entries, flash the solution and also" & vbCrLf & _
        "show all possible entries for each" & vbCrLf & _
        "square - but don't go mad with this" & vbCrLf & _
        "as it can ruin the game." & vbCrLf & _
        "" & vbCrLf & _
        "- + - + - + - + - + - + - + - + - + - + - + -", , "How to play! (3)")
        MsgBox("Solver mode starts as a blank grid." & vbCrLf & _
        "Shapes are entered one at a time." & vbCrLf & _
        "Select all the squares for a group" & vbCrLf & _
        "with the LEFT mouse button." & vbCrLf & _
        "When you have the shape right, hit" & vbCrLf & _
        "the RIGHT mouse button and enter the" & vbCrLf & _
        "total for that shape.  Then mark out" & vbCrLf & _
        "the next area and so on until the gamew" & vbCrLf & _
        "has been entered." & vbCrLf & _
        "" & vbCrLf & _
        "The last total entered will be put" & vbCrLf & _
        "into the next shape by default but" & vbCrLf & _
        "once you have the shape in click the" & vbCrLf & _
        "RIGHT button to enter a new total." & vbCrLf & _
        "" & vbCrLf & _
        "To solve the puzzle, go back into" & vbCrLf & _
        "the GAME menu and unhighlight Solver" & vbCrLf & _
        "Mode.  You can then find the solution" & vbCrLf & _
        "with the show possibilities option in" & vbCrLf & _
        "Help!" & vbCrLf & _
        "" & vbCrLf & _
        "" & vbCrLf & _
        "- + - + - + - + - + - + - + - + - + - + - + -", , "How to play! (4)")


    End Sub
End Class
