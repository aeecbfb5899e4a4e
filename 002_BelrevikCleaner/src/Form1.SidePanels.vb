' Builds the registry and file-cleaning side panels of the form and supports actions on the form's
' shared list view. The registry panel restores saved tick states from a per-user registry value,
' reads category names from a base file and stacks one checkbox per category. The file panel
' groups rows of a second base file by their fifth field into up to 21 list controls. Both panels
' are docked into side_panel and left hidden, so a later show call such as show_registry_cleaner
' decides what is visible. clean_files deletes checked entries from disk, drops them from the view
' and stores today's date in the registry.
Imports System.IO
Imports System.Drawing
Imports Microsoft.Win32
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Indexed by category position and set from the saved "list_reg" bytes, so it must already be
    ''' allocated whenever a saved byte is 1.
    ''' </summary>
    Public category_checked() As Boolean
    ''' <summary>
    ''' Same role for program rows, set from the saved "list_del" bytes.
    ''' </summary>
    Public program_list_boolean() As Boolean
    ''' <summary>
    ''' Set to True when the registry view is shown; no code here resets it.
    ''' </summary>
    Dim registry_view_shown As Boolean

    Private Sub load_clean_reg_control()
        Dim bit As Byte() = {0, 0, 0, 0}
        ' If the key or value is missing, four zero bytes are used. Byte n set to 1 ticks entry n.
        Dim list As Byte() = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "list_reg", bit), bit)
        If Not list.Count = 0 Then
            ' Only a byte equal to 1 changes a flag, so saved bytes {1,0,1,0} tick categories 0
            ' and 2 and leave the others as they were.
            For index = 0 To list.Count - 1
                If list(index) = 1 Then category_checked(index) = True
                If index > category_checked.Count Then Exit For
            Next
        End If

        ' A line whose first character is "$" names a category, with the text after the dollar
        ' sign as the name; no other lines are used here.
        Dim readout = System.IO.File.ReadAllLines(Application.StartupPath & "\belrevik registry base.mfrb")
        ' The first pass counts categories so the array can be sized exactly, and the second pass
        ' fills it in file order.
        Dim category_count As UInt16
        For f = 0 To readout.Count - 1
            If readout(f)(0) = "$" Then category_count += 1
        Next

        Dim categories(0 To category_count - 1) As String
        Dim category_index As UInt16 = 0
        For f = 0 To readout.Count - 1
            If readout(f)(0) = "$" Then
                categories(category_index) = readout(f).Remove(0, 1)
                category_index += 1
            End If
        Next

        Dim next_top As Integer = 20
        For f = 0 To categories.Count - 1
            Dim checkbox As New belrevik_checkbox
            ' A numeric name that is in range selects an entry of file_registry_lng, so "3" shows
            ' its fourth entry; any other name is shown as written.
            If IsNumeric(categories(f)) Then
                If categories(f) < file_registry_lng.Count Then
                    checkbox.text_ = file_registry_lng(categories(f))
                Else
                    checkbox.text_ = categories(f)
                End If
            Else
                checkbox.text_ = categories(f)
            End If
            checkbox.Size = New Size(side_panel.Width - 30, 20)
            checkbox.i = f
            ' Checkboxes stack downward from y=20, each placed 10 pixels below the one above, so
            ' height 20 gives tops of 20, 50 and 80.
            checkbox.Location = New Point(0, next_top)
            next_top += 10 + checkbox.Height
            panel_reg_control.Controls.Add(checkbox)
        Next
        ListView_1.Location = New Point(90, 90)
        ' The list is half the form's width and a third of it high, so a form 900 wide gives a 450
        ' by 300 list.
        ListView_1.Width = Me.Width / 2
        ListView_1.Height = Me.Width / 3
        ListView_1.FullRowSelect = True
        ListView_1.GridLines = True
        ListView_1.HideSelection = False
        ListView_1.MultiSelect = False
        ListView_1.View = View.Details
        Me.Controls.Add(ListView_1)

        ' Both buttons sit 30 pixels below side_panel's bottom edge, and the clean button is 10
        ' pixels to the right of the 90-wide search button.
        registry_search_button.Location = New Point(side_panel.Left, side_panel.Top + side_panel.Height + 10 + 20)
        registry_search_button.Label1.Text = lang(0)
        registry_search_button.Height = 30
        registry_search_button.Width = 90
        ' The click handler is attached to the Label1 inside the button control.
        AddHandler registry_search_button.Label1.Click, AddressOf find_registry_entries
        Me.Controls.Add(registry_search_button)
        registry_search_button.Hide()

        registry_clean_button.Location = New Point(side_panel.Left + registry_search_button.Width + 10, side_panel.Top + side_panel.Height + 10 + 20)
        registry_clean_button.Label1.Text = lang(1)
        registry_clean_button.Height = 30
        registry_clean_button.Width = 90
        AddHandler registry_clean_button.Label1.Click, AddressOf clean_registry_entries
        Me.Controls.Add(registry_clean_button)
        registry_clean_button.Hide()
        ' Everything built here starts hidden; show_registry_cleaner reveals it.
        ListView_1.Hide()
        ListView_1.CheckBoxes = True
        panel_reg_control.AutoScroll = True
        side_panel.Controls.Add(panel_reg_control)
        panel_reg_control.Dock = DockStyle.Fill
        panel_reg_control.Hide()
    End Sub
    Private Sub load_clean_control()
        Dim bit As Byte() = {0, 0, 0, 0}
        Dim list As Byte() = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "list_del", bit), bit)
        If Not list.Count = 0 Then
            For index = 0 To list.Count - 1
                If list(index) = 1 Then program_list_boolean(index) = True
                If index > program_list_boolean.Count Then Exit For
            Next
        End If

        ' Each line is split on "?". Field 0 is a program name or an index into program_list, and
        ' field 4 is the group key.
        Dim file_base_lines() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\belrevik files base.mrf")
        ' There are 21 fixed slots, and a new group takes the first empty one. A row whose group
        ' is new after all slots are full is not placed in any list.
        Dim group(20) As String
        Dim group_programs(20) As String
        Dim program_id(20) As String

        Dim lng_program_group() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\language\" & language_folder & "\Group programs.lng", System.Text.Encoding.UTF8)
        For f = 0 To file_base_lines.Count - 1
            Dim fields() As String = file_base_lines(f).Split("?")
            If IsNumeric(fields(0)) Then
                If fields(0) < program_list.Count Then fields(0) = program_list(fields(0))
            End If
            Dim group_found As Boolean = False

            ' Setting slot to 21 ends the search once the group is found. Names are joined with
            ' "‰" and row indices with "|", for example "A‰B" and "3|7".
            For slot = 0 To 20
                If fields(4) = group(slot) Then
                    group_programs(slot) += "‰" & fields(0)
                    program_id(slot) += "|" & f
                    slot = 21
                    group_found = True
                End If
            Next
            If Not group_found Then
                For slot = 0 To 20
                    If group(slot) = "" Then
                        group(slot) = fields(4)
                        group_programs(slot) = fields(0)
                        ' The first row index is stored on its own, and later rows of the same
                        ' group append "|" and their index.
                        program_id(slot) = f
                        slot = 21
                    End If
                Next
            End If
        Next

        ' The untranslated keys are copied here because the image lookup below needs the numeric
        ' key, while group is overwritten with display names.
        Dim string_keys() As String = New String(group.Count) {}
        For f = 0 To group.Count - 1
            string_keys(f) = group(f)
        Next
        For f = 0 To group.Count - 1
            If IsNumeric(group(f)) Then
                If group(f) < lng_program_group.Count Then
                    group(f) = lng_program_group(group(f))
                End If
            End If
        Next
        Try
            ' The image file is indexed by the numeric group key. A line "a,b" passes both parts
            ' to GetIcon, and a single part is loaded as a bitmap path.
            Dim group_images() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\Image group list program.mciglp")
            ' Going backwards with Dock Top adds slot 0 last, so it is shown at the top of the
            ' panel.
            For f = group.Count - 1 To 0 Step -1
                If Not group(f) = Nothing Then
                    Dim group_list As New Belrevik_list_cleaner
                    If IsNumeric(string_keys(f)) Then
                        If string_keys(f) < group_images.Count Then
                            Dim image_entry() As String = group_images(string_keys(f)).Split(",")
                            If image_entry.Count = 2 Then
                                group_list.image = New Bitmap(GetIcon(image_entry(0), image_entry(1)).ToBitmap())
                            End If
                            If image_entry.Count = 1 Then
                                group_list.image = New Bitmap(image_entry(0))
                            End If
                        End If
                    End If
                    group_list.name_of_list = group(f)
                    group_list.program = group_programs(f)
                    group_list.Program_id = program_id(f)
                    group_list.Dock = DockStyle.Top
                    panel_file_clean.Controls.Add(group_list)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        panel_file_clean.Dock = DockStyle.Fill
        panel_file_clean.AutoScroll = True
        side_panel.Controls.Add(panel_file_clean)
        panel_file_clean.Hide()
    End Sub
    Private Sub clean_files()
        ' A failed delete is ignored, and the item is still removed from the list below if it is
        ' checked.
        For f = 0 To ListView_1.Items.Count - 1 'удаляем файлы
            If ListView_1.Items(f).Checked Then
                Try
                    System.IO.File.Delete(ListView_1.Items(f).SubItems(1).Text)
                Catch ex As Exception

                End Try
            End If
        Next

        ' d only advances past unchecked items because RemoveAt shifts later items down. The loop
        ' runs the original count of times, so each item is examined once.
        Dim d As Integer = 0
        For f = 0 To ListView_1.Items.Count - 1
            If ListView_1.Items(d).Checked Then
                ListView_1.Items.RemoveAt(d)
            Else
                d += 1
            End If
        Next

        Dim last_clean As String
        ' This builds day.month.year with a two-digit day and month, so day 7 of month 3 gives
        ' "07.03." followed by the year.
        If Date.Today.Day < 10 Then
            last_clean += "0" & Date.Today.Day & "."
        Else
            last_clean += Date.Today.Day & "."
        End If

        If Date.Today.Month < 10 Then
            last_clean += "0" & Date.Today.Month & "."
        Else
            last_clean += Date.Today.Month & "."
        End If
        last_clean &= Today.Year

        ' The date goes under the Belrevik System Care key, in a value named "Belrevik Cleaner".
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik System Care", "Belrevik Cleaner", last_clean, RegistryValueKind.String)
    End Sub
    Private Sub open_folder()
        ' Explorer's "/select," switch opens the containing folder with the file in column 1
        ' highlighted.
        For Each f As Integer In ListView_1.SelectedIndices
            Process.Start("explorer.exe", "/select," & ListView_1.Items(f).SubItems(1).Text)
        Next
    End Sub
    Private Function dir(ByVal path As String)
        ' Everything from the last backslash onward is cut off, so "C:\a\b.txt" gives "C:\a". A
        ' path with no backslash makes LastIndexOf return -1, and Remove then throws.
        path = path.Remove(path.LastIndexOf("\"), path.Length - path.LastIndexOf("\"))
        Return path
    End Function
    Private Function name_file(ByVal path As String)
        ' Only the text after the last backslash is kept, so "C:\a\b.txt" gives "b.txt"; a path
        ' without a backslash comes back whole.
        Return path.Remove(0, path.LastIndexOf("\") + 1)
    End Function
    Private Sub show_registry_cleaner()
        ListView_1.Items.Clear()
        registry_control.Hide()
        progress_bar_belrevik.Show()
        registry_view_shown = True
        clear_control.Hide()
        registry_control.Hide()
        ListView_1.Show()
        registry_search_button.Show()
        registry_clean_button.Show()
        panel_reg_control.Show()
        button_up.Show()
        ListView_1.Items.Clear()
        ListView_1.Groups.Clear()
        ListView_1.Columns.Clear()
        ' A width of -2 sizes each column to fit its header text.
        ListView_1.Columns.Add(lang(5), -2, HorizontalAlignment.Left)
        ListView_1.Columns.Add(lang(6), -2, HorizontalAlignment.Left)
        ListView_1.Columns.Add(lang(7), -2, HorizontalAlignment.Left)
        ' Right-clicking in the list opens registry_menu while this view is active.
        ListView_1.ContextMenuStrip = registry_menu
    End Sub
End Class
