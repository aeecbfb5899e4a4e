''' <summary>
''' Main installer window: other classes read its public setup path, uninstall string and language,
''' and on load it fills itself with a GUI control.
''' </summary>
Public Class Form1
    Public setup_path As String
    Public UninstallString As String
    Public Lang As String

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Size = New Size(600, 400)
        Me.MaximizeBox = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Dim gui_control As New GUI



        gui_control.Dock = DockStyle.Fill
        Me.Controls.Add(gui_control)
    End Sub
End Class
