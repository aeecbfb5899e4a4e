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
        Belrevik_help1.Location = New Point(0, 0)
        Belrevik_mini1.Location = New Point(60, 0)
        Belrevik_setting1.Location = New Point(120, 0)
        Controls.AddRange(New Control() {Belrevik_help1, Belrevik_mini1, Belrevik_setting1})
    End Sub
End Class
