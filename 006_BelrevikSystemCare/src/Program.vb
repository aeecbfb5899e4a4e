Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Public Class Program
    Dim hover_image As Bitmap
    Dim idle_image As Bitmap
    Public Program_name As String
    Public Program_image As Bitmap
    Public Program_link As String
  
    ''' <summary>
    ''' Program_name and Program_image must be set before the control loads, because both images and
    ''' the icon are built only here.
    ''' </summary>
    Private Sub Program_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        DoubleBuffered = True
        BackColor = Color.Transparent
        Width = 150
        ' Holds four RGB triples: bytes 0-5 give the halo and fore colours of the hover image,
        ' bytes 6-11 those of the idle image.
        Dim data As Byte() = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik System Care", "Color", New Byte() {&H0, &H0, &H0, &HFF, &HFF, &HFF, &H0, &H0, &H0, &HCF, &HCF, &HCF})
        ' A stored value shorter than 12 bytes is replaced by this fallback table.
        If data.Count < 12 Then
            data = New Byte() {&HFF, &HFF, &HFF, &H0, &H0, &H0, &HCF, &HCF, &HCF, &H0, &H0, &H0}
        End If

        hover_image = halotext(Program_name, New Font(Font.FontFamily, 11, Font.Style, GraphicsUnit.Pixel), Color.FromArgb(data(0), data(1), data(2)), Color.FromArgb(data(3), data(4), data(5)))
        idle_image = halotext(Program_name, New Font(Font.FontFamily, 11, Font.Style, GraphicsUnit.Pixel), Color.FromArgb(data(6), data(7), data(8)), Color.FromArgb(data(9), data(10), data(11)))
        BackgroundImage = idle_image
        ' The extra 40 pixels leave room for the 20-pixel icon at the left, since the text image
        ' is centred.
        Size = New Size(hover_image.Width + 40, hover_image.Height)
        Dim PictureBox1 As New PictureBox
        PictureBox1.Size = New Size(20, 20)
        PictureBox1.Image = Program_image
        PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        PictureBox1.Location = New Point(0, (Height / 2) - (PictureBox1.Height / 2))
        Me.Controls.Add(PictureBox1)
        BackgroundImageLayout = ImageLayout.Center
    End Sub

    Function halotext(ByVal text As String, ByVal fnt As Font, ByVal haloColor As Color, foreColor As Color) As Bitmap
        'create a graphics object
        Dim g As Graphics = CreateGraphics()
        'measure the string to see how big the image needs to be
        Dim textSize As Size = Size.Round(g.MeasureString(text, fnt, 200))
        Dim textArea As New Rectangle(New Point(0, 0), textSize)
        g.Dispose()
        'create a bitmap at a fifth of the text size (will be scaled up later) and 
        'g to the new graphics object
        Dim img As New Bitmap(textSize.Width \ 5, textSize.Height \ 5)
        g = Graphics.FromImage(img)
        'set properties for image smoothing
        g.SmoothingMode = SmoothingMode.AntiAlias
        'transform image to simulate padding in target image
        Dim mx As New Matrix(0.2F, 0, 0, 0.2F, -0.2F, -0.2F)
        g.Transform = mx
        'create a GraphicsPath object which will be used to create the halo effect
        Dim gp As New System.Drawing.Drawing2D.GraphicsPath
        'add the text to the graphics path
        gp.AddString(text, fnt.FontFamily, fnt.Style, fnt.Size, textArea, StringFormat.GenericTypographic)
        Using pen As New Pen(haloColor, 1), brush As New SolidBrush(haloColor)
            g.DrawPath(pen, gp)
            'fill in the path with the halo color
            g.FillPath(brush, gp)
        End Using
        'resize the bitmap, set the properties for image smoothing, and  
        'move the image to a bitmap in the size of the source image
        g.Dispose()

        Dim haloImage As New Bitmap(textArea.Width, textArea.Height)
        g = Graphics.FromImage(haloImage)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        'give padding to frame
        textArea.Offset(1, 1)
        ' Stretching the small image back to full size blurs the outline into the halo.
        g.DrawImage(img, textArea)
        'fill in the text path with the fore color
        Using brush As New SolidBrush(foreColor)
            g.FillPath(brush, gp)
        End Using
        'release unmanaged resources
        g.Dispose()
        gp.Dispose()
        img.Dispose()
        'return the new image
        Return haloImage
    End Function

    Private Sub Program_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Try
                System.Diagnostics.Process.Start(Program_link)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Arg.Text = Form1.lang(25)
            ' Arg is reused on every right-click, so earlier arguments are cleared first.
            Arg.TextBox1.Text = ""
            If Arg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    System.Diagnostics.Process.Start(Program_link, Arg.TextBox1.Text)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
            End If

        End If
    End Sub

    Private Sub Program_MouseLeave(sender As Object, e As System.EventArgs) Handles Me.MouseLeave
        BackgroundImage = idle_image
        Cursor = Cursors.Default
    End Sub

    Private Sub Program_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        BackgroundImage = hover_image
        Cursor = Cursors.Hand
    End Sub
End Class
