''' <summary>
''' A button drawn from images: Label1 carries the caption over button.png, button_move.png while the mouse is over
''' it and button_down.png while it is pressed. Callers handle Label1.Click.
''' </summary>
Public Class belrevik_button
    Inherits System.Windows.Forms.UserControl

#Region " Fields "

    ''' <summary>
    ''' The resting image, shown at load and again on mouse leave. All three images are read from
    ''' the images folder under the startup path when the control is constructed, so a missing file
    ''' makes construction throw.
    ''' </summary>
    Dim image_1 As New Bitmap(Application.StartupPath & "/images/button.png")
    Dim image_2 As New Bitmap(Application.StartupPath & "/images/button_move.png")
    Dim image_3 As New Bitmap(Application.StartupPath & "/images/button_down.png")
    ''' <summary>
    ''' Label1 is public because callers attach their Click handlers to it, as Form1 does for its
    ''' search and clean buttons.
    ''' </summary>
    Public WithEvents Label1 As New Label

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Label1 fills the whole control, so every mouse event reaches the label and not the
    ''' UserControl underneath.
    ''' </summary>
    Private Sub belrevik_button_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.DoubleBuffered = True
        Label1.Dock = DockStyle.Fill
        Label1.TextAlign = ContentAlignment.MiddleCenter
        Label1.BackgroundImageLayout = ImageLayout.Stretch
        Label1.BackgroundImage = image_1
        Label1.Cursor = Cursors.Hand
        Me.Controls.Add(Label1)
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        Label1.BackgroundImage = image_1
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        ' The hover image is set only while no mouse button is held, so moving during a press
        ' keeps the pressed image.
        If e.Button = MouseButtons.None Then Label1.BackgroundImage = image_2
    End Sub

    Private Sub Label1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        Label1.BackgroundImage = image_3
    End Sub

    Private Sub Label1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseUp
        ' On release the pointer is usually still over the label, so the hover image returns, and
        ' MouseLeave later restores the resting image.
        Label1.BackgroundImage = image_2
    End Sub

#End Region

End Class
