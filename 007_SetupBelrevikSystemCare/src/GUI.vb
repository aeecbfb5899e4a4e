Imports System
Imports System.IO
Imports System.Collections.Generic
Imports System.Data
Imports System.Linq

Public Class GUI
    '===============================
    Dim button_next As Button = New Button
    Dim button_back As Button = New Button
    Dim button_cancel As Button = New Button
    Dim panel_1 As Panel = New Panel
    Dim panel_2 As Panel = New Panel
    Dim panel_3 As Panel = New Panel
    Dim panel_4 As Panel = New Panel
    Dim panel_5 As Panel = New Panel
    Dim panel_6 As Panel = New Panel
    Dim Status_setup As UInt16
    Public stat As UInt32 = 0
    Private time_s As Integer
    '------------------------------
    Dim combo_box As System.Windows.Forms.ComboBox = New System.Windows.Forms.ComboBox
    Dim lbl As Label = New Label
    Dim lbl_2 As Label = New Label
    Dim text_box As System.Windows.Forms.TextBox = New System.Windows.Forms.TextBox
    Dim button_brow As Button = New Button
    Dim lbl_F As Label = New Label
    Dim rich As System.Windows.Forms.RichTextBox = New System.Windows.Forms.RichTextBox
    Dim progress_bar As System.Windows.Forms.ProgressBar = New System.Windows.Forms.ProgressBar
    Dim labl_setup As Label = New Label

    '==================
    Const size_program As Integer = 10
    '=================
    Private Sub GUI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        load_button()
        Try
            ' A missing key returns "", and comparing "" with a number throws, so a first install
            ' falls through to the empty Catch. The prompt appears when the installed major value
            ' exceeds this setup's, or equals it with a greater minor value.
            If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Belrevik System Care", "VersionMajor", "") >= My.Application.Info.Version.Major Then
                If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Belrevik System Care", "VersionMinor", "") > My.Application.Info.Version.Minor Or My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Belrevik System Care", "VersionMajor", "") > My.Application.Info.Version.Major Then
                    If MsgBox("У вас уже установлена более новая версия, хотите продолжить установку ?" & vbCrLf & "Do you have a newer version, you want to continue the installation?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Else
                        Application.Exit()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        ' panel_1_load must run before panel_2_load, because panel_2 places its label and text box
        ' using the size and position of lbl, which panel_1_load sets.
        panel_1_load()
        panel_2_load()
        panel_4_load()
        panel_2.Hide()
        panel_4.Hide()
        ' Default target, replaced by open_path when the user browses. UninstallString is always
        ' rebuilt from setup_path so the two stay in step.
        Form1.setup_path = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & IO.Path.DirectorySeparatorChar & "Belrevik System Care"
        Form1.UninstallString = Form1.setup_path & IO.Path.DirectorySeparatorChar & "Uninstall.exe"
    End Sub
    '=============================================
    Private Sub load_button()
        button_next.Text = "Next>"
        ' Back and Cancel are placed from button_next.Left, so Next must be positioned first.
        button_next.Location = New System.Drawing.Point(Me.Width - button_next.Width - 30, Me.Height - 40)
        AddHandler button_next.MouseClick, AddressOf Me.next_button
        Me.Controls.Add(button_next)
        button_back.Text = "<Back"
        ' size_program is both the 10 px gap between buttons and the 10 MB free-space limit in
        ' free_space, so changing it moves both. With the default 75 px button width: Next at
        ' 578-75-30 = 473, Back at 473-10-75 = 388, Cancel at 388-10-75 = 303.
        button_back.Location = New System.Drawing.Point((button_next.Left - size_program - button_back.Width), Me.Height - 40)
        AddHandler button_back.MouseClick, AddressOf Me.back_button
        button_back.Enabled = False
        Me.Controls.Add(button_back)
        button_cancel.Text = "Cancel"
        button_cancel.Location = New System.Drawing.Point((button_back.Left - size_program - button_cancel.Width), Me.Height - 40)
        AddHandler button_cancel.MouseClick, AddressOf Me.cancel_button
        Controls.Add(button_cancel)
    End Sub
    Private Sub next_button()

        ' stat drives the wizard: 0 language page, 1 folder page, 2 licence page, 3 finished. Next
        ' moves forward and Back moves backward.
        If stat = 0 Then
            panel_1.Hide()
            panel_2.Show()
            button_back.Enabled = True
            stat = 1
        ElseIf stat = 1 Then
            panel_2.Hide()
            panel_4.Show()
            stat = 2
            ' Marks when the licence was shown. The next click measures the reading time from
            ' here.
            time_s = Environment.TickCount
            If Form1.Lang = "ru-RU" Then
                rich.Rtf = My.Resources.EULA_RU
            Else
                rich.Rtf = My.Resources.EULA_EN
            End If

        ElseIf stat = 2 Then
            Dim free As File

            ' Under one second only a message is shown; installation still goes ahead.
            If Environment.TickCount - time_s < 1000 Then
                If Form1.Lang = "ru-RU" Then
                    MsgBox("Поздравляем вы установили новый мировой рекорд по прочтению лицензионного соглашения, он составил: " & Environment.TickCount - time_s & " миллисекунд")
                Else
                    MsgBox("Congratulations you have set a new world record for reading the license agreement, it was: " & Environment.TickCount - time_s & " milliseconds")
                End If
            End If
            ' Back, Next and the window's close box stay off for the whole install, so the user
            ' cannot leave the page while files are being written.
            button_back.Enabled = False
            button_next.Enabled = False
            panel_3_load()
            ' Lets the progress page paint before the long blocking work starts on the UI thread.
            Application.DoEvents()
            panel_4.Hide()
            panel_3.Show()
            Form1.ControlBox = False

            Try
                ' Running instances are stopped before old files are cleared and rewritten, since a
                ' running program keeps its files open.
                Dim Process As Process_kill = New Process_kill
                Process.process_kill()
                free = New File
                free.del_path()
                free.App_data_fiel_del()
                free.App_data_fiel()
                Dim REG_A As Registry = New Registry()
                REG_A.del_key()

                REG_A.setup()
                ' Splits on CR only. With CRLF line ends, every entry after the first begins with the
                ' LF.
                REG_A.setup_reg(My.Resources.Reg_setup.Split(vbCr))
                Setup()
            Catch ex As Exception
                ' A failed write is shown and the licence page comes back, with Back, Next and the
                ' close box on again.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                button_back.Enabled = True
                button_next.Enabled = True
                Form1.ControlBox = True
                panel_3.Hide()
                panel_4.Show()
                Exit Sub
            End Try

            button_next.Enabled = True
            ' The language is saved only after Setup returns, so an install that throws leaves the
            ' previous value.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik", "language", Form1.Lang)
            ' From here the only way forward is Next, which now closes the wizard.
            stat = 3
            Form1.ControlBox = True
            panel_5_load()
            panel_3.Hide()
            panel_5.Show()
        ElseIf stat = 3 Then
            Application.Exit()
        End If
    End Sub
    Private Sub panel_5_load()
        panel_5.Size = panel_1.Size
        Dim pic As PictureBox = New PictureBox
        pic.Size = New Size(100, 100)
        pic.SizeMode = PictureBoxSizeMode.StretchImage
        pic.Location = New Point(size_program, size_program)
        pic.Image = My.Resources.Setup
        panel_5.Controls.Add(pic)
        panel_5.Size = New Size(Me.Width, Me.Height - 50)

        ' This local lbl hides the field of the same name, so the welcome label on panel_1 is left
        ' unchanged.
        Dim lbl As Label = New Label
        lbl.AutoSize = True
        If Form1.Lang = "ru-RU" Then
            lbl.Text = "Спасибо за установку Belrevik System Care"
        Else
            lbl.Text = "Thank you for the installation Belrevik System Care"
        End If
        lbl.Location = New Point(pic.Width + 20, 60)
        panel_5.Controls.Add(lbl)

        Dim lbl2 As Label = New Label
        lbl2.Text = "Вы можете помочь в развитии этой программы." & vbCrLf & "Перевести средства на Яндекс деньги, счет "
        lbl2.AutoSize = True
        lbl2.Location = New Point(100, (panel_5.Height - 30 - lbl2.Height))
        panel_5.Controls.Add(lbl2)

        Dim li As LinkLabel = New LinkLabel
        AddHandler li.Click, AddressOf BelrevikSoftware
        li.Text = "41001000000000"
        ' Sits just right of lbl2 and halfway down it, level with the second line of the two-line
        ' text.
        li.Location = New Point(lbl2.Width + lbl2.Left, lbl2.Top + lbl2.Height / 2)
        panel_5.Controls.Add(li)
        Me.Controls.Add(panel_5)

        ' Cancel is disabled after install, so Close is the only exit.
        If Form1.Lang = "ru-RU" Then
            button_next.Text = "Закрыть"
            button_cancel.Enabled = False
        Else
            button_next.Text = "Close"
            button_cancel.Enabled = False
        End If
    End Sub

    Private Sub BelrevikSoftware()
        ' Failure to open the page, for example with no browser registered, is ignored.
        Try
            System.Diagnostics.Process.Start("http://donate.example/index/pomoch_v_razvitii_proekta/0-29")
        Catch ex As Exception

        End Try
    End Sub
    Private Sub back_button()
        If stat = 1 Then
            panel_1.Show()
            panel_2.Hide()
            button_back.Enabled = False
            stat = 0
        ElseIf stat = 2 Then
            panel_2.Show()
            panel_3.Hide()
            stat = 1
        Else

        End If
    End Sub
    Private Sub cancel_button()
        If Form1.Lang = "ru-RU" Then
            If MsgBox("Вы действительно хотите выполнить выход ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Application.Exit()
            End If
        Else
            If MsgBox("Are you sure you want to log out?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Application.Exit()
            End If
        End If
    End Sub
    Private Sub panel_1_load()
        Form1.Text = My.Application.Info.ProductName
        Dim pic As PictureBox = New PictureBox
        pic.Image = My.Resources.Setup
        pic.SizeMode = PictureBoxSizeMode.StretchImage
        pic.Location = New Point(20, 20)
        pic.Size = New Size(200, 200)
        panel_1.Controls.Add(pic)

        lbl.Text = "Welcome to Setup" & vbCrLf & "Belrevik System Care"
        lbl.AutoSize = True
        lbl.Location = New Point(pic.Width + 25, Me.Height / 3 - lbl.Height / 2)
        lbl.Font = New System.Drawing.Font(lbl.Font, FontStyle.Bold)
        panel_1.Controls.Add(lbl)

        panel_1.Size = New Size(Me.Width, Me.Height - 50)
        panel_1.Location = New Point(0, 0)

        lbl_2.Text = "Select a language"
        lbl_2.Location = New Point(lbl.Location.X, lbl.Location.Y + 60)
        panel_1.Controls.Add(lbl_2)

        combo_box.Items.Add("Русский")
        combo_box.Items.Add("English")
        combo_box.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        combo_box.Location = New Point(lbl_2.Width + 30 + lbl_2.Location.X, lbl_2.Location.Y)
        panel_1.Controls.Add(combo_box)

        ' The handler is attached before SelectedIndex is set, so setting index 1 (English) fires
        ' lang() once and sets Form1.Lang and all captions before the first page is shown.
        AddHandler combo_box.SelectedIndexChanged, AddressOf Me.lang
        combo_box.SelectedIndex = 1


        Me.Controls.Add(panel_1)
    End Sub
    Private Sub lang()
        If combo_box.SelectedIndex = 0 Then
            Form1.Lang = "ru-RU"
            lbl.Text = "Вас преведствует мастер установки" & vbCrLf & "Belrevik System Care"
            lbl_2.Text = "Выберите язык"
            button_next.Text = "Далее>"
            button_back.Text = "<Назад"
            button_cancel.Text = "Отмена"
            lbl_F.Text = "Выберите папку для установки"
            button_brow.Text = "Обзор"
        Else
            ' "en-EN" matches the language\en-EN folder that Setup writes. Every other check only
            ' tests for "ru-RU", so any other value means English.
            Form1.Lang = "en-EN"
            lbl.Text = "Welcome to Setup" & vbCrLf & "Belrevik System Care"
            lbl_2.Text = "Select a language"
            button_next.Text = "Next>"
            button_back.Text = "<Back"
            button_cancel.Text = "Cancel"
            lbl_F.Text = "Select a folder to install"
            button_brow.Text = "Review"
        End If
    End Sub

    Private Sub panel_2_load()
        Dim pi As PictureBox = New PictureBox
        pi.Size = New Size(100, 100)
        pi.SizeMode = PictureBoxSizeMode.StretchImage
        pi.Location = New Point(size_program, size_program)
        pi.Image = My.Resources.Setup
        panel_2.Controls.Add(pi)
        panel_2.Size = New Size(Me.Width, Me.Height - 50)

        lbl_F.AutoSize = True
        lbl_F.Location = New Point(Me.Width / 2 - lbl.Width / 2, Me.Height / 3 - lbl.Height / 2)
        panel_2.Controls.Add(lbl_F)

        text_box.Text = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & IO.Path.DirectorySeparatorChar & "Belrevik System Care"
        text_box.Location = New Point(30, lbl.Top + lbl.Height + 20)
        ' The box is disabled so the path can be changed only through open_path. The colours are
        ' set so the path still reads as normal text.
        text_box.Enabled = False
        text_box.ForeColor = Color.Black
        text_box.BackColor = Color.White
        text_box.Width = Me.Width - 200
        panel_2.Controls.Add(text_box)

        AddHandler button_brow.MouseClick, AddressOf open_path
        button_brow.Width = 140
        button_brow.Location = New Point(text_box.Left + text_box.Width + size_program, text_box.Top)
        panel_2.Controls.Add(button_brow)
        panel_2.Location = New Point(0, 0)
        Me.Controls.Add(panel_2)
    End Sub

    Private Sub panel_4_load()
        panel_4.Size = New Size(Me.Width, Me.Height - 50)
        Dim pi As PictureBox = New PictureBox
        pi.Size = New Size(100, 100)
        pi.SizeMode = PictureBoxSizeMode.StretchImage
        pi.Location = New Point(size_program, size_program)
        pi.Image = My.Resources.Setup
        panel_4.Controls.Add(pi)

        rich.ReadOnly = True
        rich.Location = New Point(20, pi.Height + pi.Top)
        rich.Size = New Size(Me.Width - 40, Me.Height - pi.Height - pi.Top - 60)
        rich.BackColor = Color.White
        rich.ForeColor = Color.Black
        panel_4.Controls.Add(rich)

        Me.Controls.Add(panel_4)
    End Sub

    Private Sub panel_3_load()
        panel_3.Size = New Size(Me.Width, Me.Height - 50)
        Dim pi As PictureBox = New PictureBox
        pi.Size = New Size(100, 100)
        pi.SizeMode = PictureBoxSizeMode.StretchImage
        pi.Location = New Point(size_program, size_program)
        pi.Image = My.Resources.Setup
        panel_3.Controls.Add(pi)

        progress_bar.Size = New Size(Me.Width - 40, 15)
        progress_bar.Location = New Point(20, Me.Height / 2 - progress_bar.Height / 2)
        panel_3.Controls.Add(progress_bar)

        labl_setup.Size = progress_bar.Size
        labl_setup.Location = New Point(20, progress_bar.Top + progress_bar.Height + size_program)
        panel_3.Controls.Add(labl_setup)

        panel_3.Location = New Point(0, 0)
        Me.Controls.Add(panel_3)
    End Sub

    Private Sub open_path()
        Dim dial As FolderBrowserDialog = New FolderBrowserDialog
        If dial.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Avoids a doubled backslash when a drive root is picked: "D:\" gives "D:\Belrevik System
            ' Care", while "D:\Tools" gives "D:\Tools\Belrevik System Care". Cancelling the dialog
            ' keeps the previous path.
            If dial.SelectedPath(dial.SelectedPath.Length - 1) = "\" Then
                text_box.Text = dial.SelectedPath & "Belrevik System Care"
                Form1.setup_path = dial.SelectedPath & "Belrevik System Care"
                Form1.UninstallString = Form1.setup_path & IO.Path.DirectorySeparatorChar & "Uninstall.exe"
            Else
                text_box.Text = dial.SelectedPath & IO.Path.DirectorySeparatorChar & "Belrevik System Care"
                Form1.setup_path = dial.SelectedPath & IO.Path.DirectorySeparatorChar & "Belrevik System Care"
                Form1.UninstallString = Form1.setup_path & IO.Path.DirectorySeparatorChar & "Uninstall.exe"
            End If
        End If
    End Sub


    Private Sub free_space()
        Dim dr As UInt16
        Dim logicalDrives As String() = System.Environment.GetLogicalDrives()
        For i As Integer = 0 To logicalDrives.Count - 1
            ' Matches the first two characters of the path, such as "C:", against each logical
            ' drive name. dr stays 0 when nothing matches.
            If text_box.Text(0) & text_box.Text(1) = logicalDrives(i) Then dr = i
        Next
        ' AvailableFreeSpace is in bytes; dividing twice by 1024 gives MB. For example, 5,242,880
        ' bytes is 5 MB, which is under the 10 MB limit and triggers the warning. The check only
        ' warns and stops nothing.
        If My.Computer.FileSystem.Drives(dr).AvailableFreeSpace / 1024 / 1024 < size_program Then
            If Form1.Lang = "ru-RU" Then
                MsgBox("Недостаточно места на диске, пожалуйста выберите другой", vbCritical)
            Else
                MsgBox("Not enough space on the disk, please choose a different", vbCritical)
            End If
        End If
    End Sub

    '==========
    Private Sub core_setup()
        Dim Process As Process_kill = New Process_kill
        Process.process_kill()
        Dim REG_A As Registry = New Registry()
        REG_A.del_key()

        REG_A.setup()
        REG_A.setup_reg(My.Resources.Reg_setup.Split(vbCr))
    End Sub

    '============
    Public Sub Setup()
        ' The bar runs from 0 to 90. Each written file steps it by one, and it is set to 90 at the
        ' end.
        progress_bar.Maximum = 90
        progress_bar.Value = 0
        ' Every folder is created before any file is written, because WriteAllBytes and Image.Save
        ' do not create missing folders.
        If Not Directory.Exists(Form1.setup_path) Then Directory.CreateDirectory(Form1.setup_path)
        If Not Directory.Exists(Form1.setup_path & "\language") Then Directory.CreateDirectory(Form1.setup_path & "\language")
        If Not Directory.Exists(Form1.setup_path & "\language\ru-RU") Then Directory.CreateDirectory(Form1.setup_path & "\language\ru-RU")
        If Not Directory.Exists(Form1.setup_path & "\language\en-EN") Then Directory.CreateDirectory(Form1.setup_path & "\language\en-EN")
        If Not Directory.Exists(Form1.setup_path & "\images") Then Directory.CreateDirectory(Form1.setup_path & "\images")
        If Not Directory.Exists(Form1.setup_path & "\images\Image group program") Then Directory.CreateDirectory(Form1.setup_path & "\images\Image group program")
        ' The DoEvents calls between groups of writes let the progress bar repaint while the UI
        ' thread is busy.
        Application.DoEvents()

        progress_bar.Value = 1
        Dim patch As String = Form1.setup_path
        'Setup file
        IO.File.WriteAllBytes(patch & "\Image group list program.mciglp", My.Resources.Image_group_list_program)
        progress_bar.Value = 2
        IO.File.WriteAllBytes(patch & "\Interop.Shell32.dll", My.Resources.Interop_Shell32)
        progress_bar.Value = 3
        IO.File.WriteAllBytes(patch & "\Belrevik Cleaner.exe", My.Resources.Belrevik_Cleaner)
        progress_bar.Value = 4
        IO.File.WriteAllBytes(patch & "\Belrevik clearing of memory.exe", My.Resources.Belrevik_clearing_of_memory)

        Application.DoEvents()
        progress_bar.Value = 5
        IO.File.WriteAllBytes(patch & "\belrevik files base.mrf", My.Resources.belrevik_files_base)
        progress_bar.Value = 6
        IO.File.WriteAllBytes(patch & "\Belrevik recovery point.exe", My.Resources.Belrevik_recovery_point)
        progress_bar.Value = 7
        IO.File.WriteAllBytes(patch & "\belrevik registry base.mfrb", My.Resources.belrevik_registry_base)

        progress_bar.Value = 8
        IO.File.WriteAllBytes(patch & "\Belrevik Search for damaged shortcuts.exe", My.Resources.Belrevik_Search_for_damaged_shortcuts)
        progress_bar.Value = 9
        IO.File.WriteAllBytes(patch & "\Belrevik Search for duplicate files.exe", My.Resources.Belrevik_Search_for_duplicate_files)
        progress_bar.Value = 10
        IO.File.WriteAllBytes(patch & "\Belrevik Search for empty files.exe", My.Resources.Belrevik_Search_for_empty_files)
        progress_bar.Value = 11
        IO.File.WriteAllBytes(patch & "\Belrevik Search for empty folders.exe", My.Resources.Belrevik_Search_for_empty_folders)
        progress_bar.Value = 12
        IO.File.WriteAllBytes(patch & "\Belrevik Sort of mp3 files.exe", My.Resources.Belrevik_Sort_of_mp3_files)

        progress_bar.Value = 13
        IO.File.WriteAllBytes(patch & "\Belrevik System Care.exe", My.Resources.Belrevik_System_Care)
        progress_bar.Value = 14
        IO.File.WriteAllBytes(patch & "\Microsoft.WindowsAPICodePack.dll", My.Resources.Microsoft_WindowsAPICodePack)
        progress_bar.Value = 15
        IO.File.WriteAllBytes(patch & "\Microsoft.WindowsAPICodePack.Shell.dll", My.Resources.Microsoft_WindowsAPICodePack_Shell)

        ' Images are saved from resource bitmaps (with "/" paths, which GDI+ takes on every system) rather than written as raw bytes like the
        ' programs and language files.
        progress_bar.Value = 16
        My.Resources.button.Save(patch & "/images/button.png")
        progress_bar.Value = 17
        My.Resources.button_down.Save(patch & "/images/button_down.png")
        Application.DoEvents()

        progress_bar.Value = 18

        progress_bar.Value = 19
        My.Resources.button_move.Save(patch & "/images/button_move.png")
        progress_bar.Value = 20
        My.Resources.checkbox.Save(patch & "/images/checkbox.png")
        progress_bar.Value = 21
        My.Resources.checkbox_checked.Save(patch & "/images/checkbox_checked.png")
        progress_bar.Value = 22
        My.Resources.clear.Save(patch & "/images/clear.png")
        progress_bar.Value = 23
        My.Resources.close.Save(patch & "/images/close.png")
        progress_bar.Value = 24
        My.Resources.close_move.Save(patch & "/images/close_move.png")
        progress_bar.Value = 25
        My.Resources.Del.Save(patch & "/images/Del.png")
        progress_bar.Value = 26
        My.Resources.Del2.Save(patch & "/images/Del2.png")
        progress_bar.Value = 27
        My.Resources.display_error.Save(patch & "/images/display_error.png")
        progress_bar.Value = 28
        My.Resources.display_ok.Save(patch & "/images/display_ok.png")
        progress_bar.Value = 29
        My.Resources.display_warning.Save(patch & "/images/display_warning.png")
        progress_bar.Value = 30
        My.Resources.expand.Save(patch & "/images/expand.png")
        progress_bar.Value = 31
        My.Resources.facebook.Save(patch & "/images/facebook.png")
        progress_bar.Value = 32
        My.Resources.facebook_move.Save(patch & "/images/facebook_move.png")
        progress_bar.Value = 33
        My.Resources.form_com.Save(patch & "/images/form_com.png")
        progress_bar.Value = 34
        My.Resources.form_mc.Save(patch & "/images/form_mc.png")
        progress_bar.Value = 35
        My.Resources.form_MSFEF.Save(patch & "/images/form_MSFEF.png")
        progress_bar.Value = 36
        Application.DoEvents()

        My.Resources.form_MSOMF.Save(patch & "/images/form_MSOMF.png")
        progress_bar.Value = 37
        My.Resources.Google_plus.Save(patch & "/images/Google plus.png")
        progress_bar.Value = 38
        My.Resources.Google_plus_move.Save(patch & "/images/Google plus_move.png")
        progress_bar.Value = 39
        My.Resources.help.Save(patch & "/images/help.png")
        progress_bar.Value = 40
        My.Resources.help_move.Save(patch & "/images/help_move.png")
        progress_bar.Value = 41
        My.Resources.Belrevik_System_Care_form.Save(patch & "/images/Belrevik System Care form.png")
        progress_bar.Value = 42
        My.Resources.mini.Save(patch & "/images/mini.png")
        progress_bar.Value = 43
        My.Resources.mini_move.Save(patch & "/images/mini_move.png")
        progress_bar.Value = 44
        Application.DoEvents()

        My.Resources.MSFEF_Form.Save(patch & "/images/MSFEF_Form.png")
        progress_bar.Value = 45
        My.Resources._New.Save(patch & "/images/New.png")
        progress_bar.Value = 46
        My.Resources.progress_bar.Save(patch & "/images/progress_bar.png")
        progress_bar.Value = 47
        My.Resources.progress_bar_2.Save(patch & "/images/progress_bar_2.png")

        progress_bar.Value = 46
        My.Resources.red.Save(patch & "/images/red.png")
        progress_bar.Value = 47
        My.Resources.registry.Save(patch & "/images/registry.png")
        progress_bar.Value = 48
        My.Resources.setting.Save(patch & "/images/setting.png")
        progress_bar.Value = 49
        My.Resources.setting_form.Save(patch & "/images/setting_form.png")
        progress_bar.Value = 50
        My.Resources.setting_move.Save(patch & "/images/setting_move.png")
        progress_bar.Value = 51
        My.Resources.turn.Save(patch & "/images/turn.png")
        progress_bar.Value = 52
        My.Resources.up.Save(patch & "/images/up.png")
        progress_bar.Value = 53
        My.Resources.up_move.Save(patch & "/images/up_move.png")
        progress_bar.Value = 54
        Application.DoEvents()

        My.Resources.vk.Save(patch & "/images/vk.png")
        progress_bar.Value = 55
        My.Resources.vk_move.Save(patch & "/images/vk_move.png")
        progress_bar.Value = 56
        ' Images for program groups go in their own subfolder, created above.
        My.Resources.Chrome.Save(patch & "/images/Image group program/Chrome.png")
        progress_bar.Value = 57
        My.Resources.Internet_Explorer.Save(patch & "/images/Image group program/Internet Explorer.png")
        progress_bar.Value = 58
        My.Resources.internet.Save(patch & "/images/Image group program/internet.png")
        progress_bar.Value = 59
        My.Resources.multimedia.Save(patch & "/images/Image group program/multimedia.png")
        progress_bar.Value = 60
        My.Resources.opera.Save(patch & "/images/Image group program/opera.png")
        progress_bar.Value = 61
        My.Resources.software.Save(patch & "/images/Image group program/software.png")
        progress_bar.Value = 62
        My.Resources.System.Save(patch & "/images/Image group program/System.png")
        progress_bar.Value = 63
        My.Resources.utilities.Save(patch & "/images/Image group program/utilities.png")


        ' The en-EN and ru-RU sets share file names, so each folder holds one file of each name.
        IO.File.WriteAllBytes(patch & "\language\en-EN\Group programs.lng", My.Resources.Group_programs)
        progress_bar.Value = 64
        IO.File.WriteAllBytes(patch & "\language\en-EN\Belrevik cleaner.lng", My.Resources.Belrevik_cleaner1)
        progress_bar.Value = 65
        IO.File.WriteAllBytes(patch & "\language\en-EN\MCOM.lng", My.Resources.MCOM)
        progress_bar.Value = 66
        IO.File.WriteAllBytes(patch & "\language\en-EN\MSC.lng", My.Resources.MSC)
        progress_bar.Value = 67
        IO.File.WriteAllBytes(patch & "\language\en-EN\msfdf.lng", My.Resources.msfdf)
        progress_bar.Value = 68
        Application.DoEvents()
        IO.File.WriteAllBytes(patch & "\language\en-EN\msfds.lng", My.Resources.msfds)
        progress_bar.Value = 69
        IO.File.WriteAllBytes(patch & "\language\en-EN\MSFED.lng", My.Resources.MSFED)
        progress_bar.Value = 70
        IO.File.WriteAllBytes(patch & "\language\en-EN\MSFEF.lng", My.Resources.MSFEF)
        progress_bar.Value = 71
        IO.File.WriteAllBytes(patch & "\language\en-EN\MSOMF.lng", My.Resources.MSOMF)
        progress_bar.Value = 72
        IO.File.WriteAllBytes(patch & "\language\en-EN\Program list.lng", My.Resources.Program_list)
        progress_bar.Value = 73
        IO.File.WriteAllBytes(patch & "\language\en-EN\Registry list.lng", My.Resources.Registry_list)
        progress_bar.Value = 74

        ' Both language folders receive the same Group_programs resource; every other ru-RU file
        ' has its own RU_ resource.
        IO.File.WriteAllBytes(patch & "\language\ru-RU\Group programs.lng", My.Resources.Group_programs)
        progress_bar.Value = 75
        IO.File.WriteAllBytes(patch & "\language\ru-RU\Belrevik cleaner.lng", My.Resources.RU_Belrevik_cleaner)
        progress_bar.Value = 76
        IO.File.WriteAllBytes(patch & "\language\ru-RU\MCOM.lng", My.Resources.RU_MCOM)
        progress_bar.Value = 77
        IO.File.WriteAllBytes(patch & "\language\ru-RU\MSC.lng", My.Resources.RU_MSC)
        progress_bar.Value = 78
        IO.File.WriteAllBytes(patch & "\language\ru-RU\msfdf.lng", My.Resources.RU_msfdf)
        progress_bar.Value = 79
        IO.File.WriteAllBytes(patch & "\language\ru-RU\msfds.lng", My.Resources.RU_msfds)
        progress_bar.Value = 80
        IO.File.WriteAllBytes(patch & "\language\ru-RU\MSFED.lng", My.Resources.RU_MSFED)
        progress_bar.Value = 81
        IO.File.WriteAllBytes(patch & "\language\ru-RU\MSFEF.lng", My.Resources.RU_MSFEF)
        progress_bar.Value = 82
        IO.File.WriteAllBytes(patch & "\language\ru-RU\MSOMF.lng", My.Resources.RU_MSOMF)
        progress_bar.Value = 83
        IO.File.WriteAllBytes(patch & "\language\ru-RU\Program list.lng", My.Resources.RU_Program_list)
        progress_bar.Value = 84
        Application.DoEvents()

        IO.File.WriteAllBytes(patch & "\language\ru-RU\Registry list.lng", My.Resources.RU_Registry_list)
        progress_bar.Value = 85

        ' The shortcut helper and its interop library are written before the helper is started.
        IO.File.WriteAllBytes(patch & "\Belrevik Create Shortcut.exe", My.Resources.Belrevik_Create_Shortcut)
        progress_bar.Value = 86
        IO.File.WriteAllBytes(patch & "\Interop.IWshRuntimeLibrary.dll", My.Resources.Interop_IWshRuntimeLibrary)
        progress_bar.Value = 87
        ' The file name matches Form1.UninstallString, which is built as setup_path, the
        ' separator and "Uninstall.exe".
        IO.File.WriteAllBytes(patch & "\Uninstall.exe", My.Resources.Uninstall)

        Application.DoEvents()
        ' A process started by Shell inherits this current directory, so the helper runs with the
        ' install folder as its working directory.
        Directory.SetCurrentDirectory(Form1.setup_path)
        '============================
        Try
            ' Shell does not wait for the helper to exit, so the bar reaches 90 before shortcuts
            ' are made. A failure to start it is ignored and does not abort the install.
            Shell("""" & Form1.setup_path & "\Belrevik Create Shortcut.exe""", AppWinStyle.Hide)
        Catch ex As Exception

        End Try


        progress_bar.Value = 90
    End Sub


End Class
