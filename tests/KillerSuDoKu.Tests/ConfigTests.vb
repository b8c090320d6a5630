''' <summary>
''' Checks that two options menus change shared program state inside Run. One picks the background
''' colour through the colour dialog and applies it to the information bar. The other picks a square
''' size in gapey, and that size controls which square a mouse click on the main puzzle selects.
''' </summary>
Public Class ConfigTests
    <Fact>
    Public Sub BorderColourComesFromTheColourDialog()
        Dim game = StartProgram()
        ' Boxes is emptied first, so the final assertion sees only the two entries this run adds.
        Boxes.Clear()
        Run(Sub()
                BACKCOL = Color.LightSkyBlue
                game.MenuItem28.PerformClick()
                Assert.Equal(game.ColorDialog1.Color, BACKCOL)
                ' The dialog's colour must replace the value set just before the click, so this
                ' proves the menu wrote BACKCOL.
                Assert.NotEqual(Color.LightSkyBlue, BACKCOL)
                Assert.Equal(BACKCOL, game.informationBAR.BackColor)
                Raise(game.MainPuzzle, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
            End Sub)
        Assert.Equal({"Color: ", "Color: "}, Boxes)
    End Sub

    <Fact>
    Public Sub SizesChangeTheSquaresTheMouseFinds()
        Dim game = StartProgram()
        Run(Sub()
                game.MenuItem32.PerformClick()
                Assert.Equal(76, gapey)
                Assert.True(game.MenuItem32.Checked And Not game.MenuItem31.Checked)
                Raise(game.MainPuzzle, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 240, 160, 0))
                ' The expected squares are the click point integer-divided by gapey, with YCLICKED
                ' from x: 240\76=3 and 160\76=2. The same rule gives 6 and 4 at size 38, and 4 and
                ' 3 at size 50.
                Assert.Equal({3, 2}, {YCLICKED, XCLICKED})
                game.MenuItem30.PerformClick()
                Assert.Equal(38, gapey)
                Raise(game.MainPuzzle, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 240, 160, 0))
                Assert.Equal({6, 4}, {YCLICKED, XCLICKED})
                game.MenuItem31.PerformClick()
                Assert.Equal(50, gapey)
                Raise(game.MainPuzzle, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 240, 160, 0))
                Assert.Equal({4, 3}, {YCLICKED, XCLICKED})
            End Sub)
    End Sub
End Class
