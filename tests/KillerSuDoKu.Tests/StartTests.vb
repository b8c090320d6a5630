Imports Microsoft.Win32

''' <summary>
''' Tests start-up with the trial state kept in the current user's registry. It covers a normal
''' start, a start after the trial has run out, and the registration menu refusing a wrong code.
''' </summary>
Public Class StartTests
    Private Const TrialKey = "SOFTWARE\\Microsoft\\puzzlekeys\\1.0"

    <Fact>
    Public Sub StartShowsTheGameWithAPuzzleAfterTheTrialMessage()
        Dim game = StartProgram()
        ' A fresh start leaves the status at "NotYet" and shows a message with the days left.
        Assert.Equal("NotYet", Registry.CurrentUser.OpenSubKey(TrialKey).GetValue("status"))
        Assert.Contains(Boxes, Function(b) b.StartsWith("You have "))
        Run(Sub()
                Assert.Same(game.MdiParent, Application.OpenForms.OfType(Of KILLER_C3)().Single())
                Assert.True(game.MenuItem1.Enabled)
                ' The layout count read at start must match the first line of MASQUES.SDK.
                Assert.Equal(CInt(IO.File.ReadLines(Application.StartupPath & "/MASQUES.SDK").First()), nummasques)
                Assert.All(Squares(Function(i, j) c_cells(i, j).val), Sub(cage) Assert.True(cage > 0))
                Assert.All(Squares(AddressOf Answer), Sub(digit) Assert.InRange(digit, 1, 9))
            End Sub)
    End Sub

    <Fact>
    Public Sub AnExpiredTrialKeepsTheBoardHidden()
        ' Starts the program once so the trial key exists before it is opened for writing.
        StartProgram()
        Dim trial = Registry.CurrentUser.OpenSubKey(TrialKey, True)
        Dim trialEnd = trial.GetValue("install")
        Try
            ' Moving the install value back one day leaves 0 days. The old value is restored in
            ' Finally so later tests start inside the trial.
            trial.SetValue("install", DateAdd(DateInterval.Day, -1, Now()))
            Boxes.Clear()
            ' The board stays hidden here, so waiting for it would time out. The test waits for
            ' the start-up timer to stop instead.
            Dim game = StartProgram(waitForBoard:=False)
            WaitFor(Function() startingcount < 10 AndAlso Not game.Timer2.Enabled, 20)
            Assert.Contains(Boxes, Function(b) b.StartsWith("You have 0 days"))
            Run(Sub()
                    Assert.Equal(0, freeTIME)
                    Assert.False(game.MainPuzzle.Visible)
                    Assert.False(game.MenuItem1.Enabled)
                End Sub)
        Finally
            CloseProgram()
            trial.SetValue("install", trialEnd)
        End Try
    End Sub

    <Fact>
    Public Sub RegisterMenuExplainsRefusesAWrongCodeAndUnregisters()
        Dim game = StartProgram()
        Boxes.Clear()
        Run(Sub() game.MenuItem26.PerformClick())
        Assert.StartsWith("Registration Info: ", Boxes.Last())
        ' A wrong registration code, typed into the input box by the helper.
        Answers.Enqueue("123456789")
        Run(Sub() game.MenuItem27.PerformClick())
        Assert.Contains("Please Register", Boxes.Last())
        Run(Sub()
                Assert.False(registered)
                Assert.False(game.MenuItem12.Enabled)
            End Sub)
        Boxes.Clear()
        ' Unregistering sets that key's status to "NotYet" and shows exactly one trial message.
        ' Solver Mode stays disabled.
        Run(Sub() game.MenuItem7.PerformClick())
        Assert.Equal("NotYet", Registry.CurrentUser.OpenSubKey("SOFTWARE\\Microsoft\\belsalin\\1.0").GetValue("status"))
        Assert.StartsWith("You have ", Boxes.Single())
        Run(Sub() Assert.False(registered Or game.MenuItem12.Enabled))
    End Sub
End Class
