''' <summary>
''' Unless the square is original, a click stores its coordinates for the pickers and moves the
''' picker squares over it.
''' </summary>
Public Class square

    Public WithEvents pic As System.Windows.Forms.PictureBox
    Public val As Integer
    Public original As Boolean
    Public current As Integer
    Public answer As Integer
    Public x As Long
    Public y As Long
    Public pencilMarks(9) As Boolean


    Private Sub pic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic.Click
        If original = False Then
            DISPLAYMINIS = True
            XCLICKED = x
            YCLICKED = y


            ' Anchor taken from mini 6's vertical centre and mini 3's left edge less half of
            ' gapee; shifting each mini by anchor-to-centre centres the group here.
            Dim gapee_y As Long = minis(6).Minipic.Top + (minis(6).Minipic.Height / 2)
            Dim gapee_x As Long = minis(3).Minipic.Left - gapee / 2

            Dim handi As Integer

            For handi = 0 To 9
                minis(handi).Minipic.Left = minis(handi).Minipic.Left - gapee_x + pic.Left + pic.Width / 2
                minis(handi).Minipic.Top = minis(handi).Minipic.Top - gapee_y + pic.Top + pic.Height / 2
                minis(handi).Minipic.Visible = True
            Next
            boardChanged = True
        End If
    End Sub

End Class
