Imports System.IO
Imports Microsoft.Win32
Imports Xunit
Imports Belrevik_Cleaner

''' <summary>
''' The tests share the real registry hive and the user's local application data. Because of that,
''' each test wipes them in New and closes the forms in Dispose. xUnit creates a new instance of the
''' class for each test.
''' </summary>
Public Class CleanerTests
    Implements IDisposable

    Private Const run_key As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run"
    ''' <summary>
    ''' The program's data folder, which holds the "Registry backup" and "Exception file" folders
    ''' that the tests inspect.
    ''' </summary>
    Private ReadOnly belrevik As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Belrevik")
    Private ReadOnly backups As String = Path.Combine(belrevik, "Registry backup")
    ''' <summary>
    ''' A fresh folder for each test instance; Plant puts its files here.
    ''' </summary>
    Private ReadOnly dir As String = NewFolder()
    ''' <summary>
    ''' Set by Start and closed in Dispose if it is still open.
    ''' </summary>
    Private f As Form1

    Public Sub New()
        ' The Setup writes the same folder as "belrevik".
        For Each folder In {belrevik, Path.Combine(Path.GetDirectoryName(belrevik), "belrevik")}
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
        ' With throwOnMissingSubKey False, a key that is absent is skipped. Removing
        ' Software\belrevik also drops list_reg and list_del, so the categories start unchecked;
        ' the Unchecked_categories test relies on this.
        Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Windows\CurrentVersion\Run", False)
        Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Windows\CurrentVersion\App Paths", False)
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths", False)
        Registry.CurrentUser.DeleteSubKeyTree("Software\belrevik", False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the default instances lets the next access through My.Forms create fresh forms
        ' for the next test.
        Belrevik_Cleaner.My.MyProject.Forms.Setting.Close()
        If f IsNot Nothing AndAlso Not f.IsDisposed Then f.Close()
    End Sub

    ''' <summary>
    ''' Sets the command line that the application reports, then shows the default Form1. One
    ''' DoEvents pass lets the posted Shown event run before the assertions.
    ''' </summary>
    Private Function Start(ByVal ParamArray args As String()) As Form1
        SetArguments(Belrevik_Cleaner.My.MyProject.Application, args)
        f = Belrevik_Cleaner.My.MyProject.Forms.Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Reads a field of the open form by name, so tests can reach controls that the form keeps to
    ''' itself.
    ''' </summary>
    Private Function Member(Of T)(ByVal name As String) As T
        Return FieldOf(Of T)(f, name)
    End Function

    Private Function Rows() As ListViewItem()
        Return Member(Of ListView)("ListView_1").Items.Cast(Of ListViewItem).ToArray()
    End Function

    ''' <summary>
    ''' Opens the registry page through registry_control, then clicks the search button. Clicks are
    ''' raised on the button's Label1.
    ''' </summary>
    Private Sub SearchRegistry()
        RaiseMouse(Member(Of PictureBox)("registry_control"), "OnMouseClick", MouseButtons.Left)
        ClickOn(Member(Of belrevik_button)("registry_search_button").Label1)
    End Sub

    Private Sub SearchFiles()
        RaiseMouse(Member(Of PictureBox)("clear_control"), "OnMouseClick", MouseButtons.Left)
        ClickOn(Member(Of belrevik_button)("file_search_button").Label1)
    End Sub

    ''' <summary>
    ''' Creates any missing parent folders, so names like "temp/sub/b.tmp" work. It returns the full
    ''' path that row texts are compared with.
    ''' </summary>
    Private Function Plant(ByVal name As String) As String
        Dim p As String = Path.Combine(dir, name)
        Directory.CreateDirectory(Path.GetDirectoryName(p))
        File.WriteAllText(p, "x")
        Return p
    End Function

    <Fact>
    Public Sub Start_prunes_old_backups_and_shows_the_borderless_start_screen()
        ' Start must delete a backup written ten days ago and keep one written just now.
        Directory.CreateDirectory(backups)
        File.WriteAllText(Path.Combine(backups, "old.mrb"), "x")
        File.SetLastWriteTime(Path.Combine(backups, "old.mrb"), Date.Now.AddDays(-10))
        File.WriteAllText(Path.Combine(backups, "new.mrb"), "x")
        Start()
        Assert.False(File.Exists(Path.Combine(backups, "old.mrb")))
        Assert.True(File.Exists(Path.Combine(backups, "new.mrb")))
        Assert.Equal(FormBorderStyle.None, f.FormBorderStyle)
        Assert.True(Member(Of PictureBox)("registry_control").Visible)
        Assert.True(Member(Of PictureBox)("clear_control").Visible)
        Dim panel As Panel = Member(Of Panel)("side_panel")
        Dim arrow As PictureBox = Member(Of PictureBox)("expand_arrow")
        ' Each click on expand_arrow toggles the side panel between 200 and 0 pixels wide.
        ClickOn(arrow)
        Assert.Equal(200, panel.Width)
        ClickOn(arrow)
        Assert.Equal(0, panel.Width)
        ' Pressing at (100,100) and moving to (140,110) must move the borderless form by the
        ' cursor's offset, (+40, +10).
        Dim before As Point = f.Location
        Cursor.Position = New Point(100, 100)
        RaiseMouse(f, "OnMouseDown", MouseButtons.Left)
        Cursor.Position = New Point(140, 110)
        RaiseMouse(f, "OnMouseMove", MouseButtons.Left)
        RaiseMouse(f, "OnMouseUp", MouseButtons.Left)
        Assert.Equal(New Point(before.X + 40, before.Y + 10), f.Location)
        ClickOn(f.Controls.OfType(Of Belrevik_close).Single().PictureBox1)
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub Registry_search_lists_a_value_pointing_at_a_missing_file_less_the_exceptions()
        ' Three Run values are planted. "gone" names a missing file followed by an argument.
        ' "here" names an existing file, quoted, with an argument. "excepted" names a missing file
        ' but is listed as an exception. Only "gone" may be listed.
        Dim existing As String = Plant("here.exe")
        Registry.SetValue(run_key, "gone", Path.Combine(dir, "gone.exe") & " /min")
        Registry.SetValue(run_key, "here", """" & existing & """ -x")
        Registry.SetValue(run_key, "excepted", Path.Combine(dir, "other.exe"))
        ' list_reg {1,0,0,0} checks only the first registry category, the startup entries in the
        ' Run key.
        Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "list_reg", New Byte() {1, 0, 0, 0}, RegistryValueKind.Binary)
        Directory.CreateDirectory(Path.Combine(belrevik, "Exception file"))
        ' An exception line is the key path, "±", then the value name.
        File.WriteAllLines(Path.Combine(belrevik, "Exception file", "Keys exception.mfebase"), {run_key & "±excepted"})
        Start()
        SearchRegistry()
        Assert.Equal({f.lang(5), f.lang(6), f.lang(7)}, Member(Of ListView)("ListView_1").Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text).ToArray())
        Dim row As ListViewItem = Rows().Single()
        Assert.Equal({run_key, "gone"}, {row.SubItems(1).Text, row.SubItems(2).Text})
    End Sub

    <Fact>
    Public Sub Unchecked_categories_are_not_searched_and_a_click_saves_the_choice()
        Registry.SetValue(run_key, "gone", Path.Combine(dir, "gone.exe"))
        Start()
        SearchRegistry()
        Assert.Empty(Rows())
        ' The startup checkbox is the one whose i is 0. Clicking its label toggles it and saves
        ' list_reg at once, so the next search finds the value.
        Dim startup As belrevik_checkbox = Member(Of Panel)("panel_reg_control").Controls.OfType(Of belrevik_checkbox).Single(Function(c) c.i = 0)
        ClickOn(startup.Label1)
        Assert.Equal({1, 0, 0, 0}, CType(Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "list_reg", Nothing), Byte()).Select(Function(b) CInt(b)).ToArray())
        ClickOn(Member(Of belrevik_button)("registry_search_button").Label1)
        Assert.Single(Rows())
    End Sub

    <Fact>
    Public Sub Clean_deletes_the_checked_values_backs_them_up_and_the_backup_restores_their_kinds()
        ' The value kinds differ so the restore can be checked for kind as well as data. "kept" is
        ' unchecked before Clean and must survive.
        Registry.SetValue(run_key, "gone", Path.Combine(dir, "gone.exe"), RegistryValueKind.String)
        Registry.SetValue(run_key, "expand", Path.Combine(dir, "gone2.exe"), RegistryValueKind.ExpandString)
        Registry.SetValue(run_key, "kept", Path.Combine(dir, "gone3.exe"), RegistryValueKind.String)
        Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "list_reg", New Byte() {1, 0, 0, 0}, RegistryValueKind.Binary)
        Start()
        SearchRegistry()
        Rows().Single(Function(r) r.SubItems(2).Text = "kept").Checked = False
        ClickOn(Member(Of belrevik_button)("registry_clean_button").Label1)
        Dim run As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        Assert.Equal({"kept"}, run.GetValueNames())
        ' Cleaning records today's date as dd.MM.yyyy under the Belrevik System Care key, with the
        ' program's name as the value name.
        Assert.Equal(Date.Today.ToString("dd.MM.yyyy"), Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik System Care", "Belrevik Cleaner", ""))
        Dim backup As String = Directory.GetFiles(backups, "*.mrb").Single()
        Assert.Equal("Belrevik Registry Editor Version 1.00", File.ReadAllLines(backup)(0))

        Dim settings As Setting = Belrevik_Cleaner.My.MyProject.Forms.Setting
        ' The settings window opens from the form's setting button. Its Button1 restores the
        ' backup and reports with a message starting with lang(30); boxes collects the texts of
        ' message boxes shown while it lives.
        ClickOn(f.Controls.OfType(Of belrevik_setting).Single().PictureBox1)
        Assert.True(settings.Visible)
        Using boxes As New MessageBoxes
            settings.Button1.PerformClick()
            Assert.StartsWith(f.lang(30), boxes.Texts.Single())
        End Using
        run = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        Assert.Equal(Path.Combine(dir, "gone.exe"), run.GetValue("gone"))
        ' The restore keeps each value's kind: "expand" comes back as ExpandString, not as String.
        Assert.Equal(RegistryValueKind.ExpandString, run.GetValueKind("expand"))
        Assert.Equal(RegistryValueKind.String, run.GetValueKind("gone"))
    End Sub

    <Fact>
    Public Sub A_key_whose_default_names_a_missing_program_is_one_row_cleaned_whole_and_restored_whole()
        ' A missing program named by an App Paths key's default value gives one row with an empty
        ' value name. Cleaning deletes the whole key, with its other values. list_reg {1,1,0,0}
        ' adds the second category, which covers App Paths under both HKCU and HKLM.
        Dim app As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\App Paths\gone.exe"
        Registry.SetValue(app, "", Path.Combine(dir, "gone.exe"))
        Registry.SetValue(app, "Path", Path.Combine(dir, "gone"), RegistryValueKind.ExpandString)
        ' Empty strings at both ends of the multi-string must survive the backup and restore.
        Registry.SetValue(app, "list", {"", "ab", ""}, RegistryValueKind.MultiString)
        Dim machine_app As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\gone2.exe"
        Registry.SetValue(machine_app, "", Path.Combine(dir, "gone2.exe"))
        Registry.SetValue(run_key, "gone", Path.Combine(dir, "gone.exe"))
        Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "list_reg", New Byte() {1, 1, 0, 0}, RegistryValueKind.Binary)
        Start()
        SearchRegistry()
        ' Rows are compared as "key|value name", sorted; key rows have an empty name and so end
        ' with "|".
        Assert.Equal({app & "|", run_key & "|gone", machine_app & "|"}, Rows().Select(Function(r) r.SubItems(1).Text & "|" & r.SubItems(2).Text).OrderBy(Function(t) t).ToArray())
        ClickOn(Member(Of belrevik_button)("registry_clean_button").Label1)
        Assert.Null(Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\App Paths\gone.exe"))
        Assert.Empty(Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run").GetValueNames())
        ' After Clean the progress bar's label must read 100%.
        Assert.Equal("100%", FieldOf(Of Label)(Member(Of progress_bar)("progress_bar_belrevik"), "lbl").Text)

        Dim settings As Setting = Belrevik_Cleaner.My.MyProject.Forms.Setting
        ClickOn(f.Controls.OfType(Of belrevik_setting).Single().PictureBox1)
        Using boxes As New MessageBoxes
            settings.Button1.PerformClick()
        End Using
        Dim restored As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\App Paths\gone.exe")
        Assert.Equal(Path.Combine(dir, "gone.exe"), restored.GetValue(""))
        Assert.Equal(RegistryValueKind.String, restored.GetValueKind(""))
        Assert.Equal(Path.Combine(dir, "gone"), restored.GetValue("Path"))
        Assert.Equal(RegistryValueKind.ExpandString, restored.GetValueKind("Path"))
        Assert.Equal({"", "ab", ""}, restored.GetValue("list"))
        Assert.Equal(Path.Combine(dir, "gone.exe"), Registry.GetValue(run_key, "gone", Nothing))
        Assert.Equal(Path.Combine(dir, "gone2.exe"), Registry.GetValue(machine_app, "", Nothing))
    End Sub

    <Fact>
    Public Sub A_backup_given_on_the_command_line_is_restored()
        Dim backup As String = Path.Combine(dir, "saved.mrb")
        ' The backup format, by example: "{key}" opens an entry and "[name]" gives the value name.
        ' "!Kind" gives the kind, and the data follows. Binary is comma-separated bytes, so
        ' "1,255,16" gives {1,255,16}. DWord is signed decimal, so "-1" gives -1. MultiString
        ' items end in ";" with characters as comma-separated codes, so "97,98;99;" gives
        ' {"ab","c"}. A "{key}" with "[]" and nothing after it only creates the key.
        File.WriteAllLines(backup, {"Belrevik Registry Editor Version 1.00", "01.01.2026", "{" & run_key & "}", "[bytes]", "!Binary", "1,255,16",
                                    "{" & run_key & "}", "[count]", "!DWord", "-1", "{" & run_key & "}", "[list]", "!MultiString", "97,98;99;",
                                    "{" & run_key & "\Empty}", "[]"})
        ' Given a backup path as its argument, the program restores it and closes itself during
        ' Start.
        Start(backup)
        Dim run As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        Assert.Equal(New Byte() {1, 255, 16}, run.GetValue("bytes"))
        Assert.Equal(-1, run.GetValue("count"))
        Assert.Equal(RegistryValueKind.DWord, run.GetValueKind("count"))
        Assert.Equal({"ab", "c"}, run.GetValue("list"))
        Assert.NotNull(run.OpenSubKey("Empty"))
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub Files_search_lists_files_of_checked_programs_less_exceptions_and_clean_deletes_them()
        ' Only TEMP is to be searched. d.tmp sits under SystemRoot\Temp, whose checkbox stays
        ' unchecked.
        Dim temp As String = Path.Combine(dir, "temp")
        Dim listed As String = Plant("temp/a.tmp")
        Dim deeper As String = Plant("temp/sub/b.tmp")
        Dim excepted As String = Plant("temp/c.tmp")
        Dim unchecked As String = Plant("windows/Temp/d.tmp")
        Environment.SetEnvironmentVariable("TEMP", temp)
        Environment.SetEnvironmentVariable("SystemRoot", Path.Combine(dir, "windows"))
        Directory.CreateDirectory(Path.Combine(belrevik, "Exception file"))
        ' The file exception list is read as big-endian UTF-16, one path per line.
        File.WriteAllLines(Path.Combine(belrevik, "Exception file", "file.mfebase"), {excepted}, Text.Encoding.BigEndianUnicode)
        Start()
        Dim group As Belrevik_list_cleaner = Member(Of Panel)("panel_file_clean").Controls.OfType(Of Belrevik_list_cleaner).Last()
        ' The TEMP checkbox is the one in the last Belrevik_list_cleaner group whose i contains
        ' "0". Clicking it writes 1 into the first byte of list_del.
        Dim temp_files As belrevik_checkbox_program = group.Controls.OfType(Of belrevik_checkbox_program).Single(Function(c) c.i.Contains("0"))
        ClickOn(temp_files.Label1)
        Assert.Equal(1, CType(Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "list_del", Nothing), Byte())(0))
        SearchFiles()
        ' The search goes into subfolders (b.tmp) and leaves out the excepted c.tmp.
        Assert.Equal({listed, deeper}, Rows().Select(Function(r) r.SubItems(1).Text).OrderBy(Function(p) p).ToArray())
        ' After Back and a second visit, one double-click still shows the row's details once.
        ClickOn(Member(Of Belrevik_up)("button_up").picture)
        SearchFiles()
        Using boxes As New MessageBoxes
            Dim view As ListView = Member(Of ListView)("ListView_1")
            view.Items(0).Selected = True
            ' The double-click message must show the selected row's Tag, exactly once.
            RaiseEvent_(view, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0))
            Assert.Equal(CStr(view.Items(0).Tag), boxes.Texts.Single())
        End Using
        ' Clean deletes only the listed files and then empties the list.
        ClickOn(Member(Of belrevik_button)("file_clean_button").Label1)
        Assert.False(File.Exists(listed))
        Assert.False(File.Exists(deeper))
        Assert.True(File.Exists(excepted))
        Assert.True(File.Exists(unchecked))
        Assert.Empty(Rows())
    End Sub

    <Fact>
    Public Sub Context_menus_open_regedit_and_Explorer_and_add_exceptions()
        Registry.SetValue(run_key, "gone", Path.Combine(dir, "gone.exe"))
        ' "\b" in the key's name must reach the log as it is, not as a backspace.
        Dim app As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\App Paths\bar.exe"
        Registry.SetValue(app, "", Path.Combine(dir, "bar.exe"))
        Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "list_reg", New Byte() {1, 1, 0, 0}, RegistryValueKind.Binary)
        Dim home As String = Environment.GetEnvironmentVariable("HOME")
        Dim log As String = Path.Combine(home, "regedit.log")
        File.Delete(log)
        Start()
        SearchRegistry()
        Dim view As ListView = Member(Of ListView)("ListView_1")
        Dim keys As String() = Rows().Select(Function(r) r.SubItems(1).Text).ToArray()
        ' The context menu's first item opens regedit at the selected row's key. Each opening is
        ' expected to add one line to regedit.log under HOME, so the loop waits up to 15 seconds
        ' for line i + 1 before going on.
        For i As Integer = 0 To 1
            view.SelectedItems.Clear()
            view.Items(i).Selected = True
            view.ContextMenuStrip.Items(0).PerformClick()
            Dim lines As Integer = i + 1
            Assert.True(Threading.SpinWait.SpinUntil(Function() File.Exists(log) AndAlso File.ReadAllLines(log).Length = lines, 15000))
            Threading.Thread.Sleep(2500)
        Next
        Assert.Equal({run_key, app}.OrderBy(Function(k) k), keys.OrderBy(Function(k) k))
        ' The log must hold the keys in row order, "\b" included unchanged.
        Assert.Equal(keys, File.ReadAllLines(log))
        view.SelectedItems.Clear()
        ' The first row with a value name is the Run value, not the App Paths key row. The second
        ' menu item adds it to the key exceptions and removes the row.
        view.Items.Cast(Of ListViewItem).First(Function(r) r.SubItems(2).Text <> "").Selected = True
        view.ContextMenuStrip.Items(1).PerformClick()
        Assert.Single(Rows())
        Assert.Contains(run_key & "±gone", File.ReadAllLines(Path.Combine(belrevik, "Exception file", "Keys exception.mfebase")))

        ClickOn(Member(Of Belrevik_up)("button_up").picture)
        Dim file_name As String = Plant("temp/a.tmp")
        Environment.SetEnvironmentVariable("TEMP", Path.GetDirectoryName(file_name))
        ' Sets the TEMP category directly instead of clicking its checkbox.
        f.program_list_boolean(0) = True
        SearchFiles()
        File.Delete(Path.Combine(home, "explorer.log"))
        view.Items(0).Selected = True
        ' For a file row, the first item starts Explorer with "/select,<path>". WaitFor waits
        ' until explorer.log appears.
        view.ContextMenuStrip.Items(0).PerformClick()
        WaitFor(Path.Combine(home, "explorer.log"))
        Assert.Equal({"/select," & file_name}, File.ReadAllLines(Path.Combine(home, "explorer.log")))
        ' The second item adds the path to file.mfebase and removes the row.
        view.ContextMenuStrip.Items(1).PerformClick()
        Assert.Empty(Rows())
        Assert.Contains(file_name, File.ReadAllLines(Path.Combine(belrevik, "Exception file", "file.mfebase")))
    End Sub

    <Fact>
    Public Sub Settings_save_the_backup_life_and_About_opens()
        Start()
        ' With the backup folder gone, showing the settings raises exactly one message and leaves
        ' Button1, the restore, disabled.
        Directory.Delete(backups, True)
        Dim settings As Setting = Belrevik_Cleaner.My.MyProject.Forms.Setting
        Using boxes As New MessageBoxes
            settings.Show()
            Assert.Single(boxes.Texts)
        End Using
        Assert.False(settings.Button1.Enabled)
        settings.TextBox1.Text = "12"
        ' Button2 opens the About box. Closing the settings saves TextBox1 as "Max file life" text
        ' and updates max_day_life on the form.
        settings.Button2.PerformClick()
        Assert.True(Belrevik_Cleaner.My.MyProject.Forms.AboutBox1.Visible)
        settings.Close()
        Assert.Equal("12", Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "Max file life", ""))
        Assert.Equal(12, f.max_day_life)
    End Sub

    <Fact>
    Public Sub A_key_tree_is_counted_listed_and_written_as_a_reg_file()
        Dim key As String = "HKEY_CURRENT_USER\Software\belrevik\export"
        Registry.SetValue(key, "path", "C:\a ""b""")
        Registry.SetValue(key, "bytes", New Byte() {1, 2}, RegistryValueKind.Binary)
        Registry.SetValue(key & "\sub", "count", 10, RegistryValueKind.DWord)
        Registry.SetValue(key & "\sub", "expand", "%x%", RegistryValueKind.ExpandString)
        Registry.SetValue(key & "\sub", "list", {"a", "b"}, RegistryValueKind.MultiString)
        Registry.SetValue(key & "\sub", "big", 1L, RegistryValueKind.QWord)
        Start()
        Using view As New ListView
            ' count_values with True counts the values of the whole tree, 2 at the top plus 4 in
            ' sub = 6, and adds no rows. list_values with False lists only the top-level values.
            Assert.Equal(6, CInt(f.count_values(Registry.CurrentUser, "Software\belrevik\export", view, True)))
            Assert.Empty(view.Items)
            f.list_values(Registry.CurrentUser, "Software\belrevik\export", view, False)
            Assert.Equal({"bytes", "path"}, view.Items.Cast(Of ListViewItem).Select(Function(r) r.Text).OrderBy(Function(t) t).ToArray())
            Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            Directory.CreateDirectory(desktop)
            ' m.reg on the desktop uses regedit's text format. A DWord is 8 hex digits (10 gives
            ' 0000000a). ExpandString is hex(2) UTF-16LE with its terminating null. MultiString is
            ' hex(7) with a null after each item plus a final null. QWord is hex(b),
            ' little-endian. Backslashes and quotes in strings are escaped.
            f.export_values(Registry.CurrentUser, "Software\belrevik\export", view, True)
            Dim reg As String() = File.ReadAllLines(Path.Combine(desktop, "m.reg"))
            Assert.Contains("""count""=dword:0000000a", reg)
            Assert.Contains("""expand""=hex(2):25,00,78,00,25,00,00,00", reg)
            Assert.Contains("""list""=hex(7):61,00,00,00,62,00,00,00,00,00", reg)
            Assert.Contains("""big""=hex(b):01,00,00,00,00,00,00,00", reg)
            Assert.Contains("""path""=""C:\\a \""b\""""", reg)
        End Using
    End Sub

    <Fact>
    Public Sub Share_icons_light_up_under_the_mouse()
        Start()
        Dim vk As PictureBox = Member(Of PictureBox)("vk_icon")
        Assert.Same(Member(Of Bitmap)("vk_1"), vk.Image)
        ' vk_icon swaps to vk_2 under the mouse and back to vk_1 when the mouse leaves. The share
        ' panel's single label shows lang(4).
        RaiseMouse(vk, "OnMouseMove", MouseButtons.None)
        Assert.Same(Member(Of Bitmap)("vk_2"), vk.Image)
        RaiseEvent_(vk, "OnMouseLeave", EventArgs.Empty)
        Assert.Same(Member(Of Bitmap)("vk_1"), vk.Image)
        Assert.Equal(f.lang(4), Member(Of Panel)("share_panel").Controls.OfType(Of Label).Single().Text)
    End Sub
End Class
