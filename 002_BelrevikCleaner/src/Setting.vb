''' <summary>
''' Settings window that stores a maximum file age in the registry under the current user, shows its
''' captions from Form1.lang, and can restore a registry backup. On load it shows the stored age and
''' enables the restore button only if the backup folder holds files. On closing, a numeric age is
''' written to the registry and copied into Form1.max_day_life. Restore sorts the backup paths,
''' takes the last one and passes it to Form1.belrevik_reg_file_open after the user confirms.
''' </summary>
Public Class Setting

    Private Sub Setting_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' An empty or non-numeric box is skipped, so the registry value and max_day_life keep
        ' their previous values.
        If IsNumeric(TextBox1.Text) Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "Max file life", TextBox1.Text)
            Form1.max_day_life = TextBox1.Text
        End If
    End Sub

    Private Sub Setting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = Form1.lang(27)
            Me.Icon = Form1.Icon
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            Me.MaximizeBox = False

            Button1.Text = Form1.lang(28)
            Label1.Text = Form1.lang(29)
            ' A missing value yields the default 5, so the box shows 5 until an age is saved.
            If IsNumeric(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "Max file life", 5)) = True Then
                TextBox1.Text = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "Max file life", 5)
            End If

            Button2.Text = Form1.lang(31)

            ' The button is off until backups are found, which keeps Button1_Click from indexing an
            ' empty file list or listing a missing folder.
            Button1.Enabled = False
            ' GetFiles throws if the folder does not exist; the Catch shows the message and the
            ' button stays disabled.
            Dim backups As String() = System.IO.Directory.GetFiles(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & "Belrevik\Registry backup")
            If backups.Count > 0 Then Button1.Enabled = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
 
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim backups As String() = System.IO.Directory.GetFiles(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & "Belrevik\Registry backup")
        Array.Sort(backups)
        ' The last path in sorted order is the one used; a file with fewer than six lines is
        ' rejected, and its second line appears in the confirmation.
        Dim line As String() = IO.File.ReadAllLines(backups(backups.Count - 1))
        If line.Count < 6 Then
            MsgBox(Form1.lang(34))
            Exit Sub
        End If
        If MsgBox(Form1.lang(30) & " " & line(1), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            Form1.belrevik_reg_file_open(backups(backups.Count - 1), 0)
        Else
            Exit Sub
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

    End Sub


    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Backspace (8) and the digits 0 to 9 (48 to 57) get through, and every other typed key is
        ' swallowed.
        If Asc(e.KeyChar) = 8 Then

        ElseIf Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then

        Else
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        AboutBox1.Show()
        AboutBox1.Focus()
    End Sub
End Class
