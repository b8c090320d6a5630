''' <summary>
''' Tests entering digits through the board and the digit picker, pencil marks set by right click,
''' and undo, with moves counted through moveNUMBER.
''' </summary>
Public Class MoveTests
    <Fact>
    Public Sub PickerEntersADigitAndTheBlankBoxClearsIt()
        Dim game = StartProgram()
        Run(Sub()
                Dim moves = moveNUMBER
                ' A left click opens the picker, shown by the visible box of 7. That box hides
                ' again once 7 is picked.
                ClickSquare(game, 4, 6)
                Assert.True(minis(7).Minipic.Visible)
                Pick(7)
                Assert.Equal("7", Entry(4, 6))
                Assert.False(minis(7).Minipic.Visible)
                Enter(game, 4, 6, 0)
                Assert.Equal("", Entry(4, 6))
                ' The entry and the clearing each count as one move.
                Assert.Equal(moves + 2, moveNUMBER)
            End Sub)
    End Sub

    <Fact>
    Public Sub RightClickThenPickerTogglesAPencilMark()
        Dim game = StartProgram()
        Run(Sub()
                game.mnuRESTART_CURRENT.PerformClick()
                Dim moves = moveNUMBER
                ClickSquare(game, 5, 2, MouseButtons.Right)
                Pick(3)
                Assert.True(grid(5, 2).pencilMarks(3))
                Assert.Equal("", Entry(5, 2))
                ' A second right click and pick of the same digit removes the mark. Pencil marks
                ' never count as moves.
                ClickSquare(game, 5, 2, MouseButtons.Right)
                Pick(3)
                Assert.False(grid(5, 2).pencilMarks(3))
                Assert.Equal(moves, moveNUMBER)
            End Sub)
    End Sub

    <Fact>
    Public Sub UndoPutsBackThePreviousText()
        Dim game = StartProgram()
        Run(Sub()
                game.mnuRESTART_CURRENT.PerformClick()
                Enter(game, 8, 1, 2)
                Enter(game, 8, 1, 6)
                ' Undo steps back one entry at a time, from 6 to 2 and then to empty.
                game.MenuItem4.PerformClick()
                Assert.Equal("2", Entry(8, 1))
                game.MenuItem4.PerformClick()
                Assert.Equal("", Entry(8, 1))
            End Sub)
    End Sub
End Class
