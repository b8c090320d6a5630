Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: runs the program on one UI thread for every test, answers its modal boxes
''' (message boxes, input boxes, the colour dialog) and raises the events a user's mouse would.
''' </summary>
Public Module Ui
    Private host As Control
    Private mainWindow As KILLER_C3
    ''' <summary>Texts typed into the next input boxes, in order.</summary>
    Public Answers As New Queue(Of String)
    ''' <summary>Title and text of every message box answered so far.</summary>
    Public Boxes As New List(Of String)

    Public Sub Run(work As Action)
        If host Is Nothing Then StartUiThread()
        host.Invoke(work)
    End Sub

    Public Function Run(Of T)(work As Func(Of T)) As T
        Dim result As T
        Run(Sub() result = work())
        Return result
    End Function

    ''' <summary>
    ''' Starts the program as its StartupObject does and waits for the board: with a new game, unless
    ''' it resumes the game saved in GRIDS.SDK.
    ''' </summary>
    Public Function StartProgram(Optional waitForBoard As Boolean = True, Optional resumeSaved As Boolean = False) As Form1
        CloseProgram()
        If Not resumeSaved Then IO.File.Delete(Application.StartupPath & "/GRIDS.SDK")
        Run(Sub()
                mainWindow = New KILLER_C3()
                mainWindow.Show()
            End Sub)
        Dim game As Form1 = CType(f, Form1)
        If waitForBoard Then WaitFor(Function() Not starting AndAlso game.MainPuzzle.Visible)
        Return game
    End Function

    ''' <summary>Closes the main window, which closes the game window (and saves).</summary>
    Public Sub CloseProgram()
        If mainWindow IsNot Nothing Then Run(Sub() mainWindow.Close())
        mainWindow = Nothing
    End Sub

    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 60)
        Dim limit = Date.Now.AddSeconds(seconds)
        While Not Run(condition)
            If Date.Now > limit Then Throw New TimeoutException()
            Thread.Sleep(100)
        End While
    End Sub

    ''' <summary>Raises a protected On... method, as the control's own input would.</summary>
    Public Sub Raise(target As Object, name As String, args As EventArgs)
        Run(Sub() target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance,
                                             Nothing, {args.GetType()}, Nothing).Invoke(target, {args}))
    End Sub

    ''' <summary>A mouse press in the middle of square (i, j) of the board.</summary>
    Public Sub ClickSquare(game As Form1, i As Integer, j As Integer, Optional button As MouseButtons = MouseButtons.Left)
        Raise(game.MainPuzzle, "OnMouseDown", New MouseEventArgs(button, 1, CInt(i * gapey + gapey \ 2), CInt(j * gapey + gapey \ 2), 0))
    End Sub

    ''' <summary>A click on the picker box of a digit (0 is the blank box).</summary>
    Public Sub Pick(digit As Integer)
        Raise(minis(digit).Minipic, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Enters a digit in square (i, j) through the board and the picker.</summary>
    Public Sub Enter(game As Form1, i As Integer, j As Integer, digit As Integer)
        ClickSquare(game, i, j)
        Pick(digit)
    End Sub

    ''' <summary>A value of every square, row by row.</summary>
    Public Function Squares(Of T)(value As Func(Of Integer, Integer, T)) As List(Of T)
        Return Enumerable.Range(0, 81).Select(Function(n) value(n \ 9 + 1, n Mod 9 + 1)).ToList()
    End Function

    ''' <summary>The hidden answer of square (i, j).</summary>
    Public Function Answer(i As Integer, j As Integer) As Integer
        Return CInt(cells(i + 13, j + 23))
    End Function

    ''' <summary>The player's entry in square (i, j).</summary>
    Public Function Entry(i As Integer, j As Integer) As String
        Return cells(i + 1, j + 1)
    End Function

    ''' <summary>The candidate digits of square (i, j).</summary>
    Public Function Candidates(i As Integer, j As Integer) As String
        Return cells(i + 1, j + 23)
    End Function

    Private Sub StartUiThread()
        Dim ready As New ManualResetEvent(False)
        Dim uiThread As New Thread(Sub()
                                       host = New Control()
                                       host.CreateControl()
                                       Dim answerer As New System.Windows.Forms.Timer With {.Interval = 100}
                                       AddHandler answerer.Tick, AddressOf AnswerBoxes
                                       answerer.Start()
                                       ready.Set()
                                       Application.Run()
                                   End Sub)
        uiThread.IsBackground = True
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
        ready.WaitOne()
    End Sub

    Private Sub AnswerBoxes(sender As Object, e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf box Is KILLER_C3 OrElse TypeOf box Is Form1 Then Continue For
            Dim text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Boxes.Add(box.Text & ": " & If(text Is Nothing, "", CStr(text.GetValue(box))))
            Dim input = box.Controls.OfType(Of TextBox)().FirstOrDefault()
            If box.Text <> "Color" AndAlso input IsNot Nothing AndAlso Answers.Count > 0 Then input.Text = Answers.Dequeue()
            Dim ok = box.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "OK")
            If ok IsNot Nothing Then ok.PerformClick() Else box.Close()
        Next
    End Sub
End Module
