Imports System.IO

''' <summary>
''' Tests three kinds of saving. A game is saved and loaded from the menu, a game is written to
''' GRIDS.SDK on exit and resumed on the next start, and a cage layout is appended to MASQUES.SDK
''' and loaded back by number. State turns each square into one string, so a whole game can be
''' compared with a single Equal.
''' </summary>
Public Class SaveTests
    Private Shared Function State() As List(Of String)
        ' For each square, in row order, the string holds the entry, answer, cage number, cage
        ' total, cage size and the value at index 4 of its cell record.
        Return Squares(Function(i, j) String.Join(",", Entry(i, j), Answer(i, j), c_cells(i, j).val, groupTots(c_cells(i, j).val), groupSize(c_cells(i, j).val), c_cells(i, j)(4)))
    End Function

    <Fact>
    Public Sub SaveGameThenLoadGameRestoresCagesTotalsEntriesAndAnswer()
        Dim game = StartProgram()
        Run(Sub()
                Enter(game, 3, 3, 9)
                ' Sets a value that the other fields do not cover, so the load must bring it back
                ' as well.
                c_cells(6, 7)(4) = 4
                game.MenuItem22.PerformClick()
                Dim saved = State()
                ' A new game plus an extra entry changes the state, so the equality afterwards
                ' proves that the load worked.
                game.MenuItem11.PerformClick()
                Enter(game, 1, 2, 1)
                Assert.NotEqual(saved, State())
                game.MenuItem24.PerformClick()
                Assert.Equal(saved, State())
                Assert.True(c_cells(6, 7)(4))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExitSavesTheGameAndTheNextStartResumesIt()
        Dim game = StartProgram()
        Dim saved = Run(Function()
                            Enter(game, 9, 9, 3)
                            Return State()
                        End Function)
        ' The file is deleted after the state is taken, so only the exit can have written it
        ' again.
        File.Delete(Application.StartupPath & "/GRIDS.SDK")
        Dim mainWindow = Run(Function() game.MdiParent)
        Run(Sub() game.MenuItem5.PerformClick())
        Assert.True(game.IsDisposed)
        Assert.True(mainWindow.IsDisposed)
        Assert.True(File.Exists(Application.StartupPath & "/GRIDS.SDK"))
        ' resumeSaved keeps GRIDS.SDK, so the start loads it instead of making a new game.
        StartProgram(resumeSaved:=True)
        Assert.Equal(saved, Run(AddressOf State))
    End Sub

    <Fact>
    Public Sub SaveGridAddsTheLayoutAndLoadGridBringsItBack()
        Dim layouts = Application.StartupPath & "/MASQUES.SDK"
        ' SAVEGRID appends to the shipped layouts file, so its bytes are kept here and written
        ' back in Finally.
        Dim shipped = File.ReadAllBytes(layouts)
        Try
            Dim game = StartProgram()
            Run(Sub()
                    Dim layout = Squares(Function(i, j) c_cells(i, j).val)
                    Dim count = nummasques
                    game.SAVEGRID.PerformClick()
                    Assert.Equal(CStr(count + 1), game.TextBox1.Text)
                    ' The first line of the layouts file holds the layout count, and the box shows
                    ' the new layout's number.
                    Assert.Equal(CStr(count + 1), File.ReadLines(layouts).First())
                    game.MenuItem11.PerformClick()
                    Dim newLayout = Squares(Function(i, j) c_cells(i, j).val)
                    ' After 15 failed grids New Game falls back on the stored layout it names, which may be this one.
                    If game.TextBox1.Text = "new" Then
                        Assert.NotEqual(layout, newLayout)
                    Else
                        Assert.Equal(Squares(Function(i, j) masques(CInt(game.TextBox1.Text.Trim("["c, "]"c)), i, j)), newLayout)
                    End If
                    ' What New Game leaves in the box ("new" or "[n]"), or a number past the last layout, loads nothing.
                    game.LOADGRID.PerformClick()
                    game.TextBox1.Text = CStr(count + 2)
                    game.LOADGRID.PerformClick()
                    Assert.Equal(newLayout, Squares(Function(i, j) c_cells(i, j).val))
                    game.TextBox1.Text = CStr(count + 1)
                    game.LOADGRID.PerformClick()
                    Assert.Equal(layout, Squares(Function(i, j) c_cells(i, j).val))
                End Sub)
        Finally
            File.WriteAllBytes(layouts, shipped)
        End Try
    End Sub
End Class
