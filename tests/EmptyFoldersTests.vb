Imports Xunit
Imports Belrevik_Search_for_empty_folders

Public Class EmptyFoldersTests
    <Fact>
    Public Sub Window_opens_with_its_three_buttons_and_help_opens_about()
        Using f As Form1 = Belrevik_Search_for_empty_folders.My.MyProject.Forms.Form1
            f.Show()
            ' DoEvents lets the newly shown form process its pending messages before its three
            ' controls and the mini logo's image are checked. Clicking the help picture must then
            ' leave a visible AboutBox1 form.
            Application.DoEvents()
            Assert.Equal(3, f.Controls.Count)
            Assert.NotNull(f.Belrevik_mini1.PictureBox1.Image)
            ClickOn(f.Belrevik_help1.PictureBox1)
            Assert.Contains(Application.OpenForms.Cast(Of Form), Function(w) w.GetType().Name = "AboutBox1" AndAlso w.Visible)
        End Using
    End Sub
End Class
