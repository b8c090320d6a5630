' Computes the candidate digits for every empty cell of a 9 by 9 cage puzzle and writes them as
' digit strings into the candidate area of the shared cells array, beside the placed digits.
' Outside input mode it first works out which digits each cage can still take from its total, size
' and placed digits. It then narrows single cells where one cage crosses the edge of a row, column
' or box whose cage totals come close to 45, and builds each list from row, column, box and cage
' exclusions, followed by hidden singles and identical-list eliminations. Unless generating, it
' prunes cells of nearly finished cages against a partner cell, repeats the eliminations, and
' keeps only digits also present in a snapshot of the lists. A last step clears the lists of
' placed cells and merges in a digit held in a second block of the array. The flags INPUTMODE,
' generating and snapshotCELLS choose which stages run; the cage tables and c_cells are only read.
Option Strict Off
Option Explicit On
Partial Public Class Form1
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Takes no arguments and returns nothing; all input and output go through form-level state.
    ''' Placed digits are read from cells(row + 1, col + 1) and each cell's cage number from
    ''' c_cells(row, col).val. Lists are written to cells(row + 1, col + 23). c_cells must have
    ''' entries at index 0 and 10, because the neighbours of the edge rows and columns are read.
    ''' Outside input mode, groupUsedNumbers is rebuilt on every call.
    ''' </summary>
    Sub getOPTIONS()
        Dim val As Integer
        Dim subset As String
        Dim A As Integer
        ' POSSIBLES(cage, digit) is True when the digit occurs in at least one of the cage's digit
        ' strings that fits the digits already placed in it.
        Dim POSSIBLES(81, 9) As Boolean
        Dim B, C, a1, a2, jj As Integer
        ' Holds the position of the single crossing cell in the row and column passes, but the row
        ' step out of the box in the box pass.
        Dim MASTERMY As Integer
        ' Cage numbers already counted in the current row, column or box, filled from index 1 up
        ' to CHR, so each cage total is added only once.
        Dim tab(9) As Integer
        Dim possibleInCol(9) As Boolean
        Dim possibleInRow(9) As Boolean
        Dim possibleInBox(9) As Boolean
        ' TOTS counts how many lists in a row, column or box contain each digit. NEXTTOTS and
        ' NEXTNEXTTOTS keep the row or column of the last list seen with that digit.
        Dim TOTS(9), NEXTTOTS(9), NEXTNEXTTOTS(9) As Integer
        Dim TALLY As Integer
        Dim hasPlaced As Boolean
        Dim GROUPNO As Integer
        Dim ConX As Integer
        ' Number of cells in the current row, column or box whose cage crosses its edge. It is set
        ' to 9 once a result has been applied, so no second rule fires.
        Dim crossings As Integer
        Dim aaaaa, CHR, CHRF, bbbbb As Integer
        Dim LOGIC As Integer
        Dim EE, CPT3, c1, c2 As Integer
        Dim FN, ISPOSSIBLE As Boolean
        Dim ccc, eee As Integer
        Dim ddd As String
        Dim TEMPSTR As String
        Dim cellRow, boxRow, cellCol As Integer
        ' POSSIBLE_BRANCH(row, col, digit) restricts single cells by the 45 rule. It starts all
        ' True, and the house-sum passes cut one crossing cell down to one digit.
        Dim POSSIBLE_BRANCH(10, 10, 10) As Boolean
        ' Copy of the candidate lists used near the end, so that a digit dropped earlier does not
        ' reappear.
        Dim snapCELLS(10, 10) As String
        Dim POSSIBLEFINAL() As Boolean
        Dim boxCol As Integer
        ' In input mode the whole cage, house-sum and list-building stage is skipped. The snapshot
        ' handling and the refinement stages below still run on whatever lists are already in the
        ' candidate area.
        If INPUTMODE = False Then
            For A = 1 To 9
                For B = 1 To 9
                    For C = 1 To 9
                        POSSIBLE_BRANCH(A, B, C) = True
                    Next
                Next
            Next
            ' Clears the flags for cage numbers 1 to 81, which is enough for one cage per cell.
            For A = 1 To 81
                For B = 1 To 9
                    groupUsedNumbers(A, B) = False
                    POSSIBLES(A, B) = False
                Next
            Next
            For A = 1 To 9
                For B = 1 To 9
                    val = c_cells(A, B).val
                    If val > 0 Then
                        ' The "0" prefix makes an empty cell convert to 0 instead of failing, so
                        ' empty cells only set the digit slot 0, which the 1-to-9 loops never
                        ' read. A placed "7" gives index 7. Only cells with a cage number above 0
                        ' are recorded.
                        groupUsedNumbers(val, CInt("0" + cells(A + 1, B + 1))) = True
                    End If
                Next
            Next
            If generating = False Then
                For A = 1 To 9
                    For B = 1 To 9
                        ' The snapshot is taken before the lists are rebuilt, so it holds what the
                        ' previous call left. The intersection near the end then drops any digit
                        ' the new build adds back.
                        snapCELLS(A, B) = cells(A + 1, B + 23)
                    Next
                Next
                hasPlaced = False
                ' Each cage's POSSIBLES row is filled from its digit strings CoMBo(total, size,
                ' index), with index running from 1 to CoMBos(total, size).
                For GROUPNO = 1 To groupCOUNT
                    ConX = 0
                    hasPlaced = False
                    For A = 1 To 9
                        ' ConX counts the digits already placed in the cage, and hasPlaced records
                        ' whether there are any.
                        If groupUsedNumbers(GROUPNO, A) Then hasPlaced = True : ConX = ConX + 1
                    Next
                    ' With placed digits, only strings that contain every placed digit count. CHR
                    ' counts how many placed digits occur in the string, and only when it equals
                    ' ConX are the string's other digits allowed. Example: with 2 placed, a string
                    ' "127" gives CHR = 1 = ConX, so 1 and 7 become possible, while "136" adds
                    ' nothing.
                    If hasPlaced Then
                        For C = 1 To CoMBos(groupTots(GROUPNO), groupSize(GROUPNO))
                            CHR = 0
                            For B = 1 To Len(CoMBo(groupTots(GROUPNO), groupSize(GROUPNO), C))
                                For A = 1 To 9
                                    If groupUsedNumbers(GROUPNO, A) Then
                                        If CInt(Mid(CoMBo(groupTots(GROUPNO), groupSize(GROUPNO), C), B, 1)) = A Then CHR = CHR + 1
                                    End If
                                Next A
                            Next B
                            If CHR = ConX Then
                                For A = 1 To Len(CoMBo(groupTots(GROUPNO), groupSize(GROUPNO), C))
                                    If groupUsedNumbers(GROUPNO, CInt(Mid(CoMBo(groupTots(GROUPNO), groupSize(GROUPNO), C), A, 1))) = False Then POSSIBLES(GROUPNO, CInt(Mid(CoMBo(groupTots(GROUPNO), groupSize(GROUPNO), C), A, 1))) = True
                                Next A
                            End If
                        Next C
                    Else
                        ' With nothing placed, every digit of every string for the cage's total
                        ' and size is allowed.
                        For C = 1 To CoMBos(groupTots(GROUPNO), groupSize(GROUPNO))
                            For B = 1 To Len(CoMBo(groupTots(GROUPNO), groupSize(GROUPNO), C))
                                POSSIBLES(GROUPNO, CInt(Mid(CoMBo(groupTots(GROUPNO), groupSize(GROUPNO), C), B, 1))) = True
                            Next B
                        Next C
                    End If
                Next GROUPNO
                ' Row pass of the 45 rule. For each row, bbbbb sums the cage totals met in the row
                ' plus some placed digits. A cell whose cage continues into an adjacent row is a
                ' crossing: its column goes to MASTERMY and its direction (+1 below, -1 above) to
                ' CHRF. With exactly one crossing, the gap between bbbbb and 45 fixes that cell or
                ' its neighbour.
                CHRF = 0
                For A = 1 To 9
                    MASTERMY = 0
                    CHR = 0
                    bbbbb = 0
                    crossings = 0
                    ConX = 0
                    For B = 1 To 9
                        FN = False
                        ISPOSSIBLE = False
                        tab(B) = 0
                        ' A placed digit is added to bbbbb when its cage also reaches the row
                        ' above or below, or is the cage of the last digit added. Its cage goes
                        ' into tab, so the tab check further down does not add that cage's total
                        ' as well.
                        If cells(A + 1, B + 1) <> "" Then
                            If (c_cells(A + 1, B).val = c_cells(A, B).val Or c_cells(A - 1, B).val = c_cells(A, B).val) Or c_cells(A, B).val = ConX Then
                                bbbbb = bbbbb + cells(A + 1, B + 1)
                                ConX = c_cells(A, B).val
                                ISPOSSIBLE = True : FN = True : CHR = CHR + 1 : tab(CHR) = c_cells(A, B).val
                            End If
                        Else
                            ' In the top row, a cell is a crossing when its cage continues into
                            ' row 2 and checksize returns True for that neighbour. CHRF = 1 points
                            ' down.
                            If A = 1 AndAlso c_cells(A, B).val = c_cells(A + 1, B).val AndAlso checksize(A + 1, B) Then
                                crossings = crossings + 1
                                MASTERMY = B
                                FN = True : CHRF = 1
                            End If
                            ' In the bottom row, the crossing looks upward and CHRF = -1.
                            If A = 9 AndAlso c_cells(A, B).val = c_cells(A - 1, B).val AndAlso checksize(A - 1, B) Then
                                crossings = crossings + 1
                                MASTERMY = B : CHRF = -1
                                FN = True
                            End If
                            ' Middle rows test both neighbours; when both match, the later
                            ' assignment wins and CHRF is -1. ISPOSSIBLE is set when the neighbour
                            ' in the CHRF direction is empty too, and then this cell adds no cage
                            ' total.
                            If A > 1 And A < 9 Then
                                If (c_cells(A, B).val = c_cells(A + 1, B).val) AndAlso checksize(A + 1, B) Then
                                    aaaaa = 1
                                Else
                                    aaaaa = 0
                                End If
                                If (c_cells(A, B).val = c_cells(A - 1, B).val) AndAlso checksize(A - 1, B) Then
                                    EE = 1
                                Else
                                    EE = 0
                                End If
                                If aaaaa Or EE Then
                                    crossings = crossings + 1
                                    MASTERMY = B
                                    FN = True
                                    If c_cells(A, B).val = c_cells(A + 1, B).val Then CHRF = 1
                                    If c_cells(A, B).val = c_cells(A - 1, B).val Then CHRF = -1
                                    If cells(A + 1, B + 1) = "" And cells(A + 1 + CHRF, B + 1) = "" Then ISPOSSIBLE = True
                                End If
                            End If
                        End If
                        ' For a crossing or a counted placed digit, the cage total is added once,
                        ' unless the cage is already in tab or ISPOSSIBLE was set.
                        If FN Then
                            For C = 1 To CHR
                                If tab(C) = c_cells(A, B).val Then
                                    ISPOSSIBLE = True
                                    If CInt("0" + cells(A + 1, B + 1)) <= 0 Then bbbbb = bbbbb - CInt("0" + cells(A + 1, B + 1))
                                End If
                            Next C
                            If ISPOSSIBLE = False Then bbbbb = bbbbb + groupTots(c_cells(A, B).val) : CHR = CHR + 1 : tab(CHR) = c_cells(A, B).val
                        Else
                            ' Any other cell adds its cage total the first time its cage appears
                            ' in this row and records it in tab; later cells of that cage add
                            ' nothing. Example: cages with totals 10, 15, 12 and 8 spanning the
                            ' row give bbbbb = 45.
                            For C = 1 To CHR
                                If tab(C) = c_cells(A, B).val Then
                                    FN = True
                                    If CInt("0" + cells(A + 1, B + 1)) <= 0 Then bbbbb = bbbbb - CInt("0" + cells(A + 1, B + 1))
                                End If
                            Next C
                            If FN = False Then CHR = CHR + 1 : tab(CHR) = c_cells(A, B).val : bbbbb = bbbbb + groupTots(c_cells(A, B).val)
                        End If
                        ' A second crossing makes the row unusable for this rule. B is pushed past
                        ' 9 to end the scan, and because crossings stays above 1, both tests below
                        ' are skipped.
                        If crossings > 1 Then B = 99
                    Next B
                    ' Excess case: with one crossing and bbbbb from 46 to 54, bbbbb - 45 goes to
                    ' the outside cell at row A + CHRF and the rest of the cage total to the
                    ' crossing cell. Example: bbbbb = 51 and a cage total of 9 limit the outside
                    ' cell to 6 and the inside cell to 3. This applies only when the remainder is
                    ' 1 to 9.
                    If crossings = 1 And bbbbb > 45 And bbbbb < 55 Then
                        If (groupTots(c_cells(A, MASTERMY).val) - (bbbbb - 45)) > 0 Then
                            If (groupTots(c_cells(A, MASTERMY).val) - (bbbbb - 45)) < 10 Then
                                For TALLY = 1 To 9
                                    POSSIBLE_BRANCH(A + CHRF, MASTERMY, TALLY) = False
                                    POSSIBLE_BRANCH(A, MASTERMY, TALLY) = False
                                Next
                                POSSIBLE_BRANCH(A + CHRF, MASTERMY, bbbbb - 45) = True
                                POSSIBLE_BRANCH(A, MASTERMY, groupTots(c_cells(A, MASTERMY).val) - (bbbbb - 45)) = True
                            End If
                            ' Setting crossings to 9 marks the row as handled, so the shortfall
                            ' test below cannot also fire.
                            crossings = 9
                        Else
                            ' The row is also marked as handled when the remainder is 0 or less,
                            ' leaving POSSIBLE_BRANCH unchanged.
                            crossings = 9
                        End If
                    End If
                    ' Shortfall case: bbbbb from 36 to 44 leaves 45 - bbbbb for the crossing cell.
                    ' For a two-cell cage that cell is limited to this digit, and the partner in
                    ' row A + CHRF marks the total minus it as allowed. Example: bbbbb = 40 and a
                    ' total of 12 give 5 here and allow 7 in the partner.
                    If crossings = 1 And bbbbb > 35 And bbbbb < 45 Then
                        If groupSize(c_cells(A, MASTERMY).val) = 2 Then
                            For TALLY = 1 To 9
                                POSSIBLE_BRANCH(A, MASTERMY, TALLY) = False
                            Next TALLY
                            POSSIBLE_BRANCH(A, MASTERMY, 45 - bbbbb) = True
                            If (groupTots(c_cells(A, MASTERMY).val) - (45 - bbbbb) > 0) And (groupTots(c_cells(A, MASTERMY).val) - (45 - bbbbb) < 10) Then
                                POSSIBLE_BRANCH(A + CHRF, MASTERMY, groupTots(c_cells(A, MASTERMY).val) - (45 - bbbbb)) = True
                            End If
                        End If
                        crossings = 9
                    End If
                Next A
                ' Column pass: the same rule runs down each column B, with crossings into the
                ' adjacent column. MASTERMY holds the crossing row and CHRF the column step. Cages
                ' already in tab are checked before anything is added, and a placed digit is added
                ' to bbbbb only when its cage has not been counted yet.
                CHRF = 0
                For B = 1 To 9
                    MASTERMY = 0
                    CHR = 0
                    bbbbb = 0
                    crossings = 0
                    For A = 1 To 9
                        FN = False
                        ISPOSSIBLE = False
                        tab(A) = 0
                        For C = 1 To CHR
                            If tab(C) = c_cells(A, B).val Then
                                FN = True
                            End If
                        Next
                        If FN = False Then
                            If cells(A + 1, B + 1) <> "" Then
                                If (c_cells(A, B).val = c_cells(A + 1, B).val Or c_cells(A, B).val = c_cells(A - 1, B).val) Or c_cells(A, B).val = ConX Then
                                    bbbbb = bbbbb + cells(A + 1, B + 1)
                                    ConX = c_cells(A, B).val
                                    ISPOSSIBLE = True : FN = True
                                Else
                                    bbbbb = bbbbb + cells(A + 1, B + 1)
                                    ISPOSSIBLE = True : FN = True
                                End If
                            Else
                                If B = 1 AndAlso c_cells(A, B).val = c_cells(A, B + 1).val AndAlso checksize(A, B + 1) Then
                                    crossings = crossings + 1
                                    MASTERMY = A
                                    FN = True
                                    CHRF = 1
                                End If
                                If B = 9 AndAlso c_cells(A, B).val = c_cells(A, B - 1).val AndAlso checksize(A, B - 1) Then
                                    crossings = crossings + 1
                                    MASTERMY = A
                                    CHRF = -1
                                    FN = True
                                End If
                                If B > 1 And B < 9 Then
                                    If (c_cells(A, B).val = c_cells(A, B + 1).val) AndAlso checksize(A, B + 1) Then
                                        aaaaa = 1
                                    Else
                                        aaaaa = 0
                                    End If
                                    If (c_cells(A, B).val = c_cells(A, B - 1).val) AndAlso checksize(A, B - 1) Then
                                        EE = 1
                                    Else
                                        EE = 0
                                    End If
                                    If aaaaa Or EE Then
                                        crossings = crossings + 1
                                        MASTERMY = A
                                        FN = True
                                        If c_cells(A, B).val = c_cells(A, B - 1).val Then CHRF = -1
                                        If c_cells(A, B).val = c_cells(A, B + 1).val Then CHRF = 1
                                        ' A crossing cell's cage total is left out of bbbbb when
                                        ' the cage has more than two cells; a two-cell cage's
                                        ' total is added.
                                        If groupSize(c_cells(A, B).val) > 2 Then ISPOSSIBLE = True
                                    End If
                                End If
                            End If
                            If FN Then
                                If ISPOSSIBLE = False Then bbbbb = bbbbb + groupTots(c_cells(A, B).val)
                            Else
                                For C = 1 To CHR
                                    If tab(C) = c_cells(A, B).val Then
                                        FN = True
                                    End If
                                Next C
                                If FN = False Then CHR = CHR + 1 : tab(CHR) = c_cells(A, B).val : bbbbb = bbbbb + groupTots(c_cells(A, B).val)
                            End If
                        End If
                        ' A second crossing ends the scan of this column, as in the row pass.
                        If crossings > 1 Then A = 99
                    Next A
                    ' Excess case, only for a two-cell crossing cage: the partner at column B +
                    ' CHRF is limited to bbbbb - 45 and the crossing cell to the total minus that.
                    ' Example: bbbbb = 48 and a total of 11 give 3 and 8.
                    If crossings = 1 And bbbbb > 45 And bbbbb < 55 Then
                        If (groupTots(c_cells(MASTERMY, B).val) - bbbbb + 45) > 0 Then
                            If (groupTots(c_cells(MASTERMY, B).val) - bbbbb + 45) < 10 Then
                                If groupSize(c_cells(MASTERMY, B).val) = 2 Then
                                    For TALLY = 1 To 9
                                        POSSIBLE_BRANCH(MASTERMY, B + CHRF, TALLY) = False
                                        POSSIBLE_BRANCH(MASTERMY, B, TALLY) = False
                                    Next
                                    POSSIBLE_BRANCH(MASTERMY, B + CHRF, bbbbb - 45) = True
                                    POSSIBLE_BRANCH(MASTERMY, B, groupTots(c_cells(MASTERMY, B).val) - bbbbb + 45) = True
                                End If
                                crossings = 9
                            End If
                        End If
                    End If
                    ' Shortfall case for a two-cell cage: the crossing cell is limited to 45 -
                    ' bbbbb. Unlike the row pass, the partner is left unchanged.
                    If crossings = 1 And bbbbb > 35 And bbbbb < 45 Then
                        If groupSize(c_cells(MASTERMY, B).val) = 2 Then
                            For TALLY = 1 To 9
                                POSSIBLE_BRANCH(MASTERMY, B, TALLY) = False
                            Next
                            POSSIBLE_BRANCH(MASTERMY, B, 45 - bbbbb) = True
                            crossings = 9
                        End If
                    End If
                Next B
                MASTERMY = 0
                ' The box pass runs unless skillLVL shows 8. Comparing the Text with a number
                ' relies on the conversion that Option Strict Off allows.
                If skillLVL.Text <> 8 Then
                    ' Box pass: B and A take the first row and column (1, 4, 7) of each box, while
                    ' C runs over the box rows and CHRF over its columns. A crossing is an edge
                    ' cell whose cage continues out of the box: ConX and aaaaa keep the cell, and
                    ' MASTERMY and c1 the row and column step outward. Every other cell adds its
                    ' cage total once through tab; placed digits are not used here.
                    For B = 1 To 7 Step 3
                        For A = 1 To 7 Step 3
                            ConX = 0
                            aaaaa = 0
                            bbbbb = 0
                            crossings = 0
                            CHR = 0
                            For TALLY = 1 To 9
                                tab(TALLY) = 0
                            Next
                            For C = B To B + 2
                                For CHRF = A To A + 2
                                    FN = False
                                    ' The four tests cover the bottom, top, right and left edges;
                                    ' the C < 9 style guards keep the neighbour on the grid. A
                                    ' corner cell can match two tests, which counts two crossings
                                    ' and leaves the box unresolved.
                                    If C = B + 2 AndAlso C < 9 AndAlso c_cells(C, CHRF).val = c_cells(C + 1, CHRF).val AndAlso checksize(C + 1, CHRF) Then
                                        crossings = crossings + 1
                                        ConX = C
                                        aaaaa = CHRF
                                        MASTERMY = 1
                                        c1 = 0
                                        FN = True
                                    End If
                                    If C = B AndAlso C > 1 AndAlso c_cells(C, CHRF).val = c_cells(C - 1, CHRF).val AndAlso checksize(C - 1, CHRF) Then
                                        crossings = crossings + 1
                                        ConX = C
                                        aaaaa = CHRF
                                        MASTERMY = -1
                                        c1 = 0
                                        FN = True
                                    End If
                                    If CHRF = A + 2 AndAlso CHRF < 9 AndAlso c_cells(C, CHRF).val = c_cells(C, CHRF + 1).val AndAlso checksize(C, CHRF + 1) Then
                                        crossings = crossings + 1
                                        ConX = C
                                        aaaaa = CHRF
                                        MASTERMY = 0
                                        c1 = 1
                                        FN = True
                                    End If
                                    If CHRF = A AndAlso CHRF > 1 AndAlso c_cells(C, CHRF).val = c_cells(C, CHRF - 1).val AndAlso checksize(C, CHRF - 1) Then
                                        crossings = crossings + 1
                                        ConX = C
                                        aaaaa = CHRF
                                        MASTERMY = 0
                                        c1 = -1
                                        FN = True
                                    End If
                                    If FN = False Then
                                        For TALLY = 1 To CHR
                                            If tab(TALLY) = c_cells(C, CHRF).val Then FN = True
                                        Next
                                        If FN = False Then CHR = CHR + 1 : tab(CHR) = c_cells(C, CHRF).val : bbbbb = bbbbb + groupTots(c_cells(C, CHRF).val)
                                    End If
                                    ' A second crossing ends the column loop. The row loop
                                    ' continues, but crossings stays above 1.
                                    If crossings > 1 Then CHRF = 99
                                Next
                            Next
                            ' Excess: the cell just outside the box, at (ConX + MASTERMY, aaaaa +
                            ' c1), is limited to bbbbb - 45. Example: bbbbb = 52 gives 7.
                            If crossings = 1 And bbbbb > 45 And bbbbb < 55 Then
                                For TALLY = 1 To 9
                                    POSSIBLE_BRANCH(ConX + MASTERMY, aaaaa + c1, TALLY) = False
                                Next
                                POSSIBLE_BRANCH(ConX + MASTERMY, aaaaa + c1, bbbbb - 45) = True
                                crossings = 9
                            End If
                            ' Shortfall: the crossing cell inside the box is limited to 45 -
                            ' bbbbb. Example: bbbbb = 41 gives 4.
                            If crossings = 1 And bbbbb > 35 And bbbbb < 45 Then
                                For TALLY = 1 To 9
                                    POSSIBLE_BRANCH(ConX, aaaaa, TALLY) = False
                                Next
                                POSSIBLE_BRANCH(ConX, aaaaa, 45 - bbbbb) = True
                                crossings = 9
                            End If
                        Next
                    Next
                End If
            End If
            ' List building: cellRow and cellCol run over cells indices 2 to 10, so the grid cell
            ' is (cellRow - 1, cellCol - 1) and its list goes to column cellCol + 22.
            For cellRow = 2 To 10
                ' Box index 0..2 from a cells row of 2..10: the expression gives 0 for 2..4, 1 for
                ' 5..7 and 2 for 8..10. Example: cellRow 6 gives Int(1.33) = 1, so the box starts at
                ' row 5.
                boxRow = Int((cellRow + 1) / 3 - 1)
                For cellCol = 2 To 10
                    boxCol = Int((cellCol + 1) / 3 - 1)
                    For TALLY = 1 To 9
                        ' When generating, every digit starts allowed; otherwise only the digits
                        ' POSSIBLES allows for the cell's cage.
                        possibleInRow(TALLY) = generating Or POSSIBLES(c_cells(cellRow - 1, cellCol - 1).val, TALLY)
                        possibleInCol(TALLY) = generating Or POSSIBLES(c_cells(cellRow - 1, cellCol - 1).val, TALLY)
                        possibleInBox(TALLY) = generating Or POSSIBLES(c_cells(cellRow - 1, cellCol - 1).val, TALLY)
                    Next
                    cells(cellRow, cellCol + 22) = ""
                    ' Only empty cells get a list; placed cells keep the empty string set just
                    ' above.
                    If cells(cellRow, cellCol) = "" Then
                        For TALLY = 2 To 10
                            ' Digits placed in the same row and column are removed. The "0" prefix
                            ' turns an empty cell into 0, so it is skipped.
                            If CInt("0" + Trim(cells(cellRow, TALLY))) > 0 Then possibleInRow(CInt(cells(cellRow, TALLY))) = False
                            If CInt("0" + Trim(cells(TALLY, cellCol))) > 0 Then possibleInCol(CInt(cells(TALLY, cellCol))) = False
                        Next
                        ' A and B are the first cells column and row of the box. Example: boxCol 1
                        ' gives A = 5, covering columns 5 to 7.
                        A = boxCol * 3 + 2
                        B = boxRow * 3 + 2
                        For C = A To A + 2
                            For CHRF = B To B + 2
                                If CInt("0" + Trim(cells(CHRF, C))) > 0 Then possibleInBox(CInt(cells(CHRF, C))) = False
                            Next CHRF
                        Next C
                        val = c_cells(cellRow - 1, cellCol - 1).val
                        For TALLY = 1 To 9
                            ' Digits already used in the cage, and digits the cage cannot take,
                            ' are removed through the box flags.
                            If groupUsedNumbers(val, TALLY) Then possibleInBox(TALLY) = False
                            If Not (POSSIBLES(val, TALLY) Or generating) Then possibleInBox(TALLY) = False
                        Next
                        ' If the 45-rule passes left exactly one allowed digit, that digit alone
                        ' becomes the list without the other checks. Otherwise the list holds, in
                        ' ascending order, every digit that passes the row, column, box and
                        ' POSSIBLE_BRANCH tests.
                        CHR = 0 : CHRF = 0
                        For TALLY = 1 To 9
                            If POSSIBLE_BRANCH(cellRow - 1, cellCol - 1, TALLY) Then CHR = CHR + 1 : CHRF = TALLY
                        Next
                        If CHR = 1 Then
                            ' LTrim and RTrim strip the leading space that Str puts before a
                            ' positive number.
                            cells(cellRow, cellCol + 22) = cells(cellRow, cellCol + 22) & LTrim(RTrim(Str(CHRF)))
                        Else
                            For TALLY = 1 To 9
                                If possibleInRow(TALLY) And possibleInCol(TALLY) And possibleInBox(TALLY) And POSSIBLE_BRANCH(cellRow - 1, cellCol - 1, TALLY) Then cells(cellRow, cellCol + 22) = cells(cellRow, cellCol + 22) & LTrim(RTrim(Str(TALLY)))
                            Next
                        End If
                    Else
                        cells(cellRow, cellCol + 22) = ""
                    End If
                Next
            Next
            ' Hidden singles in each row: TOTS counts how many lists in the row contain each
            ' digit, and NEXTTOTS keeps the column of the last one. A digit found in exactly one
            ' list replaces that whole list. Example: if 4 occurs only in column 27's list "148",
            ' that list becomes "4". NEXTTOTS is never cleared, but it is read only for counts of
            ' 1, which were written in the same row.
            For A = 2 To 10
                For B = 1 To 9
                    TOTS(B) = 0
                Next B
                For B = 24 To 32
                    For ccc = 1 To Len(cells(A, B))
                        TOTS(CInt(Mid(cells(A, B), ccc, 1))) = TOTS(CInt(Mid(cells(A, B), ccc, 1))) + 1
                        NEXTTOTS(CInt(Mid(cells(A, B), ccc, 1))) = B
                    Next
                Next
                For B = 1 To 9
                    If TOTS(B) = 1 Then cells(A, NEXTTOTS(B)) = CStr(B)
                Next B
            Next A
            ' The same for each column, with NEXTTOTS holding the row; IsNumeric skips any
            ' character that is not a digit.
            For B = 24 To 32
                For A = 1 To 9
                    TOTS(A) = 0
                Next A
                For A = 2 To 10
                    For ccc = 1 To Len(cells(A, B))
                        If (IsNumeric(Mid(cells(A, B), ccc, 1))) Then
                            TOTS(CInt(Mid(cells(A, B), ccc, 1))) = TOTS(CInt(Mid(cells(A, B), ccc, 1))) + 1
                            NEXTTOTS(CInt(Mid(cells(A, B), ccc, 1))) = A
                        End If
                    Next
                Next
                For A = 1 To 9
                    If TOTS(A) = 1 Then cells(NEXTTOTS(A), B) = CStr(A)
                Next A
            Next B
            ' The same for each box: A steps through cells rows 2, 5 and 8 and B through list
            ' columns 24, 27 and 30. NEXTTOTS and NEXTNEXTTOTS hold the row and column of the last
            ' list with each digit.
            For A = 2 To 8 Step 3
                For B = 24 To 30 Step 3
                    For C = 1 To 9
                        TOTS(C) = 0
                    Next C
                    For CHRF = A To A + 2
                        For bbbbb = B To B + 2
                            For ccc = 1 To Len(cells(CHRF, bbbbb))
                                If (IsNumeric(Mid(cells(CHRF, bbbbb), ccc, 1))) Then
                                    TOTS(CInt(Mid(cells(CHRF, bbbbb), ccc, 1))) = TOTS(CInt(Mid(cells(CHRF, bbbbb), ccc, 1))) + 1
                                    NEXTTOTS(CInt(Mid(cells(CHRF, bbbbb), ccc, 1))) = CHRF
                                    NEXTNEXTTOTS(CInt(Mid(cells(CHRF, bbbbb), ccc, 1))) = bbbbb
                                End If
                            Next
                        Next
                    Next
                    For bbbbb = 1 To 9
                        If TOTS(bbbbb) = 1 Then cells(NEXTTOTS(bbbbb), NEXTNEXTTOTS(bbbbb)) = CStr(bbbbb)
                    Next bbbbb
                Next B
            Next A
            ' Three passes of identical-list elimination. In a row, bbbbb starts at the list
            ' length and loses one for each later cell with the same list. When it reaches exactly
            ' 1, the list's digits are removed from every differing list in the row. Example: "37"
            ' in columns 25 and 29 gives 2 - 1 = 1, so 3 and 7 leave the rest. A one-digit list
            ' with no copies also qualifies.
            For LOGIC = 1 To 3
                For A = 2 To 10 'rows
                    ' B stops at 31 because each list is compared only with the lists to its
                    ' right.
                    For B = 24 To 31
                        bbbbb = Len(cells(A, B))
                        subset = cells(A, B)
                        For CHRF = B + 1 To 32
                            If cells(A, CHRF) = subset Then bbbbb = bbbbb - 1
                        Next
                        If bbbbb = 1 Then
                            For CHRF = 24 To 32
                                If Not (cells(A, CHRF) = subset) Then
                                    For ccc = 1 To Len(cells(A, CHRF))
                                        For eee = 1 To Len(subset)
                                            If Mid(cells(A, CHRF), ccc, 1) = Mid(subset, eee, 1) Then
                                                ' The matched character is cut out and the rest
                                                ' shifts left. Mid with a start past the end yields
                                                ' an empty string, so the loop bound fixed at entry
                                                ' does not fail.
                                                cells(A, CHRF) = Mid(cells(A, CHRF), 1, ccc - 1) + Mid(cells(A, CHRF), ccc + 1, 9)
                                            End If
                                        Next
                                    Next
                                End If
                            Next
                        End If
                    Next B
                Next A
                ' The same elimination down each column, where each cell is compared with the rows
                ' below it, so A stops at 9.
                For B = 24 To 32 'cols
                    For A = 2 To 9
                        bbbbb = Len(cells(A, B))
                        subset = cells(A, B)
                        For CHRF = A + 1 To 10
                            If cells(CHRF, B) = subset Then bbbbb = bbbbb - 1
                        Next
                        If bbbbb = 1 Then
                            For CHRF = 2 To 10
                                If Not (cells(CHRF, B) = subset) Then
                                    For ccc = 1 To Len(cells(CHRF, B))
                                        For eee = 1 To Len(subset)
                                            If Mid(cells(CHRF, B), ccc, 1) = Mid(subset, eee, 1) Then
                                                cells(CHRF, B) = Mid(cells(CHRF, B), 1, ccc - 1) + Mid(cells(CHRF, B), ccc + 1, 9)
                                            End If
                                        Next
                                    Next
                                End If
                            Next
                        End If
                    Next A
                Next B
            Next LOGIC
        End If
        ' A pending snapshot request replaces the snapshot with the current lists and is cleared,
        ' so it applies to this call only.
        If snapshotCELLS = True Then
            snapshotCELLS = False
            For A = 1 To 9
                For B = 1 To 9
                    snapCELLS(A, B) = cells(A + 1, B + 23)
                Next
            Next
        End If
        ' An empty snapshot for an empty cell becomes all nine digits, so the intersection below
        ' cannot wipe the list of a cell that had no earlier list.
        For A = 1 To 9
            For B = 1 To 9
                If snapCELLS(A, B) = "" AndAlso cells(A + 1, B + 1) = "" Then snapCELLS(A, B) = "123456789"
            Next
        Next
        If generating = False Then
            ' Four passes of cage-pair pruning followed by the identical-list eliminations. A cell
            ' qualifies when exactly two of its cage's digits remain unplaced. Each digit d in its
            ' list is kept only if a partner list from the same cage contains the cage total minus
            ' d.
            For LOGIC = 1 To 4
                For B = 1 To 9
                    For A = 1 To 9
                        val = c_cells(A, B).val
                        ConX = 0
                        For C = 1 To 9
                            If groupUsedNumbers(val, C) Then ConX = ConX + 1
                        Next C
                        c2 = groupSize(val)
                        If c2 - ConX = 2 Then
                            aaaaa = A + 1
                            CHRF = B + 23
                            ' The partner defaults to the cell itself, so if none is found the
                            ' list is checked against its own digits.
                            bbbbb = A + 1
                            jj = B + 23
                            c2 = c2 - 1
                            ' The search window is size - 1 cells in every direction; for example,
                            ' a cage of 3 gives offsets -2 to 2. The first cell of the same cage
                            ' with a non-empty list becomes the partner.
                            For C = -c2 To c2
                                For a2 = -c2 To c2
                                    ' The zero offset is the cell itself, so a2 is moved to 1 to
                                    ' skip it.
                                    If a2 = 0 AndAlso C = 0 Then a2 = 1
                                    If A + C > 0 AndAlso A + C < 10 AndAlso B + a2 > 0 AndAlso B + a2 < 10 AndAlso c_cells(A + C, B + a2).val = val AndAlso Len(cells(aaaaa + C, CHRF + a2)) > 0 Then
                                        bbbbb = aaaaa + C
                                        jj = CHRF + a2
                                        ' Setting C and a2 to 100 ends both loops at the first
                                        ' partner found.
                                        C = 100
                                        a2 = 100
                                    End If
                                Next
                            Next
                            ' Example: total 10, list "3467" and partner "46". The partner has no
                            ' 7 or 3, so 3 and 7 go; 4 and 6 stay, leaving "46". A single-digit
                            ' list is left alone.
                            c1 = groupTots(val)
                            If Len(cells(aaaaa, CHRF)) <> 1 Then
                                For ccc = 1 To Len(cells(aaaaa, CHRF))
                                    If CInt("0" + Mid(cells(aaaaa, CHRF), ccc, 1)) > 0 Then
                                        ddd = Trim(Str(c1 - (CInt("0" + Mid(cells(aaaaa, CHRF), ccc, 1)))))
                                        If InStr(cells(bbbbb, jj), ddd) <= 0 Then
                                            If ccc = 1 Then
                                                cells(aaaaa, CHRF) = Mid(cells(aaaaa, CHRF), 2, 100)
                                            Else
                                                cells(aaaaa, CHRF) = Mid(cells(aaaaa, CHRF), 1, ccc - 1) + Mid(cells(aaaaa, CHRF), ccc + 1, 100)
                                            End If
                                            ' After a removal, ccc steps back so the character
                                            ' that moved into this position is checked next.
                                            ' Positions past the shortened end read as empty and,
                                            ' through the "0" prefix, convert to 0 and are
                                            ' skipped.
                                            ccc = ccc - 1
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next A
                Next B
                If generating = False Then
                    For A = 1 To 9 'rows
                        For B = 1 To 9
                            aaaaa = A + 1 : CHRF = B + 23
                            bbbbb = Len(cells(aaaaa, CHRF))
                            If bbbbb > 1 Then
                                c1 = 0
                                ' Identical lists in a column: a list of n > 1 digits that appears
                                ' in exactly n cells of the column, itself included, removes its
                                ' digits from the other lists there. Example: "25" in two cells
                                ' drops 2 and 5 from the others. TEMPSTR rebuilds each other list
                                ' without one digit at a time.
                                For c2 = 2 To 10
                                    If cells(c2, CHRF) = cells(aaaaa, CHRF) Then c1 = c1 + 1
                                Next
                                If c1 = bbbbb Then
                                    For c2 = 2 To 10
                                        If Not (cells(c2, CHRF) = cells(aaaaa, CHRF)) Then
                                            For ccc = 1 To Len(cells(aaaaa, CHRF))
                                                TEMPSTR = ""
                                                ddd = Trim(Str(CInt("0" + Mid(cells(aaaaa, CHRF), ccc, 1))))
                                                For eee = 1 To Len(cells(c2, CHRF))
                                                    If Not (Trim(Str(CInt("0" + Mid(cells(c2, CHRF), eee, 1)))) = ddd) Then TEMPSTR = TEMPSTR + Trim(Str(CInt("0" + Mid(cells(c2, CHRF), eee, 1))))
                                                Next
                                                cells(c2, CHRF) = TEMPSTR
                                            Next
                                        End If
                                    Next c2
                                End If
                            End If
                        Next B
                    Next A
                    ' The same for the row: lists equal to this one are counted across the row and
                    ' their digits stripped from the others.
                    For A = 1 To 9 'rows
                        For B = 1 To 9
                            aaaaa = A + 1 : CHRF = B + 23
                            bbbbb = Len(cells(aaaaa, CHRF))
                            If bbbbb > 1 Then
                                c1 = 0
                                For c2 = 24 To 33
                                    If cells(aaaaa, c2) = cells(aaaaa, CHRF) Then c1 = c1 + 1
                                Next
                                If c1 = bbbbb Then
                                    For c2 = 24 To 33
                                        If Not (cells(aaaaa, c2) = cells(aaaaa, CHRF)) Then
                                            For ccc = 1 To Len(cells(aaaaa, CHRF))
                                                TEMPSTR = ""
                                                ddd = Trim(Str(CInt("0" + Mid(cells(aaaaa, CHRF), ccc, 1))))
                                                For eee = 1 To Len(cells(aaaaa, c2))
                                                    If Not (Trim(Str(CInt("0" + Mid(cells(aaaaa, c2), eee, 1)))) = ddd) Then TEMPSTR = TEMPSTR + Trim(Str(CInt("0" + Mid(cells(aaaaa, c2), eee, 1))))
                                                Next
                                                cells(aaaaa, c2) = TEMPSTR
                                            Next
                                        End If
                                    Next c2
                                End If
                            End If
                        Next B
                    Next A
                    ' The same inside each box. c1 and c2 pick the box: rows c1 * 3 + 2 to c1 * 3
                    ' + 4 and list columns c2 * 3 + 24 to c2 * 3 + 26. Example: c1 = 1 and c2 = 2
                    ' cover rows 5 to 7 and columns 30 to 32.
                    For c1 = 0 To 2 'block rows
                        For c2 = 0 To 2 'block cols
                            For A = 0 To 2
                                For B = 0 To 2
                                    aaaaa = c1 * 3 + A + 2
                                    CHRF = c2 * 3 + B + 24
                                    bbbbb = Len(cells(aaaaa, CHRF))
                                    If bbbbb > 1 Then
                                        CPT3 = 0
                                        For a1 = c1 * 3 + 2 To c1 * 3 + 4
                                            For jj = c2 * 3 + 24 To c2 * 3 + 26
                                                If cells(a1, jj) = cells(aaaaa, CHRF) Then CPT3 = CPT3 + 1
                                            Next
                                        Next
                                        If CPT3 = bbbbb Then
                                            For a1 = c1 * 3 + 2 To c1 * 3 + 4
                                                For jj = c2 * 3 + 24 To c2 * 3 + 26
                                                    If Not (cells(a1, jj) = cells(aaaaa, CHRF)) Then
                                                        For ccc = 1 To Len(cells(aaaaa, CHRF))
                                                            TEMPSTR = ""
                                                            ddd = Trim(Str(CInt("0" + Mid(cells(aaaaa, CHRF), ccc, 1))))
                                                            For eee = 1 To Len(cells(a1, jj))
                                                                If Not (Trim(Str(CInt("0" + Mid(cells(a1, jj), eee, 1)))) = ddd) Then TEMPSTR = TEMPSTR + Trim(Str(CInt("0" + Mid(cells(a1, jj), eee, 1))))
                                                            Next
                                                            cells(a1, jj) = TEMPSTR
                                                        Next
                                                    End If
                                                Next jj
                                            Next
                                        End If
                                    End If
                                Next B
                            Next A
                        Next c2
                    Next c1
                End If
            Next LOGIC
            ' Intersects each list with the snapshot: a digit survives only if the snapshot list
            ' has it too, and the result follows the snapshot's order. Example: snapshot "1357"
            ' and list "3579" give "357". After the fill above, only placed cells can still have
            ' an empty snapshot, and they end with an empty list.
            For A = 1 To 9
                For B = 1 To 9
                    TEMPSTR = ""
                    For CHRF = 1 To Len(snapCELLS(A, B))
                        ddd = Trim(Str(CInt("0" + Mid(snapCELLS(A, B), CHRF, 1))))
                        For eee = 1 To Len(cells(A + 1, B + 23))
                            If Trim(Str(CInt("0" + Mid(cells(A + 1, B + 23), eee, 1)))) = ddd Then TEMPSTR = TEMPSTR + Trim(Str(CInt("0" + Mid(cells(A + 1, B + 23), eee, 1))))
                        Next
                    Next
                    cells(A + 1, B + 23) = TEMPSTR
                Next
            Next
            ' A second round of four passes repeats the pair pruning for every two-cell cage,
            ' whether or not a digit is placed. Here the partner is the adjacent cell of the same
            ' cage above, below, left or right. The identical-list eliminations then run again.
            For LOGIC = 1 To 4
                For B = 1 To 9
                    For A = 1 To 9
                        val = c_cells(A, B).val
                        If groupSize(val) = 2 Then
                            aaaaa = A + 1
                            CHRF = B + 23
                            bbbbb = A + 1
                            jj = B + 23
                            ' bbbbb and jj move one step toward each neighbour that shares the
                            ' cage. With no such neighbour they stay on the cell itself.
                            If c_cells(A - 1, B).val = val Then bbbbb = bbbbb - 1
                            If c_cells(A + 1, B).val = val Then bbbbb = bbbbb + 1
                            If c_cells(A, B - 1).val = val Then jj = jj - 1
                            If c_cells(A, B + 1).val = val Then jj = jj + 1
                            c1 = groupTots(val)
                            If Len(cells(aaaaa, CHRF)) <> 1 Then
                                For ccc = 1 To Len(cells(aaaaa, CHRF))
                                    If CInt("0" + Mid(cells(aaaaa, CHRF), ccc, 1)) > 0 Then
                                        ' As in the first round, a digit stays only if the
                                        ' neighbour's list contains the cage total minus that
                                        ' digit.
                                        ddd = Trim(Str(c1 - (CInt("0" + Mid(cells(aaaaa, CHRF), ccc, 1)))))
                                        If InStr(cells(bbbbb, jj), ddd) <= 0 Then
                                            If ccc = 1 Then
                                                cells(aaaaa, CHRF) = Mid(cells(aaaaa, CHRF), 2, 100)
                                            Else
                                                cells(aaaaa, CHRF) = Mid(cells(aaaaa, CHRF), 1, ccc - 1) + Mid(cells(aaaaa, CHRF), ccc + 1, 100)
                                            End If
                                            ccc = ccc - 1
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                Next
                If generating = False Then
                    For A = 1 To 9 'rows
                        For B = 1 To 9
                            aaaaa = A + 1 : CHRF = B + 23
                            bbbbb = Len(cells(aaaaa, CHRF))
                            If bbbbb > 1 Then
                                c1 = 0
                                For c2 = 2 To 10
                                    If cells(c2, CHRF) = cells(aaaaa, CHRF) Then c1 = c1 + 1
                                Next
                                If c1 = bbbbb Then
                                    For c2 = 2 To 10
                                        If Not (cells(c2, CHRF) = cells(aaaaa, CHRF)) Then
                                            For ccc = 1 To Len(cells(aaaaa, CHRF))
                                                TEMPSTR = ""
                                                ddd = Trim(Str(CInt("0" + Mid(cells(aaaaa, CHRF), ccc, 1))))
                                                For eee = 1 To Len(cells(c2, CHRF))
                                                    If Not (Trim(Str(CInt("0" + Mid(cells(c2, CHRF), eee, 1)))) = ddd) Then TEMPSTR = TEMPSTR + Trim(Str(CInt("0" + Mid(cells(c2, CHRF), eee, 1))))
                                                Next
                                                cells(c2, CHRF) = TEMPSTR
                                            Next
                                        End If
                                    Next c2
                                End If
                            End If
                        Next B
                    Next A
                    For A = 1 To 9 'rows
                        For B = 1 To 9
                            aaaaa = A + 1 : CHRF = B + 23
                            bbbbb = Len(cells(aaaaa, CHRF))
                            If bbbbb > 1 Then
                                c1 = 0
                                For c2 = 24 To 33
                                    If cells(aaaaa, c2) = cells(aaaaa, CHRF) Then c1 = c1 + 1
                                Next
                                If c1 = bbbbb Then
                                    For c2 = 24 To 33
                                        If Not (cells(aaaaa, c2) = cells(aaaaa, CHRF)) Then
                                            For ccc = 1 To Len(cells(aaaaa, CHRF))
                                                TEMPSTR = ""
                                                ddd = Trim(Str(CInt("0" + Mid(cells(aaaaa, CHRF), ccc, 1))))
                                                For eee = 1 To Len(cells(aaaaa, c2))
                                                    If Not (Trim(Str(CInt("0" + Mid(cells(aaaaa, c2), eee, 1)))) = ddd) Then TEMPSTR = TEMPSTR + Trim(Str(CInt("0" + Mid(cells(aaaaa, c2), eee, 1))))
                                                Next
                                                cells(aaaaa, c2) = TEMPSTR
                                            Next
                                        End If
                                    Next c2
                                End If
                            End If
                        Next B
                    Next A
                    For c1 = 0 To 2 'block rows
                        For c2 = 0 To 2 'block cols
                            For A = 0 To 2
                                For B = 0 To 2
                                    aaaaa = c1 * 3 + A + 2
                                    CHRF = c2 * 3 + B + 24
                                    bbbbb = Len(cells(aaaaa, CHRF))
                                    If bbbbb > 1 Then
                                        CPT3 = 0
                                        For a1 = c1 * 3 + 2 To c1 * 3 + 4
                                            For jj = c2 * 3 + 24 To c2 * 3 + 26
                                                If cells(a1, jj) = cells(aaaaa, CHRF) Then CPT3 = CPT3 + 1
                                            Next
                                        Next
                                        If CPT3 = bbbbb Then
                                            For a1 = c1 * 3 + 2 To c1 * 3 + 4
                                                For jj = c2 * 3 + 24 To c2 * 3 + 26
                                                    If Not (cells(a1, jj) = cells(aaaaa, CHRF)) Then
                                                        For ccc = 1 To Len(cells(aaaaa, CHRF))
                                                            TEMPSTR = ""
                                                            ddd = Trim(Str(CInt("0" + Mid(cells(aaaaa, CHRF), ccc, 1))))
                                                            For eee = 1 To Len(cells(a1, jj))
                                                                If Not (Trim(Str(CInt("0" + Mid(cells(a1, jj), eee, 1)))) = ddd) Then TEMPSTR = TEMPSTR + Trim(Str(CInt("0" + Mid(cells(a1, jj), eee, 1))))
                                                            Next
                                                            cells(a1, jj) = TEMPSTR
                                                        Next
                                                    End If
                                                Next jj
                                            Next
                                        End If
                                    End If
                                Next B
                            Next A
                        Next c2
                    Next c1
                End If
            Next LOGIC
        End If
        ' POSSIBLEFINAL runs from 0 to 10, so the stored extra digit and the 0 that an empty
        ' character converts to both fit.
        ReDim POSSIBLEFINAL(10)
        If generating = False Then
            For B = 1 To 9
                For A = 1 To 9
                    ' Placed cells end with an empty list. Each empty cell's list is rebuilt as
                    ' the ascending, duplicate-free union of its current digits and the value
                    ' stored at cells(A + 13, B + 23).
                    If cells(A + 1, B + 1) <> "" Then
                        cells(A + 1, B + 23) = ""
                    Else
                        For TALLY = 1 To 9
                            POSSIBLEFINAL(TALLY) = False
                        Next
                        ' The stored value is used directly as an index, so it must convert to a
                        ' number from 0 to 10. A value of 0 adds nothing, since only 1 to 9 are
                        ' written out. Example: list "73" with a stored 5 becomes "357".
                        POSSIBLEFINAL(cells(A + 13, B + 23)) = True
                        For C = 1 To Len(cells(A + 1, B + 23))
                            POSSIBLEFINAL(CInt("0" + Mid(cells(A + 1, B + 23), C, 1))) = True
                        Next
                        cells(A + 1, B + 23) = ""
                        For TALLY = 1 To 9
                            If POSSIBLEFINAL(TALLY) Then cells(A + 1, B + 23) = cells(A + 1, B + 23) & Trim(Str(TALLY))
                        Next
                    End If
                Next
            Next
        End If
    End Sub

End Class
