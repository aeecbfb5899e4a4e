''' <summary>
''' Settings button: shows setting.png, switches to setting_move.png while the pointer moves over it
''' and back when it leaves, and opens the Setting form on click.
''' </summary>
Public Class belrevik_setting

#Region " Fields "

    Dim image_1 As New Bitmap(Application.StartupPath & "/images/setting.png")
    Dim image_2 As New Bitmap(Application.StartupPath & "/images/setting_move.png")

#End Region


#Region " Event Handlers "

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Setting.Show()
        ' Focus after Show moves input to the Setting window, including when it was already open.
        Setting.Focus()
    End Sub

    Private Sub belrevik_setting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.DoubleBuffered = True
        ' The control takes the pixel size of the normal image, so the button matches its picture.
        Me.Size = New Size(image_1.Width, image_1.Height)
        PictureBox1.Image = image_1

    End Sub


    Private Sub PictureBox1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        PictureBox1.Image = image_1
    End Sub


    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        PictureBox1.Image = image_2
    End Sub

#End Region

End Class
