' Handles the menus, mouse clicks and timers for a 9x9 puzzle whose cells are joined into groups
' that carry totals, and saves and loads its state. Handlers change shared form state (c_cells,
' cells, grid, groupTots, groupSize, numGroups, groupCOUNT and the flags INPUTMODE, solverMODE,
' cheating, flashing, checking and generating), and paintCHOICES reads those flags to pick a
' redraw routine. Timed views set a flag and start clockTimer, and its tick clears the flags and
' draws the plain grid. Game state is kept in GRIDS.SDK, group layouts in MASQUES.SDK and
' registration values under a current-user registry key. At startup splashCLOCK runs, then Timer2,
' and only then are the menus enabled.
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents splashCLOCK As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents controlpanel1 As System.Windows.Forms.Panel
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog

#End Region
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' The first nine characters of the trimmed, upper-cased input are compared with a fixed
    ''' literal. Mid returns fewer characters for shorter input, so a shorter entry or a cancelled
    ''' box, which gives an empty string, never matches. On a match the checksum and status are
    ''' written to the registry, the menu is updated and initialiseSquare rebuilds the board; any
    ''' other input shows the nag message.
    ''' </summary>
    Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        Dim rc As String
        Dim checksum As String = "?"
        Dim tempCHAR As String
        rc = InputBox("Enter Registration Code:", "Thanks for registering!")
        tempCHAR = UCase(Mid(LTrim(rc), 1, 9))
        If tempCHAR = "192837666" Then
            Dim regCODE As String
            regCODE = Application.LocalUserAppDataPath

            ' Four passes start at positions 1 to 4 with step 5, and each character not in the
            ' excluded set is upper-cased and prepended, so the "?" stays last. For "abcdefghij":
            ' a, f, b, c, h, d and i are kept, g is excluded, positions 5 and 10 are never
            ' visited, and the result is "IDHCBFA?".
            For n = 1 To 4
                For m = n To Len(regCODE) Step 5
                    If UCase(Mid(regCODE, m, 1)) <> "P" And UCase(Mid(regCODE, m, 1)) <> "R" And UCase(Mid(regCODE, m, 1)) <> "O" And UCase(Mid(regCODE, m, 1)) <> "M" And UCase(Mid(regCODE, m, 1)) <> "S" And UCase(Mid(regCODE, m, 1)) <> "T" And UCase(Mid(regCODE, m, 1)) <> "G" And UCase(Mid(regCODE, m, 1)) <> "\" And UCase(Mid(regCODE, m, 1)) <> ":" And UCase(Mid(regCODE, m, 1)) <> "2" And UCase(Mid(regCODE, m, 1)) <> " " And UCase(Mid(regCODE, m, 1)) <> "4" And UCase(Mid(regCODE, m, 1)) <> "." And UCase(Mid(regCODE, m, 1)) <> "6" And UCase(Mid(regCODE, m, 1)) <> "8" And UCase(Mid(regCODE, m, 1)) <> "0" Then
                        checksum = UCase(Mid(regCODE, m, 1)) & checksum

                    End If
                Next m
            Next n
            registered = True
            ' OpenSubKey with writable True gives Nothing when the key is absent, so it is
            ' created; the checksum written inside this branch is written again below on both
            ' paths.
            Dim monkey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\\Microsoft\\belsalin\\1.0", True)
            If monkey Is Nothing Then
                monkey = Registry.CurrentUser.CreateSubKey("SOFTWARE\\Microsoft\\belsalin\\1.0")
                monkey.SetValue("checksum", CStr(checksum))


            End If
            monkey.SetValue("install", DateAdd(DateInterval.Year, 30, Now))
            monkey.SetValue("checksum", checksum)
            monkey.SetValue("status", "YesYes")
            MenuItem25.Enabled = False
            MenuItem25.Text = "Registered Version"
            MsgBox("Registered - I thank you for your honesty and custom!" & vbCrLf & vbCrLf & "Please close and open the game!", MsgBoxStyle.Exclamation, "Thankyou!")
            MenuItem12.Enabled = True
            Me.Text = "KILLER!    Registered Version"
            initialiseSquare()
        Else
            MsgBox("Please Register, its only $10 (£5) and removes this nag screen!" & vbCrLf & "See REGISTER MENU option for details." & vbCrLf & vbCrLf & "Click OK to return to your game")
        End If

    End Sub
    ''' <summary>
    ''' Priority is flashing, then cheating, then checking, then generating, then the plain grid. A
    ''' checked MenuItem33 turns cheating back on at every paint, but generating overrides it. With
    ''' flashing and cheating both True, the solution is drawn.
    ''' </summary>
    Public Sub paintCHOICES()

        If MenuItem33.Checked Then cheating = True
        If generating Then cheating = False
        If flashing Then
            RedrawSolution()
        ElseIf cheating Then
            RedrawPOSSIBILITIES()
        ElseIf checking Then
            RedrawWHEREWRONG()
        ElseIf generating Then
            RedrawBLANKone()
        Else
            RedrawGrids()
        End If
    End Sub
    Private Sub MainPuzzle_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MainPuzzle.Paint
        paintCHOICES()
    End Sub
    ''' <summary>
    ''' The loop ends only when PutInKnownValues sets putIN to False; putIN is set to True first so
    ''' it runs at least once.
    ''' </summary>
    Private Sub CheckSolveability()
        putIN = True
        getOPTIONS()
        Do While putIN = True
            PutInKnownValues()
        Loop

    End Sub

    ''' <summary>
    ''' Pixels map to cells by integer division by gapey. YCLICKED comes from e.X and is the first
    ''' index into c_cells. With gapey 50, a click at (130, 260) gives YCLICKED 2 and XCLICKED 5.
    ''' Index 0 and 10 fall outside the 1 to 9 check.
    ''' </summary>
    Private Sub MainPuzzle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPuzzle.MouseDown
        Dim answer As Integer
        Dim m As Integer
        Dim deltaX As Long
        Dim deltaY As Long
        Dim tempoX As Long = PictureBox5.Left
        Dim tempoY As Long = PictureBox2.Top
        ' Assigning the halved distance to a Long rounds it. These offsets, together with tempoX
        ' and tempoY, are used only to place the mini pictures.
        deltaX = (PictureBox5.Left - PictureBox6.Left) / 2

        deltaY = (PictureBox2.Top - PictureBox8.Top) / 2
        ' qX is the left edge of the clicked cell plus a fixed 13. For example, with gapey 50 and
        ' e.X 130 it is 113.
        Dim qX As Long = Int(e.X / gapey) * gapey + 13
        Dim qY As Long = Int(e.Y / gapey) * gapey + 11
        YCLICKED = Int(e.X / gapey)
        XCLICKED = Int(e.Y / gapey)

        'Check the click is inside the grid
        If XCLICKED > 0 And YCLICKED > 0 And XCLICKED < 10 And YCLICKED < 10 Then

            If INPUTMODE Then
                '******Solving a puzzle/input mode!
                CURRENTGROUPTOT = c_cells(YCLICKED, XCLICKED).groupTot

                ' A right click on a grouped cell asks for its group's total. On an ungrouped cell
                ' answer stays 0, so there is no prompt and the loops below work with group 0. A
                ' non-numeric reply leaves without any change.
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    If c_cells(YCLICKED, XCLICKED).val > 0 Then answer = c_cells(YCLICKED, XCLICKED).val

                    If answer > 0 Then
                        Dim reply As String = InputBox("Enter total for this group", "Enter Sum")
                        If Not IsNumeric(reply) Then Exit Sub
                        CURRENTGROUPTOT = CInt(reply)

                    End If
                Else
                    'This section deals with the addition of COLOURED backgrounds
                    If c_cells(YCLICKED, XCLICKED).val > 0 Then
                        c_cells(YCLICKED, XCLICKED).val = -1
                    Else
                        c_cells(YCLICKED, XCLICKED).val = numGroups
                        answer = numGroups
                    End If
                End If

                ' Group sizes are recounted from scratch over the 81 cells, and the working total
                ' is stamped on every cell of group answer. Reusing tempoX and tempoY as counters
                ' overwrites the picture box positions, but only the other branch reads them.
                For tempoX = 1 To numGroups
                    groupSize(tempoX) = 0
                Next
                For tempoX = 1 To 9
                    For tempoY = 1 To 9
                        If c_cells(tempoX, tempoY).val > 0 Then groupSize(c_cells(tempoX, tempoY).val) = groupSize(c_cells(tempoX, tempoY).val) + 1
                        If c_cells(tempoX, tempoY).val = answer Then c_cells(tempoX, tempoY).groupTot = CURRENTGROUPTOT
                    Next tempoY
                Next tempoX
                groupTots(answer) = CURRENTGROUPTOT

                groupCOUNT = numGroups
                ' Only a right click on the open group closes it and opens the next number, so
                ' left clicks keep adding cells to it. For example, with numGroups 3, the user
                ' left-clicks cells (each gets val 3), then right-clicks one and enters 15: every
                ' val-3 cell gets groupTot 15, groupTots(3) becomes 15 and numGroups becomes 4.
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    If answer = numGroups Then
                        numGroups = numGroups + 1
                        groupCOUNT = numGroups
                    End If
                End If
                paintCHOICES()
            Else
                'display the little minipuzzle
                DISPLAYMINIS = True
                ' A right click records the starting square for a drag.
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    dragging = True
                    dragstartx = XCLICKED  'this stores the location of the original square...
                    dragstarty = YCLICKED

                End If
                ' All ten mini pictures shift by the same offset, so their layout relative to each
                ' other is kept. The offset is added to their current positions, so shifts build
                ' up from click to click.
                For m = 0 To 9

                    minis(m).Minipic.Left = minis(m).Minipic.Left - tempoX + deltaX + qX

                    minis(m).Minipic.Top = minis(m).Minipic.Top - tempoY + deltaY + qY


                    minis(m).Minipic.Visible = True
                Next m
            End If
        Else
            ' A right click outside the 9x9 area opens the colour dialog.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                'fow the moment open up a colorchoosy thing
                showCOLORoption()

            End If
        End If
    End Sub
    ''' <summary>
    ''' initialiseSquare runs first, then the whole 0 to 10 border-inclusive board is replaced with
    ''' empty cells (val -1), and group numbering restarts at 1.
    ''' </summary>
    Public Sub entersolvermode()
        solverMODE = True
        INPUTMODE = True
        initialiseSquare()
        For u = 0 To 10
            For t = 0 To 10
                c_cells(u, t) = New cell
                c_cells(u, t).val = -1
                cells(u, t) = ""
            Next t
        Next u
        numGroups = 1
        groupCOUNT = 1
        paintCHOICES()
    End Sub
    ''' <summary>
    ''' Leaving Solver Mode is refused while any of the 81 inner cells has a val of 0 or less. The
    ''' click handler has already unchecked the menu, so it is checked again here. Errors from
    ''' getOPTIONS are caught and discarded so the repaint still happens.
    ''' </summary>
    Sub exitsolvermode()
        Dim unspecified As Boolean = False
        For m = 1 To 9
            For n = 1 To 9
                If c_cells(m, n).val <= 0 Then unspecified = True
            Next n
        Next m
        If unspecified = True Then
            MsgBox("Not all squares have been used!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Warning!")
            ' Still in Solver Mode, so the next click on the menu item leaves it.
            MenuItem12.Checked = True
        Else

            solverMODE = False
            INPUTMODE = False
            Try
                getOPTIONS()
            Catch ex As Exception
            End Try
            paintCHOICES()
        End If

    End Sub

    ''' <summary>
    ''' One hint step: options are recomputed, known values are placed and the board is repainted.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        getOPTIONS()
        PutInKnownValues()
        paintCHOICES()
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If IsNumeric(TextBox1.Text) And DesignMode Then
            CURRENTGROUPTOT = TextBox1.Text
            numGroups = numGroups + 1
            groupCOUNT = numGroups
        End If
    End Sub

    ''' <summary>
    ''' Moves to the next group number without setting a total.
    ''' </summary>
    Private Sub SETGROUPTOT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SETGROUPTOT.Click
        numGroups = numGroups + 1
        groupCOUNT = numGroups
    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        savemyoldgame()

    End Sub
    ''' <summary>
    ''' Writes only when neither input nor solver mode is on, and StreamWriter overwrites the file.
    ''' The layout is: a header line, numGroups, groupCOUNT, then 14 lines for each of the 121 cells
    ''' (1694 lines), the marker "ALFWAY", the 41x41 cells strings, 81 grid values, "ALFWAY2", and
    ''' finally a total and a size for each group up to groupCOUNT. loadmyOLDgame reads back in the
    ''' same order.
    ''' </summary>
    Sub savemyoldgame()
        If INPUTMODE = False And solverMODE = False Then
            Dim filename As String
            filename = Application.StartupPath & "\GRIDS.SDK"
            Dim writeFILE As New System.IO.StreamWriter(filename)
            writeFILE.WriteLine("SuDoKu Save Game")
            writeFILE.WriteLine(numGroups)
            writeFILE.WriteLine(groupCOUNT)
            For m = 0 To 10
                For t = 0 To 10
                    writeFILE.WriteLine(c_cells(m, t).col)
                    writeFILE.WriteLine(c_cells(m, t).groupnum)
                    writeFILE.WriteLine(c_cells(m, t).groupTot)
                    For o = 1 To 9
                        writeFILE.WriteLine(c_cells(m, t).pencilmark(o))
                    Next o
                    writeFILE.WriteLine(c_cells(m, t).row)
                    writeFILE.WriteLine(c_cells(m, t).val)
                Next t
            Next m
            writeFILE.WriteLine("ALFWAY")
            For m = 0 To 40
                For t = 0 To 40
                    writeFILE.WriteLine(cells(m, t))
                Next t
            Next m
            For m = 1 To 9
                For t = 1 To 9
                    writeFILE.WriteLine(grid(m, t).val)
                Next t
            Next m
            writeFILE.WriteLine("ALFWAY2")
            For m = 1 To groupCOUNT
                writeFILE.WriteLine(groupTots(m))
                writeFILE.WriteLine(groupSize(m))
            Next m
            writeFILE.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads GRIDS.SDK back in the order savemyoldgame writes it. With no saved game yet a new
    ''' game is made instead.
    ''' </summary>
    Sub loadmyOLDgame()
        Dim filename As String
        filename = Application.StartupPath & "\GRIDS.SDK"
        If Not System.IO.File.Exists(filename) Then
            ' Solver Mode clears the board after this, so no game is made for it.
            If Not solverMODE Then gimmeanewgame()
            Exit Sub
        End If
        Dim readFILE As New System.IO.StreamReader(filename)
        ' The header is skipped without being checked.
        readFILE.ReadLine()
        numGroups = readFILE.ReadLine
        groupCOUNT = readFILE.ReadLine
        For m = 0 To 10
            For t = 0 To 10
                ' A new cell makes the pencilmark toggles below set marks from empty instead of
                ' flipping ones already there.
                c_cells(m, t) = New cell
                c_cells(m, t).col = readFILE.ReadLine
                c_cells(m, t).groupnum = readFILE.ReadLine
                c_cells(m, t).groupTot = readFILE.ReadLine
                For o = 1 To 9
                    ' Setting the default property toggles the mark at the assigned value.
                    If readFILE.ReadLine = "True" Then c_cells(m, t)(o) = o
                Next o
                c_cells(m, t).row = readFILE.ReadLine
                c_cells(m, t).val = readFILE.ReadLine
            Next t
        Next m
        readFILE.ReadLine()
        For m = 0 To 40
            For t = 0 To 40
                cells(m, t) = readFILE.ReadLine
            Next t
        Next m
        For m = 1 To 9
            For t = 1 To 9
                grid(m, t).val = readFILE.ReadLine
            Next t
        Next m
        readFILE.ReadLine()
        ' The loop bound is the groupCOUNT read near the top, so it matches the number of pairs
        ' that were saved.
        For m = 1 To groupCOUNT
            groupTots(m) = readFILE.ReadLine
            groupSize(m) = readFILE.ReadLine
        Next m
        readFILE.Close()
        ' generating is cleared so that paintCHOICES does not choose the blank redraw.
        generating = False
        paintCHOICES()
    End Sub

    Private Sub hintFlash_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hintFlash.Tick
        paintCHOICES()
    End Sub
    Sub LOADBUTTON_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        loadmyOLDgame()
    End Sub

    Private Sub SAVEGRID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SAVEGRID.Click
        saveGRIDtoFILE()
    End Sub
    ''' <summary>
    ''' The current 81 values are added in memory as a new masque, then the whole file is rewritten
    ''' with the count and every masque (81 lines each). A third save gives a count of 3 and 1 + 243
    ''' lines. The new index goes into TextBox1 so LOADGRID can load it.
    ''' </summary>
    Sub saveGRIDtoFILE()
        Dim file As String
        file = Application.StartupPath & "\MASQUES.SDK"
        Dim writeFILE As New System.IO.StreamWriter(file)
        nummasques = nummasques + 1
        For m = 1 To 9
            For t = 1 To 9
                masques(nummasques, m, t) = c_cells(m, t).val
            Next t
        Next m
        writeFILE.WriteLine(nummasques)
        For l = 1 To nummasques
            For m = 1 To 9
                For t = 1 To 9
                    writeFILE.WriteLine(masques(l, m, t))
                Next t
            Next m
        Next l
        writeFILE.Close()
        TextBox1.Text = nummasques
    End Sub

    Private Sub LOADGRID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LOADGRID.Click
        ' The guard keeps the index from TextBox1 within 1 to nummasques before GETAGRID reads it
        ' again.
        If IsNumeric(TextBox1.Text) AndAlso CInt(TextBox1.Text) >= 1 AndAlso CInt(TextBox1.Text) <= nummasques Then GETAGRID()
    End Sub
    ''' <summary>
    ''' Clears the board including the border, copies the chosen masque into both c_cells and grid,
    ''' and sets numGroups to the largest group number found. For example, values up to 27 give
    ''' numGroups 27.
    ''' </summary>
    Private Sub GETAGRID()
        fixedMasque = True
        For m = 0 To 10
            For t = 0 To 10
                c_cells(m, t) = New cell
                c_cells(m, t).val = -1
            Next t
        Next m
        Randomize()

        Dim masqueNumber As Integer = CInt(TextBox1.Text)
        numGroups = 0
        For m = 1 To 9
            For t = 1 To 9
                c_cells(m, t).val = masques(masqueNumber, m, t)
                grid(m, t).val = masques(masqueNumber, m, t)
                numGroups = Math.Max(numGroups, grid(m, t).val)
            Next t
        Next m
        groupCOUNT = numGroups
        cheating = False
    End Sub

    ''' <summary>
    ''' Undo puts back one recorded cell string, steps the counter down, and recomputes options
    ''' before repainting.
    ''' </summary>
    Private Sub UNDO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If moveNUMBER > 0 Then
            cells(moveNumberX(moveNUMBER), moveNumberY(moveNUMBER)) = moveOriginal(moveNUMBER)
            moveNUMBER = moveNUMBER - 1
            getOPTIONS()
            paintCHOICES()
        End If

    End Sub

    ''' <summary>
    ''' Shows the solution until clockTimer fires 2 seconds later.
    ''' </summary>
    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click

        flashing = True
        clockTimer.Interval = 2000

        Me.RedrawSolution()

        clockTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' The timer is one-shot and clears every temporary view flag, whichever one started it. A
    ''' checked MenuItem33 turns cheating back on at the next paint.
    ''' </summary>
    Private Sub clockTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clockTimer.Tick
        cheating = False
        flashing = False
        checking = False
        RedrawGrids()
        clockTimer.Enabled = False

    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click

    End Sub

    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        loadmyOLDgame()
    End Sub

    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem22.Click
        savemyoldgame()
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        If moveNUMBER > 0 Then
            cells(moveNumberX(moveNUMBER), moveNumberY(moveNUMBER)) = moveOriginal(moveNUMBER)
            moveNUMBER = moveNUMBER - 1
            getOPTIONS()
            paintCHOICES()
        End If
    End Sub

    ''' <summary>
    ''' The check is toggled before acting, and exitsolvermode may set it back to checked.
    ''' </summary>
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        MenuItem12.Checked = Not MenuItem12.Checked
        If MenuItem12.Checked Then
            entersolvermode()
        Else
            exitsolvermode()
        End If

    End Sub

    Private Sub NEWBUTTON_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NEWBUTTON.Click
        gimmeanewgame()
    End Sub
    ''' <summary>
    ''' gapey is the cell size in pixels that the mouse mapping divides by. At 38, index 10 starts
    ''' at pixel 380.
    ''' </summary>
    Public Sub goSMALL()
        Width = 430
        Height = 480
        informationBAR.Width = Width
        informationBAR.Top = 0
        MainPuzzle.Left = 0
        MainPuzzle.Size = Size
        MainPuzzle.Width = 500
        MainPuzzle.Top = informationBAR.Height
        controlpanel1.Top = Height
        gapey = 38
        vspac = 8
        pencilTXToffset = 5
        txtXoffset = 12
        txtyoffset = 9
        txtSIZE = 14
        minitxtSIZE = 7
        possibilitySIZE = 8

        tickness2 = 1
        tickness = 4
    End Sub

    Public Sub goMEDIUM()
        MainPuzzle.Left = 0
        MainPuzzle.Top = informationBAR.Height
        gapey = 50
        vspac = 10
        Width = 550
        Height = 600
        MainPuzzle.Size = Size
        controlpanel1.Top = Height + 10
        informationBAR.Width = Width
        pencilTXToffset = 12
        txtXoffset = 12
        txtyoffset = 9
        txtSIZE = 24
        minitxtSIZE = 7
        possibilitySIZE = 15
        tickness2 = 1
        tickness = 4

    End Sub

    Public Sub goLARGE()
        Width = 900
        Height = 960
        informationBAR.Width = Width
        MainPuzzle.Left = 0
        MainPuzzle.Size = Size
        controlpanel1.Top = Height
        MainPuzzle.Top = informationBAR.Height
        txtSIZE = 34
        minitxtSIZE = 10
        possibilitySIZE = 25
        pencilTXToffset = 15
        txtXoffset = 15
        txtyoffset = 12
        gapey = 76
        vspac = 16
        tickness2 = 1
        tickness = 4

    End Sub

    ''' <summary>
    ''' Shows where the grid is wrong for 3 seconds.
    ''' </summary>
    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        checking = True
        clockTimer.Interval = 3000
        Me.RedrawWHEREWRONG()
        clockTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' The install value written when the key is created is overwritten at once with a value 5 days
    ''' ago, and status is reset on both paths.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Dim monkey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\\Microsoft\\belsalin\\1.0", True)
        If monkey Is Nothing Then
            monkey = Registry.CurrentUser.CreateSubKey("SOFTWARE\\Microsoft\\belsalin\\1.0")
            monkey.SetValue("install", DateAdd(DateInterval.Day, 10, Now))

            monkey.SetValue("status", "NotYet")
        End If
        monkey.SetValue("install", DateAdd(DateInterval.Day, -5, Now))

        monkey.SetValue("status", "NotYet")
        initialiseSquare()
    End Sub

    ''' <summary>
    ''' One-shot splash: it hides the board, disables the menus and fades in. Opacity is then set to
    ''' 1 because a hundred steps of 0.01 may not add up exactly. Timer2 finishes startup 4 seconds
    ''' later.
    ''' </summary>
    Private Sub splash_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles splashCLOCK.Tick
        informationBAR.Visible = False
        Label3.Visible = False
        MainPuzzle.Visible = False
        MenuItem1.Enabled = False
        MenuItem10.Enabled = False
        MenuItem18.Enabled = False

        startingcount = startingcount - 1
        splashCLOCK.Enabled = False
        For loo = 1 To 100
            For zz = 1 To 500
            Next zz
            Me.Opacity = Me.Opacity + 0.01
        Next loo
        Me.Opacity = 1
        Timer2.Interval = 4000
        Timer2.Enabled = True
    End Sub

    ''' <summary>
    ''' Saves on close (savemyoldgame writes nothing in input or solver mode), then fades out.
    ''' </summary>
    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        savemyoldgame()
        For loo = 1 To 100
            For zz = 1 To 5000
            Next zz
            Me.Opacity = Me.Opacity - 0.01
        Next loo
    End Sub


    ''' <summary>
    ''' The board and menus are restored only when freeTIME is above 0; otherwise the menus stay
    ''' disabled. The second paint shows the options computed by getOPTIONS.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Timer2.Enabled = False

        If freeTIME > 0 Then
            starting = False
            informationBAR.Visible = True


            goMEDIUM()

            MenuItem1.Enabled = True
            MenuItem10.Enabled = True
            MenuItem18.Enabled = True


            paintCHOICES()
            getOPTIONS()


            paintCHOICES()

        End If
    End Sub

    ''' <summary>
    ''' The result of ShowDialog is not checked, so Cancel still applies ColorDialog1.Color, which
    ''' keeps its previous value.
    ''' </summary>
    Public Sub showCOLORoption()
        ColorDialog1.AllowFullOpen = True
        ColorDialog1.AnyColor = True
        ColorDialog1.SolidColorOnly = False
        ColorDialog1.ShowHelp = True
        ColorDialog1.ShowDialog()
        BACKCOL = ColorDialog1.Color
        informationBAR.BackColor = BACKCOL
        paintCHOICES()

    End Sub

    ''' <summary>
    ''' The three size items act as one choice: the chosen one is checked and the other two
    ''' unchecked.
    ''' </summary>
    Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        goSMALL()
        paintCHOICES()
        MenuItem30.Checked = True
        MenuItem31.Checked = False
        MenuItem32.Checked = False
    End Sub

    Private Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem31.Click

        goMEDIUM()
        paintCHOICES()
        MenuItem31.Checked = True
        MenuItem32.Checked = False
        MenuItem30.Checked = False

    End Sub

    Private Sub MenuItem32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem32.Click
        goLARGE()
        paintCHOICES()
        MenuItem32.Checked = True
        MenuItem31.Checked = False
        MenuItem30.Checked = False
    End Sub

    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
        showCOLORoption()
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Dim aboutText As String
        aboutText = "          Killer!     Version 6.66 " & vbCrLf & vbCrLf
        aboutText = aboutText & "Killer! SuDoku created by GarmeVio" & vbCrLf
        aboutText = aboutText & "All rights reserved, Copyright 2006." & vbCrLf
        MsgBox(aboutText, MsgBoxStyle.SystemModal, "Killer!")

    End Sub



    ''' <summary>
    ''' Shows the possibilities for 5 seconds; MenuItem35 does the same for 10 seconds.
    ''' </summary>
    Private Sub MenuItem34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem34.Click
        getOPTIONS()
        cheating = True
        RedrawPOSSIBILITIES()
        clockTimer.Interval = 5000
        clockTimer.Enabled = True
    End Sub

    Private Sub MenuItem35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem35.Click
        getOPTIONS()
        cheating = True
        RedrawPOSSIBILITIES()
        clockTimer.Interval = 10000
        clockTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' A persistent possibilities view: while it is checked, paintCHOICES keeps cheating on across
    ''' repaints and timer ticks until it is unchecked.
    ''' </summary>
    Private Sub MenuItem33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem33.Click
        If MenuItem33.Checked Then
            getOPTIONS()
            MenuItem33.Checked = False
            cheating = False
            paintCHOICES()
        Else
            getOPTIONS()
            MenuItem33.Checked = True
            cheating = True
            RedrawPOSSIBILITIES()
        End If

    End Sub

End Class
