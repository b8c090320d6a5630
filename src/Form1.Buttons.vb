' Button handlers: the first calls PutInKnownValues and then paintCHOICES, the second resets
' TextBox1 and three globalz1 flags before handing off to MenuItem11_Click.
#Region "Imports"

Imports System.Drawing.Drawing2D

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        PutInKnownValues()
        Me.paintCHOICES()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)
        Me.TextBox1.Text = "new"
        globalz1.INPUTMODE = False
        globalz1.solverMODE = False
        globalz1.fixedMasque = False
        ' The flags are cleared before this call, so MenuItem11_Click runs with all three set to
        ' False.
        Me.MenuItem11_Click(sender, e)
    End Sub

End Class
