' Builds and runs puzzles in which a 9×9 digit grid is split into cages, keeping all grid state in
' the shared string array cells. Within cells, rows 2–10 and columns 2–10 hold the play grid, rows
' 14–22 hold a copy of the puzzle, columns 24–32 hold candidate strings, and rows 14–22 of those
' columns hold the saved solution. GenerateRandomMasque writes cage ids into c_cells, and
' GenerateRandomPuzzle then seeds a diagonal, solves by guessing and saves the result.
' gimmeanewgame and redoBUTTONclick repeat generation until the cages hold no repeated digit and a
' candidate or sum check passes, then blank the play grid for solving.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents lblEnterNumbers As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    ''' <summary>
    ''' Enabled at the end of gimmeanewgame and redoBUTTONclick, right after elapsedTime is reset to
    ''' 0.
    ''' </summary>
    Friend WithEvents clockTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Its text is read with CInt in GenerateRandomMasque as the upper bound of the random shape
    ''' number, so it must hold a whole number.
    ''' </summary>
    Friend WithEvents skillLVL As System.Windows.Forms.TextBox

#End Region
    ''' <summary>
    ''' Counts how many of the four orthogonal neighbours share this cell's cage id in c_cells.
    ''' </summary>
    Public Function checksize(ByVal i As Integer, ByVal j As Integer) As Boolean
        Dim result As Boolean
        Dim textOUT As Integer = 0
        ' A row index of 0 is treated as row 1.
        If i = 0 Then i = 1
        ' VB's And evaluates both sides, so the neighbour at index 0 or 10 is read even at an
        ' edge; the bound test only decides whether the match is counted.
        If c_cells(i, j).val = c_cells(i, j - 1).val And j > 1 Then textOUT = textOUT + 1
        If c_cells(i, j).val = c_cells(i, j + 1).val And j < 9 Then textOUT = textOUT + 1
        If c_cells(i, j).val = c_cells(i + 1, j).val And i < 9 Then textOUT = textOUT + 1
        If c_cells(i, j).val = c_cells(i - 1, j).val And i > 1 Then textOUT = textOUT + 1
        result = textOUT = 1
        result = True
        Return result

    End Function
    ''' <summary>
    ''' Makes one pass over the candidate columns and places every candidate that checkDis accepts.
    ''' putIN ends True when at least one digit was placed, so callers can loop until a pass places
    ''' nothing.
    ''' </summary>
    Public Sub PutInKnownValues()
        busy = True
        putIN = False
        Dim i As Integer
        Dim j As Integer
        For i = 2 To 10
            For j = 24 To 33
                If cells(i, j) = "" Then
                Else
                    ' Or keeps putIN True once any cell in the pass has been placed.
                    putIN = putIN Or checkDis(i, j)
                End If
            Next
        Next
        busy = False
        ' getOPTIONS runs after each pass, so the next pass works on whatever it leaves in the
        ' candidate columns.
        getOPTIONS()
    End Sub
    ''' <summary>
    ''' Copies the stored puzzle (rows 14–22) into the play grid and marks each non-empty cell as
    ''' original in grid, which is indexed 1–9.
    ''' </summary>
    Private Sub copyUpPuzzle()
        For i = 2 To 10
            For j = 2 To 10
                cells(i, j) = cells(i + 12, j)
                ' The flag is cleared first so that cells now blank lose any earlier original
                ' mark.
                grid(i - 1, j - 1).original = False
                If cells(i, j) = "" Then
                Else
                    grid(i - 1, j - 1).original = True
                End If
            Next
        Next
        getOPTIONS()
    End Sub
    ''' <summary>
    ''' Counts the propagation passes needed to fill the grid. k includes the final pass that places
    ''' nothing: if two passes place digits and the third places none, k is 3.
    ''' </summary>
    Public Sub testDifficulty()
        Refresh()
        Dim outfor As Integer = -1
        Dim i, j, k As Integer
        k = 0
        putIN = True
Replay4:
        If putIN Then
            k = k + 1
            putIN = False
            PutInKnownValues()
            GoTo Replay4
        End If
        For i = 2 To 10
            For j = 2 To 10
                If cells(i, j) = "" Then
                    ' Setting both loop variables to 100 ends the inner loop and makes the outer
                    ' loop's next test fail, stopping at the first blank.
                    i = 100
                    j = 100
                    outfor = 0
                End If
            Next
        Next
        ' The pass count is written to cells(15,32) only when no play cell is blank.
        If outfor < 0 Then
            outfor = k
            cells(15, 32) = outfor
        End If
    End Sub
    ''' <summary>
    ''' Runs the stored puzzle through propagation and saves the resulting play grid as the
    ''' solution.
    ''' </summary>
    Private Sub MakeTough(ByVal i As Integer)
        copyUpPuzzle()
        testDifficulty()
        SaveSolution()

    End Sub
    ''' <summary>
    ''' Solves by propagation plus random guessing. It repeats PutInKnownValues until a pass places
    ''' nothing, reduces the shortest candidate string to one random digit, and recurses. A guess is
    ''' never undone.
    ''' </summary>
    Public Sub SolveGridFully()
        Dim i, j As Integer
        Dim lowtot As Integer = 10
        Dim iLOW, jLOW As Integer
        putIN = True
