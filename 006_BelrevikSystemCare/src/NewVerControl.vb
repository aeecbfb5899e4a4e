''' <summary>
''' Acts as a clickable new-version badge: on load it shows New.png stretched, with a hand cursor
''' and a tooltip from Form1.lang(24). A click opens a fixed web address, and any failure to open it
''' is silently ignored.
''' </summary>
Public Class NewVerControl

    Private Sub NewVerControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        Try
            Process.Start("http://updates.example/index/belrevik_system_care/0-30")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub NewVerControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Cursor = Cursors.Hand
        Me.BackgroundImage = New Bitmap(Application.StartupPath & "/images/New.png")
        Dim MyToolTip As New ToolTip
        MyToolTip.SetToolTip(Me, Form1.lang(24))
        Me.DoubleBuffered = True
        Me.BackgroundImageLayout = ImageLayout.Stretch
    End Sub
End Class
