''' <summary>
''' Up-arrow button that creates its own PictureBox at load, fills itself with it and swaps between
''' up.png and up_move.png on hover.
''' </summary>
Public Class Belrevik_up


#Region " Fields "

    Dim up As New Bitmap(Application.StartupPath & "/images/up.png")
    Dim up_move As New Bitmap(Application.StartupPath & "/images/up_move.png")
    Public picture As New PictureBox


#End Region


#Region " Form Functions "
#Region " Private Functions "

    Private Sub picture_MouseMove()
        picture.Image = up_move
    End Sub


    Private Sub picture_MouseLeave()
        picture.Image = up

    End Sub

#End Region
#End Region


#Region " Events "

    Private Sub Belrevik_up_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.DoubleBuffered = True
        Me.Size = New Size(up.Width, up.Height)

        picture.Image = up
        ' The handlers take no parameters; VB's relaxed delegate conversion still lets them be
        ' attached to the MouseMove and MouseLeave events.
        AddHandler picture.MouseMove, AddressOf picture_MouseMove
        AddHandler picture.MouseLeave, AddressOf picture_MouseLeave
        picture.Dock = DockStyle.Fill
        MyClass.Controls.Add(picture)

    End Sub

#End Region
End Class
