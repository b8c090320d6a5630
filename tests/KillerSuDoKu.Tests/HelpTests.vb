Public Class HelpTests
    Private Shared Sub Tick(game As Form1)
        Raise(game.clockTimer, "OnTick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub CheckSquaresCountsWrongEntriesUntilTheTimerEndsIt()
        Dim game = StartProgram()
        Run(Sub()
                game.mnuRESTART_CURRENT.PerformClick()
                Enter(game, 1, 1, Answer(1, 1))
                Enter(game, 2, 1, Answer(2, 1) Mod 9 + 1)
                Enter(game, 3, 1, Answer(3, 1) Mod 9 + 1)
                game.MenuItem16.PerformClick()
                Assert.Equal("2 Squares are wrong!", game.informationBAR.Text)
                Enter(game, 3, 1, 0)
                game.MenuItem16.PerformClick()
                Assert.Equal("1 Square is wrong!", game.informationBAR.Text)
                Assert.True(checking)
                Assert.Equal(3000, game.clockTimer.Interval)
            End Sub)
        WaitFor(Function() Not checking, 10)
        Assert.StartsWith("Squares Left", Run(Function() game.informationBAR.Text))
    End Sub

    <Fact>
    Public Sub ShowPossibilitiesFlashFloozeAndForEver()
        Dim game = StartProgram()
        Run(Sub()
                game.mnuRESTART_CURRENT.PerformClick()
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
                game.MenuItem17.PerformClick()
                Assert.True(flashing)
                Assert.Equal(2000, game.clockTimer.Interval)
            End Sub)
        WaitFor(Function() Not flashing, 10)
    End Sub

    <Fact>
    Public Sub InstructionsShowFourBoxesAndAboutOne()
        Dim game = StartProgram()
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
                            Dim digits = CoMBo(total, size, n) & ""
                            Assert.Equal(size, digits.Distinct().Count())
                            Assert.Equal(total, digits.Sum(Function(d) CInt(CStr(d))))
                        Next
                    Next
                Next

                game.mnuRESTART_CURRENT.PerformClick()
                For i = 1 To 9
                    Enter(game, i, 5, Answer(i, 5) Mod 9 + 1)
                Next
                game.getOPTIONS()
                For i = 1 To 9
                    For j = 1 To 9
                        If Entry(i, j) = "" Then Assert.Contains(CStr(Answer(i, j)), Candidates(i, j))
                    Next
                Next

                game.mnuRESTART_CURRENT.PerformClick()
                Dim pair = (From i In Enumerable.Range(1, 9) From j In Enumerable.Range(1, 8)
                            Where c_cells(i, j).val = c_cells(i, j + 1).val AndAlso groupSize(c_cells(i, j).val) = 2).First()
                Enter(game, pair.i, pair.j, Answer(pair.i, pair.j))
                game.getOPTIONS()
                Assert.Equal(CStr(groupTots(c_cells(pair.i, pair.j).val) - Answer(pair.i, pair.j)), Candidates(pair.i, pair.j + 1))
            End Sub)
    End Sub

    Private Shared Sub ClearCandidates()
        For i = 1 To 9
            For j = 1 To 9
                cells(i + 1, j + 23) = ""
            Next
        Next
    End Sub

    <Fact>
    Public Sub LoneCandidatesArePlacedOnlyWhenTheyMatchTheAnswer()
        Dim game = StartProgram()
        Run(Sub()
                game.mnuRESTART_CURRENT.PerformClick()
                ClearCandidates()
                cells(5, 27) = CStr(Answer(4, 4) Mod 9 + 1)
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
