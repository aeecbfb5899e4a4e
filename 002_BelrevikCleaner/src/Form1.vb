' Builds the main window of a file and registry cleaner at load time. It reads the UI language
' name from the current user's registry, loads line-based text files for that language, and
' deletes old registry backups. It then places the two tool icons, the side panel, the action
' buttons and the context menus. Form1_Load runs setup in ordered Try blocks, and later stages
' take their positions from controls placed earlier, chiefly side_panel and settings_button. Two
' exception lists under LocalApplicationData are created with defaults when missing and held in
' File_exception and keys_exception; up_click returns from a tool view to the start screen by
' hiding tool controls and clearing ListView_1.
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Icon on the start screen whose click runs show_registry_cleaner; up_click shows it again.
    ''' </summary>
    Dim registry_control As PictureBox
    Dim clear_control As PictureBox
    Dim side_panel As Panel
    Dim expand_arrow As PictureBox
    ''' <summary>
    ''' Lines of the key exception file. Each line is either a whole key path or a key path and a
    ''' value name joined by "±".
    ''' </summary>
    Dim keys_exception As String()

    Dim progress_bar_belrevik As progress_bar
    Dim file_menu As ContextMenuStrip
    Dim registry_menu As ContextMenuStrip
    Dim panel_file_clean As Panel
    Dim settings_button As belrevik_setting
    ''' <summary>
    ''' Lines of Registry list.lng for the chosen language, loaded once in Form1_Load.
    ''' </summary>
    Dim file_registry_lng As String()
    Dim program_list As Object()
    ''' <summary>
    ''' Lines of the main language file, used by position: lang(0) search button, lang(1) clean
    ''' button, lang(2) open item, lang(3) exception item, lang(4) share caption.
    ''' </summary>
    Public lang As Object()
    Dim language_folder As String
    ''' <summary>
    ''' Set to True only on the command-line path of Form1_Load, just before the form closes.
    ''' </summary>
    Private NoSave As Boolean
    ''' <summary>
    ''' Day limit passed to minimum_time with each backup's creation time; loaded from the registry
    ''' with a default of 5.
    ''' </summary>
    Public max_day_life As UShort
    Private share_panel As Panel
    ''' <summary>
    ''' vk_1 and vk_2 are the normal and hover images that v_normal and v_move swap on vk_icon; the
    ''' G_plus and facebook pairs work the same way.
    ''' </summary>
    Private vk_1 As Bitmap
    Private vk_2 As Bitmap
    Private G_plus_1 As Bitmap
    Private G_plus_2 As Bitmap
    Private facebook_1 As Bitmap
    Private facebook_2 As Bitmap
    Private vk_icon As PictureBox
    Private g_plus_icon As PictureBox
    Private facebook_icon As PictureBox
    ''' <summary>
    ''' Target started by open_link.
    ''' </summary>
    Dim link As String
    Private registry_search_button As belrevik_button
    Private registry_clean_button As belrevik_button
    Private button_up As Belrevik_up
    Private panel_reg_control As Panel
    Private ListView_1 As ListView
    Private file_clean_button As belrevik_button
    Private file_search_button As belrevik_button
    ''' <summary>
    ''' Lines of file.mfebase, read only when that file already exists at load.
    ''' </summary>
    Dim File_exception As String()

    Friend WithEvents Label1 As System.Windows.Forms.Label

    ''' <summary>
    ''' psapi's EmptyWorkingSet asks Windows to remove as many pages as it can from the given
    ''' process's working set; memory_ram_clean passes this process's handle.
    ''' </summary>
    Public Declare Function EmptyWorkingSet Lib "psapi.dll" (hProcess As Integer) As Integer

    ''' <summary>
    ''' Stages run in a fixed order, each in its own Try; an exception in one stage shows its
    ''' message with a stage code and calls Close.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs)

        Try
            Dim backup_file As String
            ' Two defaults cover two cases: if the key exists but has no "language" value,
            ' GetValue returns "en-EN"; if the key itself is missing, GetValue returns Nothing and
            ' the If operator supplies "en-EN".
            language_folder = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik", "language", "en-EN"), "en-EN")
            ' Every language file comes from StartupPath\language\<language name>\, so with
            ' "en-EN" all three .lng files are read from the en-EN folder; a missing file throws
            ' into the outer Catch.
            lang = IO.File.ReadAllLines(Application.StartupPath & "\language\" & language_folder & "\Belrevik cleaner.lng",
                                    Encoding.UTF8)
            Text = "Belrevik Cleaner"
            ' Arguments are joined with single spaces to rebuild one path that the shell split at
            ' spaces: arguments "C:\My" and "backup.reg" give "C:\My backup.reg". The file is
            ' passed to belrevik_reg_file_open with 0, then the form closes.
            If My.Application.CommandLineArgs.Count > 0 Then
                For i As Integer = 0 To My.Application.CommandLineArgs.Count - 1
                    If i = My.Application.CommandLineArgs.Count - 1 Then
                        backup_file += My.Application.CommandLineArgs.Item(i)
                    Else
                        backup_file += My.Application.CommandLineArgs.Item(i) & " "
                    End If
                Next
                If IO.File.Exists(backup_file) Then
                    belrevik_reg_file_open(backup_file, 0)
                Else
                    MsgBox("file error")
                End If
                NoSave = True
                Close()
            End If
            ' The value is checked with IsNumeric because it is assigned to a UShort; a
            ' non-numeric value leaves max_day_life unchanged, and a number outside 0 to 65535
            ' throws into the outer Catch.
            If IsNumeric(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "Max file life", 5)) = True Then
                max_day_life = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner",
                                                             "Max file life", 5)
            End If
            ' The backup folder is created first because Directory.GetFiles throws on a missing
            ' directory.
            If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                                "\Belrevik\Registry backup") = False Then
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                                          "\Belrevik\Registry backup")
            End If
            Dim backups = Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                                         "\Belrevik\Registry backup")
            ' minimum_time decides from each backup's creation time and max_day_life whether it is
            ' deleted; a failed delete, such as a locked file, is ignored so the remaining backups
            ' are still checked.
            For i As Integer = 0 To backups.Count - 1
                If minimum_time(New FileInfo(backups(i)).CreationTime, max_day_life) = True Then
                    Try
                        File.Delete(backups(i))
                    Catch ex As Exception

                    End Try

                End If
            Next
            file_registry_lng = IO.File.ReadAllLines(
                Application.StartupPath & "\language\" & language_folder & "\Registry list.lng",
                Encoding.UTF8)
            program_list = IO.File.ReadAllLines(
                Application.StartupPath & "\language\" & language_folder & "\Program list.lng",
                Encoding.UTF8)
            ' When file.mfebase is missing it is created empty; Directory.CreateDirectory does
            ' nothing for a folder that already exists, so the two calls are harmless on later
            ' runs. File_exception is not set in this branch.
            If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                           "\Belrevik\Exception file\file.mfebase") Then
                File_exception =
                    File.ReadAllLines(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                                      "\Belrevik\Exception file\file.mfebase")
            Else
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                                          "\Belrevik")
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                                          "\Belrevik\Exception file")
                File.WriteAllText(
                    Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                    "\Belrevik\Exception file\file.mfebase", "")
            End If
            ' Windows accepts the forward slashes in these image paths as separators.
            BackgroundImage = New Bitmap(Application.StartupPath & "/images/form_mc.png")
            DoubleBuffered = True

            If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                              "\Belrevik\Exception file\Keys exception.mfebase") Then
                keys_exception =
                    IO.File.ReadAllLines(
                        Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                        "\Belrevik\Exception file\Keys exception.mfebase")
            Else
                ' By this point "\Belrevik\Exception file" already exists: either file.mfebase was
                ' found in it, or it was created above. So the write below does not depend on this
                ' nested creation.
                If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                                    "\Belrevik") = False Then
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                                              "\Belrevik")
                    If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                                        "\Belrevik\Exception file") = False Then
                        Directory.CreateDirectory(
                            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                            "\Belrevik\Exception file")
                    End If
                End If
                ' "±" separates a key path from a value name, the same format add_key_to_exceptions
                ' appends. A line without "±" names the whole key.
                IO.File.WriteAllLines(
                    Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                    "\Belrevik\Exception file\Keys exception.mfebase",
                    {"HKEY_CURRENT_USER\Software\Classes\Local Settings\Software\Microsoft\Windows\Shell\MuiCache±LangID",
                     "HKEY_CLASSES_ROOT\CLSID\{B977CB2D-EC6E-4A8F-BFFE-D18682BB0D52}",
                     "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\install.exe",
                     "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\setup.exe"})
                ' Reading back the file just written makes keys_exception hold the same four
                ' default lines as the file on disk.
                keys_exception =
                    IO.File.ReadAllLines(
                        Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                        "\Belrevik\Exception file\Keys exception.mfebase")
            End If
            ' The two tool icons are 70 px square at y 200; clear_control at x 250 ends at 320,
            ' leaving 30 px before registry_control at x 350.
            registry_control.Image = New Bitmap(Application.StartupPath & "/images/registry.png")
            AddHandler registry_control.MouseMove, AddressOf registry_control_MouseMove
            AddHandler registry_control.MouseLeave, AddressOf registry_control_MouseLeave
            AddHandler registry_control.MouseClick, AddressOf show_registry_cleaner
            registry_control.BackColor = Color.Transparent
            registry_control.Location = New Point(350, 200)
            registry_control.Size = New Size(70, 70)
            registry_control.BackgroundImageLayout = ImageLayout.Stretch
            registry_control.SizeMode = PictureBoxSizeMode.StretchImage
            Controls.Add(registry_control)
            clear_control.Image = New Bitmap(Application.StartupPath & "/images/clear.png")
            AddHandler clear_control.MouseMove, AddressOf clear_control_MouseMove
            AddHandler clear_control.MouseLeave, AddressOf clear_control_MouseLeave
            AddHandler clear_control.MouseClick, AddressOf show_file_cleaner
            clear_control.BackColor = Color.Transparent
            clear_control.Location = New Point(250, 200)
            clear_control.Size = New Size(70, 70)
            clear_control.BackgroundImageLayout = ImageLayout.Stretch
            clear_control.SizeMode = PictureBoxSizeMode.StretchImage
            Controls.Add(clear_control)
            ' Shows the product name and version on two lines.
            Label1.Text = Application.ProductName & vbNewLine & Application.ProductVersion
            Dim close_btn As Belrevik_close = New Belrevik_close()
            Controls.Add(close_btn)
            ' The close button is right-aligned 10 px from the form edge and the minimize button
            ' sits flush to its left: with Width 600 and both buttons 20 px wide, close is at x
            ' 570 and minimize at x 550.
            close_btn.Location = New Point(Width - close_btn.Width - 10, 5)
            Dim mini As Belrevik_mini = New Belrevik_mini()
            Controls.Add(mini)
            mini.Location = New Point(close_btn.Left - mini.Width, 5)
            Controls.Add(settings_button)
            settings_button.Location = New Point(10, 5)

            If Not IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                                  "\Belrevik\Exception file\file.mfebase") Then
                If Not Directory.Exists(
                    Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Belrevik\Exception file") _
                    = True Then Directory.CreateDirectory(
                        Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                        "\Belrevik\Exception file")
                File.Create(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                            "\Belrevik\Exception file\file.mfebase")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error loading settings 0x1", MsgBoxStyle.Critical)
            Close()
        End Try
        Try
            ' The side panel is anchored 5 px from the right edge and is 100 px shorter than the
            ' form: with Width 600, a 250 px wide panel and Height 500, it spans x 345 to 595 and
            ' is 400 px high.
            side_panel.Location = New Point(Width - side_panel.Width - 5, 30)
            side_panel.BackColor = Color.FromArgb(255, 255, 255)
            side_panel.Height = Height - 100
            side_panel.AutoScroll = True
            Controls.Add(side_panel)

            expand_arrow.Image = New Bitmap(Application.StartupPath & "/images/turn.png")
            expand_arrow.SizeMode = PictureBoxSizeMode.AutoSize
            expand_arrow.BackColor = Color.Transparent
            ' This depends on side_panel already being positioned, since the arrow sits flush against
            ' its left edge.
            expand_arrow.Left = side_panel.Left - expand_arrow.Width
            ' Centers the arrow vertically: with Height 500 and a 40 px arrow, Top is 230. The
            ' division yields a Double that is rounded when assigned.
            expand_arrow.Top = Height / 2 - expand_arrow.Height / 2
            AddHandler expand_arrow.Click, AddressOf expand
            Controls.Add(expand_arrow)

            ' The bar is half the form's width, and its Y is also taken from Width: with Width 600
            ' it is 300 px wide at (90, 285).
            progress_bar_belrevik.Size = New Size(Width / 2, 15)
            progress_bar_belrevik.Location = New Point(90, Width / 2 - 15)
            progress_bar_belrevik.Hide()
            Controls.Add(progress_bar_belrevik)
            ' Both file buttons start hidden; up_click hides them again when the start screen
            ' returns.
            Controls.Add(file_search_button)
            Controls.Add(file_clean_button)
            file_search_button.Hide()
            file_clean_button.Hide()
            ' The buttons sit 30 px below side_panel. With Height 500, side_panel spans 30 to 430, so
            ' the buttons span 460 to 490.
            file_search_button.Location = New Point(side_panel.Left, side_panel.Top + side_panel.Height + 10 + 20)
            ' lang(0) to lang(4) are lines of Belrevik cleaner.lng. A file with fewer than five lines
            ' throws here or in load_panel_Share.
            file_search_button.Label1.Text = lang(0)
            file_search_button.Height = 30
            file_search_button.Width = 90
            ' The handler is attached to the button's Label1, so a click on its caption starts
            ' find_files.
            AddHandler file_search_button.Label1.Click, AddressOf find_files
            ' The clean button sits 10 px right of the 90 px search button, at side_panel.Left +
            ' 100.
            file_clean_button.Location = New Point(side_panel.Left + file_search_button.Width + 10,
                                                   side_panel.Top + side_panel.Height + 10 + 20)
            file_clean_button.Label1.Text = lang(1)
            file_clean_button.Height = 30
            file_clean_button.Width = 90
            AddHandler file_clean_button.Label1.Click, AddressOf clean_files
            ' file_menu and registry_menu use the same captions, lang(2) and lang(3), but their
            ' items call different handlers: open_folder and add_file_to_exceptions for files,
            ' open_regedit and add_key_to_exceptions for keys.
            Dim open_file_item As New ToolStripMenuItem
            open_file_item.Text = lang(2)
            file_menu.Items.Add(open_file_item)

            Dim file_exception_item As New ToolStripMenuItem
            file_exception_item.Text = lang(3)
            file_menu.Items.Add(file_exception_item)

            AddHandler open_file_item.Click, AddressOf open_folder
            AddHandler file_exception_item.Click, AddressOf add_file_to_exceptions

            Dim open_key_item As New ToolStripMenuItem
            open_key_item.Text = lang(2)
            registry_menu.Items.Add(open_key_item)

            Dim key_exception_item As New ToolStripMenuItem
            key_exception_item.Text = lang(3)
            registry_menu.Items.Add(key_exception_item)

            AddHandler open_key_item.Click, AddressOf open_regedit
            AddHandler key_exception_item.Click, AddressOf add_key_to_exceptions
            ' The list size comes only from the form's width: with Width 600 it is 300 by 200 px.
            ListView_1.Location = New Point(90, 90)
            ListView_1.Width = Width / 2
            ListView_1.Height = Width / 3
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error loading settings 0x1(1)", MsgBoxStyle.Critical)
            Close()
        End Try
        ' Each remaining stage has its own Try, so an exception in one is reported before the next
        ' stage is attempted.
        Try
            load_clean_reg_control()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error loading settings 0x1(1)", MsgBoxStyle.Critical)
            Close()
        End Try
        Try
            load_clean_control()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error loading settings 0x1(1)", MsgBoxStyle.Critical)
            Close()
        End Try
        Try
            load_up()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error loading settings 0x1(1)", MsgBoxStyle.Critical)
            Close()
        End Try
        Try
            ' memory_ram_clean runs here and again inside load_panel_Share.
            memory_ram_clean()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error loading settings 0x1(1)", MsgBoxStyle.Critical)
            Close()
        End Try
        Try
            load_panel_Share()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error loading settings 0x1(1)", MsgBoxStyle.Critical)
            Close()
        End Try
    End Sub

    ''' <summary>
    ''' For each selected row, running regedit processes are ended, the row's key path (SubItems(1))
    ''' is written to Regedit's LastKey value, and regedit is started. Regedit reads LastKey when it
    ''' starts, so it opens at that key; an instance already running would not move to it.
    ''' </summary>
    Private Sub open_regedit()
        For Each i As Integer In ListView_1.SelectedIndices

            Dim processName As String = "regedit"

            Dim AnyProcesses() As Process = Process.GetProcessesByName(processName)
            For Each proc In AnyProcesses
                proc.Kill()
            Next
            Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Applets\Regedit", "LastKey",
                              ListView_1.Items(i).SubItems(1).Text)
            Process.Start("regedit.exe")
        Next
    End Sub

    ''' <summary>
    ''' For each selected row, appends the key path, or "key±value" when SubItems(2) holds a value
    ''' name, to the key exception file in UTF-8 append mode, removes the row, then reloads
    ''' keys_exception from the file. Example: key "HKEY_CURRENT_USER\Software\X" with value "Path"
    ''' is saved as "HKEY_CURRENT_USER\Software\X±Path".
    ''' </summary>
    Private Sub add_key_to_exceptions()
        For Each i As Integer In ListView_1.SelectedIndices
            Dim sr As New IO.StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                                          "\Belrevik\Exception file\Keys exception.mfebase", True, Encoding.UTF8)
            If ListView_1.Items(i).SubItems(2).Text = "" Then
                sr.WriteLine(ListView_1.Items(i).SubItems(1).Text)
            Else
                sr.WriteLine(ListView_1.Items(i).SubItems(1).Text & "±" & ListView_1.Items(i).SubItems(2).Text)
            End If
            ListView_1.Items.RemoveAt(i)
            sr.Flush()
            sr.Close()
            keys_exception =
                IO.File.ReadAllLines(
                    Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) &
                    "\Belrevik\Exception file\Keys exception.mfebase")
        Next
    End Sub

    ''' <summary>
    ''' Returns 32 lowercase hex characters, two per byte of the 16-byte MD5 digest. The text is
    ''' encoded with Encoding.Default, so on .NET Framework the same string can hash differently
    ''' under different system code pages.
    ''' </summary>
    Function getMD5Hash(ByVal strToHash As String) As String

        Dim md5Obj As New System.Security.Cryptography.MD5CryptoServiceProvider()

        Dim bytesToHash() As Byte = System.Text.Encoding.Default.GetBytes(strToHash)

        bytesToHash = md5Obj.ComputeHash(bytesToHash)

        Dim strResult = ""

        For Each b As Byte In bytesToHash

            strResult += b.ToString("x2")

        Next

        Return strResult

    End Function


    ''' <summary>
    ''' Fills side_panel with share_panel. A news view is added only when a network is available and
    ''' the "no news" value is 0, its default when missing; the share icons and caption are added in
    ''' all cases.
    ''' </summary>
    Private Sub load_panel_Share()
        share_panel.Dock = DockStyle.Fill


        If My.Computer.Network.IsAvailable Then

            If Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "no news", 0) = 0 Then
                Dim news As WebBrowser = New WebBrowser
                news.Navigate("http://software-news.example/News.html")
                news.Location = New Point(10, 10)
                ' The news view takes half of side_panel's height, leaving the lower part for the
                ' share icons.
                news.Size = New Size(share_panel.Width - 20, side_panel.Height / 2)
                news.WebBrowserShortcutsEnabled = False
                share_panel.Controls.Add(news)
            End If
        End If

        memory_ram_clean()

        ' The icons are 50 px square, 10 px apart and 10 px above the bottom of side_panel. With a
        ' panel 400 px high, their top is at 340.
        vk_icon.Location = New Point(15, side_panel.Height - 10 - 50)
        vk_icon.Image = vk_1
        vk_icon.Size = New Size(50, 50)
        vk_icon.Cursor = System.Windows.Forms.Cursors.Hand
        vk_icon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        AddHandler vk_icon.MouseMove, AddressOf v_move
        AddHandler vk_icon.MouseLeave, AddressOf v_normal
        AddHandler vk_icon.MouseClick, AddressOf v_click
        share_panel.Controls.Add(vk_icon)

        ' The icons run left to right, 10 px apart: vk_icon at x 15, g_plus_icon at x 75 and
        ' facebook_icon at x 135.
        g_plus_icon.Location = New Point(vk_icon.Width + vk_icon.Left + 10, side_panel.Height - 10 - 50)
        g_plus_icon.Image = G_plus_1
        g_plus_icon.Size = New Size(50, 50)
        g_plus_icon.Cursor = System.Windows.Forms.Cursors.Hand
        g_plus_icon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        AddHandler g_plus_icon.MouseMove, AddressOf g_move
        AddHandler g_plus_icon.MouseLeave, AddressOf g_normal
        AddHandler g_plus_icon.MouseClick, AddressOf g_click
        share_panel.Controls.Add(g_plus_icon)

        facebook_icon.Location = New Point(g_plus_icon.Width + g_plus_icon.Left + 10, side_panel.Height - 10 - 50)
        facebook_icon.Image = facebook_1
        facebook_icon.Cursor = System.Windows.Forms.Cursors.Hand
        facebook_icon.Size = New Size(50, 50)
        facebook_icon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage

        AddHandler facebook_icon.MouseMove, AddressOf f_move
        AddHandler facebook_icon.MouseLeave, AddressOf f_normal
        AddHandler facebook_icon.MouseClick, AddressOf f_click
        share_panel.Controls.Add(facebook_icon)

        Dim share As Label = New Label
        ' The caption is centered horizontally and set 30 px above the icons, so with the icons at
        ' y 340 its top is at 310.
        share.Text = lang(4)
        share.Font = New Font(share.Font.FontFamily, 20, FontStyle.Italic, GraphicsUnit.Pixel)
        share.AutoSize = True
        share.Left = share_panel.Width / 2 - share.Width / 2

        share.Top = facebook_icon.Top - 30
        share_panel.Controls.Add(share)
        ' share_panel is added to side_panel only after all of its own controls are in place.
        side_panel.Controls.Add(share_panel)
    End Sub

    ''' <summary>
    ''' Starts link through the shell; any exception from Process.Start is ignored.
    ''' </summary>
    Private Sub open_link()
        Try
            Process.Start(link)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' MouseMove sets the hover image and MouseLeave restores the normal one; the g_ and f_ pairs
    ''' below do the same for their icons.
    ''' </summary>
    Private Sub v_move()
        vk_icon.Image = vk_2
    End Sub

    Private Sub v_normal()
        vk_icon.Image = vk_1
    End Sub

    ''' <summary>
    ''' Opens the page through the shell, normally in the default browser; a failure to start is
    ''' ignored, as in g_click and f_click.
    ''' </summary>
    Private Sub v_click()
        Try

            Process.Start("http://vk.example/club-page")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub g_move()
        g_plus_icon.Image = G_plus_2
    End Sub

    Private Sub g_normal()
        g_plus_icon.Image = G_plus_1
    End Sub

    Private Sub g_click()
        Try

            Process.Start("https://plus.example/profile-page")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub f_move()
        facebook_icon.Image = facebook_2
    End Sub

    Private Sub f_normal()
        facebook_icon.Image = facebook_1
    End Sub

    Private Sub f_click()
        Try
            Process.Start("http://facebook.example/product-page")

        Catch ex As Exception

        End Try
    End Sub

    Private Sub load_up()

        ' This must follow the placement of settings_button, because the X position is taken from its
        ' right edge.
        button_up.Location = New Point(settings_button.Left + settings_button.Width + 5, 0)
        ' The handler is attached to the button's inner picture, so clicks on that image run
        ' up_click.
        AddHandler button_up.picture.MouseClick, AddressOf up_click
        Controls.Add(button_up)
        ' The button starts hidden, and up_click hides it again when returning to the start screen.
        button_up.Hide()
    End Sub

    ''' <summary>
    ''' Restores the start screen: it hides every tool control, shows both tool icons and resets the
    ''' progress bar to 0 before hiding it. Items, groups and columns are all cleared, so the next
    ''' tool view starts from an empty list.
    ''' </summary>
    Private Sub up_click()

        button_up.Hide()

        ListView_1.Hide()

        registry_control.Show()

        clear_control.Show()
        progress_bar_belrevik.work_progress_bar(0)
        registry_search_button.Hide()
        registry_clean_button.Hide()
        ListView_1.Items.Clear()
        ListView_1.Groups.Clear()
        ListView_1.Columns.Clear()
        file_clean_button.Hide()
        file_search_button.Hide()
        panel_reg_control.Hide()
        progress_bar_belrevik.Hide()
        panel_file_clean.Hide()
    End Sub

    Private Sub memory_ram_clean()
        ' The process handle is an IntPtr and CInt converts it to the Integer that the declaration
        ' expects.
        EmptyWorkingSet(CInt(Process.GetCurrentProcess.Handle))
    End Sub

End Class
