''' <summary>
''' The close button of the borderless window: close.png, close_move.png while the mouse is over it.
''' </summary>
Public Class Belrevik_close
    Inherits System.Windows.Forms.UserControl

#Region " Fields "

    ''' <summary>
    ''' Both bitmaps load when the control is constructed, from the images folder beside the
    ''' executable; a missing file throws at that point.
    ''' </summary>
    Dim image_1 As New Bitmap(Application.StartupPath & "/images/close.png")
    Dim image_2 As New Bitmap(Application.StartupPath & "/images/close_move.png")
    Friend WithEvents PictureBox1 As New PictureBox

#End Region

#Region " Event Handlers "

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' FindForm gives the form that holds this control, so a click closes that whole window.
        FindForm().Close()
    End Sub

    Private Sub Belrevik_close_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.DoubleBuffered = True
        Me.BackColor = Color.Transparent
        ' The control takes close.png's pixel size; StretchImage makes close_move.png fill the
        ' same box.
        Me.Size = New Size(image_1.Width, image_1.Height)
        PictureBox1.Dock = DockStyle.Fill
        PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        PictureBox1.Image = image_1
        Me.Controls.Add(PictureBox1)
    End Sub

    Private Sub PictureBox1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        PictureBox1.Image = image_1
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' This runs on every move over the picture; MouseLeave restores the normal image.
        PictureBox1.Image = image_2
    End Sub

#End Region

End Class