Replay4:
        If putIN Then
            putIN = False
            PutInKnownValues()
            GoTo Replay4
        End If
        For i = 1 To 9
            For j = 1 To 9
                ' Only the first shortest candidate string in row-major order is chosen, because
                ' the comparison is strict.
                If Len(cells(i + 1, j + 23)) < lowtot And Len(cells(i + 1, j + 23)) > 0 Then
                    lowtot = Len(cells(i + 1, j + 23))
                    iLOW = i + 1 : jLOW = j + 23
                End If
            Next
        Next

        If lowtot <> 10 Then
            ' For candidates "37", Int(Rnd()*2)+1 is 1 or 2, so the cell becomes "3" or "7".
            cells(iLOW, jLOW) = Mid(cells(iLOW, jLOW), Int(Rnd() * Len(cells(iLOW, jLOW))) + 1, 1)
            SolveGridFully()
        Else
            ' The search ends when every candidate cell is empty or holds ten or more characters.
            Exit Sub
        End If
    End Sub
    Public Sub GenerateRandomPuzzle()
        Dim outputFromGrid As Boolean
        Dim i, j As Integer
        Dim k As Integer
        Dim strAllNumbers As String
        Randomize()

        numsolns = 1

        ' After 15 calls on one layout (the counter passes retrycount, 14), a random layout index
        ' from 1 to nummasques is written to TextBox1 before GETAGRID is called.
        goesThisMasque = goesThisMasque + 1
        If goesThisMasque > retrycount Then
            TextBox1.Text = Int(Rnd() * nummasques + 1)
            GETAGRID()
            TextBox1.Text = "[" & TextBox1.Text & "]"
            informationBAR.Text = "Still working..."
            goesThisMasque = 0
        End If



