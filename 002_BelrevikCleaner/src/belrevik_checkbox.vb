''' <summary>
''' A check box of the registry categories: shows text_ beside checkbox.png or checkbox_checked.png as
''' Form1.category_checked(i) stands, toggles it on a click and saves every category's state to "list_reg".
''' </summary>
Public Class belrevik_checkbox
    Inherits System.Windows.Forms.UserControl

#Region " Fields "

    ''' <summary>
    ''' text_ and i must be set before the control is first shown, because Load reads text_ only
    ''' once.
    ''' </summary>
    Public text_ As String
    ''' <summary>
    ''' i indexes Form1.category_checked and must be below that array's length, or show_state
    ''' throws.
    ''' </summary>
    Public i As Integer
    Dim image_1 As New Bitmap(Application.StartupPath & "/images/checkbox.png")
    Dim image_2 As New Bitmap(Application.StartupPath & "/images/checkbox_checked.png")
    Friend WithEvents Label1 As New Label

#End Region

#Region " Event Handlers "

    Private Sub belrevik_checkbox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.DoubleBuffered = True
        Label1.Dock = DockStyle.Fill
        ' The leading spaces leave room for the check image drawn at the left edge, so the text
        ' does not overlap it.
        Label1.Text = "      " & text_
        Label1.ImageAlign = ContentAlignment.MiddleLeft
        Label1.TextAlign = ContentAlignment.MiddleLeft
        Label1.Cursor = Cursors.Hand
        Me.Controls.Add(Label1)
        show_state()
    End Sub

    Private Sub show_state()
        Label1.Image = If(Form1.category_checked(i), image_2, image_1)
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Form1.category_checked(i) = Not Form1.category_checked(i)
        show_state()
        ' The whole array is saved, one byte per category (1 checked, 0 not), which is the layout
        ' load_clean_reg_control reads back.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "list_reg",
                                      Form1.category_checked.Select(Function(c) CByte(If(c, 1, 0))).ToArray(), Microsoft.Win32.RegistryValueKind.Binary)
    End Sub

#End Region

End Class
