' Cleans the registry and lists files for the cleaner's window. clean_registry_entries first
' writes a timestamped backup of the listed registry rows under the local application data folder.
' It then deletes the checked keys or values, drives the in-window and taskbar progress bars,
' empties the list and records the cleaning day in the current user's registry. The file view is
' set up by show_file_cleaner and filled through find_files, list_folder_tree and file_list, which
' add one row per matching file and add its rounded size to total_size_kb. file_ex scans a
' registry key for values that look like drive paths to files or folders that no longer exist,
' while the remaining handlers toggle the side panel, swap hover images, drag the window, empty
' the Recycle Bin and store picked file paths as exceptions.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Added to the cursor's screen position in Form1_MouseMove, so for the window to follow
    ''' without jumping it must hold the form corner's position relative to the cursor, negative
    ''' when the corner lies above and left of it.
    ''' </summary>
    Private mouseOffset As Point
    ''' <summary>
    ''' True while a drag is under way; Form1_MouseUp clears it and Form1_MouseMove moves the form
    ''' only while it is set.
    ''' </summary>
    Private isMouseDown As Boolean
    ''' <summary>
    ''' True when the side panel is open at 200 wide; expand flips it on every call.
    ''' </summary>
    Private panel_ex As Boolean
    ''' <summary>
    ''' Image shown behind registry_control and clear_control only while the pointer is over them.
    ''' </summary>
    Private back_image As Bitmap
    ''' <summary>
    ''' Running total in kilobytes of every file file_list adds; nothing here resets it, so it keeps
    ''' growing across listings.
    ''' </summary>
    Private total_size_kb As Integer
    ''' <summary>
    ''' Backup text written to the .mrb file in clean_registry_entries and set to a header string
    ''' right after.
    ''' </summary>
    Private belrevik_reg_file As String
    ''' <summary>
    ''' Filled by allKeys_files and read right after each call in clean_registry_entries; empty
    ''' means there are no records to back up.
    ''' </summary>
    Private str_allKeys_files As String

    ''' <summary>
    ''' Runs two passes over ListView_1, whose column 1 holds a full key path starting with a hive
    ''' name and column 2 a value name, empty for a whole key. The first pass hands every row,
    ''' checked or not, to belrevik_reg_file_save and then writes the backup file; only after that
    ''' does the second pass delete the checked rows.
    ''' </summary>
    Private Sub clean_registry_entries()
        'Create the backup registry file requiment 
        Dim l, j, i As Integer
        Dim reg_folder() As String
        Dim file_time As String
        Dim file_reader() As String
        Dim last_clean As String
        For i = 0 To ListView_1.Items.Count - 1
            Try
                ' An empty value-name column marks a row for a whole key, so its records come from
                ' allKeys_files; otherwise the single value is saved directly.
                If ListView_1.Items(i).SubItems.Item(2).Text = "" Then
                    Try
                        ' Remove(17, Length - 17) keeps the first 17 characters, the length of
                        ' "HKEY_CURRENT_USER"; Remove(0, 18) then drops that name and its
                        ' backslash, so "HKEY_CURRENT_USER\Software\X" becomes "Software\X". Text
                        ' shorter than 17 characters makes Remove throw, and the Catch swallows
                        ' it.
                        If ListView_1.Items(i).SubItems.Item(1).Text.Remove(17, ListView_1.Items(i).SubItems.Item(1).Text.Length - 17) = "HKEY_CURRENT_USER" Then
                            allKeys_files(My.Computer.Registry.CurrentUser, ListView_1.Items(i).SubItems.Item(1).Text.Remove(0, 18), True)
                            If Not str_allKeys_files = "" Then
                                ' Records are split on carriage returns and each record on "±",
                                ' which no key name holds, into the key and the value name ("" for
                                ' the key itself and its default value).
                                file_reader = str_allKeys_files.Split(Chr(13))
                                For j = 0 To file_reader.Count - 1
                                    reg_folder = file_reader(j).Split("±"c)
                                    belrevik_reg_file_save(Microsoft.Win32.RegistryHive.CurrentUser, reg_folder(0), reg_folder(1))
                                Next j
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                    ' HKEY_LOCAL_MACHINE is 18 characters, hence 18 here and 19 for the relative
                    ' path. A path shorter than 18 characters throws here, and the row's outer
                    ' Catch ends its backup.
                    If ListView_1.Items(i).SubItems.Item(1).Text.Remove(18, ListView_1.Items(i).SubItems.Item(1).Text.Length - 18) = "HKEY_LOCAL_MACHINE" Then
                        Try
                            allKeys_files(My.Computer.Registry.LocalMachine, ListView_1.Items(i).SubItems.Item(1).Text.Remove(0, 19), True)
                            If Not str_allKeys_files = "" Then
                                file_reader = str_allKeys_files.Split(Chr(13))
                                For j = 0 To file_reader.Count - 1
                                    reg_folder = file_reader(j).Split("±"c)
                                    belrevik_reg_file_save(Microsoft.Win32.RegistryHive.LocalMachine, reg_folder(0), reg_folder(1))
                                Next j
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    ' Same arithmetic as HKEY_CURRENT_USER, since HKEY_CLASSES_ROOT is also 17
                    ' characters long.
                    If ListView_1.Items(i).SubItems.Item(1).Text.Remove(17, ListView_1.Items(i).SubItems.Item(1).Text.Length - 17) = "HKEY_CLASSES_ROOT" Then
                        Try
                            allKeys_files(My.Computer.Registry.ClassesRoot, ListView_1.Items(i).SubItems.Item(1).Text.Remove(0, 18), True)
                            If Not str_allKeys_files = "" Then
                                file_reader = str_allKeys_files.Split(Chr(13))
                                For j = 0 To file_reader.Count - 1
                                    reg_folder = file_reader(j).Split("±"c)
                                    belrevik_reg_file_save(Microsoft.Win32.RegistryHive.ClassesRoot, reg_folder(0), reg_folder(1))
                                Next j
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Else
                    ' Value rows pass the full column 1 text, hive name included, together with
                    ' the value name.
                    If ListView_1.Items(i).SubItems.Item(1).Text.Remove(17, ListView_1.Items(i).SubItems.Item(1).Text.Length - 17) = "HKEY_CURRENT_USER" Then
                        belrevik_reg_file_save(Microsoft.Win32.RegistryHive.CurrentUser, ListView_1.Items(i).SubItems.Item(1).Text, ListView_1.Items(i).SubItems.Item(2).Text)
                    End If
                    If ListView_1.Items(i).SubItems.Item(1).Text.Remove(18, ListView_1.Items(i).SubItems.Item(1).Text.Length - 18) = "HKEY_LOCAL_MACHINE" Then
                        belrevik_reg_file_save(Microsoft.Win32.RegistryHive.LocalMachine, ListView_1.Items(i).SubItems.Item(1).Text, ListView_1.Items(i).SubItems.Item(2).Text)
                    End If
                    If ListView_1.Items(i).SubItems.Item(1).Text.Remove(17, ListView_1.Items(i).SubItems.Item(1).Text.Length - 17) = "HKEY_CLASSES_ROOT" Then
                        belrevik_reg_file_save(Microsoft.Win32.RegistryHive.ClassesRoot, ListView_1.Items(i).SubItems.Item(1).Text, ListView_1.Items(i).SubItems.Item(2).Text)
                    End If
                End If
            Catch ex As Exception
            End Try
        Next i
        ' The backup folder is created on first use; CreateDirectory also makes the Belrevik
        ' parent folder if needed.
        If Not (Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Belrevik\Registry backup")) Then
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Belrevik\Registry backup")
        End If
        ' Now's text follows the current culture; "/" and ":" are swapped for "." and ";" because
        ' Windows does not allow them in file names.
        file_time = Now & ".mrb"
        file_time = file_time.Replace("/", ".")
        file_time = file_time.Replace(":", ";")
        File.WriteAllText(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Belrevik\Registry backup\" & file_time, belrevik_reg_file)

        Dim MyRegistry As Microsoft.Win32.RegistryKey

        ' Set only once the backup is on disk, so the field holds this header for the next backup
        ' pass.
        belrevik_reg_file = "Belrevik Registry Editor Version 1.00"
        ' Incremented after each delete call that returns; a delete that throws skips the
        ' increment.
        Dim error_file As UInt16
        error_file = 0
        For l = 0 To ListView_1.Items.Count - 1
            If ListView_1.Items.Count - 1 < l Then
                Exit Sub
            End If

            ' One Try covers the delete and the progress update, so a row whose delete fails, for
            ' a missing key or lack of access, also skips its progress step.
            Try
                If ListView_1.Items(l).Checked = True Then
                    ' vbNullString compares equal to "" in VB, so an empty column 2 marks key rows
                    ' just as in the backup pass.
                    If ListView_1.Items(l).SubItems.Item(2).Text = vbNullString Then

                        If ListView_1.Items(l).SubItems.Item(1).Text.Remove(17, ListView_1.Items(l).SubItems.Item(1).Text.Length - 17) = "HKEY_CURRENT_USER" Then
                            ' DeleteSubKeyTree removes the key with all its subkeys and values; a
                            ' missing key throws and the row is skipped.
                            My.Computer.Registry.CurrentUser.DeleteSubKeyTree(ListView_1.Items(l).SubItems.Item(1).Text.Remove(0, 18))
                            error_file = error_file + 1
                        End If
                        If ListView_1.Items(l).SubItems.Item(1).Text.Remove(18, ListView_1.Items(l).SubItems.Item(1).Text.Length - 18) = "HKEY_LOCAL_MACHINE" Then
                            My.Computer.Registry.LocalMachine.DeleteSubKeyTree(ListView_1.Items(l).SubItems.Item(1).Text.Remove(0, 19))
                            error_file = error_file + 1
                        End If
                        If ListView_1.Items(l).SubItems.Item(1).Text.Remove(17, ListView_1.Items(l).SubItems.Item(1).Text.Length - 17) = "HKEY_CLASSES_ROOT" Then
                            My.Computer.Registry.ClassesRoot.DeleteSubKeyTree(ListView_1.Items(l).SubItems.Item(1).Text.Remove(0, 18))
                            error_file = error_file + 1
                        End If
                    Else
                        If ListView_1.Items(l).SubItems.Item(1).Text.Remove(17, ListView_1.Items(l).SubItems.Item(1).Text.Length - 17) = "HKEY_CURRENT_USER" Then
                            ' Passing True opens the key writable, which DeleteValue needs; a
                            ' missing key gives Nothing, and the call on it throws into the row's
                            ' Catch.
                            MyRegistry = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(ListView_1.Items(l).SubItems.Item(1).Text.Remove(0, 18), True)
                            MyRegistry.DeleteValue(ListView_1.Items(l).SubItems.Item(2).Text)
                            MyRegistry.Close()
                            error_file = error_file + 1
                        End If
                        If ListView_1.Items(l).SubItems.Item(1).Text.Remove(18, ListView_1.Items(l).SubItems.Item(1).Text.Length - 18) = "HKEY_LOCAL_MACHINE" Then
                            MyRegistry = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(ListView_1.Items(l).SubItems.Item(1).Text.Remove(0, 19), True)
                            MyRegistry.DeleteValue(ListView_1.Items(l).SubItems.Item(2).Text)
                            MyRegistry.Close()
                            error_file = error_file + 1
                        End If
                        If ListView_1.Items(l).SubItems.Item(1).Text.Remove(17, ListView_1.Items(l).SubItems.Item(1).Text.Length - 17) = "HKEY_CLASSES_ROOT" Then
                            MyRegistry = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(ListView_1.Items(l).SubItems.Item(1).Text.Remove(0, 18), True)
                            MyRegistry.DeleteValue(ListView_1.Items(l).SubItems.Item(2).Text)
                            MyRegistry.Close()
                            error_file = error_file + 1
                        End If
                    End If
                End If

                If Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.IsPlatformSupported Then
                    Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.Instance.SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.Normal)
                    ' The taskbar shows l of Count items, tied to this window through its Handle.
                    Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.Instance.SetProgressValue(l, ListView_1.Items.Count, Me.Handle)
                End If
                ' The percent divides by Count - 1 so the last index reaches 100: with 5 rows, l =
                ' 2 gives Int(200 / 4) = 50 and l = 4 gives 100.
                progress_bar_belrevik.work_progress_bar(Int((l * 100) / (ListView_1.Items.Count - 1)))
            Catch ex As Exception
            End Try
        Next l

        ' Cleared after the loop, so the rows are gone whether or not their deletes succeeded.
        ListView_1.Items.Clear()

        ' Removes the taskbar progress indicator once cleaning ends.
        If Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.IsPlatformSupported Then Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.Instance.SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.NoProgress)

        'How to save the last clean day 
        If Today.Day < 10 Then
            ' last_clean starts as Nothing, which VB concatenation treats as empty; day and month
            ' are padded to two digits, so day 5 gives "05.", and the result reads day.month.year.
            last_clean = last_clean & "0" & Today.Day & "."
        Else
            last_clean = last_clean & Today.Day & "."
        End If
        If Today.Month < 10 Then
            last_clean = last_clean & "0" & Today.Month & "."
        Else
            last_clean = last_clean & Today.Month & "."
        End If
        last_clean = last_clean & Today.Year
        ' Stored as a string value named "Belrevik Cleaner"; SetValue creates the key when it does
        ' not yet exist.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik System Care", "Belrevik Cleaner", last_clean, Microsoft.Win32.RegistryValueKind.String)

    End Sub
    ''' <summary>
    ''' The path is relative to HKEY_CURRENT_USER; DeleteSubKeyTree throws ArgumentException when
    ''' the key does not exist.
    ''' </summary>
    Private Sub delete_current_user_key(ByVal keys As String)
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree(keys)
    End Sub
    ''' <summary>
    ''' Items and groups are both cleared before belrevik_cleaner_core fills ListView_1 from the
    ''' registry base file in the program folder, so rows from an earlier scan never mix in.
    ''' </summary>
    Private Sub find_registry_entries()
        ListView_1.Items.Clear()
        ListView_1.Groups.Clear()
        belrevik_cleaner_core(Application.StartupPath & "\belrevik registry base.mfrb", ListView_1)
        memory_ram_clean()
    End Sub
    ''' <summary>
    ''' Each call flips between two layouts. Closed: the side panel has zero width, the list is the
    ''' form width minus 180, and the arrow sits at the right edge. Open: the panel is 200 wide, the
    ''' list half the form width, and the arrow just left of the panel. Math.Round rounds halves to
    ''' even, so a width of 801 gives 400. The old arrow image is disposed first so its file and
    ''' handle are released.
    ''' </summary>
    Private Sub expand()
        If panel_ex = True Then
            expand_arrow.Image.Dispose()
            expand_arrow.Image = New Bitmap(Application.StartupPath & "/images/expand.png")
            side_panel.Width = 0
            ListView_1.Width = Width - 180
            progress_bar_belrevik.Width = ListView_1.Width
            expand_arrow.Left = Me.Width - expand_arrow.Width
            panel_ex = False
        Else
            expand_arrow.Image.Dispose()
            expand_arrow.Image = New Bitmap(Application.StartupPath & "/images/turn.png")
            side_panel.Width = 200
            ListView_1.Width = Math.Round(Me.Width / 2)
            progress_bar_belrevik.Width = ListView_1.Width
            expand_arrow.Left = side_panel.Left - expand_arrow.Width
            panel_ex = True
        End If
    End Sub

    ''' <summary>
    ''' Paired with registry_control_MouseLeave, so the background image shows only while the
    ''' pointer is over the control.
    ''' </summary>
    Private Sub registry_control_MouseMove()
        registry_control.BackgroundImage = back_image
    End Sub
    Private Sub registry_control_MouseLeave()
        registry_control.BackgroundImage = Nothing
    End Sub

    ''' <summary>
    ''' Turns ListView_1 into the file list: a details view with three localized columns, the file
    ''' context menu and a double-click handler. It then shows the file buttons and panel and hides
    ''' the registry controls.
    ''' </summary>
    Private Sub show_file_cleaner()
        ListView_1.FullRowSelect = True
        ListView_1.GridLines = True
        ListView_1.HideSelection = False
        ListView_1.MultiSelect = False
        ' Check boxes drive which rows clean_files deletes. MultiSelect False is what add_file_to_exceptions
        ' depends on.
        ListView_1.CheckBoxes = True
        ListView_1.View = View.Details

        ListView_1.Columns.Add(lang(8))
        ListView_1.Columns.Add(lang(9))
        ListView_1.Columns.Add(lang(10))
        ListView_1.ShowItemToolTips = True
        ListView_1.ContextMenuStrip = file_menu
        ' Joined once however often the view is visited: removing a handler that is not joined does nothing. The
        ' removal finds the handler because select_items has the event's own signature.
        RemoveHandler ListView_1.MouseDoubleClick, AddressOf select_items
        AddHandler ListView_1.MouseDoubleClick, AddressOf select_items


        file_search_button.Show()
        file_clean_button.Show()

        ListView_1.Show()
        clear_control.Hide()
        registry_control.Hide()


        Controls.Add(ListView_1)
        progress_bar_belrevik.Show()
        panel_file_clean.Show()


        ListView_1.ContextMenuStrip = file_menu
        button_up.Show()
    End Sub
    ''' <summary>
    ''' Only items are cleared, not groups, before belrevik_file_core fills the list from the files
    ''' base in the program folder.
    ''' </summary>
    Private Sub find_files()
        ListView_1.Items.Clear()
        belrevik_file_core(Application.StartupPath & "\belrevik files base.mrf", ListView_1)
    End Sub
    ''' <summary>
    ''' Each selected row's column 1 text is appended as a line to file.mfebase in big-endian
    ''' UTF-16, the row is removed, and File_exception is reloaded from the whole file, so it
    ''' matches what is on disk. The Exception file folder must already exist, since StreamWriter
    ''' throws otherwise and nothing here catches it.
    ''' </summary>
    Private Sub add_file_to_exceptions()
        For Each i As Integer In ListView_1.SelectedIndices
            Dim sw As New System.IO.StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Belrevik\Exception file\file.mfebase", True, System.Text.Encoding.BigEndianUnicode)
            sw.WriteLine(ListView_1.Items.Item(i).SubItems.Item(1).Text)
            Me.ListView_1.Items.RemoveAt(i)
            sw.Flush()
            sw.Close()
            File_exception = File.ReadAllLines(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Belrevik\Exception file\file.mfebase")
        Next
    End Sub

    ''' <summary>
    ''' Shows the Tag of the selected row in a message box; show_file_cleaner wires it to
    ''' double-click.
    ''' </summary>
    Private Sub select_items(ByVal sender As Object, ByVal e As MouseEventArgs)
        For Each i As Integer In ListView_1.SelectedIndices
            MsgBox(ListView_1.Items(i).Tag)
            Try
            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Sub cleaner_mad()
    End Sub
    ''' <summary>
    ''' Paired with clear_control_MouseLeave, so the background image shows only while the pointer
    ''' is over the control.
    ''' </summary>
    Private Sub clear_control_MouseMove()
        clear_control.BackgroundImage = back_image
    End Sub
    Private Sub clear_control_MouseLeave()
        clear_control.BackgroundImage = Nothing
    End Sub

    ''' <summary>
    ''' The cursor's screen position plus mouseOffset becomes the new location, so an offset of
    ''' (-40, -10) with the cursor at (500, 300) puts the form's corner at (460, 290).
    ''' </summary>
    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If isMouseDown Then
            Dim mousePos As Point = mousePosition()
            mousePos.Offset(mouseOffset.X, mouseOffset.Y)
            Location = mousePos
        End If

    End Sub

    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        isMouseDown = False
    End Sub

    ''' <summary>
    ''' Asks first, then calls SHEmptyRecycleBin with no owner window, no root path, which means
    ''' every drive's bin, and the flag that suppresses the shell's own confirmation, since the user
    ''' has already answered. An exception shows its message and then closes the application.
    ''' </summary>
    Private Sub btnRecycleBin_Click()

        Dim confirm_msg As Windows.Forms.DialogResult
        confirm_msg = MessageBox.Show("Are you sure to delete all items in recycle bin", "Empty Recycle bin", MessageBoxButtons.YesNo)
        If confirm_msg = Windows.Forms.DialogResult.Yes Then
            Try
                Dim Ret As UInt32 = SHEmptyRecycleBin(IntPtr.Zero, Nothing, RecycleFlags.SHRB_NOCONFIRMATION)
                MessageBox.Show("Empty the RecycleBin successsfully", "Empty the RecycleBin", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch ex As Exception
                MessageBox.Show("Empty the RecycleBin failed" & ex.Message, "Empty the RecycleBin", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Lists files matching format in str and in folders up to five levels below it, listing a
    ''' folder's deeper children before the folder itself; anything six or more levels down is not
    ''' visited. GetDirectories returns only direct children, which is why each level has its own
    ''' loop, and a folder that cannot be read throws out of the whole walk.
    ''' </summary>
    Private Sub list_folder_tree(ByVal str As String, ByVal format As String)
        file_list(str, format)
        For Each dr As String In My.Computer.FileSystem.GetDirectories(str)
            For Each dr2 As String In My.Computer.FileSystem.GetDirectories(dr)
                For Each dr3 As String In My.Computer.FileSystem.GetDirectories(dr2)
                    For Each dr4 As String In My.Computer.FileSystem.GetDirectories(dr3)
                        For Each dr5 As String In My.Computer.FileSystem.GetDirectories(dr4)
                            file_list(dr5, format)
                        Next dr5
                        file_list(dr4, format)
                    Next dr4
                    file_list(dr3, format)
                Next dr3
                file_list(dr2, format)
            Next dr2
            file_list(dr, format)
        Next dr

    End Sub
    ''' <summary>
    ''' Adds one row per file directly in str that matches the search pattern format, ignoring
    ''' subfolders. Sizes round to whole kilobytes with halves to even: 1536 bytes gives 2, 2560
    ''' bytes also gives 2, and 512 bytes or less gives 0.
    ''' </summary>
    Private Sub file_list(ByVal str As String, ByVal format As String, Optional ByVal group_name As String = "")
        Dim group As New ListViewGroup
        group.Name = group_name
        group.Header = group_name

        Dim size_kb As String = ""
        Dim directory As New DirectoryInfo(str)
        Dim dirFiles As FileInfo() = directory.GetFiles(format)
        Dim dirfile As FileInfo
        Dim myItem As ListViewItem
        For Each dirfile In dirFiles
            ' The initial text is replaced by the full path two lines down.
            myItem = New ListViewItem("item1", group)
            size_kb = Math.Round(dirfile.Length / 1024).ToString
            myItem.Text = dirfile.FullName
            ' The string is converted back to a number when it is added to total_size_kb.
            total_size_kb = total_size_kb + size_kb
            ListView_1.Items.Add(myItem)
        Next dirfile
    End Sub
    ''' <summary>
    ''' Looks for values whose data starts like a drive path such as "C:\", judged by the second and
    ''' third characters, and adds a row of value name, data and the key's full name for each one
    ''' whose file or folder does not exist. With inAll, each subkey is first handed to list_values,
    ''' and DoEvents lets the window repaint between subkeys.
    ''' </summary>
    Public Sub file_ex(ByVal key As Microsoft.Win32.RegistryKey, ByVal path As String, ByVal listview As ListView, ByVal inAll As Boolean)
        Try
            ' The key is opened read-only. A missing key yields Nothing; the outer Catch then reports
            ' the message and the remaining values are skipped.
            Dim myRegistry As Microsoft.Win32.RegistryKey = key.OpenSubKey(path)
            Dim sk As String
            If inAll = True Then
                For Each sk In myRegistry.GetSubKeyNames
                    Application.DoEvents()
                    list_values(key, path & "\" & sk, listview, True)
                Next sk
            End If
            Dim j As Integer
            For j = 0 To myRegistry.ValueCount - 1
                Try
                    Dim ls(2) As String
                    ls(0) = myRegistry.GetValueNames(j)
                    ls(1) = myRegistry.GetValue(myRegistry.GetValueNames(j))
                    ls(2) = myRegistry.Name
                    ' Data shorter than three characters, a missing value or binary data throws
                    ' here or on the String conversion above, and the inner Catch skips just that
                    ' value.
                    If ls(1)(1) = CChar(":") And ls(1)(2) = CChar("\") Then
                        MsgBox(ls(1))
                        If Not File.Exists(ls(1)) Then
                            If Not Directory.Exists(ls(1)) Then
                                Dim myitem2 As New ListViewItem(ls)
                                listview.Items.Add(myitem2)
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next j
            ' Reached only when nothing outside the per-value Try has thrown.
            myRegistry.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
