''' <summary>
''' Tests the help menu: checking for wrong squares, flashing candidates, flashing the solution, the
''' instruction and about boxes, and the candidate logic behind them. Each test starts a fresh
''' program and clicks inside Run, so the work happens on the UI thread, and it reads the shared
''' arrays through Answer, Entry and Candidates. A timed mode is ended either by Tick, which runs
''' the clock handler at once, or by WaitFor outside Run, which leaves the UI thread free to fire
''' real ticks.
''' </summary>
Public Class HelpTests
    ''' <summary>
    ''' Calls the clock timer's protected OnTick, so a timed mode ends without waiting out its
    ''' interval.
    ''' </summary>
    Private Shared Sub Tick(game As Form1)
        Raise(game.clockTimer, "OnTick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub CheckSquaresCountsWrongEntriesUntilTheTimerEndsIt()
        Dim game = StartProgram()
        Run(Sub()
                game.mnuRESTART_CURRENT.PerformClick()
                Enter(game, 1, 1, Answer(1, 1))
                ' Answer Mod 9 + 1 always gives a different digit from 1 to 9. An answer of 4
                ' gives 5, and an answer of 9 wraps to 1.
                Enter(game, 2, 1, Answer(2, 1) Mod 9 + 1)
                Enter(game, 3, 1, Answer(3, 1) Mod 9 + 1)
                ' Keeps the board bitmap from before the check so the assert below can see that it
                ' was replaced.
                Dim board = offscreen
                game.MenuItem16.PerformClick()
                Assert.Equal("2 Squares are wrong!", game.informationBAR.Text)
                ' The redraw releases the board it replaces.
                Assert.Throws(Of ArgumentException)(Function() board.Width)
                ' Digit 0 is the blank box. It clears (3, 1), which leaves one wrong square and
                ' tests the singular message.
                Enter(game, 3, 1, 0)
                game.MenuItem16.PerformClick()
                Assert.Equal("1 Square is wrong!", game.informationBAR.Text)
                Assert.True(checking)
                Assert.Equal(3000, game.clockTimer.Interval)
            End Sub)
        ' Waits outside Run so the UI thread can fire the 3 second tick that ends checking.
        WaitFor(Function() Not checking, 10)
        Assert.StartsWith("Squares Left", Run(Function() game.informationBAR.Text))
    End Sub

    <Fact>
    Public Sub ShowPossibilitiesFlashFloozeAndForEver()
        Dim game = StartProgram()
        Run(Sub()
                game.mnuRESTART_CURRENT.PerformClick()
                ' Right after a restart all 81 squares are empty, which gives the count shown in
                ' the bar.
                game.MenuItem34.PerformClick()
                Assert.True(cheating)
                Assert.Equal("81 Squares to go!", game.informationBAR.Text)
                Assert.Equal(5000, game.clockTimer.Interval)
                Tick(game)
                Assert.False(cheating)
                Assert.StartsWith("Squares Left", game.informationBAR.Text)
                game.MenuItem35.PerformClick()
                Assert.True(cheating)
                Assert.Equal(10000, game.clockTimer.Interval)
                Tick(game)
                Assert.False(cheating)

                ' With this option checked, a tick followed by a repaint turns candidates back on.
                ' Only unchecking the option clears cheating and restores the bar.
                game.MenuItem33.PerformClick()
                Assert.True(game.MenuItem33.Checked)
                Tick(game)
                game.paintCHOICES()
                Assert.True(cheating)
                Assert.Equal("81 Squares to go!", game.informationBAR.Text)
                game.MenuItem33.PerformClick()
                Assert.False(game.MenuItem33.Checked Or cheating)
                Assert.StartsWith("Squares Left", game.informationBAR.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub FlashSolutionShowsTheAnswerForTwoSeconds()
        Dim game = StartProgram()
        Run(Sub()
                ' Flashing ends by itself after its 2000 ms interval, so the test waits for that
                ' outside Run.
                game.MenuItem17.PerformClick()
                Assert.True(flashing)
                Assert.Equal(2000, game.clockTimer.Interval)
            End Sub)
        WaitFor(Function() Not flashing, 10)
    End Sub

    <Fact>
    Public Sub InstructionsShowFourBoxesAndAboutOne()
        Dim game = StartProgram()
        ' Boxes holds "title: text" for each answered box. It is cleared first, and each entry is
        ' split at the colon to keep only the title.
        Boxes.Clear()
        Run(Sub() game.MenuItem9.PerformClick())
        Assert.Equal({"How to play! (1)", "How to play! (2)", "How to play! (3)", "How to play! (4)"}, Boxes.Select(Function(b) b.Split(":"c)(0)))
        Run(Sub() game.MenuItem6.PerformClick())
        Assert.Contains("Version 6.66", Boxes.Last())
    End Sub

    <Fact>
    Public Sub CandidatesKeepTheAnswerAndPlacedCageDigitsNarrowThem()
        Dim game = StartProgram()
        Run(Sub()
                ' Every combination a cage's total and size count is stored, as distinct digits.
                For total = 3 To 45
                    For size = 2 To 9
                        For n = 1 To CoMBos(total, size)
                            ' Appending "" turns the stored combination into a string of digit
                            ' characters. For example, total 3 with size 2 must read as two
                            ' distinct digits that add up to 3.
                            Dim digits = CoMBo(total, size, n) & ""
                            Assert.Equal(size, digits.Distinct().Count())
                            Assert.Equal(total, digits.Sum(Function(d) CInt(CStr(d))))
                        Next
                    Next
                Next

                game.mnuRESTART_CURRENT.PerformClick()
                For i = 1 To 9
                    ' Puts a wrong digit in column 5 of every row. Each empty square must still
                    ' list its own answer among its candidates.
                    Enter(game, i, 5, Answer(i, 5) Mod 9 + 1)
                Next
                game.getOPTIONS()
                For i = 1 To 9
                    For j = 1 To 9
                        If Entry(i, j) = "" Then Assert.Contains(CStr(Answer(i, j)), Candidates(i, j))
                    Next
                Next

                game.mnuRESTART_CURRENT.PerformClick()
                ' Finds the first pair of side-by-side squares that share a cage of exactly two
                ' squares.
                Dim pair = (From i In Enumerable.Range(1, 9) From j In Enumerable.Range(1, 8)
                            Where c_cells(i, j).val = c_cells(i, j + 1).val AndAlso groupSize(c_cells(i, j).val) = 2).First()
                Enter(game, pair.i, pair.j, Answer(pair.i, pair.j))
                game.getOPTIONS()
                ' Once one digit of a two-square cage is placed, its partner can only hold the
                ' rest of the total. A total of 10 with 3 placed leaves "7".
                Assert.Equal(CStr(groupTots(c_cells(pair.i, pair.j).val) - Answer(pair.i, pair.j)), Candidates(pair.i, pair.j + 1))
            End Sub)
    End Sub

    ''' <summary>
    ''' Empties the candidate strings of all 81 squares. They sit in the same table as the entries,
    ''' at column offset 23, which is where Candidates reads.
    ''' </summary>
    Private Shared Sub ClearCandidates()
        For i = 1 To 9
            For j = 1 To 9
                cells(i + 1, j + 23) = ""
            Next
        Next
    End Sub

    <Fact>
    Public Sub ColumnRuleCountsTheCrossingCageAfterAPlacedDigit()
        ' A game the program made, part played: cage numbers, answer and entries, row by row.
        Dim cages = {"2 2 2 2 6 6 8 10 10", "12 12 14 14 16 18 8 10 20", "12 22 24 14 16 18 26 26 20",
                     "28 22 24 30 30 32 32 34 34", "28 36 36 36 31 37 37 37 29", "35 35 33 33 31 31 25 23 29",
                     "21 27 27 19 17 15 25 23 13", "21 11 9 19 17 15 15 13 13", "11 11 9 7 7 7 3 3 3"}
        Dim answers = {"631457298", "795268314", "428913567", "547139826", "382746159", "916825473", "263594781", "174682935", "859371642"}
        Dim entries = {".31.5.298", "...2.831.", ".2.91..67", "...1.9.2.", "3827..15.", "9..8.5.7.", "263.9.7.1", "....82.3.", ".59.71.4."}
        Dim game = StartProgram()
        Run(Sub()
                ' Totals and sizes are built up with +=, so the values left by the started game
                ' must be cleared first.
                Array.Clear(groupTots, 0, groupTots.Length)
                Array.Clear(groupSize, 0, groupSize.Length)
                For i = 1 To 9
                    For j = 1 To 9
                        Dim cage = CInt(cages(i - 1).Split(" "c)(j - 1))
                        c_cells(i, j).val = cage
                        ' Stores the answer where Answer reads it, so the cage total on the next
                        ' line is summed from this grid.
                        cells(i + 13, j + 23) = answers(i - 1)(j - 1)
                        groupTots(cage) += Answer(i, j)
                        groupSize(cage) += 1
                        cells(i + 1, j + 1) = entries(i - 1)(j - 1).ToString().Replace(".", "")
                    Next
                Next
                groupCOUNT = 37
                ' Removes the started game's candidates so that only getOPTIONS on this board
                ' fills them.
                ClearCandidates()
                snapshotCELLS = True
                game.getOPTIONS()
                ' Column 5 meets the placed 5 before square (4, 5), whose cage of 4 holds the
                ' placed 1 in column 4.
                Assert.Equal("3", Candidates(4, 5))
            End Sub)
    End Sub

    <Fact>
    Public Sub LoneCandidatesArePlacedOnlyWhenTheyMatchTheAnswer()
        Dim game = StartProgram()
        Run(Sub()
                game.mnuRESTART_CURRENT.PerformClick()
                ClearCandidates()
                ' Candidates(4, 4) is cells(5, 27). It is given a single digit, here a wrong one.
                cells(5, 27) = CStr(Answer(4, 4) Mod 9 + 1)
                ' A lone wrong candidate is not placed, so putIN stays False and the square stays
                ' empty.
                game.PutInKnownValues()
                Assert.False(putIN)
                Assert.Equal("", Entry(4, 4))
                ClearCandidates()
                cells(5, 27) = CStr(Answer(4, 4))
                Dim moves = moveNUMBER
                game.PutInKnownValues()
                Assert.True(putIN)
                Assert.Equal(CStr(Answer(4, 4)), Entry(4, 4))
                Assert.Equal(moves + 1, moveNUMBER)
            End Sub)
    End Sub
End Class