Replay3:
        strAllNumbers = "123456789"


        For i = 2 To 10
            For j = 2 To 10
                ' Clears the stored puzzle rows and the original flags before each attempt,
                ' including the retries through Replay3.
                cells(i + 12, j) = ""
                grid(i - 1, j - 1).original = False
            Next
        Next
        ' Writes a random permutation of 1–9 down the diagonal from cells(14,2) to cells(22,10).
        ' Each picked digit is removed from strAllNumbers, so no digit repeats.
        For i = 1 To 8
            ' Assigning to an Integer rounds the product, giving a position within the remaining
            ' digits. For example, k=4 on "123456789" writes "4" and leaves "12356789".
            k = Rnd() * Len(strAllNumbers) + 0.5
            cells(i + 13, i + 1) = Mid$(strAllNumbers, k, 1)
            strAllNumbers = Mid$(strAllNumbers, 1, k - 1) & Mid$(strAllNumbers, k + 1)

        Next i

        ' After For i = 1 To 8 ends, i is 9, so the one remaining digit goes to cells(22,10).
        cells(i + 13, i + 1) = strAllNumbers

        ' The order matters: the seed is copied to the play grid and solved there, and only then
        ' are cage totals, the solution and the stored copy taken from that grid.
        copyUpPuzzle()
        SolveGridFully()
        calcGridTotals()
        SaveSolution()
        CopyOriginalPuzzleDown()
        getOPTIONS()
        Dim usedVERT(0 To 10) As Boolean
        Dim usedHORIZ(0 To 10) As Boolean
        outputFromGrid = True

        Dim checkANS As Integer
        For i = 2 To 10
            For j = 1 To 9
                usedVERT(j) = False
                usedHORIZ(j) = False
            Next
            For j = 2 To 10
                ' A blank gives CInt("0") = 0, which marks index 0. Index 0 is never checked, so a
                ' blank leaves its digit unmarked and fails the test.
                usedVERT(CInt("0" & cells(i, j))) = True
                ' cells(i, j) scans row i, and cells(j, i) scans column i with the same indices.
                usedHORIZ(CInt("0" & cells(j, i))) = True
            Next
            For checkANS = 1 To 9
                outputFromGrid = outputFromGrid And usedVERT(checkANS) And usedHORIZ(checkANS)
            Next
        Next

        ' If any row or column lacks a digit, the whole fill is redone from Replay3.
        If outputFromGrid = False Then GoTo Replay3




    End Sub
    ''' <summary>
    ''' Builds a cage layout in c_cells that is point-symmetric about the centre, then resets the
    ''' per-cage arrays. When fixedMasque is True, the existing layout is kept and only the reset
    ''' runs.
    ''' </summary>
    Public Sub GenerateRandomMasque()
        Dim i, j, k, cageNumber As Integer
        Dim stRow, stCol As Integer
        Dim usedOne As Boolean

        Randomize(Now.Millisecond * Now.Second * Now.Minute)

        goesThisMasque = 0
        'draw new masque

        If fixedMasque = False Then
            ' Indices 0 and 10 form a -1 border, so neighbour reads at the edges stay in range and
            ' never match a cage id.
            For i = 0 To 10
                For j = 0 To 10
                    c_cells(i, j) = New cell
                    c_cells(i, j).val = -1
                Next
            Next

            ' Randomize() reseeds from the system timer and replaces the seed set above.
            Randomize()

            cageNumber = 0
            ' Only columns 1–6 start shapes, because setME also fills the mirror cell (10-x,
            ' 10-y), which covers columns 4–9.
            For stCol = 1 To 6
                For stRow = 1 To 9
                    If c_cells(stCol, stRow).val = -1 Then
                        ' Ids rise by 2 per shape: the even id goes to the shape and the next odd
                        ' id to its mirror.
                        cageNumber = cageNumber + 2
                        usedOne = True
                        While usedOne
                            ' The product is rounded to an Integer and any value outside 1–11 is
                            ' redrawn. With skillLVL at 6, only shapes 1–6 can occur and 0 is
                            ' redrawn.
                            k = Rnd() * CInt(skillLVL.Text)
                            usedOne = False
                            If k = 1 Or k = 2 Then
                                ' setME does not check whether a cell already has an id, so a
                                ' shape can take cells from an earlier cage or from its own
                                ' mirror.
                                setME(stCol, stRow, cageNumber)
                                setME(stCol + 1, stRow, cageNumber)
                            ElseIf k = 3 Or k = 4 Then
                                setME(stCol, stRow, cageNumber)
                                setME(stCol, stRow + 1, cageNumber)
                            ElseIf k = 5 Then
                                setME(stCol, stRow, cageNumber)
                                setME(stCol, stRow + 1, cageNumber)
                                setME(stCol + 1, stRow + 1, cageNumber)
                            ElseIf k = 6 Then
                                setME(stCol, stRow, cageNumber)
                                setME(stCol + 1, stRow, cageNumber)
                                setME(stCol, stRow + 1, cageNumber)
                            ElseIf k = 7 Then
                                setME(stCol, stRow, cageNumber)
                                setME(stCol, stRow + 1, cageNumber)
                                setME(stCol, stRow + 2, cageNumber)
                            ElseIf k = 8 Then
                                setME(stCol, stRow, cageNumber)
                                setME(stCol + 1, stRow, cageNumber)
                                setME(stCol + 2, stRow, cageNumber)
                            ElseIf k = 9 Then
                                setME(stCol, stRow, cageNumber)
                                setME(stCol + 1, stRow, cageNumber)
                                setME(stCol + 1, stRow + 1, cageNumber)
                                setME(stCol, stRow + 1, cageNumber)
                            ElseIf k = 10 Then
                                setME(stCol, stRow, cageNumber)
                                setME(stCol + 1, stRow, cageNumber)
                                setME(stCol + 1, stRow + 1, cageNumber)
                            ElseIf k = 11 Then
                                setME(stCol, stRow, cageNumber)
                                setME(stCol, stRow + 1, cageNumber)
                                setME(stCol + 1, stRow, cageNumber)
                                setME(stCol + 1, stRow + 1, cageNumber)
                            Else
                                usedOne = True
                            End If

                        End While
                    End If
                Next
            Next
            ' Ids for cells left over start above cageNumber+1, the last id the mirrored pairs
            ' used.
            groupCOUNT = cageNumber + 2
            ' Every cell still at -1 becomes its own single-cell cage with a new id.
            For stCol = 1 To 9
                For stRow = 1 To 9
                    If c_cells(stCol, stRow).val = -1 Then
                        groupCOUNT = groupCOUNT + 1
                        c_cells(stCol, stRow).val = groupCOUNT
                    End If
                Next
            Next

            ' Except at the level set by MenuItem19 (3), each cell with no orthogonal neighbour in
            ' its cage joins a neighbour's cage, trying above, below, left and then right.
            If difficultyLevel <> 3 Then
                For stCol = 1 To 9
                    For stRow = 1 To 9
                        ' By this point no cell holds -1, so a match with the border never
                        ' happens.
                        If c_cells(stCol, stRow).val = c_cells(stCol, stRow - 1).val Or c_cells(stCol, stRow).val = c_cells(stCol - 1, stRow).val Or c_cells(stCol, stRow).val = c_cells(stCol, stRow + 1).val Or c_cells(stCol, stRow).val = c_cells(stCol + 1, stRow).val Then
                        Else
                            If c_cells(stCol, stRow - 1).val <> -1 Then
                                c_cells(stCol, stRow).val = c_cells(stCol, stRow - 1).val
                            ElseIf c_cells(stCol, stRow + 1).val <> -1 Then
                                c_cells(stCol, stRow).val = c_cells(stCol, stRow + 1).val
                            ElseIf c_cells(stCol - 1, stRow).val <> -1 Then
                                c_cells(stCol, stRow).val = c_cells(stCol - 1, stRow).val
                            ElseIf c_cells(stCol + 1, stRow).val <> -1 Then
                                c_cells(stCol, stRow).val = c_cells(stCol + 1, stRow).val
                            End If
                        End If
                    Next
                Next
            End If

        End If
        outlineGridTotals()
    End Sub
    ''' <summary>
    ''' Resets the cage arrays for ids 1 to groupCOUNT and counts the cells in each cage. groupTots
    ''' receives the cage id itself, not a sum, so layouts can be outlined before any digits exist.
    ''' </summary>
    Private Sub outlineGridTotals()
        Dim i, j, k As Integer
        For j = 1 To groupCOUNT
            groupTots(j) = 0
            groupSize(j) = 0
            For i = 1 To 9
                groupUsedNumbers(j, i) = False
            Next
        Next

        For i = 1 To 9
            For j = 1 To 9
                k = c_cells(i, j).val
                groupTots(k) = k
                groupSize(k) = groupSize(k) + 1
                grouptotsdisplayed(k) = False
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sums the play-grid digits of each cage into groupTots and sets ITSbroken when a digit
    ''' repeats within a cage.
    ''' </summary>
    Private Sub calcGridTotals()
        Dim i, j, k As Integer
        For j = 1 To groupCOUNT
            groupTots(j) = 0
            groupSize(j) = 0
            For i = 1 To 9
                groupUsedNumbers(j, i) = False
            Next
        Next

        For i = 1 To 9
            For j = 1 To 9
                k = c_cells(i, j).val
                ' Int("0" & "") is 0, so blank cells add nothing to the sum.
                groupTots(k) = groupTots(k) + Int("0" & cells(i + 1, j + 1))
                groupSize(k) = groupSize(k) + 1
                grouptotsdisplayed(k) = False
                ' If a cage holds 3 in two cells, the second 3 finds groupUsedNumbers(k,3) already
                ' True and sets ITSbroken.
                If groupUsedNumbers(k, Int("0" & cells(i + 1, j + 1))) Then
                    ITSbroken = True
                Else
                    If cells(i + 1, j + 1) <> "" Then groupUsedNumbers(k, CInt(cells(i + 1, j + 1))) = True
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Gives (x, y) the id valu and its centre mirror the id valu+1. For example, (2,3) gets 8 and
    ''' (8,7) gets 9. The centre (5,5) is its own mirror, so it ends with valu+1.
    ''' </summary>
    Private Sub setME(ByVal x As Integer, ByVal y As Integer, ByVal valu As Integer)
        If x > 0 And x < 10 And y > 0 And y < 10 Then
            c_cells(x, y).val = valu
            valu = valu + 1
            c_cells(10 - x, 10 - y).val = valu
            valu = valu + 1

        End If
    End Sub
    ''' <summary>
    ''' Stores the current play grid as the puzzle in rows 14–22, then blanks the play grid for the
    ''' player.
    ''' </summary>
    Private Sub clearForStart()
        Dim i, j As Integer
        For i = 2 To 10
            For j = 2 To 10
                cells(i + 12, j) = cells(i, j)
                cells(i, j) = ""
            Next
        Next
        snapshotCELLS = True
    End Sub

    ''' <summary>
    ''' Stores the play grid in rows 14–22 without clearing it.
    ''' </summary>
    Private Sub CopyOriginalPuzzleDown()
        Dim i, j As Integer
        For i = 2 To 10
            For j = 2 To 10
                cells(i + 12, j) = cells(i, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Stores the play grid as the solution in rows 14–22 of columns 24–32, which checkDis compares
    ''' against.
    ''' </summary>
    Private Sub SaveSolution()
        Dim i, j As Integer
        For i = 2 To 10
            For j = 2 To 10
                cells(i + 12, j + 22) = cells(i, j)
                grid(i - 1, j - 1).val = -1
            Next
        Next
    End Sub
    Private Sub CommandButton8_Click()
        testDifficulty()
    End Sub
    Private Sub CommandButton9_Click()
    End Sub
    ''' <summary>
    ''' y is the row and x a candidate column. A one-character candidate is placed directly;
    ''' otherwise the character after a '[', '{' or '(' marker is placed, and a later marker
    ''' overrides an earlier one.
    ''' </summary>
    Private Sub Worksheet_BeforeDoubleClick(ByVal y As Integer, ByVal x As Integer)
        Dim k As Integer
        If Len(cells(y, x)) = 1 Then
            cells(y, x - 22) = cells(y, x)
            putIN = True
        Else
            For k = 1 To Len(cells(y, x))
                If Mid(cells(y, x), k, 1) = "[" Or Mid(cells(y, x), k, 1) = "{" Or Mid(cells(y, x), k, 1) = "(" Then
                    cells(y, x - 22) = Mid(cells(y, x), k + 1, 1)
                    putIN = True
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Places a single candidate into the play column y-22. Outside generation and solver mode, it
    ''' places the digit only when it equals the saved solution at rows x+12.
    ''' </summary>
    Private Function checkDis(ByVal x As Integer, ByVal y As Integer) As Boolean
        Dim found As Boolean
        found = False
        If Len(cells(x, y)) = 1 Then
            If cells(x, y) = cells(x + 12, y) Or generating Or solverMODE Then
                cells(x, y - 22) = cells(x, y)
                ' During generation the move counter is reset; otherwise each placement's row and
                ' play column is appended to the move arrays.
                If generating Then
                    moveNUMBER = 0
                Else
                    moveNUMBER = moveNUMBER + 1
                    moveNumberX(moveNUMBER) = x
                    moveNumberY(moveNUMBER) = y - 22
                    moveOriginal(moveNUMBER) = ""
                End If
                found = True
            End If
        End If
        Return found
    End Function
    ''' <summary>
    ''' Applies the same test as Worksheet_BeforeDoubleClick but writes nothing: True for a single
    ''' candidate or a string containing a marker.
    ''' </summary>
    Private Function checkDisQuietly(ByVal x As Integer, ByVal y As Integer) As Boolean
        Dim found As Boolean
        Dim k As Integer
        found = False
        If Len(cells(x, y)) = 1 Then
            found = True
        Else
            For k = 1 To Len(cells(x, y))
                If Mid(cells(x, y), k, 1) = "[" Or Mid(cells(x, y), k, 1) = "{" Or Mid(cells(x, y), k, 1) = "(" Then
                    found = True
                End If
            Next
        End If
        Return found
    End Function
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        testDifficulty()
        paintCHOICES()
    End Sub
    Private Sub tough_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MakeTough(1)
        paintCHOICES()
    End Sub
    Private Sub CopyUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        copyUpPuzzle()
        paintCHOICES()
    End Sub
    Private Sub MainPuzzle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPuzzle.MouseMove
        Dim k As Integer
        ' The last pointer position is kept on every move, whether or not the minis are shown.
        last_xx = e.X
        last_yy = e.Y
        If DISPLAYMINIS Then
            With e
                ' The minis stay open while the pointer is within 5 pixels before minis(1) and 15
                ' pixels past minis(4) horizontally, and within 5 pixels above minis(1) and 15
                ' pixels below minis(9) vertically.
                If .X > minis(1).Minipic.Left - 5 And .X < minis(4).Minipic.Left + 15 And .Y > minis(1).Minipic.Top - 5 And .Y < minis(9).Minipic.Top + 15 Then
                Else
                    For k = 0 To 9
                        minis(k).Minipic.Visible = False
                    Next
                    paintCHOICES()
                    boardChanged = True
                    DISPLAYMINIS = False
                    dragging = False
                End If

            End With
        End If
        ' The candidate refresh happens once per change, on the same move that closes the minis.
        If boardChanged Then
            boardChanged = False
            getOPTIONS()
        End If
    End Sub
    ''' <summary>
    ''' Levels 3, 2 and 1 set the options below; only level 3 changes generation, by keeping
    ''' single-cell cages.
    ''' </summary>
    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        MenuItem19.Checked = True
        MenuItem20.Checked = False
        MenuItem21.Checked = False
        difficultyLevel = 3
        Me.Text = "KILLER! - Beginners Level!"
    End Sub
    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.Click
        MenuItem19.Checked = False
        MenuItem20.Checked = True
        MenuItem21.Checked = False
        difficultyLevel = 2
        Me.Text = "KILLER! - Intermediate Level!"
    End Sub
    Private Sub MenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem21.Click
        MenuItem19.Checked = False
        MenuItem20.Checked = False
        MenuItem21.Checked = True
        difficultyLevel = 1
        Me.Text = "KILLER! - Advanced Level!"
    End Sub
    Private Sub MenuItem11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        gimmeanewgame()
    End Sub

    ''' <summary>
    ''' Draws a new cage layout and then repeats puzzle generation on it until it is accepted. The
    ''' game ends with the puzzle stored in rows 14–22, a blank play grid and the timer running.
    ''' </summary>
    Public Sub gimmeanewgame()
        Randomize(Now.Second * Now.Minute)
        Dim out1 As Boolean = False
        Dim c1, c2 As Integer
        RedrawBLANKone()
        TextBox1.Text = "new"
        INPUTMODE = False
        solverMODE = False
        fixedMasque = False

        GenerateRandomMasque()

        While out1 = False

            c1 = Rnd() * 10
            lblEnterNumbers.Visible = False
            MenuItem12.Text = "Solver Mode"
            Button3.Visible = True
            generating = False
            ' generating is False during BlankSquare and True through generation, so checkDis
            ' places candidates without comparing them to the saved solution.
            BlankSquare()
            generating = True
            ITSbroken = False
            GenerateRandomPuzzle()
            copyUpPuzzle()
            calcGridTotals()
            ' The play grid is blanked before CheckSolveability runs on it.
            clearForStart()
            generating = False
            Dim nFilled As Boolean = False
            Dim fillednumberString As String = ""
            CheckSolveability()
            Dim allok As Boolean = False
            Dim inAll As Double = 0
            For c1 = 1 To 9
                For c2 = 1 To 9
                    inAll = inAll + Val(cells(c1 + 1, c2 + 1))
                    If cells(c1 + 1, c2 + 23) = "" Then
                    Else
                        ' allok becomes True at the first non-empty candidate string, and any
                        ' second non-empty string sets it False. It therefore stays True only when
                        ' exactly one candidate cell is non-empty.
                        If nFilled Then
                            allok = False
                            If fillednumberString = cells(c1 + 1, c2 + 23) Then
                            Else
                                allok = False
                                ' Pushing c1 and c2 past 9 ends both loops at the first differing
                                ' string.
                                c1 = 10
                                c2 = 10
                            End If
                        Else
                            fillednumberString = cells(c1 + 1, c2 + 23)
                            nFilled = True
                            allok = True
                        End If
                    End If
                Next
            Next
            ' Accept when the grid is full, since 405 is 9 rows times 45 (1+2+...+9), or when the
            ' candidate check above passed, and no cage repeats a digit of the answer.
            If (inAll = 405 Or allok) And Not ITSbroken Then
                out1 = True
            End If

        End While


        ' Restores the stored puzzle over whatever CheckSolveability left in the play grid,
        ' recomputes totals and blanks the play grid again.
        copyUpPuzzle()
        calcGridTotals()
        clearForStart()


        Button3.Enabled = True

        elapsedTime = 0

        clockTimer.Enabled = True

        paintCHOICES()
    End Sub

    ''' <summary>
    ''' Blanks only the play grid. The stored puzzle and cages are untouched, so the same game
    ''' restarts.
    ''' </summary>
    Private Sub mnuRESTART_CURRENT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRESTART_CURRENT.Click
        For i = 1 To 9
            For j = 1 To 9
                cells(i + 1, j + 1) = ""
            Next
        Next
        snapshotCELLS = True
        paintCHOICES()
    End Sub
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' SOLVE!!!

        SolveGridFully()


    End Sub

    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        redoBUTTONclick()
    End Sub

    ''' <summary>
    ''' Keeps the current cages and generates a new digit grid for them, in the same accept loop as
    ''' gimmeanewgame.
    ''' </summary>
    Sub redoBUTTONclick()
        Randomize(Now.Second + (Now.Minute * 60))
        Dim out1 As Boolean
        Dim c1, c2 As Integer
        TextBox1.Text = "REDO"
        ' Resetting the counter gives GenerateRandomPuzzle 15 tries before it switches layout.
        goesThisMasque = 0
        ' With fixedMasque True, any call to GenerateRandomMasque keeps the existing c_cells.
        fixedMasque = True

        out1 = False
        INPUTMODE = False
        solverMODE = False
        paintCHOICES()
        While out1 = False

            c1 = Rnd() * 10
            lblEnterNumbers.Visible = False
            MenuItem12.Text = "Solver Mode"
            Button3.Visible = True
            generating = False
            BlankSquare()
            generating = True
            ITSbroken = False
            GenerateRandomPuzzle()
            copyUpPuzzle()
            calcGridTotals()
            clearForStart()
            generating = False
            Dim nFilledAlreadyFull As Boolean = False
            Dim nFilledAlreadyNumber As String = ""
            CheckSolveability()
            Dim isOK As Boolean = False
            Dim allINroom As Double = 0
            For c1 = 1 To 9
                For c2 = 1 To 9
                    allINroom = allINroom + Val(cells(c1 + 1, c2 + 1))
                    If cells(c1 + 1, c2 + 23) = "" Then
                    Else
                        ' Unlike gimmeanewgame, equal strings do not clear isOK, so any number of
                        ' identical non-empty candidate strings passes.
                        If nFilledAlreadyFull Then
                            If nFilledAlreadyNumber = cells(c1 + 1, c2 + 23) Then
                            Else
                                isOK = False
                                c1 = 10
                                c2 = 10
                            End If
                        Else
                            nFilledAlreadyNumber = cells(c1 + 1, c2 + 23)
                            nFilledAlreadyFull = True
                            isOK = True
                        End If
                    End If
                Next
            Next
            If (allINroom = 405 Or isOK) And Not ITSbroken Then
                out1 = True
            End If

        End While

        copyUpPuzzle()
        calcGridTotals()
        clearForStart()


        Button3.Enabled = True

        elapsedTime = 0

        clockTimer.Enabled = True

        paintCHOICES()
    End Sub
    Private Sub buttonClearGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BlankSquare()
        paintCHOICES()
    End Sub
    Private Sub buttonSolve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        getOPTIONS()
        SolveGridFully()
        paintCHOICES()
    End Sub


    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        ' Closes the MDI parent form, which also closes this child form.
        Me.MdiParent.Close()
    End Sub

    Private Sub MenuItem26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem26.Click
        ' Builds a multi-line message joined with vbCrLf and shows it in an information box.
        Dim registerInfo As String = "KILLER! Registration is simple." & vbCrLf & vbCrLf
        registerInfo = registerInfo & "Register via PayPal (WWW.PAYPAL.COM) sending $10 (or £5) to registrations@puzzlehouse.example" & vbCrLf
        registerInfo = registerInfo & "In return you will receive a registration code which will stop the nag screen" & vbCrLf
        registerInfo = registerInfo & "and will also enable you to get free updates released in response to user " & vbCrLf
        registerInfo = registerInfo & "requests and innovations! - and enable SOLVER MODE!!!" & vbCrLf & vbCrLf
        registerInfo = registerInfo & "If you're enjoying using the program please support its developer!" & vbCrLf


        MsgBox(registerInfo, MsgBoxStyle.Information, "Registration Info")
    End Sub
End Class
