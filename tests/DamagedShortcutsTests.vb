Imports System.IO
Imports Xunit
Imports Belrevik_Search_for_damaged_shortcuts

Public Class DamagedShortcutsTests
    <Fact>
    Public Sub Scan_lists_only_the_shortcut_whose_target_is_missing()
        ' Each test builds its own folder, so the expected row counts cover only the shortcuts
        ' written here.
        Dim dir As String = NewFolder()
        File.WriteAllText(Path.Combine(dir, "real.txt"), "x")
        ' good.lnk points at a file that exists and must stay off the list, while broken.lnk
        ' points at gone.txt, which is never created.
        WriteShortcut(Path.Combine(dir, "good.lnk"), Path.Combine(dir, "real.txt"))
        WriteShortcut(Path.Combine(dir, "broken.lnk"), Path.Combine(dir, "gone.txt"))
        Using f As Form1 = ShortcutsForm()
            f.Show()
            f.scan_folder(dir)
            Assert.Equal(1, f.ListView1.Items.Count)
            Dim row As ListViewItem = f.ListView1.Items(0)
            ' The row's columns are expected to hold the name without extension, then the full
            ' shortcut path, then the missing target, and a damaged row starts out checked.
            Assert.Equal("broken", row.SubItems(0).Text)
            Assert.Equal(Path.Combine(dir, "broken.lnk"), row.SubItems(1).Text)
            Assert.Equal(Path.Combine(dir, "gone.txt"), row.SubItems(2).Text)
            Assert.True(row.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub Scan_reaches_subfolders_and_keeps_shortcuts_to_existing_folders()
        Dim dir As String = NewFolder()
        Dim inner As String = Path.Combine(dir, "inner")
        Directory.CreateDirectory(inner)
        ' A shortcut to an existing folder counts as sound, so only deep.lnk inside the subfolder
        ' may be listed.
        WriteShortcut(Path.Combine(dir, "folder.lnk"), inner)
        WriteShortcut(Path.Combine(inner, "deep.lnk"), Path.Combine(inner, "gone"))
        Using f As Form1 = ShortcutsForm()
            f.Show()
            f.scan_folder(dir)
            Assert.Equal(1, f.ListView1.Items.Count)
            Assert.Equal(Path.Combine(inner, "deep.lnk"), f.ListView1.Items(0).SubItems(1).Text)
            ' Both labels carry a language entry and then a count: 1 matches the single listed
            ' row, and 2 matches the two shortcuts written, folder.lnk and deep.lnk.
            Assert.Equal(f.language(8) & " 1", f.Label1.Text)
            Assert.Equal(f.language(9) & " 2", f.Label2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Delete_removes_the_checked_shortcut_and_keeps_the_unchecked_one()
        Dim dir As String = NewFolder()
        WriteShortcut(Path.Combine(dir, "a.lnk"), Path.Combine(dir, "gone1"))
        WriteShortcut(Path.Combine(dir, "b.lnk"), Path.Combine(dir, "gone2"))
        WriteShortcut(Path.Combine(dir, "c.lnk"), Path.Combine(dir, "gone3"))
        Using f As Form1 = ShortcutsForm()
            f.Show()
            f.scan_folder(dir)
            For Each row As ListViewItem In f.ListView1.Items
                row.Checked = row.SubItems(0).Text <> "b"
            Next
            ' c.lnk is now a folder, so deleting it as a file fails.
            File.Delete(Path.Combine(dir, "c.lnk"))
            Directory.CreateDirectory(Path.Combine(dir, "c.lnk"))
            ' At this point a and c are checked and b is not. Expected result: a.lnk is deleted
            ' and b.lnk is kept. c stays listed because its deletion fails, so the sorted names
            ' end as b and c.
            f.Button3.PerformClick()
            Assert.False(File.Exists(Path.Combine(dir, "a.lnk")))
            Assert.True(File.Exists(Path.Combine(dir, "b.lnk")))
            Assert.Equal({"b", "c"}, f.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(0).Text).OrderBy(Function(n) n).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Show_in_Explorer_asks_for_the_selected_shortcut()
        Dim dir As String = NewFolder()
        WriteShortcut(Path.Combine(dir, "a.lnk"), Path.Combine(dir, "gone"))
        ' Explorer's arguments are expected in this log under HOME. Deleting it first stops a log
        ' left by an earlier run from passing the test, and File.Delete does nothing when the file
        ' is absent.
        Dim log As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "explorer.log")
        File.Delete(log)
        Using f As Form1 = ShortcutsForm()
            f.Show()
            f.scan_folder(dir)
            f.ListView1.Items(0).Selected = True
            f.ListView1.ContextMenuStrip.Show()
            ' The first context menu item acts on the selected row, so the log must then hold the
            ' /select, switch followed by the shortcut's full path.
            f.ListView1.ContextMenuStrip.Items(0).PerformClick()
            WaitFor(log)
            Assert.Contains("/select," & Path.Combine(dir, "a.lnk"), File.ReadAllText(log))
        End Using
    End Sub
    <Fact>
    Public Sub Stop_ends_a_scan_before_it_lists_anything()
        Dim dir As String = NewFolder()
        WriteShortcut(Path.Combine(dir, "a.lnk"), Path.Combine(dir, "gone"))
        Using f As Form1 = ShortcutsForm()
            ' PerformClick does nothing on a disabled button, so Stop is enabled by hand before
            ' any scan has started.
            f.Button2.Enabled = True
            f.Button2.PerformClick()
            ' A stop requested before the scan leaves the list empty and puts language entry 12 in
            ' Label4.
            f.scan_folder(dir)
            Assert.Equal(0, f.ListView1.Items.Count)
            Assert.Equal(f.language(12), f.Label4.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Closing_the_window_during_a_scan_ends_the_program()
        Dim dir As String = NewFolder()
        ' Three thousand subfolders keep the scan running long enough for the window to be closed
        ' while it is still in progress.
        For i As Integer = 1 To 3000
            Directory.CreateDirectory(Path.Combine(dir, i.ToString()))
        Next
        Dim f As Form1 = ShortcutsForm()
        ' The scan counts as running while the form is enabled and Button1 is disabled.
        Assert.True(EndsWhenClosedDuringScan(Belrevik_Search_for_damaged_shortcuts.My.MyProject.Application, f, f.Button1, Function() f.Enabled AndAlso Not f.Button1.Enabled, dir))
    End Sub

    <Fact>
    Public Sub About_opens()
        Using f As Form1 = ShortcutsForm()
            f.Button4.PerformClick()
            Assert.True(Belrevik_Search_for_damaged_shortcuts.My.MyProject.Forms.AboutBox1.Visible)
        End Using
    End Sub
End Class

Module ShortcutsProgram
    ''' <summary>The program's main form, as its start creates it.</summary>
    Function ShortcutsForm() As Form1
        ' My.Forms hands out one shared default instance and makes a new one once the old one is
        ' disposed, so each test's Using block leaves a fresh form for the next test.
        Dim f As Form1 = Belrevik_Search_for_damaged_shortcuts.My.MyProject.Forms.Form1
        f.Show()
        Return f
    End Function
End Module
