''' <summary>
''' Rebuilds the started game's cages in Solver Mode: squares are added to a cage with left clicks,
''' and each total is given by right click. It then checks that leaving the mode gives back the same
''' grouping and totals. The layout and totals are read first, because entering the mode sets every
''' cage to -1.
''' </summary>
Public Class SolverTests
    <Fact>
    Public Sub SolverModeTakesCagesByClicksAndTotalsByRightClick()
        Dim game = StartProgram()
        Dim layout = Run(Function() Squares(Function(i, j) c_cells(i, j).val))
        Dim totals = Run(Function() Squares(Function(i, j) groupTots(c_cells(i, j).val)))
        ' The trial leaves Solver Mode disabled; the test calls what its menu item would.
        Assert.False(Run(Function() game.MenuItem12.Enabled))
        Run(Sub() game.MenuItem12.PerformClick())
        Run(Sub()
                Assert.True(solverMODE And INPUTMODE)
                Assert.All(Squares(Function(i, j) c_cells(i, j).val), Sub(cage) Assert.Equal(-1, cage))
                ' A right click on a square with no cage yet has no total to ask for.
                ClickSquare(game, 5, 5, MouseButtons.Right)
                ClickSquare(game, 5, 5)
                ' A left click puts a free square into the open cage, number 1, and a second click
                ' takes it out again.
                Assert.Equal(1, c_cells(5, 5).val)
                ClickSquare(game, 5, 5)
                Assert.Equal(-1, c_cells(5, 5).val)
            End Sub)

        Dim cageIds = layout.Distinct().ToList()
        For Each cage In cageIds
            ' Squares are numbered 0 to 80 in row order. n \ 9 + 1 and n Mod 9 + 1 turn an index
            ' back into a row and column.
            Dim squaresOfCage = Enumerable.Range(0, 81).Where(Function(n) layout(n) = cage).ToList()
            Run(Sub()
                    For Each n In squaresOfCage
                        ClickSquare(game, n \ 9 + 1, n Mod 9 + 1)
                    Next
                End Sub)
            If cage = cageIds(0) Then
                ' An empty answer to the total prompt leaves the cage open.
                Answers.Enqueue("")
                Run(Sub() ClickSquare(game, squaresOfCage(0) \ 9 + 1, squaresOfCage(0) Mod 9 + 1, MouseButtons.Right))
                ' Only one cage is counted, and it is still open.
                Assert.Equal(1, Run(Function() numGroups))
            End If
            Answers.Enqueue(CStr(totals(squaresOfCage(0))))
            Run(Sub() ClickSquare(game, squaresOfCage(0) \ 9 + 1, squaresOfCage(0) Mod 9 + 1, MouseButtons.Right))
            If cage = cageIds(0) Then
                Boxes.Clear()
                ' With only one cage closed, leaving Solver Mode is refused with a warning and the
                ' mode stays on.
                Run(Sub() game.MenuItem12.PerformClick())
                Assert.Equal({"Warning!: Not all squares have been used!"}, Boxes)
                Assert.True(Run(Function() solverMODE And INPUTMODE))
            End If
        Next

        Run(Sub() game.MenuItem12.PerformClick())
        Run(Sub()
                Assert.False(solverMODE Or INPUTMODE)
                Dim entered = Squares(Function(i, j) c_cells(i, j).val)
                For n = 0 To 80
                    Assert.Equal(totals(n), groupTots(entered(n)))
                    For m = 0 To 80
                        ' The new cage numbers may differ from the old ones, so the test compares
                        ' grouping instead. Two squares must share a new cage exactly when they
                        ' shared an old one.
                        Assert.Equal(layout(n) = layout(m), entered(n) = entered(m))
                    Next
                Next
            End Sub)
    End Sub
End Class
