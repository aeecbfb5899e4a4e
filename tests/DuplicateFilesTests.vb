Imports System.IO
Imports Xunit
Imports Belrevik_Search_for_duplicate_files

Public Class DuplicateFilesTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so every test gets its own empty
    ''' folder.
    ''' </summary>
    Private ReadOnly dir As String = NewFolder()
    Private ReadOnly f As Form1

    Public Sub New()
        f = Belrevik_Search_for_duplicate_files.My.MyProject.Forms.Form1
        f.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Close()
        ' Removing the program's settings key keeps options saved by one test, such as the filter,
        ' out of the next one. False means no error is raised when the key is absent.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\belrevik\Belrevik Search for duplicate files", False)
    End Sub

    ''' <summary>Scans the test folder as Search does once the folder is chosen, and enables Delete as it does.</summary>
    Private Sub Scan()
        File.Delete(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files")
        ' Clearing the list first means the assertions see only the rows from this scan.
        f.ListView1.Items.Clear()
        f.scan_folder(dir, True)
        ' Delete is enabled by hand because PerformClick does nothing on a disabled button.
        f.Button4.Enabled = True
    End Sub

    Private Function Plant(ByVal name As String, ByVal text As String) As String
        Dim p As String = Path.Combine(dir, name)
        ' Creating the parent folder lets names such as sub/two.txt plant files in subfolders.
        Directory.CreateDirectory(Path.GetDirectoryName(p))
        File.WriteAllText(p, text)
        Return p
    End Function

    Private Function ListedPaths() As String()
        ' Column 1 holds the full path, and sorting makes the comparison independent of list
        ' order.
        Return f.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(1).Text).OrderBy(Function(p) p).ToArray()
    End Function

    <Fact>
    Public Sub Scan_groups_equal_files_and_leaves_out_different_and_oversized_ones()
        Dim one As String = Plant("one.txt", "same")
        Dim two As String = Plant("sub/two.txt", "same")
        Plant("other.txt", "different")
        ' The two 5000-character files match each other but must not be listed.
        Plant("big1.bin", New String("x"c, 5000))
        Plant("big2.bin", New String("x"c, 5000))
        Scan()
        Assert.Equal({one, two}, ListedPaths())
        Dim rows = f.ListView1.Items.Cast(Of ListViewItem).ToArray()
        Assert.Same(rows(0).Group, rows(1).Group)
        Assert.Equal(rows(0).SubItems(4).Text, rows(1).SubItems(4).Text)
        ' Rows of one group share a 32-character checksum, the length of a 128-bit digest written
        ' in hex.
        Assert.Equal(32, rows(0).SubItems(4).Text.Length)
        Assert.Equal("two.txt", rows(0).SubItems(0).Text)
        ' The count after the language entry is 5: every planted file, including the two large
        ' ones left off the list.
        Assert.Equal(f.language_files(7) & " 5", f.Label3.Text)
    End Sub

    <Fact>
    Public Sub Three_equal_files_make_one_group_and_unreadable_files_none()
        Dim one As String = Plant("one.txt", "same")
        Dim two As String = Plant("two.txt", "same")
        Dim three As String = Plant("three.txt", "same")
        ' Links to missing files list as files but can't be opened for their checksum.
        For Each name As String In {"gone1.txt", "gone2.txt"}
            ' ln -s makes links whose targets don't exist; these must end up in no group, while
            ' the three equal files still form one.
            Process.Start("ln", "-s /nonexistent/" & name & " " & Path.Combine(dir, name)).WaitForExit()
        Next
        Scan()
        ' Sorted by path, the order is one, three, two, and a single distinct group shows all
        ' three equal files were put together.
        Assert.Equal({one, three, two}, ListedPaths())
        Assert.Single(f.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) r.Group).Distinct())
    End Sub

    <Fact>
    Public Sub Checked_rows_are_counted_and_sized()
        Plant("a.txt", New String("x"c, 2048))
        Plant("b.txt", New String("x"c, 2048))
        Plant("c.txt", New String("y"c, 1536))
        Plant("d.txt", New String("y"c, 1536))
        Scan()
        For Each row As ListViewItem In f.ListView1.Items
            row.Checked = True
        Next
        Assert.Equal(f.language_files(32) & " 4", f.Label7.Text)
        ' The four checked rows total 2048+2048+1536+1536 = 7168 bytes, which is 7 units of 1024,
        ' so the size label reads 7 followed by language entry 21.
        Assert.Equal(f.language_files(33) & " 7 " & f.language_files(21), f.Label8.Text)
    End Sub

    <Fact>
    Public Sub Delete_removes_the_checked_file_and_keeps_the_groups_own_row()
        Dim one As String = Plant("one.txt", "same")
        Dim two As String = Plant("two.txt", "same")
        Scan()
        Dim duplicate As ListViewItem = f.ListView1.Items.Cast(Of ListViewItem).First(Function(r) r.SubItems(1).Text = two)
        duplicate.Checked = True
        ' Only two.txt is checked, so after Delete the list keeps one.txt, the remaining member of
        ' its group.
        f.Button4.PerformClick()
        Assert.False(File.Exists(two))
        Assert.True(File.Exists(one))
        Assert.Equal({one}, ListedPaths())
    End Sub

    <Fact>
    Public Sub Saved_settings_change_the_next_scan()
        Dim x1 As String = Plant("a/x.txt", "same")
        Dim x2 As String = Plant("b/x.txt", "same")
        Plant("y.txt", "same")
        Plant("a/x.dat", "same")
        Dim settings As Form2 = Belrevik_Search_for_duplicate_files.My.MyProject.Forms.Form2
        settings.Show()
        ' Filter *.txt drops a/x.dat, and CheckBox1 keeps only equal files that also share a name,
        ' which drops y.txt, so only the two x.txt files remain.
        settings.TextBox1.Text = "*.txt"
        settings.CheckBox1.Checked = True
        settings.ComboBox1.SelectedIndex = 0
        settings.Button1.PerformClick()
        Dim key As String = "HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files"
        ' Button1 stores the choices under the user's key, and the checkbox and combo index come
        ' back as registry numbers.
        Assert.Equal("*.txt", Microsoft.Win32.Registry.GetValue(key, "Filter", ""))
        Assert.Equal(1, Microsoft.Win32.Registry.GetValue(key, "Only the same name", 0))
        Assert.Equal(1, Microsoft.Win32.Registry.GetValue(key, "Size", 0))
        Scan()
        Assert.Equal({x1, x2}, ListedPaths())
        ' With Size saved as 1, the size column must end in language entry 20.
        Assert.EndsWith(f.language_files(20), f.ListView1.Items(0).SubItems(3).Text)
    End Sub

    <Fact>
    Public Sub Only_the_same_format_groups_equal_files_of_one_extension()
        Dim a As String = Plant("a.txt", "same")
        Dim b As String = Plant("b.txt", "same")
        Plant("c.dat", "same")
        ' c.dat has the same content as the text files but another extension, so with this flag
        ' set only a.txt and b.txt are listed.
        f.only_the_same_format = True
        Scan()
        Assert.Equal({a, b}, ListedPaths())
    End Sub

    <Fact>
    Public Sub Stop_ends_the_scan_before_it_lists_anything()
        Plant("a.txt", "same")
        Plant("b.txt", "same")
        f.Button2.Enabled = True
        ' Stop is pressed before scan_folder runs, so the list stays empty and Label1 shows
        ' language entry 30.
        f.Button2.PerformClick()
        f.scan_folder(dir, True)
        Assert.Equal(0, f.ListView1.Items.Count)
        Assert.Equal(f.language_files(30), f.Label1.Text)
    End Sub

    <Fact>
    Public Sub Closing_the_window_during_a_scan_ends_the_program_after_Yes()
        For i As Integer = 1 To 3000
            ' Three thousand files with distinct content keep the scan busy, and it counts as
            ' running while Button2 is enabled.
            Plant(i & ".txt", i.ToString())
        Next
        Assert.True(EndsWhenClosedDuringScan(Belrevik_Search_for_duplicate_files.My.MyProject.Application, f, f.Button1, Function() f.Button2.Enabled, dir))
    End Sub

    <Fact>
    Public Sub Context_menu_shows_the_file_in_Explorer_and_About_opens()
        Dim one As String = Plant("one.txt", "same")
        Plant("two.txt", "same")
        Scan()
        Dim log As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "explorer.log")
        File.Delete(log)
        f.ListView1.Items.Cast(Of ListViewItem).First(Function(r) r.SubItems(1).Text = one).Selected = True
        f.ListView1.ContextMenuStrip.Show()
        ' Items(0) of the context menu must pass Explorer /select, with one.txt's path, and
        ' Button3 then opens AboutBox1.
        f.ListView1.ContextMenuStrip.Items(0).PerformClick()
        WaitFor(log)
        Assert.Contains("/select," & one, File.ReadAllText(log))
        f.Button3.PerformClick()
        Assert.True(Belrevik_Search_for_duplicate_files.My.MyProject.Forms.AboutBox1.Visible)
    End Sub
End Class
