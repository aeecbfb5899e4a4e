''' <summary>
''' Image-based progress bar: a stretched background image, a second image scaled to the completed
''' share of the width, and a centered percent label on top. The last value is kept in the label's
''' Tag, so a resize can redraw the bar at the new size.
''' </summary>
Public Class progress_bar

#Region " Fields "

    Dim progress_image As New Bitmap(Application.StartupPath & "/images/progress_bar.png")
    Dim progress_image_2 As New Bitmap(Application.StartupPath & "/images/progress_bar_2.png")
    Dim lbl As New Label

#End Region

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
    End Sub

#Region "                                                Functions                                              "
#Region " Events "

    Private Sub progress_bar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.DoubleBuffered = True
        PictureBox1.BackgroundImage = progress_image
        PictureBox1.BackgroundImageLayout = ImageLayout.Stretch
        lbl.AutoSize = False
        lbl.TextAlign = ContentAlignment.MiddleCenter
        lbl.Left = Me.Width / 2 - lbl.Width / 2
        lbl.Top = Me.Height / 2 - lbl.Height / 2
        ' Starts at 0 so a resize before the first update draws an empty bar.
        lbl.Tag = 0
        lbl.Font = New Font(lbl.Font.Name, 10, lbl.Font.Style)
        PictureBox1.Controls.Add(lbl)

    End Sub

    Public Sub work_progress_bar(ByVal value As String)
        ' A value of 0 clears both the label and the fill image.
        If Not value = 0 Then
            lbl.Text = value & "%"
        Else
            lbl.Text = ""
        End If

        lbl.Tag = value

        ' The previous fill bitmap is disposed before being replaced, since each call creates a
        ' new one.
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        If value = 0 Then
            PictureBox1.Image = Nothing
        Else
            ' The width is value percent of the control, truncated: 33 on a 250-pixel control
            ' gives Int(82.5) = 82.
            PictureBox1.Image = New Bitmap(progress_image_2, Int(value * Me.Width / 100), Me.Height)
        End If
    End Sub

    Private Sub progress_bar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        lbl.Left = Me.Width / 2 - lbl.Width / 2
        lbl.Top = Me.Height / 2 - lbl.Height / 2
        ' Redraws with the stored value so the fill keeps its percentage after the width changes.
        Me.work_progress_bar(lbl.Tag)
    End Sub

#End Region
#End Region

End Class
