' A help button whose picture swaps to a second bitmap while the pointer is over it. Both bitmaps
' load once, when the class is built, so a missing image file makes construction fail.
Option Explicit On

Public Class belrevik_help
    Dim image_1 As Bitmap = New Bitmap(Application.StartupPath & "/images/help.png")
    Dim image_2 As Bitmap = New Bitmap(Application.StartupPath & "/images/help_move.png")

    ''' <summary>
    ''' Focus after Show brings the about box to the front even if it is already open.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        AboutBox1.Show()
        AboutBox1.Focus()
    End Sub

    Private Sub belrevik_help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = image_1
    End Sub

    Private Sub PictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        PictureBox1.Image = image_1
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        PictureBox1.Image = image_2
    End Sub
End Class
