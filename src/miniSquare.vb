''' <summary>
''' Applies its val to the square last clicked at (YCLICKED, XCLICKED). When dragging is set, it
''' toggles that square's pencil mark. Otherwise it records an undo entry and writes the cell text.
''' It then hides every picker and clears dragging.
''' </summary>
Public Class miniSquare

    Public WithEvents Minipic As System.Windows.Forms.PictureBox
    Public val As Integer
    Public x As Long
    Public y As Long
    Public parentX As Integer
    Public parentY As Integer
    Public sides As Integer

    Private Sub Minipic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Minipic.Click
        Dim i As Integer
        If dragging Then
            grid(YCLICKED, XCLICKED).pencilMarks(val) = Not grid(YCLICKED, XCLICKED).pencilMarks(val)
            DISPLAYMINIS = False
            For i = 0 To 9
                minis(i).Minipic.Visible = False
            Next
        Else
            moveNUMBER = moveNUMBER + 1
            moveOriginal(moveNUMBER) = cells(YCLICKED + 1, XCLICKED + 1)
            moveNumberX(moveNUMBER) = YCLICKED + 1
            moveNumberY(moveNUMBER) = XCLICKED + 1


            ' A val of 0 blanks the cell and 10 leaves it unchanged, though the undo entry above
            ' is still recorded.
            If val = 0 Then
                cells(YCLICKED + 1, XCLICKED + 1) = ""
            ElseIf val <> 10 Then
                cells(YCLICKED + 1, XCLICKED + 1) = Trim(Str(val))
            End If
            DISPLAYMINIS = False
            For i = 0 To 9
                minis(i).Minipic.Visible = False
            Next
        End If
        boardChanged = True
        dragging = False
    End Sub

End Class
