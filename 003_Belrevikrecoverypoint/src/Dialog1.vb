Option Explicit On

''' <summary>
''' Asks before the selected restore points are deleted (OK deletes them and lists the points again), and shows
''' Form1's notice while a point is made.
''' </summary>
Public Class Dialog1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label
    Friend WithEvents OK_Button As New Button
    Friend WithEvents Cancel_Button As New Button

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(340, 100)
        Text = "Belrevik recovery point"
        Label1.SetBounds(12, 12, 316, 40)
        OK_Button.SetBounds(172, 65, 75, 23)
        Cancel_Button.SetBounds(253, 65, 75, 23)
        AcceptButton = OK_Button
        CancelButton = Cancel_Button
        Controls.AddRange(New Control() {Label1, OK_Button, Cancel_Button})
    End Sub

    Private Sub Dialog1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OK_Button.Text = Form1.language(80)
        Cancel_Button.Text = Form1.language(79)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The first column holds the point's sequence number.
        For Each row As ListViewItem In Form1.ListView_1.SelectedItems
            Form1.remove_point(CUShort(row.SubItems(0).Text))
        Next
        Form1.ListView_1.Columns.Clear()
        Form1.ListView_1.Items.Clear()
        Form1.recovery_point_list(Form1.ListView_1)
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Close()
    End Sub
End Class
