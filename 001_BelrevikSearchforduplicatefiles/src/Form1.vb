''' <summary>
''' Finds files with identical content under a folder the user picks and lists them in groups, so
''' that copies can be checked and deleted. Button1_Click runs scan_folder on the UI thread. The
''' recursive pass appends every path that matches the filters to a list file in the user's local
''' app data folder. The top-level call then reads that file back, hashes each file up to file_size
''' with MD5, and compares every pair under the name, extension or no-constraint rule the settings
''' select. Form1_Load reads the settings and all interface text from the registry and a language
''' file; it must run before a scan, since the labels and columns index language_files. stop_scan,
''' scan_running and Application.DoEvents let the stop button and closing the window interrupt a
''' scan, and the delete button and context menu act on each row's full-path column.
''' </summary>
Public Class Form1
    'переменная для остановки сканирования
    Public stop_scan As Boolean
    ''' <summary>
    ''' Largest file length, in bytes, that is hashed and compared; longer files are listed but
    ''' never grouped.
    ''' </summary>
    Public file_size As Long
    Public only_the_same_format As Boolean
    Public only_the_same_name As Boolean
    ''' <summary>
    ''' Search patterns passed to Directory.GetFiles, one pass per pattern for each folder.
    ''' </summary>
    Public filters As String()
    ''' <summary>
    ''' round_digits, size_divisor and size_unit together format the size column, as value divided
    ''' by size_divisor, rounded, then followed by the unit text.
    ''' </summary>
    Public round_digits As Integer
    Public size_divisor As Integer
    Public size_unit As String
    ''' <summary>
    ''' Environment.TickCount at the start of a scan, used for the elapsed time shown when the scan
    ''' ends.
    ''' </summary>
    Private scan_start_time As Integer
    Private context_menu As New ContextMenuStrip
    ''' <summary>
    ''' When set, matched copies are added already checked; the group's head row is always added
    ''' unchecked.
    ''' </summary>
    Private Mark_duplicate_files As Boolean
    ''' <summary>
    ''' True only while a scan runs, so the close prompt in Form1_FormClosing appears only then.
    ''' </summary>
    Private scan_running As Boolean
    ''' <summary>
    ''' Controls whether a hashing error shows a message box; either way the file gets the "NoN"
    ''' marker.
    ''' </summary>
    Private show_errors_md5 As Boolean
    ''' <summary>
    ''' Lines of the chosen language file; every label, column and message takes its text by line
    ''' position.
    ''' </summary>
    Public language_files() As String
    ''' <summary>
    ''' Set when the current group gets at least one matched copy, so the group's own path is added
    ''' as a row after the inner loop.
    ''' </summary>
    Private duplicate_added As Boolean

    ''' <summary>
    ''' Sets defaults that Form1_Load later replaces with registry values; only file_size is read
    ''' from the registry here.
    ''' </summary>
    Sub New()

        ' If() falls back to 4,096 when the registry value is missing and GetValue returns
        ' Nothing.
        stop_scan = False
        ' размер файла по умолчанию
        file_size = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Size file max", 4 * 1024), 4 * 1024)
        'фильтр по формату и имени
        only_the_same_format = True
        only_the_same_name = True
        filters = {"*.*"}
        round_digits = 2
        size_divisor = 1024
        size_unit = " Кб"
        Mark_duplicate_files = False
        scan_running = False
        show_errors_md5 = False
        ' Это обязательный вызов.
        InitializeComponent()

    End Sub
    'запуск сканирования
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Nothing changes unless the user confirms a folder; a cancelled dialog only clears
        ' Label1.
        Dim dialog As New FolderBrowserDialog
        dialog.ShowNewFolderButton = False
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            stop_scan = False
            scan_running = True
            With Me
                .Label1.Text = ""
                .Label2.Text = ""
                .Label3.Text = ""
                .Label4.Text = ""
                .Label5.Text = ""
                .Label6.Text = ""
                .Label7.Text = ""
                .Label8.Text = ""
                ' While scanning, the stop button is enabled, and delete and settings are disabled
                ' so they cannot act on a half-built list.
                .Button2.Enabled = True
                .Button4.Enabled = False
                .Button5.Enabled = False
            End With
            Label1.Text = language_files(0)
            ' TickCount wraps. The difference is converted to UInt32 for format_time.
            scan_start_time = Environment.TickCount
            ' Counters are reset so the folder and file totals start from zero for each scan.
            directory_count = 0
            files_count = 0
            ' save_file_list appends to this file, so it is deleted before the scan. Otherwise paths
            ' from the previous run would be compared again.
            If IO.File.Exists(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files") = True Then IO.File.Delete(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files")

            ' Rows from the previous scan are removed before the new results are added.
            ListView1.Items.Clear()
            ' True marks the top-level call, which alone runs the hashing and comparison after the
            ' recursion.
            scan_folder(dialog.SelectedPath, True)
            ' Under Mono the scan's DoEvents takes the quit that closing the window posts. It is posted again, with
            ' no main form, since Mono posts it to the main form's window, which is gone.
            If IsDisposed Then My.Application.ApplicationContext.MainForm = Nothing : Application.Exit() : Exit Sub
            ' The list file is removed again after the scan, also when it was stopped early.
            If IO.File.Exists(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files") = True Then IO.File.Delete(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files")
            ' Elapsed time, for example 125,500 ms becomes 2 minutes, 5 seconds and 500 ms through
            ' format_time.
            Label6.Text = language_files(1) & " " & format_time(Convert.ToUInt32(Environment.TickCount - scan_start_time))

            Button4.Enabled = True
            Button2.Enabled = False
            Button5.Enabled = True
            scan_running = False
            ' The count includes each group's head row as well as its copies.
            MsgBox(language_files(2) & " " & ListView1.Items.Count & vbNewLine & Label6.Text, MsgBoxStyle.Information)
        End If
        Label1.Text = ""

    End Sub
    'формирование строки с временем сканирования
    Private Function format_time(ByVal times As UInt32)
        ' Under a minute, the time is shown as seconds with a fraction: 1,500 ms gives 1.5 and the
        ' seconds word.
        If times < 60000 Then
            Return times / 1000 & " " & language_files(3)
        Else
            Dim Minutes As UShort
            ' Whole seconds; mm holds the leftover milliseconds, so 125,500 gives 125 and 500.
            Dim seconds As UShort = times \ 1000
            Dim mm As UShort = times Mod 1000

            ' Subtracts 60 until under a minute, so 125 seconds becomes 2 minutes and 5 seconds.
            While seconds >= 60
                Minutes += 1
                seconds -= 60
            End While
            Return Minutes & " " & language_files(4) & " " & seconds & " " & language_files(3) & " " & mm & " " & language_files(5)
        End If
    End Function
    'сохранение имён файлов
    Private Sub save_file_list(ByVal paths() As String)
        Try

            ' True opens the file for appending, so each folder's paths are added after those
            ' already written during this scan.
            Dim writer As New IO.StreamWriter(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files", True)
            ' One path per line, which is the form the comparison phase reads back with
            ' ReadAllLines.
            For I As Integer = 0 To paths.Count - 1
                writer.Write(paths(I) & vbNewLine)
            Next
            writer.Close()
        Catch ex As Exception
            ' A write failure shows the message and closes the form.
            MsgBox(ex.Message & vbNewLine & "errors write file 0x4", MsgBoxStyle.Critical)
            Me.Close()
        End Try

    End Sub

    'сканирование файлов
    Dim files_count, directory_count As UInteger
    ''' <summary>
    ''' Recurses depth-first through subfolders. An exception anywhere in one folder, such as access
    ''' denied by GetFiles, skips that folder's remaining patterns and its whole subtree.
    ''' </summary>
    Public Sub scan_folder(ByVal path As String, ByVal result As Boolean)
        Dim subfolders As String()
        Dim found_files As String()
        Try

            ' Checked on entry, so a stop ends the recursion before each further folder is read.
            If stop_scan = True Then Exit Sub
            Dim folder_info As New IO.DirectoryInfo(path)
            ' GetAccessControl throws for a folder whose security data can't be read. The Catch
            ' below then skips that folder and everything under it. It is read on Windows only: Mono
            ' does not support it.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT OrElse folder_info.GetAccessControl().AccessRightType.IsNotPublic = False Then
                'выбираем файлы по фильтрам
                For I As Integer = 0 To filters.Count - 1
                    ' An empty pattern, as from a trailing ";" in the saved filter, is skipped.
                    If filters(I) = "" Then Continue For
                    ' Overlapping patterns such as "*.*" and "*.txt" list the same file twice.
                    found_files = IO.Directory.GetFiles(path, filters(I))
                    save_file_list(found_files)
                    files_count += found_files.Count
                Next

                ' Subfolders are listed once per folder, not once per pattern, so every level is
                ' visited once.
                subfolders = IO.Directory.GetDirectories(path)
                directory_count += subfolders.Count
                Label2.Text = language_files(6) & " " & directory_count
                Label3.Text = language_files(7) & " " & files_count
                For Each subfolder In subfolders
                    ' The scan runs on the UI thread. DoEvents lets the stop button and the close
                    ' prompt set stop_scan, and the checks in this method then act on it.
                    Application.DoEvents()
                    scan_folder(subfolder, False)
                Next
            End If
        Catch ex As Exception

        End Try
        ' Returns here for a stopped scan in both nested and top-level calls; the comparison never
        ' starts after a stop.
        If stop_scan = True Then Exit Sub
        If result = True Then

            ' Only the top-level call gets here with result True, after every folder has been
            ' written to the list file.
            Label1.Text = language_files(8)

            Dim file_list() As String = IO.File.ReadAllLines(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files")
            ' Indexed like file_list, so g and l address both arrays. Files over file_size are not
            ' hashed and keep Nothing here.
            Dim md5_list(file_list.Count) As String
            'создаём базу MD5
            For I As Integer = 0 To file_list.Count - 1
                If stop_scan = True Then Exit Sub
                Dim file_info As New IO.FileInfo(file_list(I))
                ' Only files within file_size are hashed. The others are skipped, and so are files
                ' whose FileInfo fails.
                If file_info.Length <= file_size Then

                    Try
                        ' file_md5 returns "NoN" on a read error, which md5_match never treats as
                        ' a match.
                        md5_list(I) = file_md5(file_list(I))
                        ' The progress count uses the zero-based index I, so the first file shows
                        ' as 0.
                        Label4.Text = language_files(9) & " " & I & " " & language_files(10) & " " & file_list.Count & " " & language_files(11)
                        Application.DoEvents()
                    Catch ex As Exception
                    End Try
                End If

            Next
            Label1.Text = language_files(12)
            ' Compares every remaining file with every other, so the work grows with the square of
            ' the file count. Cleared entries shrink it as groups are found.
            For g As Integer = 0 To file_list.Count - 1
                Try
                    If stop_scan = True Then Exit Sub
                    Label4.Text = language_files(13) & " " & g + 1 & "  " & language_files(10) & " " & file_list.Count

                    ' Entries cleared as earlier heads or matches are skipped and never start a
                    ' new group.
                    If file_list(g) <> Nothing Then
                        Dim group_file As New IO.FileInfo(file_list(g))

                        ' Files too large to hash start no group, although they stay in file_list
                        ' as candidates.
                        If group_file.Length <= file_size Then
                            Dim rule_applied As Boolean = False
                            ' A group headed by the full path is added for every eligible file,
                            ' even one that later gets no rows.
                            Dim group As New ListViewGroup
                            group.Header = file_list(g)
                            ListView1.Groups.Add(group)

                            For l As Integer = 0 To file_list.Count - 1
                                If stop_scan = True Then Exit Sub
                                Application.DoEvents()

                                Label5.Text = file_list(g)
                                ' A path is never compared with itself, which also skips a second
                                ' entry of the same path from overlapping patterns.
                                If file_list(g) <> file_list(l) Then
                                    If file_list(l) <> Nothing Then
                                        Dim other_file As New IO.FileInfo(file_list(l))
                                        ' And binds tighter than Or, so this holds whenever
                                        ' only_the_same_name is set. The name rule wins over the
                                        ' extension rule when both options are on.
                                        If only_the_same_format = True And only_the_same_name = True Or only_the_same_name = True Then
                                            ' Names are compared as whole file names with
                                            ' extension, for example report.txt against report.txt
                                            ' in another folder.
                                            If group_file.Name = other_file.Name Then
                                                If md5_match(md5_list(g), md5_list(l)) Then
                                                    ' Columns are name, full path, extension, size and
                                                    ' checksum. Button4 and the context menu read the
                                                    ' full path from SubItems(1). For example, 1,536
                                                    ' bytes with size_divisor 1024 and round_digits 2 gives 1.5
                                                    ' plus the unit.
                                                    Dim files() As String = {file_name(file_list(l)), file_list(l), group_file.Extension, Math.Round(group_file.Length / size_divisor, round_digits) & size_unit, md5_list(g)}
                                                    Dim lstitem As New ListViewItem(files, group)
                                                    If Mark_duplicate_files = True Then lstitem.Checked = True
                                                    ListView1.Items.Add(lstitem)
                                                    ' Clearing a matched path keeps it from being listed
                                                    ' again in a later group or starting a group of its
                                                    ' own.
                                                    file_list(l) = Nothing
                                                    duplicate_added = True
                                                End If
                                                ' Set once names match, even when the hashes differ,
                                                ' so the rules below are not tried for this pair.
                                                rule_applied = True

                                            End If
                                        End If
                                        If rule_applied = False Then
                                            ' Extension-only mode: the format option is on and the
                                            ' name option is off.
                                            If only_the_same_format = True And only_the_same_name = False Then
                                                If group_file.Extension = other_file.Extension Then
                                                    If md5_match(md5_list(g), md5_list(l)) Then
                                                        Dim files() As String = {file_name(file_list(l)), file_list(l), group_file.Extension, Math.Round(group_file.Length / size_divisor, round_digits) & size_unit, md5_list(g)}
                                                        Dim lstitem As New ListViewItem(files, group)
                                                        If Mark_duplicate_files = True Then lstitem.Checked = True
                                                        ListView1.Items.Add(lstitem)
                                                        file_list(l) = Nothing
                                                        duplicate_added = True

                                                    End If
                                                End If
                                                ' Set for every candidate in this mode, so the
                                                ' no-constraint rule below cannot also run.
                                                rule_applied = True
                                            End If
                                        End If
                                        If rule_applied = False Then
                                            ' With both options off, any two files with equal
                                            ' hashes are grouped, whatever their names or
                                            ' extensions.
                                            If only_the_same_format = False And only_the_same_name = False Then
                                                If md5_match(md5_list(g), md5_list(l)) Then
                                                    Dim files() As String = {file_name(file_list(l)), file_list(l), group_file.Extension, Math.Round(group_file.Length / size_divisor, round_digits) & size_unit, md5_list(g)}
                                                    Dim lstitem As New ListViewItem(files, group)
                                                    If Mark_duplicate_files = True Then lstitem.Checked = True
                                                    ListView1.Items.Add(lstitem)
                                                    file_list(l) = Nothing
                                                    duplicate_added = True
                                                End If
                                                rule_applied = True

                                            End If
                                        End If
                                    End If
                                End If
                                ' Reset for the next candidate, so each pair chooses its rule
                                ' afresh.
                                rule_applied = False
                            Next

                            If duplicate_added = True Then
                                ' The head row uses the same columns as its copies. It is added
                                ' after them, so it appears last in its group.
                                Dim files() As String = {file_name(file_list(g)), file_list(g), group_file.Extension, Math.Round(group_file.Length / size_divisor, round_digits) & size_unit, md5_list(g)}
                                Dim lstitem As New ListViewItem(files, group)
                                ' The head stays unchecked, so the delete button keeps one copy of
                                ' each group unless the user checks it.
                                lstitem.Checked = False
                                ListView1.Items.Add(lstitem)
                                ' Reset so the next group's head is added only if that group gets
                                ' its own matches.
                                duplicate_added = False
                            End If
                            ' Clearing the processed path, like each matched one above, makes the checks
                            ' above skip it, both as a later group head and as a candidate in later groups.
                            file_list(g) = Nothing
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        End If

    End Sub
    'выборка имён папок
    Private Function file_name(ByVal path As String)
        ' Keeps the text after the last directory separator: "C:\a\b.txt" gives "b.txt". A path
        ' without a separator is returned whole, since LastIndexOf gives -1.
        Return path.Remove(0, path.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
    End Function
    'сравнение файлов (пока не используется)
    Private Function FileCompare(ByVal file1 As String, ByVal file2 As String) As Boolean
        ' The same path counts as equal without opening any file.
        If file1 = file2 Then
            Application.DoEvents()
            Return True
        End If

        Dim fs1, fs2 As IO.FileStream
        fs1 = New IO.FileStream(file1, IO.FileMode.Open)
        fs2 = New IO.FileStream(file2, IO.FileMode.Open)
        Application.DoEvents()

        ' Files of different lengths are unequal without reading their contents.
        If fs1.Length <> fs2.Length Then

            fs1.Close()
            fs2.Close()
            Application.DoEvents()
            Return False
        End If

        Dim b1, b2 As Integer
        ' Reads both streams a byte at a time until a byte differs or both reach the end, where
        ' ReadByte returns -1.
        Do
            b1 = fs1.ReadByte()
            b2 = fs2.ReadByte()
            Application.DoEvents()
        Loop While (b1 = b2 And b1 <> -1)
        Application.DoEvents()

        fs1.Close()
        fs2.Close()

        ' True only if the loop ended with both streams at their end together.
        Return (b1 - b2) = 0
    End Function
    'событие перед закрытием программы
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Outside a scan the window closes with no prompt.
        If scan_running = True Then
            ' Yes lets the form close and sets stop_scan, so the running scan returns at its next
            ' check.
            If MsgBox(language_files(14), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' The form is allowed to close while scan_folder may still be on the stack, which
                ' is why Button1_Click checks IsDisposed after the scan returns.
                stop_scan = True
            Else
                ' Cancelling keeps the form open and the scan running.
                e.Cancel = True

            End If
        End If

    End Sub
    ''' <summary>
    ''' Name of the language subfolder, read from the registry with "en-EN" as the default.
    ''' </summary>
    Dim language_folder As String
    'событие на загрузку формы 
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any failure here, including a missing language file, shows the message and closes the
        ' form.
        Try
            language_folder = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik", "language", "en-EN"), "en-EN")
            'загружаем настройки языка
            language_files = IO.File.ReadAllLines(Application.StartupPath & "\language\" & language_folder & "\msfdf.lng")

            ' Five columns, in the order the scan fills rows: name, full path, extension, size and
            ' checksum. A width of -2 sizes each column to its header.
            ListView1.Columns.Add(language_files(15), -2, HorizontalAlignment.Left)
            ListView1.Columns.Add(language_files(16), -2, HorizontalAlignment.Left)
            ListView1.Columns.Add(language_files(17), -2, HorizontalAlignment.Left)
            ListView1.Columns.Add(language_files(18), -2, HorizontalAlignment.Left)
            ListView1.Columns.Add(language_files(19), -2, HorizontalAlignment.Left)
            ' Check boxes are the selection that the delete button and the checked-size total act
            ' on.
            ListView1.CheckBoxes = True
            ListView1.HeaderStyle = ColumnHeaderStyle.Clickable
            'загружаем сохранённый фильтр
            filters = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Filter", "*.*"), "*.*").ToString.Split(";")
            ' загружаем сохранённую переменную округления до ...
            round_digits = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Round", 2), 2)
            ' загружаем сохранённую переменную Кб, Мб, Гб ...
            size_divisor = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Size", 1024), 1024)
            ' Only divisors of 1, 1024 and 1024 * 1024 get a unit from the language file. Any
            ' other value keeps the unit set in New.
            Select Case size_divisor
                Case 1
                    size_unit = " " & language_files(20)
                Case 1024
                    size_unit = " " & language_files(21)
                Case 1024 * 1024
                    size_unit = " " & language_files(22)
            End Select
            ' Each option is on only when its registry value is 1. A missing value falls back to
            ' 0, which means off.
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Only the same name", 0) = 1 Then
                only_the_same_name = True
            Else
                only_the_same_name = False
            End If
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Only the same format", 0) = 1 Then
                only_the_same_format = True
            Else
                only_the_same_format = False
            End If
            ' Only ever set on here; it starts off in New.
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Mark duplicate files", 0) = 1 Then
                Mark_duplicate_files = True
            End If
            GroupBox1.Text = language_files(23)
            Button1.Text = language_files(24)
            Button2.Text = language_files(25)
            Button3.Text = language_files(26)
            Button4.Text = language_files(27)
            Button5.Text = language_files(28)
            ' отключаем кнопки
            With Me
                .Label1.Text = ""
                .Label2.Text = ""
                .Label3.Text = ""
                .Label4.Text = ""
                .Label5.Text = ""
                .Label6.Text = ""
                .Label7.Text = ""
                .Label8.Text = ""
                .Button2.Enabled = False
                .Button4.Enabled = False
            End With


            ' The menu is rebuilt by open_context each time it opens, so the item text can show
            ' the current selection count.
            ListView1.ContextMenuStrip = context_menu
            AddHandler context_menu.Opening, AddressOf open_context
            context_menu.RenderMode = ToolStripRenderMode.System
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Show error md5", 0) = 1 Then
                show_errors_md5 = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error loading settings 0x1", MsgBoxStyle.Critical)
            Me.Close()
        End Try

    End Sub
    'открываем контекстное меню
    Private Sub open_context()
        ' Cleared first so a single item is present however often the menu opens.
        context_menu.Items.Clear()
        Dim explorer_item As ToolStripMenuItem
        Dim selected As ListView.SelectedIndexCollection = ListView1.SelectedIndices
        explorer_item = New ToolStripMenuItem
        explorer_item.Text = language_files(29)
        ' With several rows selected, the count is added to the text, for example "(3)".
        If selected.Count > 1 Then explorer_item.Text = language_files(29) & "(" & selected.Count & ")"
        AddHandler explorer_item.Click, AddressOf click_context
        context_menu.Items.Add(explorer_item)
    End Sub
    'контекстное меню
    Private Sub click_context()
        Try
            Dim select_item As ListView.SelectedIndexCollection = ListView1.SelectedIndices
            For Each index As Integer In select_item
                ' Opens Explorer with the file selected, once for each selected row. The path
                ' comes from the full-path column.
                Process.Start("explorer.exe", "/select,""" & ListView1.Items(index).SubItems(1).Text & """")
            Next
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error start explorer 0x2", MsgBoxStyle.Critical)
        End Try
    End Sub
    'проверка на сумму переведённых файлов в MD5
    Private Function files_md5_equal(ByVal file1 As String, ByVal file2 As String) As Boolean

        Try
            ' Same hex format as file_md5; any error yields False.
            Dim S1 = System.BitConverter.ToString(Security.Cryptography.MD5.Create.ComputeHash(IO.File.OpenRead(file1))).Replace("-", "").ToLower
            Application.DoEvents()
            Dim S2 = System.BitConverter.ToString(Security.Cryptography.MD5.Create.ComputeHash(IO.File.OpenRead(file2))).Replace("-", "").ToLower

            ' Returns True only for equal hashes; an error while opening or reading either file
            ' yields False.
            If S1 = S2 Then
                Return True
            End If
        Catch ex As Exception
            If show_errors_md5 = True Then MsgBox(ex.Message & vbNewLine & "Error MD5 checksum 0x3", MsgBoxStyle.Critical)
        End Try
        Return False
    End Function
    'проверка MD5
    Private Function md5_match(ByVal file1 As String, ByVal file2 As String) As Boolean
        ' Equal strings match unless they are the "NoN" error marker, so two unreadable files are
        ' never grouped.
        If file1 = file2 AndAlso file1 <> "NoN" Then
            Return True
        End If
        Return False
    End Function
    'чтение MD5 + создание базы
    Private Function file_md5(ByVal file1 As String)

        Try
            Using stream As IO.FileStream = IO.File.OpenRead(file1)
                ' BitConverter gives hyphenated upper-case hex. Removing the hyphens and lowering
                ' the case turns bytes AB and 01 into "ab01".
                Dim S1 = System.BitConverter.ToString(Security.Cryptography.MD5.Create.ComputeHash(stream)).Replace("-", "").ToLower
                Application.DoEvents()

                Return S1
            End Using
        Catch ex As Exception
            If show_errors_md5 = True Then MsgBox(ex.Message & vbNewLine & "Error MD5 checksum 0x3", MsgBoxStyle.Critical)
        End Try
        ' Reached only through the Catch. It is the marker that md5_match refuses to match.
        Return "NoN"
    End Function
    'остановка сканирования
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Only raises the flag; the scan stops at its next stop_scan check.
        stop_scan = True
        ' Settings are re-enabled at once, even though the scan loop may still be unwinding.
        Button5.Enabled = True
        ' Clearing scan_running means closing the window no longer asks for confirmation.
        scan_running = False
        Label1.Text = language_files(30)
        If ListView1.Items.Count < 0 Then
            Button4.Enabled = True
        End If
    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub
    ' привязка кнопок к размеру панели
    Private Sub GroupBox2_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles GroupBox2.Resize
        ' Centres each button horizontally in the panel, whose width changes with the window.
        Button1.Left = GroupBox2.Width / 2 - Button1.Width / 2
        Button2.Left = GroupBox2.Width / 2 - Button2.Width / 2
        Button3.Left = GroupBox2.Width / 2 - Button3.Width / 2
        ' Keeps Button3 two button heights above the panel's bottom edge, and Button5 30 pixels
        ' above Button3 on the same left edge.
        Button3.Top = GroupBox2.Height - (Button3.Height * 2)
        Button4.Left = GroupBox2.Width / 2 - Button4.Width / 2
        Button5.Left = Button3.Left
        Button5.Top = Button3.Top - 30
    End Sub
    'выбираем только имена в щелевых путях
    Private Function file_names_f(ByVal path As String)
        ' Same result as file_name: the text after the last separator.
        path = path.Remove(0, path.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        Return path
    End Function
    'удаление файлов
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' First pass deletes every checked file. A failure unchecks the row and writes the error
        ' into its name column, so the second pass keeps that row.
        For I As Integer = 0 To ListView1.Items.Count - 1
            If ListView1.Items(I).Checked = True Then
                Try
                    IO.File.Delete(ListView1.Items(I).SubItems(1).Text)
                    Application.DoEvents()
                Catch ex As Exception
                    ListView1.Items(I).Checked = False
                    ListView1.Items(I).Text = language_files(31) & " " & file_names_f(ListView1.Items(I).SubItems(1).Text) & " (" & ex.Message & ")"
                End Try

            End If
        Next
        ' Second pass removes the rows left checked, meaning those whose file was deleted. The
        ' loop limit is the row count from before any removal.
        Dim removed As UInt16
        For I As Integer = 0 To ListView1.Items.Count - 1
            ' removed counts the rows taken out and shifts the index back to match. With checked rows
            ' at 1 and 2, both are removed at index 1, the second as 2 - 1.
            If ListView1.Items(I - removed).Checked = True Then
                ListView1.Items.RemoveAt(ListView1.Items(I - removed).Index)
                removed += 1
                Application.DoEvents()
            End If


        Next

    End Sub


    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked
        Try
            ' Recomputes both totals from every row on each check change, rather than adjusting
            ' them by the one row that changed.
            Label7.Text = language_files(32) & " " & ListView1.CheckedItems.Count
            Dim checked_size As Decimal
            For I As Integer = 0 To ListView1.Items.Count - 1
                If ListView1.Items(I).Checked = True Then
                    ' Reads each checked row's size back from the formatted size column by
                    ' removing the text from just before its last space onward, then adds it as a
                    ' Decimal.
                    checked_size += ListView1.Items(I).SubItems(3).Text.Remove(ListView1.Items(I).SubItems(3).Text.LastIndexOf(" ") - 1, ListView1.Items(I).SubItems(3).Text.Length - ListView1.Items(I).SubItems(3).Text.LastIndexOf(" ") + 1)
                End If
                Application.DoEvents()
            Next
            ' Chooses the unit word for the total by the current divisor. Any other divisor uses
            ' size_unit.
            Select Case size_divisor
                Case 1024
                    Label8.Text = language_files(33) & " " & checked_size & " " & language_files(21)
                Case 1024 * 1024
                    Label8.Text = language_files(33) & " " & checked_size & " " & language_files(22)
                Case 1
                    Label8.Text = language_files(33) & " " & checked_size & " " & language_files(20)
                Case Else
                    Label8.Text = language_files(33) & " " & checked_size & size_unit
            End Select

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    'выборка листа folder
    Private Function parent_folder(ByVal path As String)
        ' Cuts everything from the last backslash onward: "C:\a\b.txt" gives "C:\a".
        path = path.Remove(path.LastIndexOf("\"), path.Length - path.LastIndexOf("\"))
        Return path
    End Function
    'кнопка о программе
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        AboutBox1.Show()

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
    'кнопка настройки
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Form2.Show()


    End Sub
End Class
