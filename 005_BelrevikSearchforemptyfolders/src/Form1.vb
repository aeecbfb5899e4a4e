Option Explicit On

''' <summary>
''' The main window: it hosts the help, minimize and settings buttons along its top.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Belrevik_help1 As New belrevik_help
    Friend WithEvents Belrevik_mini1 As New belrevik_mini
    Friend WithEvents Belrevik_setting1 As New belrevik_setting

    Public Sub New()
        Text = "Belrevik Search for empty folders"
        ClientSize = New Size(640, 400)
        StartPosition = FormStartPosition.CenterScreen
        Controls.AddRange(New Control() {Belrevik_help1, Belrevik_mini1, Belrevik_setting1})
    End Sub

    ' The buttons take their images' sizes as they load, so they are lined up once shown.
    Private Sub Form1_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Belrevik_mini1.Left = Belrevik_help1.Right
        Belrevik_setting1.Left = Belrevik_mini1.Right
    End Sub
End Class
