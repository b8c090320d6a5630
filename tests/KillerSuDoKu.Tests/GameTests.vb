''' <summary>
''' Starts the program and drives its menus and buttons inside Run, then inspects the shared game
''' state. That state is the solved grid in Answer, cage ids in c_cells, cage totals in groupTots,
''' and the player's entries through Entry. AssertValidGame checks every solution and cage layout a
''' command produces. OneSquareCages measures how a difficulty level shapes the cages.
''' </summary>
Public Class GameTests
    ''' <summary>The answer is a sudoku; each cage's total is the sum of its digits, none repeated.</summary>
    Private Shared Sub AssertValidGame()
        ' Each n names a row, a column and a box at once. For n=4 and m=5, the box index gives row
        ' 3+1+1=5 and column 3+2+1=6, inside the centre box.
        For n = 0 To 8
            Dim row As New HashSet(Of Integer), col As New HashSet(Of Integer), box As New HashSet(Of Integer)
            For m = 0 To 8
                row.Add(Answer(n + 1, m + 1))
                col.Add(Answer(m + 1, n + 1))
                box.Add(Answer((n \ 3) * 3 + m \ 3 + 1, (n Mod 3) * 3 + m Mod 3 + 1))
            Next
            ' The sets drop duplicates, so a repeated digit leaves fewer than nine members and
            ' fails the comparison with 1 to 9.
            Assert.Equal(Enumerable.Range(1, 9), row.OrderBy(Function(d) d))
            Assert.Equal(Enumerable.Range(1, 9), col.OrderBy(Function(d) d))
            Assert.Equal(Enumerable.Range(1, 9), box.OrderBy(Function(d) d))
        Next
        ' Groups the answer digits by the cage id stored in each square. groupTots is indexed by
        ' that same id.
        Dim cages = From i In Enumerable.Range(1, 9) From j In Enumerable.Range(1, 9)
                    Group Answer(i, j) By cage = c_cells(i, j).val Into digits = Group
        For Each cage In cages
            Assert.Equal(groupTots(cage.cage), cage.digits.Sum())
            Assert.Equal(cage.digits.Count(), cage.digits.Distinct().Count())
        Next
    End Sub

    ''' <summary>
    ''' Counts squares whose four orthogonal neighbours all carry a different cage id. Edge squares
    ''' read c_cells at index 0 and 10, so the array must include that ring around the 9×9 board.
    ''' </summary>
    Private Shared Function OneSquareCages() As Integer
        Dim count = 0
        For i = 1 To 9
            For j = 1 To 9
                Dim v = c_cells(i, j).val
                If c_cells(i - 1, j).val <> v AndAlso c_cells(i + 1, j).val <> v AndAlso c_cells(i, j - 1).val <> v AndAlso c_cells(i, j + 1).val <> v Then count += 1
            Next
        Next
        Return count
    End Function

    <Fact>
    Public Sub NewGameMakesAnEmptyBoardOverAValidAnswer()
        Dim game = StartProgram()
        Run(Sub()
                ' A digit is typed first so that the empty-board check proves the new game cleared
                ' it.
                Enter(game, 1, 1, 5)
                Dim started = Date.Now
                game.MenuItem11.PerformClick()
                ' Generation must finish within a minute and leave the generating flag off.
                Assert.True(Date.Now - started < TimeSpan.FromMinutes(1))
                Assert.False(generating)
                AssertValidGame()
                Assert.All(Squares(AddressOf Entry), Sub(text) Assert.Equal("", text))
            End Sub)
    End Sub

    <Fact>
    Public Sub LevelsSetTheTitleAndOnlyBeginnerKeepsOneSquareCages()
        Dim game = StartProgram()
        Run(Sub()
                game.MenuItem19.PerformClick()
                Assert.Equal("KILLER! - Beginners Level!", game.Text)
                Assert.Equal(3, difficultyLevel)
                Dim kept = 0
                ' Beginner is sampled over five new games and only needs a one-square cage
                ' somewhere in them. Advanced must have none in every one of its three games.
                For tries = 1 To 5
                    game.MenuItem11.PerformClick()
                    kept += OneSquareCages()
                Next
                Assert.True(kept > 0)
                game.MenuItem21.PerformClick()
                Assert.Equal("KILLER! - Advanced Level!", game.Text)
                For tries = 1 To 3
                    game.MenuItem11.PerformClick()
                    Assert.Equal(0, OneSquareCages())
                Next
                game.MenuItem20.PerformClick()
                Assert.Equal("KILLER! - Intermediate Level!", game.Text)
                Assert.Equal(2, difficultyLevel)
                Assert.True(game.MenuItem20.Checked And Not game.MenuItem19.Checked And Not game.MenuItem21.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub RestartClearsOnlyThePlayersEntries()
        Dim game = StartProgram()
        Run(Sub()
                Enter(game, 2, 3, 4)
                ' The answer and cage ids are captured before the restart to show it changes only
                ' the entries.
                Dim solution = Squares(AddressOf Answer)
                Dim cages = Squares(Function(i, j) c_cells(i, j).val)
                game.mnuRESTART_CURRENT.PerformClick()
                Assert.Equal("", Entry(2, 3))
                Assert.Equal(solution, Squares(AddressOf Answer))
                Assert.Equal(cages, Squares(Function(i, j) c_cells(i, j).val))
            End Sub)
    End Sub

    <Fact>
    Public Sub ControlPanelButtonsPlaceKnownDigitsAndRemakeTheGame()
        Dim game = StartProgram()
        Run(Sub()
                ' The control panel starts below the client area, out of view, but its buttons
                ' still respond to PerformClick.
                Assert.True(game.controlpanel1.Top >= game.ClientSize.Height)
                game.Button5.PerformClick()
                Dim placed = (From i In Enumerable.Range(1, 9) From j In Enumerable.Range(1, 9) Where Entry(i, j) <> "").ToList()
                Assert.NotEmpty(placed)
                ' Every digit Button5 places must match the answer at that square.
                Assert.All(placed, Sub(s) Assert.Equal(CStr(Answer(s.i, s.j)), Entry(s.i, s.j)))

                Dim cages = Squares(Function(i, j) c_cells(i, j).val)
                game.Button3.PerformClick()
                ' After 15 failed grids the redo falls back on the stored layout it names.
                If game.TextBox1.Text <> "REDO" Then cages = Squares(Function(i, j) masques(CInt(game.TextBox1.Text.Trim("["c, "]"c)), i, j))
                Assert.Equal(cages, Squares(Function(i, j) c_cells(i, j).val))
                AssertValidGame()

                Dim solution = Squares(AddressOf Answer)
                game.NEWBUTTON.PerformClick()
                Assert.NotEqual(solution, Squares(AddressOf Answer))
                AssertValidGame()

                Dim groups = numGroups
                game.SETGROUPTOT.PerformClick()
                ' SETGROUPTOT must add exactly one cage group.
                Assert.Equal(groups + 1, numGroups)
            End Sub)
    End Sub
End Class
