Imports System.IO

Public Class PrintTests
    ''' <summary>cups-pdf writes each job into PDF under the user's home from the password file.</summary>
    Private Shared Function PdfFolder() As String
        Dim home = File.ReadLines("/etc/passwd").Select(Function(line) line.Split(":"c)).First(Function(user) user(0) = Environment.UserName)(5)
        Return Path.Combine(home, "PDF")
    End Function

    Private Shared Function Pdfs() As Integer
        Return If(Directory.Exists(PdfFolder()), Directory.GetFiles(PdfFolder(), "*.pdf").Length, 0)
    End Function

    <Fact>
    Public Sub PrinterOptionsChoosesTheQueueAndPrintPuzzlePrintsToIt()
        Dim game = StartProgram()
        Dim printed = Pdfs()
        Run(Sub()
                PRINTERNAMESELECTED = "None"
                game.MenuItem36.PerformClick()
                Assert.True(game.Panel1.Visible)
                Assert.Equal("None", game.ComboBox1.Items(0))
                Assert.Contains("PDF", game.ComboBox1.Items.Cast(Of String)())
                game.ComboBox1.SelectedItem = "PDF"
                game.Button4.PerformClick()
                Assert.False(game.Panel1.Visible)
                Assert.Equal("None", PRINTERNAMESELECTED)

                game.MenuItem38.PerformClick()
                game.ComboBox1.SelectedItem = "PDF"
                game.Button1.PerformClick()
                Assert.False(game.Panel1.Visible)
                Assert.Equal("PDF", PRINTERNAMESELECTED)
                game.MenuItem36.PerformClick()
            End Sub)
        WaitFor(Function() Pdfs() > printed, 60)
        Assert.Equal(printed + 1, Pdfs())
    End Sub
End Class
