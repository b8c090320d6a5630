' Prepares the puzzle form when it loads: it builds an empty cell array, reads or creates per-user
' registration and trial data in the registry, lays out a 9×9 board of picture boxes and a
' ten-image digit palette, fills two lookup tables of digit combinations by sum and size, and
' reads the puzzle masks from a file beside the executable. Form1_Load only forwards to
' initialiseSquare, which does all of this in one fixed sequence. The registration step sets the
' shared fields registered and freeTIME and the menu state. freeTIME later decides whether
' MainPuzzle is shown. The saved game is restored only after the board, tables and masks exist,
' and the splash timer is enabled last.
Imports System.IO
Imports Microsoft.Win32


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "initialise"
    ''' <summary>
    ''' The form's Load event is the only caller shown, so all setup runs once, before the form is
    ''' first displayed.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        initialiseSquare()
    End Sub

    ''' <summary>
    ''' Its steps run strictly in order, and each later step relies on the fields filled by an
    ''' earlier one. The registry block is the only part wrapped in Try. A missing or unreadable
    ''' mask file throws out of this method.
    ''' </summary>
    Public Sub initialiseSquare()
        ' increment is the running vertical offset of a row and grows by gapee at the start of
        ' each band of three rows. increment2 does the same for columns but is reset on every row.
        Dim increment As Integer = 2
        Dim increment2 As Integer = 2
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim camefromTextFile As String
        Dim infile As System.IO.StreamReader
        ' The splash timer stays off during setup. The only place it is turned back on is the
        ' solverMODE check at the very end.
        splashCLOCK.Enabled = False
        informationBAR.Visible = True
        informationBAR.BackColor = BACKCOL

        ' Both indexes run 0 to 10, one wider on each side than the 1..9 board. Every cell starts
        ' with val = -1.
        For i = 0 To 10
            For j = 0 To 10
                c_cells(i, j) = New cell
                c_cells(i, j).val = -1
            Next
        Next

        Try
            Dim oldchecksum As String
            Dim newchksum As String
            Dim source As String
            ' The comparison string is derived from the per-user application data path. A key
            ' written under a different path therefore gives a different string and fails the
            ' check at the registered assignment.
            newchksum = Application.LocalUserAppDataPath
            oldchecksum = "?"
            ' The outer loop picks a start offset of 1 to 4 and the inner loop steps by 5.
            ' Positions that are multiples of 5 are never read. For the path "C:\PRO", the pass
            ' order reads O (6), ":" (2), "\" (3) and P (4), giving "P\:O?". The R at position 5
            ' is skipped.
            For i = 1 To 4
                For j = i To Len(newchksum) Step 5
                    ' Only the characters in this fixed set count, compared in upper case. Every
                    ' other character is dropped.
                    If UCase(Mid(newchksum, j, 1)) = "P" Or UCase(Mid(newchksum, j, 1)) = "R" Or UCase(Mid(newchksum, j, 1)) = "O" Or UCase(Mid(newchksum, j, 1)) = "M" Or UCase(Mid(newchksum, j, 1)) = "S" Or UCase(Mid(newchksum, j, 1)) = "T" Or UCase(Mid(newchksum, j, 1)) = "G" Or UCase(Mid(newchksum, j, 1)) = "\" Or UCase(Mid(newchksum, j, 1)) = ":" Or UCase(Mid(newchksum, j, 1)) = "2" Or UCase(Mid(newchksum, j, 1)) = " " Or UCase(Mid(newchksum, j, 1)) = "4" Or UCase(Mid(newchksum, j, 1)) = "." Or UCase(Mid(newchksum, j, 1)) = "6" Or UCase(Mid(newchksum, j, 1)) = "8" Or UCase(Mid(newchksum, j, 1)) = "0" Then
                        ' Each kept character is prepended, so the result is in reverse order of
                        ' reading and always ends with the initial "?".
                        oldchecksum = UCase(Mid(newchksum, j, 1)) & oldchecksum
                    End If
                Next
            Next

            Dim myregcopy As RegistryKey
            ' The key is opened writable under the current user hive. If it is missing, the branch
            ' below creates it.
            myregcopy = Registry.CurrentUser.OpenSubKey("SOFTWARE\\Microsoft\\puzzlekeys\\1.0", True)
            ' First run only: the key is created and seeded with the derived string, an end date
            ' and an unregistered status. An existing key is never reseeded here.
            If myregcopy Is Nothing Then
                myregcopy = Registry.CurrentUser.CreateSubKey("SOFTWARE\\Microsoft\\puzzlekeys\\1.0")
                myregcopy.SetValue("checksum", oldchecksum)
                ' The value stored as "install" is already the trial end date, nine days ahead,
                ' not the install time. It is stored as text and converted back to a Date when
                ' read below.
                myregcopy.SetValue("install", DateAdd(DateInterval.Day, 9, Now()))
                myregcopy.SetValue("status", "NotYet")

            End If
            ' If the key exists but lacks any of these values, the reads return Nothing. A Nothing
            ' status makes source.Equals throw, and control jumps to the Catch.
            source = myregcopy.GetValue("status")
            Dim s As String, d As Date
            s = myregcopy.GetValue("checksum")
            d = myregcopy.GetValue("install")
            ' This is the whole days from now until the stored end date. On the first run it is 9,
            ' and it goes negative once the date has passed.
            freeTIME = DateDiff(DateInterval.Day, Now, d)
            ' Registration needs both conditions: the exact status text and a stored string equal
            ' to the one just derived. VB's And evaluates both sides.
            registered = source.Equals("YesYes") And s = oldchecksum

            ' MenuItem12 (the Solver Mode entry) is enabled only here. In this branch freeTIME is
            ' not clamped, so a negative count still counts as non-zero in the visibility test at
            ' the end.
            If registered = True Then
                MenuItem12.Enabled = True
                MenuItem25.Visible = False
                Me.Text = "KILLER!    Registered Version"
            Else
                ' If the status claims registration but the derived string does not match, the
                ' user gets an error. freeTIME is forced to 0, which later hides MainPuzzle.
                If source.Equals("YesYes") Then
                    MsgBox("There seems to be an error in your registration" + vbCrLf + "please contact register@puzzles.example for help" + vbCrLf + "from the email you registered under." + vbCrLf + vbCrLf + "Sorry for any inconvenience.", MsgBoxStyle.Exclamation, "REGISTRATION ERROR")
                    freeTIME = 0
                End If
                ' The unregistered path disables solver mode and turns MenuItem25 into the
                ' registration prompt.
                MenuItem12.Enabled = False
                MenuItem25.Enabled = True
                MenuItem25.Text = "REGISTER! (please)"
                ' Clamping makes an expired trial read exactly 0. That lets the caption show 0
                ' days and the freeTIME = 0 test at the end hide the main puzzle.
                If freeTIME < 0 Then freeTIME = 0
                Dim myBSTR As String
                myBSTR = "KILLER! Registration is simple." + vbCrLf + vbCrLf
                myBSTR = myBSTR & "Register via PayPal (WWW.PAYPAL.COM) sending $10 (or £5) to register@puzzles.example" + vbCrLf
                myBSTR = myBSTR & "In return you will receive a registration code which will stop the nag screen" + vbCrLf
                myBSTR = myBSTR & "and will also enable you to get free updates released in response to user " + vbCrLf
                myBSTR = myBSTR & "requests and innovations! - and enable SOLVER MODE!!!" + vbCrLf + vbCrLf
                myBSTR = myBSTR & "If you're enjoying using the program" + vbCrLf
                myBSTR = myBSTR & "then please support its developer!" + vbCrLf

                ' This is a modal message box, so setup pauses here until the user dismisses it.
                ' The caption carries the remaining-day count.
                MsgBox(myBSTR, MsgBoxStyle.Information, "You have " & freeTIME & " days of your trial left")


                ' The same text is rebuilt with shorter, hand-padded lines to fit Label3. The
                ' label is hidden at the end of setup either way.
                myBSTR = "KILLER! Registration is simple." + vbCrLf + vbCrLf
                myBSTR = myBSTR & "Register via PayPal (WWW.PAYPAL.COM) sending" + vbCrLf
                myBSTR = myBSTR & "$10 (or £5) to << register@puzzles.example >>" + vbCrLf
                myBSTR = myBSTR & "In return  you  will receive  a registration" + vbCrLf
                myBSTR = myBSTR & "code which will stop the nag screen and also" + vbCrLf
                myBSTR = myBSTR & "enable you to get free updates released as a" + vbCrLf
                myBSTR = myBSTR & "response  to  user requests and innovations!" + vbCrLf
                myBSTR = myBSTR & "    It will also enable SOLVER MODE!!!" + vbCrLf + vbCrLf
                myBSTR = myBSTR & "   If you're enjoying using the program" + vbCrLf
                myBSTR = myBSTR & "       please support its developer!" + vbCrLf

                Label3.Text = myBSTR

            End If
        Catch ex As Exception
            ' Any exception in the registry block lands here. freeTIME keeps whatever value it
            ' held when the exception hit, so whether the puzzle shows later depends on how far
            ' the Try got.
            registered = False
            MenuItem12.Enabled = False
        End Try

        ' Difficulty always starts at level 2, with its menu tick set to match and the other two
        ' cleared, whatever was chosen before.
        MenuItem19.Checked = False
        MenuItem20.Checked = True
        MenuItem21.Checked = False
        difficultyLevel = 2

        Me.Text = "KILLER! - Intermediate Level!"
        lblEnterNumbers.Visible = False
        MenuItem12.Text = "Solver Mode"
        Button3.Visible = True

        ' Rows i and columns j both run 1 to 9. The screen position comes from the index times
        ' sizee plus the accumulated block gaps.
        For i = 1 To 9
            ' The condition is true for i = 1, 4 and 7, so a gap of gapee opens before each band
            ' of three rows. For example, row 1 has Top = sizee + 2 + gapee and row 4 has Top =
            ' 4*sizee + 2 + 2*gapee.
            If (i + 2) Mod 3 = 0 Then increment = increment + gapee
            increment2 = 0
            For j = 1 To 9
                ' The columns use the same rule, but increment2 starts at 0 instead of 2. Column 1
                ' sits at Left = sizee + gapee and column 4 at 4*sizee + 2*gapee.
                If (j + 2) Mod 3 = 0 Then increment2 = increment2 + gapee
                grid(i, j) = New square
                grid(i, j).pic = New PictureBox
                grid(i, j).original = False

                With grid(i, j).pic
                    ' Each square gets its own clone of image 0, so changing one picture does not
                    ' touch the shared image list entry.
                    .Image = images.Images(0).Clone
                    .SizeMode = PictureBoxSizeMode.StretchImage
                    .Left = j * sizee + increment2
                    .Top = i * sizee + increment
                    ' Making the boxes one pixel smaller than the sizee pitch leaves a one-pixel
                    ' seam between neighbouring squares.
                    .Width = sizee - 1
                    .Height = sizee - 1
                    .Visible = True
                    .Enabled = True
                    ' Each new picture box is sent to the back of the z-order as it is configured.
                    .SendToBack()
                End With

                ' x holds the column and y holds the row. These are the reverse of the i, j order
                ' used to index grid.
                grid(i, j).x = j  'ie on whole board to show quad - for constraints
                grid(i, j).y = i
            Next
        Next
        ' photos refers to the same image list as images, not a separate copy of its contents.
        photos = images

        ' minis is indexed by digit 0 to 9, and each entry's val equals its index.
        For i = 0 To 9
            minis(i) = New miniSquare
            minis(i).Minipic = New PictureBox
            minis(i).val = i
        Next

        ' The designer's picture boxes replace the boxes created just above. Index 0 maps to
        ' PictureBox10, not PictureBox0.
        minis(1).Minipic = PictureBox1
        minis(2).Minipic = PictureBox2
        minis(3).Minipic = PictureBox3
        minis(4).Minipic = PictureBox4
        minis(5).Minipic = PictureBox5
        minis(6).Minipic = PictureBox6
        minis(7).Minipic = PictureBox7
        minis(8).Minipic = PictureBox8
        minis(9).Minipic = PictureBox9
        minis(0).Minipic = PictureBox10

        ' The image for digit i is images.Images(i + characterOffset + 18). With a characterOffset
        ' of 0, digit 1 uses image 19 and digit 9 uses image 27.
        For i = 1 To 9
            minis(i).Minipic.Image = images.Images(i + characterOffset + 18)
        Next

        ' Index 0 uses a fixed image slot that does not depend on characterOffset.
        minis(0).Minipic.Image = images.Images(55)

        ' CoMBos(sum, size) holds how many strings are stored in CoMBo for that sum and size. For
        ' example, CoMBos(9, 3) = 3 matches CoMBo(9, 3, 1..3) = 621, 531, 432. Pairs never
        ' assigned keep the array's default value.
        CoMBos(9, 3) = 3
        CoMBos(9, 2) = 4
        CoMBos(8, 3) = 2
        CoMBos(8, 2) = 3
        CoMBos(7, 3) = 1
        CoMBos(7, 2) = 3
        CoMBos(6, 3) = 1
        CoMBos(6, 2) = 2
        CoMBos(5, 2) = 2
        CoMBos(45, 9) = 1
        CoMBos(44, 8) = 1
        CoMBos(43, 8) = 1
        CoMBos(42, 8) = 1
        CoMBos(42, 7) = 1
        CoMBos(41, 8) = 1
        CoMBos(41, 7) = 1
        CoMBos(40, 8) = 1
        CoMBos(40, 7) = 2
        CoMBos(4, 2) = 1
        CoMBos(39, 8) = 1
        CoMBos(39, 7) = 2
        CoMBos(39, 6) = 1
        CoMBos(38, 8) = 1
        CoMBos(38, 7) = 3
        CoMBos(38, 6) = 1
        CoMBos(37, 8) = 1
        CoMBos(37, 7) = 3
        CoMBos(37, 6) = 2
        CoMBos(36, 8) = 1
        CoMBos(36, 7) = 4
        CoMBos(36, 6) = 3
        CoMBos(35, 7) = 4
        CoMBos(35, 6) = 4
        CoMBos(35, 5) = 1
        CoMBos(34, 7) = 4
        CoMBos(34, 6) = 5
        CoMBos(34, 5) = 1
        CoMBos(33, 7) = 3
        CoMBos(33, 6) = 7
        CoMBos(33, 5) = 2
        CoMBos(32, 7) = 3
        CoMBos(32, 6) = 7
        CoMBos(32, 5) = 3
        CoMBos(31, 7) = 2
        CoMBos(31, 6) = 8
        CoMBos(31, 5) = 5
        CoMBos(30, 7) = 2
        CoMBos(30, 6) = 8
        CoMBos(30, 5) = 6
        CoMBos(30, 4) = 1
        CoMBos(3, 2) = 1
        CoMBos(29, 7) = 1
        CoMBos(29, 6) = 8
        CoMBos(29, 5) = 8
        CoMBos(29, 4) = 1
        CoMBos(28, 7) = 1
        CoMBos(28, 6) = 7
        CoMBos(28, 5) = 9
        CoMBos(28, 4) = 2
        CoMBos(27, 6) = 7
        CoMBos(27, 5) = 11
        CoMBos(27, 4) = 3
        CoMBos(26, 6) = 5
        CoMBos(26, 5) = 11
        CoMBos(26, 4) = 5
        CoMBos(25, 6) = 4
        CoMBos(25, 5) = 12
        CoMBos(25, 4) = 6
        CoMBos(24, 6) = 3
        CoMBos(24, 5) = 11
        CoMBos(24, 4) = 8
        CoMBos(24, 3) = 1
        CoMBos(23, 6) = 2
        CoMBos(23, 5) = 11
        CoMBos(23, 4) = 9
        CoMBos(23, 3) = 1
        CoMBos(22, 6) = 1
        CoMBos(22, 5) = 9
        CoMBos(22, 4) = 11
        CoMBos(22, 3) = 2
        CoMBos(21, 6) = 1
        CoMBos(21, 5) = 8
        CoMBos(21, 4) = 11
        CoMBos(21, 3) = 3
        CoMBos(20, 5) = 6
        CoMBos(20, 4) = 12
        CoMBos(20, 3) = 4
        CoMBos(19, 5) = 5
        CoMBos(19, 4) = 11
        CoMBos(19, 3) = 5
        CoMBos(18, 5) = 3
        CoMBos(18, 4) = 11
        CoMBos(18, 3) = 7
        CoMBos(17, 5) = 2
        CoMBos(17, 4) = 9
        CoMBos(17, 3) = 7
        CoMBos(17, 2) = 1
        CoMBos(16, 5) = 1
        CoMBos(16, 4) = 8
        CoMBos(16, 3) = 8
        CoMBos(16, 2) = 1
        CoMBos(15, 5) = 1
        CoMBos(15, 4) = 6
        CoMBos(15, 3) = 8
        CoMBos(15, 2) = 2
        CoMBos(14, 4) = 5
        CoMBos(14, 3) = 8
        CoMBos(14, 2) = 2
        CoMBos(13, 4) = 3
        CoMBos(13, 3) = 7
        CoMBos(13, 2) = 3
        CoMBos(12, 4) = 2
        CoMBos(12, 3) = 7
        CoMBos(12, 2) = 3
        CoMBos(11, 4) = 1
        CoMBos(11, 3) = 5
        CoMBos(11, 2) = 4
        CoMBos(10, 4) = 1
        CoMBos(10, 3) = 4
        CoMBos(10, 2) = 4

        ' Each CoMBo(sum, size, n) is a string of distinct digits 1 to 9 in descending order. Its
        ' length is size and its digits add to sum, so "621" gives 6+2+1 = 9 with three digits.
        ' The index n runs from 1 to CoMBos(sum, size).
        CoMBo(9, 3, 3) = "432"
        CoMBo(9, 3, 2) = "531"
        CoMBo(9, 3, 1) = "621"
        CoMBo(9, 2, 4) = "54"
        CoMBo(9, 2, 3) = "63"
        CoMBo(9, 2, 2) = "72"
        CoMBo(9, 2, 1) = "81"
        CoMBo(8, 3, 2) = "431"
        CoMBo(8, 3, 1) = "521"
        CoMBo(8, 2, 3) = "53"
        CoMBo(8, 2, 2) = "62"
        CoMBo(8, 2, 1) = "71"
        CoMBo(7, 3, 1) = "421"
        CoMBo(7, 2, 3) = "43"
        CoMBo(7, 2, 2) = "52"
        CoMBo(7, 2, 1) = "61"
        CoMBo(6, 3, 1) = "321"
        CoMBo(6, 2, 2) = "42"
        CoMBo(6, 2, 1) = "51"
        CoMBo(5, 2, 2) = "32"
        CoMBo(5, 2, 1) = "41"


        ' Within each sum and size, n = 1 is the greatest string and the strings decrease as n
        ' rises. For example, CoMBo(10, 3, n) runs 721, 631, 541, 532. Where a count exceeds 9,
        ' entries from 10 on continue the same order (87651, 87642, 87543 for sum 27, size 5), even
        ' though they are written out of sequence in the source.
        CoMBo(45, 9, 1) = "987654321"
        CoMBo(44, 8, 1) = "98765432"
        CoMBo(43, 8, 1) = "98765431"
        CoMBo(42, 8, 1) = "98765421"
        CoMBo(42, 7, 1) = "9876543"
        CoMBo(41, 8, 1) = "98765321"
        CoMBo(41, 7, 1) = "9876542"
        CoMBo(40, 8, 1) = "98764321"
        CoMBo(40, 7, 2) = "9876532"
        CoMBo(40, 7, 1) = "9876541"
        CoMBo(4, 2, 1) = "31"
        CoMBo(39, 8, 1) = "98754321"
        CoMBo(39, 7, 2) = "9876432"
        CoMBo(39, 7, 1) = "9876531"
        CoMBo(39, 6, 1) = "987654"
        CoMBo(38, 8, 1) = "98654321"
        CoMBo(38, 7, 3) = "9875432"
        CoMBo(38, 7, 2) = "9876431"
        CoMBo(38, 7, 1) = "9876521"
        CoMBo(38, 6, 1) = "987653"
        CoMBo(37, 8, 1) = "97654321"
        CoMBo(37, 7, 3) = "9865432"
        CoMBo(37, 7, 2) = "9875431"
        CoMBo(37, 7, 1) = "9876421"
        CoMBo(37, 6, 2) = "987643"
        CoMBo(37, 6, 1) = "987652"
        CoMBo(36, 8, 1) = "87654321"
        CoMBo(36, 7, 4) = "9765432"
        CoMBo(36, 7, 3) = "9865431"
        CoMBo(36, 7, 2) = "9875421"
        CoMBo(36, 7, 1) = "9876321"
        CoMBo(36, 6, 3) = "987543"
        CoMBo(36, 6, 2) = "987642"
        CoMBo(36, 6, 1) = "987651"
        CoMBo(35, 7, 4) = "8765432"
        CoMBo(35, 7, 3) = "9765431"
        CoMBo(35, 7, 2) = "9865421"
        CoMBo(35, 7, 1) = "9875321"
        CoMBo(35, 6, 4) = "986543"
        CoMBo(35, 6, 3) = "987542"
        CoMBo(35, 6, 2) = "987632"
        CoMBo(35, 6, 1) = "987641"
        CoMBo(35, 5, 1) = "98765"
        CoMBo(34, 7, 4) = "8765431"
        CoMBo(34, 7, 3) = "9765421"
        CoMBo(34, 7, 2) = "9865321"
        CoMBo(34, 7, 1) = "9874321"
        CoMBo(34, 6, 5) = "976543"
        CoMBo(34, 6, 4) = "986542"
        CoMBo(34, 6, 3) = "987532"
        CoMBo(34, 6, 2) = "987541"
        CoMBo(34, 6, 1) = "987631"
        CoMBo(34, 5, 1) = "98764"
        CoMBo(33, 7, 3) = "8765421"
        CoMBo(33, 7, 2) = "9765321"
        CoMBo(33, 7, 1) = "9864321"
        CoMBo(33, 6, 7) = "876543"
        CoMBo(33, 6, 6) = "976542"
        CoMBo(33, 6, 5) = "986532"
        CoMBo(33, 6, 4) = "986541"
        CoMBo(33, 6, 3) = "987432"
        CoMBo(33, 6, 2) = "987531"
        CoMBo(33, 6, 1) = "987621"
        CoMBo(33, 5, 2) = "98754"
        CoMBo(33, 5, 1) = "98763"
        CoMBo(32, 7, 3) = "8765321"
        CoMBo(32, 7, 2) = "9764321"
        CoMBo(32, 7, 1) = "9854321"
        CoMBo(32, 6, 7) = "876542"
        CoMBo(32, 6, 6) = "976532"
        CoMBo(32, 6, 5) = "976541"
        CoMBo(32, 6, 4) = "986432"
        CoMBo(32, 6, 3) = "986531"
        CoMBo(32, 6, 2) = "987431"
        CoMBo(32, 6, 1) = "987521"
        CoMBo(32, 5, 3) = "98654"
        CoMBo(32, 5, 2) = "98753"
        CoMBo(32, 5, 1) = "98762"
        CoMBo(31, 7, 2) = "8764321"
        CoMBo(31, 7, 1) = "9754321"
        CoMBo(31, 6, 8) = "876532"
        CoMBo(31, 6, 7) = "876541"
        CoMBo(31, 6, 6) = "976432"
        CoMBo(31, 6, 5) = "976531"
        CoMBo(31, 6, 4) = "985432"
        CoMBo(31, 6, 3) = "986431"
        CoMBo(31, 6, 2) = "986521"
        CoMBo(31, 6, 1) = "987421"
        CoMBo(31, 5, 5) = "97654"
        CoMBo(31, 5, 4) = "98653"
        CoMBo(31, 5, 3) = "98743"
        CoMBo(31, 5, 2) = "98752"
        CoMBo(31, 5, 1) = "98761"
        CoMBo(30, 7, 2) = "8754321"
        CoMBo(30, 7, 1) = "9654321"
        CoMBo(30, 6, 8) = "876432"
        CoMBo(30, 6, 7) = "876531"
        CoMBo(30, 6, 6) = "975432"
        CoMBo(30, 6, 5) = "976431"
        CoMBo(30, 6, 4) = "976521"
        CoMBo(30, 6, 3) = "985431"
        CoMBo(30, 6, 2) = "986421"
        CoMBo(30, 6, 1) = "987321"
        CoMBo(30, 5, 6) = "87654"
        CoMBo(30, 5, 5) = "97653"
        CoMBo(30, 5, 4) = "98643"
        CoMBo(30, 5, 3) = "98652"
        CoMBo(30, 5, 2) = "98742"
        CoMBo(30, 5, 1) = "98751"
        CoMBo(30, 4, 1) = "9876"
        CoMBo(3, 2, 1) = "21"

        CoMBo(29, 7, 1) = "8654321"
        CoMBo(29, 6, 8) = "875432"
        CoMBo(29, 6, 7) = "876431"
        CoMBo(29, 6, 6) = "876521"
        CoMBo(29, 6, 5) = "965432"
        CoMBo(29, 6, 4) = "975431"
        CoMBo(29, 6, 3) = "976421"
        CoMBo(29, 6, 2) = "985421"
        CoMBo(29, 6, 1) = "986321"
        CoMBo(29, 5, 8) = "87653"
        CoMBo(29, 5, 7) = "97643"
        CoMBo(29, 5, 6) = "97652"
        CoMBo(29, 5, 5) = "98543"
        CoMBo(29, 5, 4) = "98642"
        CoMBo(29, 5, 3) = "98651"
        CoMBo(29, 5, 2) = "98732"
        CoMBo(29, 5, 1) = "98741"
        CoMBo(29, 4, 1) = "9875"
        CoMBo(28, 7, 1) = "7654321"
        CoMBo(28, 6, 7) = "865432"
        CoMBo(28, 6, 6) = "875431"
        CoMBo(28, 6, 5) = "876421"
        CoMBo(28, 6, 4) = "965431"
        CoMBo(28, 6, 3) = "975421"
        CoMBo(28, 6, 2) = "976321"
        CoMBo(28, 6, 1) = "985321"
        CoMBo(28, 5, 9) = "87643"
        CoMBo(28, 5, 8) = "87652"
        CoMBo(28, 5, 7) = "97543"
        CoMBo(28, 5, 6) = "97642"
        CoMBo(28, 5, 5) = "97651"
        CoMBo(28, 5, 4) = "98542"
        CoMBo(28, 5, 3) = "98632"
        CoMBo(28, 5, 2) = "98641"
        CoMBo(28, 5, 1) = "98731"
        CoMBo(28, 4, 2) = "9865"
        CoMBo(28, 4, 1) = "9874"
        CoMBo(27, 6, 7) = "765432"
        CoMBo(27, 6, 6) = "865431"
        CoMBo(27, 6, 5) = "875421"
        CoMBo(27, 6, 4) = "876321"
        CoMBo(27, 6, 3) = "965421"
        CoMBo(27, 6, 2) = "975321"
        CoMBo(27, 6, 1) = "984321"
        CoMBo(27, 5, 9) = "87651"
        CoMBo(27, 5, 8) = "96543"
        CoMBo(27, 5, 7) = "97542"
        CoMBo(27, 5, 6) = "97632"
        CoMBo(27, 5, 5) = "97641"
        CoMBo(27, 5, 4) = "98532"
        CoMBo(27, 5, 3) = "98541"
        CoMBo(27, 5, 2) = "98631"
        ' For sum 27 and size 5, CoMBos gives 11, so indexes 10 and 11 are needed beyond the
        ' single-digit range.
        CoMBo(27, 5, 11) = "87543"
        CoMBo(27, 5, 10) = "87642"
        CoMBo(27, 5, 1) = "98721"
        CoMBo(27, 4, 3) = "9765"
        CoMBo(27, 4, 2) = "9864"
        CoMBo(27, 4, 1) = "9873"
        CoMBo(26, 6, 5) = "765431"
        CoMBo(26, 6, 4) = "865421"
        CoMBo(26, 6, 3) = "875321"
        CoMBo(26, 6, 2) = "965321"
        CoMBo(26, 6, 1) = "974321"
        CoMBo(26, 5, 9) = "87632"
        CoMBo(26, 5, 8) = "87641"
        CoMBo(26, 5, 7) = "96542"
        CoMBo(26, 5, 6) = "97532"
        CoMBo(26, 5, 5) = "97541"
        CoMBo(26, 5, 4) = "97631"
        CoMBo(26, 5, 3) = "98432"
        CoMBo(26, 5, 2) = "98531"
        CoMBo(26, 5, 11) = "86543"
        CoMBo(26, 5, 10) = "87542"
        CoMBo(26, 5, 1) = "98621"
        CoMBo(26, 4, 5) = "8765"
        CoMBo(26, 4, 4) = "9764"
        CoMBo(26, 4, 3) = "9854"
        CoMBo(26, 4, 2) = "9863"
        CoMBo(26, 4, 1) = "9872"
        CoMBo(25, 6, 4) = "765421"
        CoMBo(25, 6, 3) = "865321"
        CoMBo(25, 6, 2) = "874321"
        CoMBo(25, 6, 1) = "964321"
        CoMBo(25, 5, 9) = "87541"
        CoMBo(25, 5, 8) = "87631"
        CoMBo(25, 5, 7) = "96532"
        CoMBo(25, 5, 6) = "96541"
        CoMBo(25, 5, 5) = "97432"
        CoMBo(25, 5, 4) = "97531"
        CoMBo(25, 5, 3) = "97621"
        CoMBo(25, 5, 2) = "98431"
        CoMBo(25, 5, 12) = "76543"
        CoMBo(25, 5, 11) = "86542"
        CoMBo(25, 5, 10) = "87532"
        CoMBo(25, 5, 1) = "98521"
        CoMBo(25, 4, 6) = "8764"
        CoMBo(25, 4, 5) = "9754"
        CoMBo(25, 4, 4) = "9763"
        CoMBo(25, 4, 3) = "9853"
        CoMBo(25, 4, 2) = "9862"
        CoMBo(25, 4, 1) = "9871"
        CoMBo(24, 6, 3) = "765321"
        CoMBo(24, 6, 2) = "864321"
        CoMBo(24, 6, 1) = "954321"
        CoMBo(24, 5, 9) = "86541"
        CoMBo(24, 5, 8) = "87432"
        CoMBo(24, 5, 7) = "87531"
        CoMBo(24, 5, 6) = "87621"
        CoMBo(24, 5, 5) = "96432"
        CoMBo(24, 5, 4) = "96531"
        CoMBo(24, 5, 3) = "97431"
        CoMBo(24, 5, 2) = "97521"
        CoMBo(24, 5, 11) = "76542"
        CoMBo(24, 5, 10) = "86532"
        CoMBo(24, 5, 1) = "98421"
        CoMBo(24, 4, 8) = "8754"
        CoMBo(24, 4, 7) = "8763"
        CoMBo(24, 4, 6) = "9654"
        CoMBo(24, 4, 5) = "9753"
        CoMBo(24, 4, 4) = "9762"
        CoMBo(24, 4, 3) = "9843"
        CoMBo(24, 4, 2) = "9852"
        CoMBo(24, 4, 1) = "9861"
        CoMBo(24, 3, 1) = "987"
        CoMBo(23, 6, 2) = "764321"
        CoMBo(23, 6, 1) = "854321"
        CoMBo(23, 5, 9) = "86432"
        CoMBo(23, 5, 8) = "86531"
        CoMBo(23, 5, 7) = "87431"
        CoMBo(23, 5, 6) = "87521"
        CoMBo(23, 5, 5) = "95432"
        CoMBo(23, 5, 4) = "96431"
        CoMBo(23, 5, 3) = "96521"
        CoMBo(23, 5, 2) = "97421"
        CoMBo(23, 5, 11) = "76532"
        CoMBo(23, 5, 10) = "76541"
        CoMBo(23, 5, 1) = "98321"
        CoMBo(23, 4, 9) = "8654"
        CoMBo(23, 4, 8) = "8753"
        CoMBo(23, 4, 7) = "8762"
        CoMBo(23, 4, 6) = "9653"
        CoMBo(23, 4, 5) = "9743"
        CoMBo(23, 4, 4) = "9752"
        CoMBo(23, 4, 3) = "9761"
        CoMBo(23, 4, 2) = "9842"
        CoMBo(23, 4, 1) = "9851"
        CoMBo(23, 3, 1) = "986"
        CoMBo(22, 6, 1) = "754321"
        CoMBo(22, 5, 9) = "76432"
        CoMBo(22, 5, 8) = "76531"
        CoMBo(22, 5, 7) = "85432"
        CoMBo(22, 5, 6) = "86431"
        CoMBo(22, 5, 5) = "86521"
        CoMBo(22, 5, 4) = "87421"
        CoMBo(22, 5, 3) = "95431"
        CoMBo(22, 5, 2) = "96421"
        CoMBo(22, 5, 1) = "97321"
        CoMBo(22, 4, 9) = "8743"
        CoMBo(22, 4, 8) = "8752"
        CoMBo(22, 4, 7) = "8761"
        CoMBo(22, 4, 6) = "9643"
        CoMBo(22, 4, 5) = "9652"
        CoMBo(22, 4, 4) = "9742"
        CoMBo(22, 4, 3) = "9751"
        CoMBo(22, 4, 2) = "9832"
        CoMBo(22, 4, 11) = "7654"
        CoMBo(22, 4, 10) = "8653"
        CoMBo(22, 4, 1) = "9841"
        CoMBo(22, 3, 2) = "976"
        CoMBo(22, 3, 1) = "985"
        CoMBo(21, 6, 1) = "654321"
        CoMBo(21, 5, 8) = "75432"
        CoMBo(21, 5, 7) = "76431"
        CoMBo(21, 5, 6) = "76521"
        CoMBo(21, 5, 5) = "85431"
        CoMBo(21, 5, 4) = "86421"
        CoMBo(21, 5, 3) = "87321"
        CoMBo(21, 5, 2) = "95421"
        CoMBo(21, 5, 1) = "96321"
        CoMBo(21, 4, 9) = "8652"
        CoMBo(21, 4, 8) = "8742"
        CoMBo(21, 4, 7) = "8751"
        CoMBo(21, 4, 6) = "9543"
        CoMBo(21, 4, 5) = "9642"
        CoMBo(21, 4, 4) = "9651"
        CoMBo(21, 4, 3) = "9732"
        CoMBo(21, 4, 2) = "9741"
        CoMBo(21, 4, 11) = "7653"
        CoMBo(21, 4, 10) = "8643"
        CoMBo(21, 4, 1) = "9831"
        CoMBo(21, 3, 3) = "876"
        CoMBo(21, 3, 2) = "975"
        CoMBo(21, 3, 1) = "984"
        CoMBo(20, 5, 6) = "65432"
        CoMBo(20, 5, 5) = "75431"
        CoMBo(20, 5, 4) = "76421"
        CoMBo(20, 5, 3) = "85421"
        CoMBo(20, 5, 2) = "86321"
        CoMBo(20, 5, 1) = "95321"
        CoMBo(20, 4, 9) = "8642"
        CoMBo(20, 4, 8) = "8651"
        CoMBo(20, 4, 7) = "8732"
        CoMBo(20, 4, 6) = "8741"
        CoMBo(20, 4, 5) = "9542"
        CoMBo(20, 4, 4) = "9632"
        CoMBo(20, 4, 3) = "9641"
        CoMBo(20, 4, 2) = "9731"
        CoMBo(20, 4, 12) = "7643"
        CoMBo(20, 4, 11) = "7652"
        CoMBo(20, 4, 10) = "8543"
        CoMBo(20, 4, 1) = "9821"
        CoMBo(20, 3, 4) = "875"
        CoMBo(20, 3, 3) = "965"
        CoMBo(20, 3, 2) = "974"
        CoMBo(20, 3, 1) = "983"
        CoMBo(19, 5, 5) = "65431"
        CoMBo(19, 5, 4) = "75421"
        CoMBo(19, 5, 3) = "76321"
        CoMBo(19, 5, 2) = "85321"
        CoMBo(19, 5, 1) = "94321"
        CoMBo(19, 4, 9) = "7651"
        CoMBo(19, 4, 8) = "8542"
        CoMBo(19, 4, 7) = "8632"
        CoMBo(19, 4, 6) = "8641"
        CoMBo(19, 4, 5) = "8731"
        CoMBo(19, 4, 4) = "9532"
        CoMBo(19, 4, 3) = "9541"
        CoMBo(19, 4, 2) = "9631"
        CoMBo(19, 4, 11) = "7543"
        CoMBo(19, 4, 10) = "7642"
        CoMBo(19, 4, 1) = "9721"
        CoMBo(19, 3, 5) = "865"
        CoMBo(19, 3, 4) = "874"
        CoMBo(19, 3, 3) = "964"
        CoMBo(19, 3, 2) = "973"
        CoMBo(19, 3, 1) = "982"
        CoMBo(18, 5, 3) = "65421"
        CoMBo(18, 5, 2) = "75321"
        CoMBo(18, 5, 1) = "84321"
        CoMBo(18, 4, 9) = "7632"
        CoMBo(18, 4, 8) = "7641"
        CoMBo(18, 4, 7) = "8532"
        CoMBo(18, 4, 6) = "8541"
        CoMBo(18, 4, 5) = "8631"
        CoMBo(18, 4, 4) = "8721"
        CoMBo(18, 4, 3) = "9432"
        CoMBo(18, 4, 2) = "9531"
        CoMBo(18, 4, 11) = "6543"
        CoMBo(18, 4, 10) = "7542"
        CoMBo(18, 4, 1) = "9621"
        CoMBo(18, 3, 7) = "765"
        CoMBo(18, 3, 6) = "864"
        CoMBo(18, 3, 5) = "873"
        CoMBo(18, 3, 4) = "954"
        CoMBo(18, 3, 3) = "963"
        CoMBo(18, 3, 2) = "972"
        CoMBo(18, 3, 1) = "981"
        CoMBo(17, 5, 2) = "65321"
        CoMBo(17, 5, 1) = "74321"
        CoMBo(17, 4, 9) = "6542"
        CoMBo(17, 4, 8) = "7532"
        CoMBo(17, 4, 7) = "7541"
        CoMBo(17, 4, 6) = "7631"
        CoMBo(17, 4, 5) = "8432"
        CoMBo(17, 4, 4) = "8531"
        CoMBo(17, 4, 3) = "8621"
        CoMBo(17, 4, 2) = "9431"
        CoMBo(17, 4, 1) = "9521"
        CoMBo(17, 3, 7) = "764"
        CoMBo(17, 3, 6) = "854"
        CoMBo(17, 3, 5) = "863"
        CoMBo(17, 3, 4) = "872"
        CoMBo(17, 3, 3) = "953"
        CoMBo(17, 3, 2) = "962"
        CoMBo(17, 3, 1) = "971"
        CoMBo(17, 2, 1) = "98"
        CoMBo(16, 5, 1) = "64321"
        CoMBo(16, 4, 8) = "6532"
        CoMBo(16, 4, 7) = "6541"
        CoMBo(16, 4, 6) = "7432"
        CoMBo(16, 4, 5) = "7531"
        CoMBo(16, 4, 4) = "7621"
        CoMBo(16, 4, 3) = "8431"
        CoMBo(16, 4, 2) = "8521"
        CoMBo(16, 4, 1) = "9421"
        CoMBo(16, 3, 8) = "754"
        CoMBo(16, 3, 7) = "763"
        CoMBo(16, 3, 6) = "853"
        CoMBo(16, 3, 5) = "862"
        CoMBo(16, 3, 4) = "871"
        CoMBo(16, 3, 3) = "943"
        CoMBo(16, 3, 2) = "952"
        CoMBo(16, 3, 1) = "961"
        CoMBo(16, 2, 1) = "97"
        CoMBo(15, 5, 1) = "54321"
        CoMBo(15, 4, 6) = "6432"
        CoMBo(15, 4, 5) = "6531"
        CoMBo(15, 4, 4) = "7431"
        CoMBo(15, 4, 3) = "7521"
        CoMBo(15, 4, 2) = "8421"
        CoMBo(15, 4, 1) = "9321"
        CoMBo(15, 3, 8) = "654"
        CoMBo(15, 3, 7) = "753"
        CoMBo(15, 3, 6) = "762"
        CoMBo(15, 3, 5) = "843"
        CoMBo(15, 3, 4) = "852"
        CoMBo(15, 3, 3) = "861"
        CoMBo(15, 3, 2) = "942"
        CoMBo(15, 3, 1) = "951"
        CoMBo(15, 2, 2) = "87"
        CoMBo(15, 2, 1) = "96"
        CoMBo(14, 4, 5) = "5432"
        CoMBo(14, 4, 4) = "6431"
        CoMBo(14, 4, 3) = "6521"
        CoMBo(14, 4, 2) = "7421"
        CoMBo(14, 4, 1) = "8321"
        CoMBo(14, 3, 8) = "653"
        CoMBo(14, 3, 7) = "743"
        CoMBo(14, 3, 6) = "752"
        CoMBo(14, 3, 5) = "761"
        CoMBo(14, 3, 4) = "842"
        CoMBo(14, 3, 3) = "851"
        CoMBo(14, 3, 2) = "932"
        CoMBo(14, 3, 1) = "941"
        CoMBo(14, 2, 2) = "86"
        CoMBo(14, 2, 1) = "95"
        CoMBo(13, 4, 3) = "5431"
        CoMBo(13, 4, 2) = "6421"
        CoMBo(13, 4, 1) = "7321"
        CoMBo(13, 3, 7) = "643"
        CoMBo(13, 3, 6) = "652"
        CoMBo(13, 3, 5) = "742"
        CoMBo(13, 3, 4) = "751"
        CoMBo(13, 3, 3) = "832"
        CoMBo(13, 3, 2) = "841"
        CoMBo(13, 3, 1) = "931"
        CoMBo(13, 2, 3) = "76"
        CoMBo(13, 2, 2) = "85"
        CoMBo(13, 2, 1) = "94"
        CoMBo(12, 4, 2) = "5421"
        CoMBo(12, 4, 1) = "6321"
        CoMBo(12, 3, 7) = "543"
        CoMBo(12, 3, 6) = "642"
        CoMBo(12, 3, 5) = "651"
        CoMBo(12, 3, 4) = "732"
        CoMBo(12, 3, 3) = "741"
        CoMBo(12, 3, 2) = "831"
        CoMBo(12, 3, 1) = "921"
        CoMBo(12, 2, 3) = "75"
        CoMBo(12, 2, 2) = "84"
        CoMBo(12, 2, 1) = "93"
        CoMBo(11, 4, 1) = "5321"
        CoMBo(11, 3, 5) = "542"
        CoMBo(11, 3, 4) = "632"
        CoMBo(11, 3, 3) = "641"
        CoMBo(11, 3, 2) = "731"
        CoMBo(11, 3, 1) = "821"
        CoMBo(11, 2, 4) = "65"
        CoMBo(11, 2, 3) = "74"
        CoMBo(11, 2, 2) = "83"
        CoMBo(11, 2, 1) = "92"
        CoMBo(10, 4, 1) = "4321"
        CoMBo(10, 3, 4) = "532"
        CoMBo(10, 3, 3) = "541"
        CoMBo(10, 3, 2) = "631"
        CoMBo(10, 3, 1) = "721"
        CoMBo(10, 2, 4) = "64"
        CoMBo(10, 2, 3) = "73"
        CoMBo(10, 2, 2) = "82"
        CoMBo(10, 2, 1) = "91"

        ' The mask file is expected in the application's startup folder under a fixed name.
        camefromTextFile = Application.StartupPath & "\MASQUES.SDK"

        ' This open sits outside the Try. A missing file throws from here out of the Load handler,
        ' and nothing after it runs, including restoring the old game.
        infile = New System.IO.StreamReader(camefromTextFile)
        ' The first line is the mask count and is converted implicitly from text to a number. A
        ' non-numeric first line throws here.
        nummasques = infile.ReadLine
        ' The file layout must be the count, then 81 lines per mask in row-major order (row i,
        ' then column j). A count larger than masques' first dimension throws an index error.
        For k = 1 To nummasques
            For i = 1 To 9
                For j = 1 To 9
                    ' Each board position takes one whole line. Reading past the end of a short
                    ' file yields Nothing rather than an error.
                    masques(k, i, j) = infile.ReadLine
                Next
            Next
        Next

        ' The loaded mask count is shown in TextBox1.
        TextBox1.Text = nummasques

        infile.Close()

        ' The saved game is restored only after the grid, palette, lookup tables and masks are all
        ' set up.
        loadmyOLDgame()

        ' A zero trial count hides MainPuzzle. Label3 ends hidden either way, even though its text
        ' was filled above for unregistered users.
        If freeTIME = 0 Then
            MainPuzzle.Visible = False
            Label3.Visible = False
            starting = True
        Else
            MainPuzzle.Visible = True
            Label3.Visible = False
            starting = False
        End If

        ' Unless solverMODE is on, starting is forced back to True and the splash timer starts
        ' with a count of 10. So with freeTIME = 5 and solverMODE False, starting goes False and
        ' then True again.
        If solverMODE = False Then
            splashCLOCK.Enabled = True
            starting = True
            startingcount = 10
        End If

    End Sub
#End Region

End Class
