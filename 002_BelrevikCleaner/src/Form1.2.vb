Imports System.IO
Imports System.Drawing
Imports Microsoft.Win32
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public che_box_mass() As Boolean
    Public program_list_boolean() As Boolean
    Dim mass_chek_registery As Boolean

    Private Sub load_clean_reg_control()
        Dim bit As Byte() = {0, 0, 0, 0}
        ' If the key or value is missing, four zero bytes are used. Byte n set to 1 ticks entry n.
        Dim list As Byte() = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "list_reg", bit), bit)
        If Not list.Count = 0 Then
            For forn = 0 To list.Count - 1
                If list(forn) = 1 Then che_box_mass(forn) = True
                If forn > che_box_mass.Count Then Exit For
            Next
        End If

        Dim readout = System.IO.File.ReadAllLines(Application.StartupPath & "\belrevik registry base.mfrb")
        Dim cun1 As UInt16
        ' Lines starting with "$" are category entries. They are counted first so the array can be
        ' sized.
        For f = 0 To readout.Count - 1
            If readout(f)(0) = "$" Then cun1 += 1
        Next

        Dim string_sort(0 To cun1 - 1) As String
        Dim cun2 As UInt16 = 0
        For f = 0 To readout.Count - 1
            If readout(f)(0) = "$" Then
                string_sort(cun2) = readout(f).Remove(0, 1)
                cun2 += 1
            End If
        Next

        Dim t As String = 20
        For f = 0 To string_sort.Count - 1
            Dim bdf As New belrevik_checkbox
            ' A numeric entry is an index into the language strings, and anything else is shown as
            ' written.
            If IsNumeric(string_sort(f)) Then
                If string_sort(f) < file_registry_lng.Count Then
                    bdf.text_ = file_registry_lng(string_sort(f))
                Else
                    bdf.text_ = string_sort(f)
                End If
            Else
                bdf.text_ = string_sort(f)
            End If
            bdf.Size = New Size(panel_s.Width - 30, 20)
            bdf.i = f
            bdf.Location = New Point(0, t)
            ' The checkboxes stack with a 10 px gap. With height 20 they sit at y = 20, 50, 80.
            t += 10 + bdf.Height
            panel_reg_control.Controls.Add(bdf)
        Next
        ListView_1.Location = New Point(90, 90)
        ListView_1.Width = Me.Width / 2
        ListView_1.Height = Me.Width / 3
        ListView_1.FullRowSelect = True
        ListView_1.GridLines = True
        ListView_1.HideSelection = False
        ListView_1.MultiSelect = False
        ListView_1.View = View.Details
        Me.Controls.Add(ListView_1)

        butt.Location = New Point(panel_s.Left, panel_s.Top + panel_s.Height + 10 + 20)
        butt.Label1.Text = lang(0)
        butt.Height = 30
        butt.Width = 90
        AddHandler butt.Label1.Click, AddressOf clean_reg_prog
        Me.Controls.Add(butt)
        butt.Hide()

        butt2.Location = New Point(panel_s.Left + butt.Width + 10, panel_s.Top + panel_s.Height + 10 + 20)
        butt2.Label1.Text = lang(1)
        butt2.Height = 30
        butt2.Width = 90
        AddHandler butt2.Label1.Click, AddressOf clean_ok
        Me.Controls.Add(butt2)
        butt2.Hide()
        ListView_1.Hide()
        ListView_1.CheckBoxes = True
        panel_reg_control.AutoScroll = True
        panel_s.Controls.Add(panel_reg_control)
        panel_reg_control.Dock = DockStyle.Fill
        panel_reg_control.Hide()
    End Sub
    Private Sub load_clean_control()
        Dim bit As Byte() = {0, 0, 0, 0}
        Dim list As Byte() = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "list_del", bit), bit)
        If Not list.Count = 0 Then
            For forn = 0 To list.Count - 1
                If list(forn) = 1 Then program_list_boolean(forn) = True
                If forn > program_list_boolean.Count Then Exit For
            Next
        End If

        Dim belrevik_file_bd() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\belrevik files base.mrf")
        Dim group(20) As String
        Dim graup_id(20) As String
        Dim program_id(20) As String

        Dim lng_program_group() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\language\" & folder & "\Group programs.lng", System.Text.Encoding.UTF8)
        For f = 0 To belrevik_file_bd.Count - 1
            ' Fields are split on "?". Field 0 is a program name or a language index, and field 4
            ' is the group key.
            Dim bd() As String = belrevik_file_bd(f).Split("?")
            If IsNumeric(bd(0)) Then
                If bd(0) < program_list.Count Then bd(0) = program_list(bd(0))
            End If
            Dim pr As Boolean = False

            ' Setting fore to 21 ends the search once the group is found. Names are joined with
            ' "‰" and row indices with "|", for example "A‰B" and "3|7".
            For fore = 0 To 20
                If bd(4) = group(fore) Then
                    graup_id(fore) += "‰" & bd(0)
                    program_id(fore) += "|" & f
                    fore = 21
                    pr = True
                End If
            Next
            If Not pr Then
                ' A new group takes the first empty of the 21 slots. With all slots full, the row
                ' is not added.
                For ser = 0 To 20
                    If group(ser) = "" Then
                        group(ser) = bd(4)
                        graup_id(ser) = bd(0)
                        program_id(ser) = f
                        ser = 21
                    End If
                Next
            End If
        Next

        ' The keys are copied before translation, because the image list is indexed by the
        ' original numeric key.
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
        ' If one group throws, the remaining groups are not added and only the message is shown.
        Try
            Dim cpl_file_base_link() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\Image group list program.mciglp")
            ' The loop runs in reverse because each new DockStyle.Top control docks above the ones
            ' added before it. As a result, group 0 ends up at the top.
            For f = group.Count - 1 To 0 Step -1
                If Not group(f) = Nothing Then
                    Dim space_cleaner As New Belrevik_list_cleaner
                    If IsNumeric(string_keys(f)) Then
                        If string_keys(f) < cpl_file_base_link.Count Then
                            ' A "file,index" entry takes an icon from a file. A single entry is
                            ' loaded as an image file.
                            Dim li() As String = cpl_file_base_link(string_keys(f)).Split(",")
                            If li.Count = 2 Then
                                space_cleaner.image = New Bitmap(GetIcon(li(0), li(1)).ToBitmap())
                            End If
                            If li.Count = 1 Then
                                space_cleaner.image = New Bitmap(li(0))
                            End If
                        End If
                    End If
                    space_cleaner.name_of_list = group(f)
                    space_cleaner.program = graup_id(f)
                    space_cleaner.Program_id = program_id(f)
                    space_cleaner.Dock = DockStyle.Top
                    panel_file_clean.Controls.Add(space_cleaner)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        panel_file_clean.Dock = DockStyle.Fill
        panel_file_clean.AutoScroll = True
        panel_s.Controls.Add(panel_file_clean)
        panel_file_clean.Hide()
    End Sub
    Private Sub clean_file()
        For f = 0 To ListView_1.Items.Count - 1 'удаляем файлы
            If ListView_1.Items(f).Checked Then
                Try
                    ' Column 1 holds the full path. A deletion that throws is skipped silently,
                    ' but the item is still removed below because only its check state is tested.
                    System.IO.File.Delete(ListView_1.Items(f).SubItems(1).Text)
                Catch ex As Exception

                End Try
            End If
        Next

        Dim d As Integer = 0
        ' The loop runs once per original item. Each pass either removes the item at d or moves d
        ' past it, so every item is checked once even as the list shrinks.
        For f = 0 To ListView_1.Items.Count - 1
            If ListView_1.Items(d).Checked Then
                ListView_1.Items.RemoveAt(d)
            Else
                d += 1
            End If
        Next

        Dim imp_reg_str As String
        ' The stored date is day.month.year with two-digit day and month. For example, day 5 of
        ' month 3 gives "05.03." followed by the year.
        If Date.Today.Day < 10 Then
            imp_reg_str += "0" & Date.Today.Day & "."
        Else
            imp_reg_str += Date.Today.Day & "."
        End If

        If Date.Today.Month < 10 Then
            imp_reg_str += "0" & Date.Today.Month & "."
        Else
            imp_reg_str += Date.Today.Month & "."
        End If
        imp_reg_str &= Today.Year

        ' The date goes under the Belrevik System Care key, in a value named "Belrevik Cleaner".
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik System Care", "Belrevik Cleaner", imp_reg_str, RegistryValueKind.String)
    End Sub
    Private Sub open_folder()
        For Each f As Integer In ListView_1.SelectedIndices
            ' The /select switch opens the folder with the file highlighted.
            Process.Start("explorer.exe", "/select," & ListView_1.Items(f).SubItems(1).Text)
        Next
    End Sub
    Private Function dir(ByVal path As String)
        ' Everything from the last backslash onward is dropped, so "C:\a\b.txt" gives "C:\a". The
        ' path must contain a backslash.
        path = path.Remove(path.LastIndexOf("\"), path.Length - path.LastIndexOf("\"))
        Return path
    End Function
    Private Function name_file(ByVal path As String)
        Return path.Remove(0, path.LastIndexOf("\") + 1)
    End Function
    Private Sub clean_registry()
        ListView_1.Items.Clear()
        registry_control.Hide()
        progress_bar_belrevik.Show()
        mass_chek_registery = True
        clear_control.Hide()
        registry_control.Hide()
        ListView_1.Show()
        butt.Show()
        butt2.Show()
        panel_reg_control.Show()
        button_up.Show()
        ListView_1.Items.Clear()
        ListView_1.Groups.Clear()
        ListView_1.Columns.Clear()
        ' A width of -2 sizes each column to fit its header.
        ListView_1.Columns.Add(lang(5), -2, HorizontalAlignment.Left)
        ListView_1.Columns.Add(lang(6), -2, HorizontalAlignment.Left)
        ListView_1.Columns.Add(lang(7), -2, HorizontalAlignment.Left)
        ListView_1.ContextMenuStrip = contex2
    End Sub
End Class
