''' <summary>
''' A check box of one program in the files view: text_ is its name and i() the ids of its rows in the files base.
''' It shows whether Form1.program_list_boolean holds those rows, sets or clears them all on a click and saves
''' every row's state to "list_del".
''' </summary>
Public Class belrevik_checkbox_program
    Inherits System.Windows.Forms.UserControl

#Region " Fields "

    Public text_ As String
    Public i() As String
    Dim image_1 As New Bitmap(Application.StartupPath & "/images/checkbox.png")
    Dim image_2 As New Bitmap(Application.StartupPath & "/images/checkbox_checked.png")
    Friend WithEvents Label1 As New Label

#End Region

#Region " Event Handlers "

    Private Sub belrevik_checkbox_program_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.DoubleBuffered = True
        Label1.Dock = DockStyle.Fill
        Label1.Text = "      " & text_
        Label1.ImageAlign = ContentAlignment.MiddleLeft
        Label1.TextAlign = ContentAlignment.MiddleLeft
        Label1.Cursor = Cursors.Hand
        Me.Controls.Add(Label1)
        show_state()
    End Sub

    Private Function checked_() As Boolean
        Return i.All(Function(id) Form1.program_list_boolean(id))
    End Function

    Private Sub show_state()
        Label1.Image = If(checked_(), image_2, image_1)
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Dim state As Boolean = Not checked_()
        For Each id In i
            Form1.program_list_boolean(id) = state
        Next
        show_state()
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "list_del",
                                      Form1.program_list_boolean.Select(Function(c) CByte(If(c, 1, 0))).ToArray(), Microsoft.Win32.RegistryValueKind.Binary)
    End Sub

#End Region

End Class
