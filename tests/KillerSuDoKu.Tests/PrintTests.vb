Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection

''' <summary>
''' Tests printing through a PDF print queue. It covers the printer panel, a real print job counted
''' by the files that appear in the queue's output folder, and a check that the drawn page does not
''' depend on the chosen board size.
''' </summary>
Public Class PrintTests
    ''' <summary>cups-pdf writes each job into PDF under the user's home from the password file.</summary>
    Private Shared Function PdfFolder() As String
        ' The home folder is field 6 of the user's line in the password file, which is index 5
        ' after the split.
        Dim home = File.ReadLines("/etc/passwd").Select(Function(line) line.Split(":"c)).First(Function(user) user(0) = Environment.UserName)(5)
        Return Path.Combine(home, "PDF")
    End Function

    Private Shared Function Pdfs() As Integer
        ' A missing folder counts as no files, so the count taken before the first job can be 0.
        Return If(Directory.Exists(PdfFolder()), Directory.GetFiles(PdfFolder(), "*.pdf").Length, 0)
    End Function

    <Fact>
    Public Sub PrinterOptionsChoosesTheQueueAndPrintPuzzlePrintsToIt()
        Dim game = StartProgram()
        Dim printed = Pdfs()
        Run(Sub()
                PRINTERNAMESELECTED = "None"
                ' While "None" is chosen, Print Puzzle opens the printer panel instead of
                ' printing.
                game.MenuItem36.PerformClick()
                Assert.True(game.Panel1.Visible)
                Assert.Equal("None", game.ComboBox1.Items(0))
                Assert.Contains("PDF", game.ComboBox1.Items.Cast(Of String)())
                game.ComboBox1.SelectedItem = "PDF"
                ' Button4 closes the panel without keeping the selection.
                game.Button4.PerformClick()
                Assert.False(game.Panel1.Visible)
                Assert.Equal("None", PRINTERNAMESELECTED)

                game.MenuItem38.PerformClick()
                game.ComboBox1.SelectedItem = "PDF"
                ' MenuItem38 opens the same panel, and Button1 keeps the selection, so the next
                ' Print Puzzle sends its job to PDF.
                game.Button1.PerformClick()
                Assert.False(game.Panel1.Visible)
                Assert.Equal("PDF", PRINTERNAMESELECTED)
                game.MenuItem36.PerformClick()
            End Sub)
        WaitFor(Function() Pdfs() > printed, 60)
        ' Checks for exactly one new file, so the print ran once and not once per click.
        Assert.Equal(printed + 1, Pdfs())

        ' The page is drawn at its own sizes, whatever the screen size.
        Dim page = Function() As Byte()
                       Dim sheet As New Bitmap(850, 1100)
                       Dim image As New MemoryStream()
                       Using g = Graphics.FromImage(sheet)
                           ' Calls the private page handler with a PrintPageEventArgs that draws
                           ' onto the 850 by 1100 bitmap. The PNG bytes are compared later, and
                           ' they match only if every pixel is the same.
                           GetType(Form1).GetMethod("pd_PrintPage", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(game, {Nothing, New PrintPageEventArgs(g, Rectangle.Empty, Rectangle.Empty, Nothing)})
                       End Using
                       sheet.Save(image, Imaging.ImageFormat.Png)
                       Return image.ToArray()
                   End Function
        Run(Sub() game.MenuItem30.PerformClick())
        Dim small = Run(page)
        Run(Sub() game.MenuItem32.PerformClick())
        Assert.Equal(small, Run(page))
    End Sub
End Class
