Option Explicit On


Public Class belrevik_mini
    Dim mini_image As Bitmap = New Bitmap(Application.StartupPath & "/images/mini.png")
    Dim mini_image_2 As Bitmap = New Bitmap(Application.StartupPath & "/images/mini_move.png")

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Form1.WindowState = FormWindowState.Minimized

    End Sub

    ''' <summary>
    ''' The control sizes itself to the normal bitmap so the image fills it exactly, and double
    ''' buffering cuts flicker when the images swap.
    ''' </summary>
    Private Sub belrevik_mini_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DoubleBuffered = True
        Me.Size = New Size(mini_image.Width, mini_image.Height)
        PictureBox1.Image = mini_image
    End Sub

    Private Sub PictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        PictureBox1.Image = mini_image
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        PictureBox1.Image = mini_image_2
    End Sub
End Class
