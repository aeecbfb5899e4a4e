Option Explicit On

Public Class belrevik_setting
    Dim image_1 As Bitmap = New Bitmap(Application.StartupPath & "/images/setting.png")
    Dim image_2 As Bitmap = New Bitmap(Application.StartupPath & "/images/setting_move.png")
   
    ''' <summary>
    ''' No settings window opens; the click just shows a two-line notice joined with vbCrLf.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        MsgBox("В разработке" + vbCrLf + "Автор: Иван Петров")
    End Sub
  
    Private Sub belrevik_setting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DoubleBuffered = True
        Me.Size = New Size(image_1.Width, image_1.Height)
        PictureBox1.Image = image_1
    End Sub

    Private Sub PictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        PictureBox1.Image = image_1
    End Sub

    ''' <summary>
    ''' MouseMove fires on every pointer move, so the hover image is set again and again while over
    ''' the picture.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        PictureBox1.Image = image_2
    End Sub
End Class
