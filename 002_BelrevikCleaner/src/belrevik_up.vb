Public Class Belrevik_up


#Region " Fields "

    Dim up As New Bitmap(Application.StartupPath & "/images/up.png")
    Dim up_move As New Bitmap(Application.StartupPath & "/images/up_move.png")
    ''' <summary>
    ''' Created in code, not by the designer, and only added to the control on Load.
    ''' </summary>
    Public pich As New PictureBox


#End Region


#Region " Form Functions "
#Region " Private Functions "

    Private Sub MOVE_()
        pich.Image = up_move
    End Sub


    Private Sub Leave_()
        pich.Image = up

    End Sub

#End Region
#End Region


#Region " Events "

    Private Sub Belrevik_up_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.DoubleBuffered = True
        Me.Size = New Size(up.Width, up.Height)

        pich.Image = up
        ' VB allows these handlers to omit the event's parameters.
        AddHandler pich.MouseMove, AddressOf MOVE_
        AddHandler pich.MouseLeave, AddressOf Leave_
        pich.Dock = DockStyle.Fill
        MyClass.Controls.Add(pich)

    End Sub

#End Region
End Class
