''' <summary>
''' Minimize button: a picture that shows one image normally and another while the pointer moves
''' over it, and minimizes the main form Form1 when clicked.
''' </summary>
Public Class belrevik_mini

#Region " Fields "

    ''' <summary>
    ''' Both images are read from the images folder beside the executable when the control is
    ''' created, so a missing file makes construction fail.
    ''' </summary>
    Dim mini_image As New Bitmap(Application.StartupPath & "/images/mini.png")
    Dim mini_image_2 As New Bitmap(Application.StartupPath & "/images/mini_move.png")

#End Region

#Region " Event Handlers "

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Form1.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub belrevik_mini_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.DoubleBuffered = True
        ' The control takes the pixel size of the normal image.
        Me.Size = New Size(mini_image.Width, mini_image.Height)
        PictureBox1.Image = mini_image
    End Sub


    Private Sub PictureBox1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        PictureBox1.Image = mini_image
    End Sub


    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        PictureBox1.Image = mini_image_2
    End Sub

#End Region

End Class
