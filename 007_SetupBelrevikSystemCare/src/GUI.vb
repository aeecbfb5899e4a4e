' Builds and runs a four-step setup wizard on a form whose pages are panels created in code and
' switched with Hide and Show. GUI_Load places the shared Next, Back and Cancel buttons and the
' language, folder and licence pages, then sets Form1.setup_path and Form1.UninstallString to a
' default under Program Files; the folder dialog can later replace both. The wizard_step field is
' raised by next_button and lowered by back_button, and it decides which page is visible and what
' Next does. At step 2, Next calls the Process_kill, File and Registry helpers in turn, then
' Setup, which builds the folder tree under setup_path and writes the program, image and language
' resources while advancing progress_bar. Form1.Lang, set from the language combo, chooses Russian
' or English text in every later step.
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
    ''' <summary>
    ''' Each page is a panel at (0,0) that is as wide as the form and 50 pixels shorter, which
    ''' leaves the bottom strip for the buttons. progress_page and finish_page are filled only when
    ''' step 2 runs.
    ''' </summary>
    Dim language_page As Panel = New Panel
    Dim folder_page As Panel = New Panel
    Dim progress_page As Panel = New Panel
    Dim licence_page As Panel = New Panel
    Dim finish_page As Panel = New Panel
    Dim panel_6 As Panel = New Panel
    Dim Status_setup As UInt16
    ''' <summary>
    ''' The value is public so other code can read the current step, but only next_button and
    ''' back_button change it here.
    ''' </summary>
    Public wizard_step As UInt32 = 0
    ''' <summary>
    ''' Holds Environment.TickCount, in milliseconds, from the moment the licence page appears. Step
    ''' 2 uses it to measure how long the licence was on screen.
    ''' </summary>
    Private licence_shown_time As Integer
    '------------------------------
    Dim language_box As System.Windows.Forms.ComboBox = New System.Windows.Forms.ComboBox
    Dim welcome_label As Label = New Label
    Dim language_label As Label = New Label
    Dim folder_box As System.Windows.Forms.TextBox = New System.Windows.Forms.TextBox
    Dim button_browse As Button = New Button
    Dim folder_label As Label = New Label
    ''' <summary>
    ''' The box starts empty. Its RTF is loaded only on the move to step 2, so the licence language
    ''' matches the language chosen at that moment.
    ''' </summary>
    Dim licence_box As System.Windows.Forms.RichTextBox = New System.Windows.Forms.RichTextBox
    Dim progress_bar As System.Windows.Forms.ProgressBar = New System.Windows.Forms.ProgressBar
    Dim setup_label As Label = New Label

    '==================
    Const size_program As Integer = 10
    '=================
    Private Sub GUI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The buttons are set up before load_language_page. load_button writes fixed English
        ' captions, so running it after the combo's first index change would overwrite the
        ' captions that the combo chose.
        load_button()
        Try
            ' A missing key returns "", and comparing "" with a number throws, so a first install
            ' falls through to the empty Catch. The prompt appears when the installed major value
            ' exceeds this setup's, or equals it with a greater minor value.
            If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Belrevik System Care", "VersionMajor", "") >= My.Application.Info.Version.Major Then
                If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Belrevik System Care", "VersionMinor", "") > My.Application.Info.Version.Minor Or My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Belrevik System Care", "VersionMajor", "") > My.Application.Info.Version.Major Then
                    ' Application.Exit does not end GUI_Load, so the pages below are still built
                    ' before the form closes.
                    If MsgBox("У вас уже установлена более новая версия, хотите продолжить установку ?" & vbCrLf & "Do you have a newer version, you want to continue the installation?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Else
                        Application.Exit()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        ' load_language_page must run before load_folder_page, because folder_page places its label and text box
        ' using the size and position of welcome_label, which load_language_page sets.
        load_language_page()
        load_folder_page()
        load_licence_page()
        ' Only language_page stays visible, which matches the starting wizard_step of 0.
        folder_page.Hide()
        licence_page.Hide()
        ' Default target path, and it matches the initial text of folder_box. The box only
        ' displays the path; Form1.setup_path is what Setup writes to. For example, with Program
        ' Files at "C:\Program Files", UninstallString becomes "C:\Program Files\" plus the
        ' product folder plus "\Uninstall.exe".
        Form1.setup_path = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & IO.Path.DirectorySeparatorChar & "Belrevik System Care"
        Form1.UninstallString = Form1.setup_path & IO.Path.DirectorySeparatorChar & "Uninstall.exe"
    End Sub
    '=============================================
    Private Sub load_button()
        button_next.Text = "Next>"
        ' Next sits 30 pixels in from the right edge and 40 pixels above the bottom edge. Back and
        ' Cancel follow to its left, each 10 pixels apart. With a 500-pixel-wide form and the
        ' default 75-pixel button width, Next is at x=395, Back at x=310 and Cancel at x=225.
        button_next.Location = New System.Drawing.Point(Me.Width - button_next.Width - 30, Me.Height - 40)
        ' The handler is attached to MouseClick. next_button takes no parameters, which Visual
        ' Basic's relaxed delegate conversion allows in AddHandler.
        AddHandler button_next.MouseClick, AddressOf Me.next_button
        Me.Controls.Add(button_next)
        button_back.Text = "<Back"
        button_back.Location = New System.Drawing.Point((button_next.Left - size_program - button_back.Width), Me.Height - 40)
        AddHandler button_back.MouseClick, AddressOf Me.back_button
        ' Back starts disabled because step 0 has no earlier page.
        button_back.Enabled = False
        Me.Controls.Add(button_back)
        button_cancel.Text = "Cancel"
        button_cancel.Location = New System.Drawing.Point((button_back.Left - size_program - button_cancel.Width), Me.Height - 40)
        AddHandler button_cancel.MouseClick, AddressOf Me.cancel_button
        Controls.Add(button_cancel)
    End Sub
    ''' <summary>
    ''' Each call makes one step change and returns. At step 2 it runs the whole installation
    ''' synchronously on the UI thread, so the window repaints only at the Application.DoEvents
    ''' calls here and in Setup.
    ''' </summary>
    Private Sub next_button()

        ' wizard_step drives the wizard: 0 language page, 1 folder page, 2 licence page, 3 finished. Next
        ' moves forward and Back moves backward.
        If wizard_step = 0 Then
            language_page.Hide()
            folder_page.Show()
            button_back.Enabled = True
            wizard_step = 1
        ElseIf wizard_step = 1 Then
            folder_page.Hide()
            licence_page.Show()
            wizard_step = 2
            ' Recorded just before the licence is shown, so that step 2 measures time spent on
            ' this page. For example, if the page is shown at tick 50000 and Next comes at 50600,
            ' the 600 ms difference is below 1000 and the message reports 600.
            licence_shown_time = Environment.TickCount
            ' Any Form1.Lang value other than "ru-RU" loads the English licence.
            If Form1.Lang = "ru-RU" Then
                licence_box.Rtf = My.Resources.EULA_RU
            Else
                licence_box.Rtf = My.Resources.EULA_EN
            End If

        ElseIf wizard_step = 2 Then
            ' The variable is only declared here; it is assigned inside the Try, after the running
            ' processes have been handled.
            Dim files As File

            ' A gap of under one second only triggers an information message, and the installation
            ' continues either way.
            If Environment.TickCount - licence_shown_time < 1000 Then
                If Form1.Lang = "ru-RU" Then
                    MsgBox("Поздравляем вы установили новый мировой рекорд по прочтению лицензионного соглашения, он составил: " & Environment.TickCount - licence_shown_time & " миллисекунд")
                Else
                    MsgBox("Congratulations you have set a new world record for reading the license agreement, it was: " & Environment.TickCount - licence_shown_time & " milliseconds")
                End If
            End If
            ' Back and Next are disabled before any work starts, so a further click cannot enter
            ' step 2 again while DoEvents is pumping messages.
            button_back.Enabled = False
            button_next.Enabled = False
            load_progress_page()
            ' Lets the pending paint messages run, so the disabled buttons and the new page appear
            ' before the long blocking work begins.
            Application.DoEvents()
            licence_page.Hide()
            progress_page.Show()
            ' Form1's control box is turned off for the whole installation and turned back on both
            ' after success and in the Catch.
            Form1.ControlBox = False

            ' The calls run in a fixed order: the process step, deleting the install folder and
            ' app data and recreating app data, removing and then writing registry entries, and
            ' finally copying the files in Setup. An exception at any point goes to the Catch, and
            ' the steps that already ran stay done.
            Try
                Dim killer As Process_kill = New Process_kill
                killer.process_kill()
                files = New File
                files.delete_setup_folder()
                files.delete_app_data()
                files.create_app_data()
                Dim registry_setup As Registry = New Registry()
                registry_setup.del_key()

                registry_setup.setup()
                ' The resource text is cut at every carriage return into an array of lines, which
                ' is passed to setup_reg.
                registry_setup.setup_reg(My.Resources.Reg_setup.Split(vbCr))
                Setup()
            Catch ex As Exception
                ' A failed write is shown and the licence page comes back, with Back, Next and the
                ' close box on again.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                button_back.Enabled = True
                button_next.Enabled = True
                Form1.ControlBox = True
                progress_page.Hide()
                licence_page.Show()
                Exit Sub
            End Try

            ' This is reached only when everything in the Try succeeded. Next is enabled again so
            ' it can act as the Close button that load_finish_page labels.
            button_next.Enabled = True
            ' The chosen language is saved per user, as "ru-RU" or "en-EN", and only after a
            ' successful installation.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik", "language", Form1.Lang)
            wizard_step = 3
            Form1.ControlBox = True
            ' The finish page is built only here, after success. Building it also renames Next and
            ' disables Cancel.
            load_finish_page()
            progress_page.Hide()
            finish_page.Show()
        ElseIf wizard_step = 3 Then
            ' At step 3 the Next button has become Close, and it ends the application.
            Application.Exit()
        End If
    End Sub
    ''' <summary>
    ''' Builds the finish page's controls each time it is called. That happens once per successful
    ''' installation, because wizard_step then moves to 3 and step 2 cannot run again.
    ''' </summary>
    Private Sub load_finish_page()
        finish_page.Size = language_page.Size
        Dim picture As PictureBox = New PictureBox
        picture.Size = New Size(100, 100)
        picture.SizeMode = PictureBoxSizeMode.StretchImage
        picture.Location = New Point(size_program, size_program)
        picture.Image = My.Resources.Setup
        finish_page.Controls.Add(picture)
        finish_page.Size = New Size(Me.Width, Me.Height - 50)

        Dim thanks_label As Label = New Label
        thanks_label.AutoSize = True
        If Form1.Lang = "ru-RU" Then
            thanks_label.Text = "Спасибо за установку Belrevik System Care"
        Else
            thanks_label.Text = "Thank you for the installation Belrevik System Care"
        End If
        ' Places the label to the right of the 100-pixel picture with a 20-pixel gap, so x is 120
        ' and y is 60.
        thanks_label.Location = New Point(picture.Width + 20, 60)
        finish_page.Controls.Add(thanks_label)

        Dim donate_label As Label = New Label
        donate_label.Text = "Вы можете помочь в развитии этой программы." & vbCrLf & "Перевести средства на Яндекс деньги, счет "
        donate_label.AutoSize = True
        ' The label's top is the page height minus 30 minus the label's own height, which keeps it
        ' near the bottom of the page.
        donate_label.Location = New Point(100, (finish_page.Height - 30 - donate_label.Height))
        finish_page.Controls.Add(donate_label)

        Dim donate_link As LinkLabel = New LinkLabel
        AddHandler donate_link.Click, AddressOf donate_click
        donate_link.Text = "41001000000000"
        ' Sits just right of donate_label and halfway down it, level with the second line of the two-line
        ' text.
        donate_link.Location = New Point(donate_label.Width + donate_label.Left, donate_label.Top + donate_label.Height / 2)
        finish_page.Controls.Add(donate_link)
        Me.Controls.Add(finish_page)

        ' Cancel is disabled in both languages because nothing is left to cancel; only the caption
        ' of Next differs.
        If Form1.Lang = "ru-RU" Then
            button_next.Text = "Закрыть"
            button_cancel.Enabled = False
        Else
            button_next.Text = "Close"
            button_cancel.Enabled = False
        End If
    End Sub

    Private Sub donate_click()
        Try
            ' Process.Start opens the address with the system's default handler. Any exception is
            ' swallowed, so a failure leaves the finish page unchanged.
            System.Diagnostics.Process.Start("http://donate.example/index/pomoch_v_razvitii_proekta/0-29")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' From step 1 it shows the language page again and disables Back, because step 0 has no
    ''' earlier page. From step 2 it shows folder_page and sets wizard_step to 1. Any other value
    ''' falls through to the empty Else and changes nothing.
    ''' </summary>
    Private Sub back_button()
        If wizard_step = 1 Then
            language_page.Show()
            folder_page.Hide()
            button_back.Enabled = False
            wizard_step = 0
        ElseIf wizard_step = 2 Then
            folder_page.Show()
            progress_page.Hide()
            wizard_step = 1
        Else

        End If
    End Sub
    ''' <summary>
    ''' Asks for confirmation in the current language. Only Yes exits; No leaves the wizard on the
    ''' same step.
    ''' </summary>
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
    Private Sub load_language_page()
        ' The window title comes from the assembly's ProductName attribute.
        Form1.Text = My.Application.Info.ProductName
        Dim picture As PictureBox = New PictureBox
        picture.Image = My.Resources.Setup
        picture.SizeMode = PictureBoxSizeMode.StretchImage
        picture.Location = New Point(20, 20)
        picture.Size = New Size(200, 200)
        language_page.Controls.Add(picture)

        welcome_label.Text = "Welcome to Setup" & vbCrLf & "Belrevik System Care"
        welcome_label.AutoSize = True
        ' The label starts 25 pixels right of the 200-pixel picture, at x=225, with its middle on
        ' one third of the form height. For example, a 420-pixel form and a 30-pixel label give y
        ' = 140 - 15 = 125.
        welcome_label.Location = New Point(picture.Width + 25, Me.Height / 3 - welcome_label.Height / 2)
        welcome_label.Font = New System.Drawing.Font(welcome_label.Font, FontStyle.Bold)
        language_page.Controls.Add(welcome_label)

        ' The page stops 50 pixels above the form's bottom edge, and the buttons sit in that strip
        ' at Me.Height - 40.
        language_page.Size = New Size(Me.Width, Me.Height - 50)
        language_page.Location = New Point(0, 0)

        language_label.Text = "Select a language"
        language_label.Location = New Point(welcome_label.Location.X, welcome_label.Location.Y + 60)
        language_page.Controls.Add(language_label)

        language_box.Items.Add("Русский")
        language_box.Items.Add("English")
        ' DropDownList prevents typed entries, so SelectedIndex is always 0 or 1 once it has been
        ' set.
        language_box.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ' The combo sits 30 pixels to the right of the end of language_label, on the same row.
        language_box.Location = New Point(language_label.Width + 30 + language_label.Location.X, language_label.Location.Y)
        language_page.Controls.Add(language_box)

        ' The handler is attached before SelectedIndex is set, so setting index 1 (English) fires
        ' language_box_SelectedIndexChanged() once and sets Form1.Lang and all captions before the first page is shown.
        AddHandler language_box.SelectedIndexChanged, AddressOf Me.language_box_SelectedIndexChanged
        language_box.SelectedIndex = 1


        Me.Controls.Add(language_page)
    End Sub
    ''' <summary>
    ''' Index 0 means Russian and any other index means English. Form1.Lang becomes "ru-RU" or
    ''' "en-EN", the same two names as the language folders that Setup creates. Captions on the
    ''' hidden folder page are updated as well.
    ''' </summary>
    Private Sub language_box_SelectedIndexChanged()
        If language_box.SelectedIndex = 0 Then
            Form1.Lang = "ru-RU"
            welcome_label.Text = "Вас преведствует мастер установки" & vbCrLf & "Belrevik System Care"
            language_label.Text = "Выберите язык"
            button_next.Text = "Далее>"
            button_back.Text = "<Назад"
            button_cancel.Text = "Отмена"
            folder_label.Text = "Выберите папку для установки"
            button_browse.Text = "Обзор"
        Else
            Form1.Lang = "en-EN"
            welcome_label.Text = "Welcome to Setup" & vbCrLf & "Belrevik System Care"
            language_label.Text = "Select a language"
            button_next.Text = "Next>"
            button_back.Text = "<Back"
            button_cancel.Text = "Cancel"
            folder_label.Text = "Select a folder to install"
            button_browse.Text = "Review"
        End If
    End Sub

    Private Sub load_folder_page()
        Dim picture As PictureBox = New PictureBox
        picture.Size = New Size(100, 100)
        picture.SizeMode = PictureBoxSizeMode.StretchImage
        picture.Location = New Point(size_program, size_program)
        picture.Image = My.Resources.Setup
        folder_page.Controls.Add(picture)
        folder_page.Size = New Size(Me.Width, Me.Height - 50)

        folder_label.AutoSize = True
        ' The label is centred horizontally using welcome_label's width, not its own, and placed
        ' at welcome_label's height. For example, a 600-pixel form and a 200-pixel welcome label
        ' give x=200.
        folder_label.Location = New Point(Me.Width / 2 - welcome_label.Width / 2, Me.Height / 3 - welcome_label.Height / 2)
        folder_page.Controls.Add(folder_label)

        folder_box.Text = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & IO.Path.DirectorySeparatorChar & "Belrevik System Care"
        ' The text box starts at x=30, 20 pixels below the bottom of welcome_label.
        folder_box.Location = New Point(30, welcome_label.Top + welcome_label.Height + 20)
        ' The box is disabled, so the path can change only through open_path.
        folder_box.Enabled = False
        folder_box.ForeColor = Color.Black
        folder_box.BackColor = Color.White
        ' The box is the form width minus 200. The 140-pixel browse button sits 10 pixels to its
        ' right, so the row ends at 30 + (W-200) + 10 + 140 = W-20, which is 20 pixels from the
        ' form's right edge.
        folder_box.Width = Me.Width - 200
        folder_page.Controls.Add(folder_box)

        AddHandler button_browse.MouseClick, AddressOf open_path
        button_browse.Width = 140
        button_browse.Location = New Point(folder_box.Left + folder_box.Width + size_program, folder_box.Top)
        folder_page.Controls.Add(button_browse)
        folder_page.Location = New Point(0, 0)
        Me.Controls.Add(folder_page)
    End Sub

    Private Sub load_licence_page()
        licence_page.Size = New Size(Me.Width, Me.Height - 50)
        Dim picture As PictureBox = New PictureBox
        picture.Size = New Size(100, 100)
        picture.SizeMode = PictureBoxSizeMode.StretchImage
        picture.Location = New Point(size_program, size_program)
        picture.Image = My.Resources.Setup
        licence_page.Controls.Add(picture)

        licence_box.ReadOnly = True
        ' The licence box starts right below the picture, at y=110.
        licence_box.Location = New Point(20, picture.Height + picture.Top)
        ' The height is the form height minus 170. On a 450-pixel form the box covers y=110 to
        ' 390, inside the 400-pixel page.
        licence_box.Size = New Size(Me.Width - 40, Me.Height - picture.Height - picture.Top - 60)
        licence_box.BackColor = Color.White
        licence_box.ForeColor = Color.Black
        licence_page.Controls.Add(licence_box)

        Me.Controls.Add(licence_page)
    End Sub

    ''' <summary>
    ''' Built only on entering step 2, just before the page is shown.
    ''' </summary>
    Private Sub load_progress_page()
        progress_page.Size = New Size(Me.Width, Me.Height - 50)
        Dim picture As PictureBox = New PictureBox
        picture.Size = New Size(100, 100)
        picture.SizeMode = PictureBoxSizeMode.StretchImage
        picture.Location = New Point(size_program, size_program)
        picture.Image = My.Resources.Setup
        progress_page.Controls.Add(picture)

        progress_bar.Size = New Size(Me.Width - 40, 15)
        ' The bar is 15 pixels high and centred on half the form height. setup_label below it has
        ' the same size and sits 10 pixels under it.
        progress_bar.Location = New Point(20, Me.Height / 2 - progress_bar.Height / 2)
        progress_page.Controls.Add(progress_bar)

        setup_label.Size = progress_bar.Size
        setup_label.Location = New Point(20, progress_bar.Top + progress_bar.Height + size_program)
        progress_page.Controls.Add(setup_label)

        progress_page.Location = New Point(0, 0)
        Me.Controls.Add(progress_page)
    End Sub

    ''' <summary>
    ''' Updates folder_box, Form1.setup_path and Form1.UninstallString together, so the displayed
    ''' path, the target that Setup uses and the uninstaller path stay in step.
    ''' </summary>
    Private Sub open_path()
        Dim dialog As FolderBrowserDialog = New FolderBrowserDialog
        If dialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Avoids a doubled backslash when a drive root is picked: "D:\" gives "D:\Belrevik System
            ' Care", while "D:\Tools" gives "D:\Tools\Belrevik System Care". Cancelling the dialog
            ' keeps the previous path.
            If dialog.SelectedPath(dialog.SelectedPath.Length - 1) = "\" Then
                folder_box.Text = dialog.SelectedPath & "Belrevik System Care"
                Form1.setup_path = dialog.SelectedPath & "Belrevik System Care"
                Form1.UninstallString = Form1.setup_path & IO.Path.DirectorySeparatorChar & "Uninstall.exe"
            Else
                folder_box.Text = dialog.SelectedPath & IO.Path.DirectorySeparatorChar & "Belrevik System Care"
                Form1.setup_path = dialog.SelectedPath & IO.Path.DirectorySeparatorChar & "Belrevik System Care"
                Form1.UninstallString = Form1.setup_path & IO.Path.DirectorySeparatorChar & "Uninstall.exe"
            End If
        End If
    End Sub


    ''' <summary>
    ''' Warns when the chosen drive has less than size_program megabytes free. It only shows a
    ''' message and returns nothing to its caller.
    ''' </summary>
    Private Sub free_space()
        Dim drive As UInt16
        Dim logicalDrives As String() = System.Environment.GetLogicalDrives()
        For i As Integer = 0 To logicalDrives.Count - 1
            ' Matches the first two characters of the path, such as "C:", against each logical
            ' drive name. drive stays 0 when nothing matches.
            If folder_box.Text(0) & folder_box.Text(1) = logicalDrives(i) Then drive = i
        Next
        ' AvailableFreeSpace is in bytes, and dividing by 1024 twice gives megabytes. For example,
        ' 5,242,880 bytes is 5 MB, which is below 10 and so triggers the message.
        If My.Computer.FileSystem.Drives(drive).AvailableFreeSpace / 1024 / 1024 < size_program Then
            If Form1.Lang = "ru-RU" Then
                MsgBox("Недостаточно места на диске, пожалуйста выберите другой", vbCritical)
            Else
                MsgBox("Not enough space on the disk, please choose a different", vbCritical)
            End If
        End If
    End Sub

    '==========
    Private Sub core_setup()
        Dim killer As Process_kill = New Process_kill
        killer.process_kill()
        Dim registry_setup As Registry = New Registry()
        registry_setup.del_key()

        registry_setup.setup()
        registry_setup.setup_reg(My.Resources.Reg_setup.Split(vbCr))
    End Sub

    '============
    Public Sub Setup()
        ' Maximum is 90, the value set at the very end, so the bar is full only after the last
        ' step.
        progress_bar.Maximum = 90
        progress_bar.Value = 0
        ' Directory.CreateDirectory does nothing for a folder that already exists, so running over
        ' an existing installation passes these lines.
        If Not Directory.Exists(Form1.setup_path) Then Directory.CreateDirectory(Form1.setup_path)
        If Not Directory.Exists(Form1.setup_path & "\language") Then Directory.CreateDirectory(Form1.setup_path & "\language")
        If Not Directory.Exists(Form1.setup_path & "\language\ru-RU") Then Directory.CreateDirectory(Form1.setup_path & "\language\ru-RU")
        If Not Directory.Exists(Form1.setup_path & "\language\en-EN") Then Directory.CreateDirectory(Form1.setup_path & "\language\en-EN")
        If Not Directory.Exists(Form1.setup_path & "\images") Then Directory.CreateDirectory(Form1.setup_path & "\images")
        If Not Directory.Exists(Form1.setup_path & "\images\Image group program") Then Directory.CreateDirectory(Form1.setup_path & "\images\Image group program")
        ' The DoEvents calls between batches let the form repaint the bar. Between them the window
        ' does not respond.
        Application.DoEvents()

        progress_bar.Value = 1
        ' The path is read once into a local, which all the writes below use.
        Dim install_path As String = Form1.setup_path
        'Setup file
        IO.File.WriteAllBytes(install_path & "\Image group list program.mciglp", My.Resources.Image_group_list_program)
        progress_bar.Value = 2
        IO.File.WriteAllBytes(install_path & "\Interop.Shell32.dll", My.Resources.Interop_Shell32)
        progress_bar.Value = 3
        IO.File.WriteAllBytes(install_path & "\Belrevik Cleaner.exe", My.Resources.Belrevik_Cleaner)
        progress_bar.Value = 4
        IO.File.WriteAllBytes(install_path & "\Belrevik clearing of memory.exe", My.Resources.Belrevik_clearing_of_memory)

        Application.DoEvents()
        progress_bar.Value = 5
        IO.File.WriteAllBytes(install_path & "\belrevik files base.mrf", My.Resources.belrevik_files_base)
        progress_bar.Value = 6
        IO.File.WriteAllBytes(install_path & "\Belrevik recovery point.exe", My.Resources.Belrevik_recovery_point)
        progress_bar.Value = 7
        IO.File.WriteAllBytes(install_path & "\belrevik registry base.mfrb", My.Resources.belrevik_registry_base)

        progress_bar.Value = 8
        IO.File.WriteAllBytes(install_path & "\Belrevik Search for damaged shortcuts.exe", My.Resources.Belrevik_Search_for_damaged_shortcuts)
        progress_bar.Value = 9
        IO.File.WriteAllBytes(install_path & "\Belrevik Search for duplicate files.exe", My.Resources.Belrevik_Search_for_duplicate_files)
        progress_bar.Value = 10
        IO.File.WriteAllBytes(install_path & "\Belrevik Search for empty files.exe", My.Resources.Belrevik_Search_for_empty_files)
        progress_bar.Value = 11
        IO.File.WriteAllBytes(install_path & "\Belrevik Search for empty folders.exe", My.Resources.Belrevik_Search_for_empty_folders)
        progress_bar.Value = 12
        IO.File.WriteAllBytes(install_path & "\Belrevik Sort of mp3 files.exe", My.Resources.Belrevik_Sort_of_mp3_files)

        progress_bar.Value = 13
        IO.File.WriteAllBytes(install_path & "\Belrevik System Care.exe", My.Resources.Belrevik_System_Care)
        progress_bar.Value = 14
        IO.File.WriteAllBytes(install_path & "\Microsoft.WindowsAPICodePack.dll", My.Resources.Microsoft_WindowsAPICodePack)
        progress_bar.Value = 15
        IO.File.WriteAllBytes(install_path & "\Microsoft.WindowsAPICodePack.Shell.dll", My.Resources.Microsoft_WindowsAPICodePack_Shell)

        ' Images are saved from resource bitmaps (with "/" paths, which GDI+ takes on every system) rather than written as raw bytes like the
        ' programs and language files.
        progress_bar.Value = 16
        My.Resources.button.Save(install_path & "/images/button.png")
        progress_bar.Value = 17
        My.Resources.button_down.Save(install_path & "/images/button_down.png")
        Application.DoEvents()

        progress_bar.Value = 18

        progress_bar.Value = 19
        My.Resources.button_move.Save(install_path & "/images/button_move.png")
        progress_bar.Value = 20
        My.Resources.checkbox.Save(install_path & "/images/checkbox.png")
        progress_bar.Value = 21
        My.Resources.checkbox_checked.Save(install_path & "/images/checkbox_checked.png")
        progress_bar.Value = 22
        My.Resources.clear.Save(install_path & "/images/clear.png")
        progress_bar.Value = 23
        My.Resources.close.Save(install_path & "/images/close.png")
        progress_bar.Value = 24
        My.Resources.close_move.Save(install_path & "/images/close_move.png")
        progress_bar.Value = 25
        My.Resources.Del.Save(install_path & "/images/Del.png")
        progress_bar.Value = 26
        My.Resources.Del2.Save(install_path & "/images/Del2.png")
        progress_bar.Value = 27
        My.Resources.display_error.Save(install_path & "/images/display_error.png")
        progress_bar.Value = 28
        My.Resources.display_ok.Save(install_path & "/images/display_ok.png")
        progress_bar.Value = 29
        My.Resources.display_warning.Save(install_path & "/images/display_warning.png")
        progress_bar.Value = 30
        My.Resources.expand.Save(install_path & "/images/expand.png")
        progress_bar.Value = 31
        My.Resources.facebook.Save(install_path & "/images/facebook.png")
        progress_bar.Value = 32
        My.Resources.facebook_move.Save(install_path & "/images/facebook_move.png")
        progress_bar.Value = 33
        My.Resources.form_com.Save(install_path & "/images/form_com.png")
        progress_bar.Value = 34
        My.Resources.form_mc.Save(install_path & "/images/form_mc.png")
        progress_bar.Value = 35
        My.Resources.form_MSFEF.Save(install_path & "/images/form_MSFEF.png")
        progress_bar.Value = 36
        Application.DoEvents()

        My.Resources.form_MSOMF.Save(install_path & "/images/form_MSOMF.png")
        progress_bar.Value = 37
        My.Resources.Google_plus.Save(install_path & "/images/Google plus.png")
        progress_bar.Value = 38
        My.Resources.Google_plus_move.Save(install_path & "/images/Google plus_move.png")
        progress_bar.Value = 39
        My.Resources.help.Save(install_path & "/images/help.png")
        progress_bar.Value = 40
        My.Resources.help_move.Save(install_path & "/images/help_move.png")
        progress_bar.Value = 41
        My.Resources.Belrevik_System_Care_form.Save(install_path & "/images/Belrevik System Care form.png")
        progress_bar.Value = 42
        My.Resources.mini.Save(install_path & "/images/mini.png")
        progress_bar.Value = 43
        My.Resources.mini_move.Save(install_path & "/images/mini_move.png")
        progress_bar.Value = 44
        Application.DoEvents()

        My.Resources.MSFEF_Form.Save(install_path & "/images/MSFEF_Form.png")
        progress_bar.Value = 45
        My.Resources._New.Save(install_path & "/images/New.png")
        progress_bar.Value = 46
        My.Resources.progress_bar.Save(install_path & "/images/progress_bar.png")
        progress_bar.Value = 47
        My.Resources.progress_bar_2.Save(install_path & "/images/progress_bar_2.png")

        progress_bar.Value = 46
        My.Resources.red.Save(install_path & "/images/red.png")
        progress_bar.Value = 47
        My.Resources.registry.Save(install_path & "/images/registry.png")
        progress_bar.Value = 48
        My.Resources.setting.Save(install_path & "/images/setting.png")
        progress_bar.Value = 49
        My.Resources.setting_form.Save(install_path & "/images/setting_form.png")
        progress_bar.Value = 50
        My.Resources.setting_move.Save(install_path & "/images/setting_move.png")
        progress_bar.Value = 51
        My.Resources.turn.Save(install_path & "/images/turn.png")
        progress_bar.Value = 52
        My.Resources.up.Save(install_path & "/images/up.png")
        progress_bar.Value = 53
        My.Resources.up_move.Save(install_path & "/images/up_move.png")
        progress_bar.Value = 54
        Application.DoEvents()

        My.Resources.vk.Save(install_path & "/images/vk.png")
        progress_bar.Value = 55
        My.Resources.vk_move.Save(install_path & "/images/vk_move.png")
        progress_bar.Value = 56
        ' These images go into the "Image group program" subfolder created at the start of Setup.
        My.Resources.Chrome.Save(install_path & "/images/Image group program/Chrome.png")
        progress_bar.Value = 57
        My.Resources.Internet_Explorer.Save(install_path & "/images/Image group program/Internet Explorer.png")
        progress_bar.Value = 58
        My.Resources.internet.Save(install_path & "/images/Image group program/internet.png")
        progress_bar.Value = 59
        My.Resources.multimedia.Save(install_path & "/images/Image group program/multimedia.png")
        progress_bar.Value = 60
        My.Resources.opera.Save(install_path & "/images/Image group program/opera.png")
        progress_bar.Value = 61
        My.Resources.software.Save(install_path & "/images/Image group program/software.png")
        progress_bar.Value = 62
        My.Resources.System.Save(install_path & "/images/Image group program/System.png")
        progress_bar.Value = 63
        My.Resources.utilities.Save(install_path & "/images/Image group program/utilities.png")


        ' The en-EN and ru-RU folders receive the same set of file names. Only Group programs.lng
        ' comes from the same resource in both folders; the Russian files use the RU_ resources.
        IO.File.WriteAllBytes(install_path & "\language\en-EN\Group programs.lng", My.Resources.Group_programs)
        progress_bar.Value = 64
        IO.File.WriteAllBytes(install_path & "\language\en-EN\Belrevik cleaner.lng", My.Resources.Belrevik_cleaner1)
        progress_bar.Value = 65
        IO.File.WriteAllBytes(install_path & "\language\en-EN\MCOM.lng", My.Resources.MCOM)
        progress_bar.Value = 66
        IO.File.WriteAllBytes(install_path & "\language\en-EN\MSC.lng", My.Resources.MSC)
        progress_bar.Value = 67
        IO.File.WriteAllBytes(install_path & "\language\en-EN\msfdf.lng", My.Resources.msfdf)
        progress_bar.Value = 68
        Application.DoEvents()
        IO.File.WriteAllBytes(install_path & "\language\en-EN\msfds.lng", My.Resources.msfds)
        progress_bar.Value = 69
        IO.File.WriteAllBytes(install_path & "\language\en-EN\MSFED.lng", My.Resources.MSFED)
        progress_bar.Value = 70
        IO.File.WriteAllBytes(install_path & "\language\en-EN\MSFEF.lng", My.Resources.MSFEF)
        progress_bar.Value = 71
        IO.File.WriteAllBytes(install_path & "\language\en-EN\MSOMF.lng", My.Resources.MSOMF)
        progress_bar.Value = 72
        IO.File.WriteAllBytes(install_path & "\language\en-EN\Program list.lng", My.Resources.Program_list)
        progress_bar.Value = 73
        IO.File.WriteAllBytes(install_path & "\language\en-EN\Registry list.lng", My.Resources.Registry_list)
        progress_bar.Value = 74

        IO.File.WriteAllBytes(install_path & "\language\ru-RU\Group programs.lng", My.Resources.Group_programs)
        progress_bar.Value = 75
        IO.File.WriteAllBytes(install_path & "\language\ru-RU\Belrevik cleaner.lng", My.Resources.RU_Belrevik_cleaner)
        progress_bar.Value = 76
        IO.File.WriteAllBytes(install_path & "\language\ru-RU\MCOM.lng", My.Resources.RU_MCOM)
        progress_bar.Value = 77
        IO.File.WriteAllBytes(install_path & "\language\ru-RU\MSC.lng", My.Resources.RU_MSC)
        progress_bar.Value = 78
        IO.File.WriteAllBytes(install_path & "\language\ru-RU\msfdf.lng", My.Resources.RU_msfdf)
        progress_bar.Value = 79
        IO.File.WriteAllBytes(install_path & "\language\ru-RU\msfds.lng", My.Resources.RU_msfds)
        progress_bar.Value = 80
        IO.File.WriteAllBytes(install_path & "\language\ru-RU\MSFED.lng", My.Resources.RU_MSFED)
        progress_bar.Value = 81
        IO.File.WriteAllBytes(install_path & "\language\ru-RU\MSFEF.lng", My.Resources.RU_MSFEF)
        progress_bar.Value = 82
        IO.File.WriteAllBytes(install_path & "\language\ru-RU\MSOMF.lng", My.Resources.RU_MSOMF)
        progress_bar.Value = 83
        IO.File.WriteAllBytes(install_path & "\language\ru-RU\Program list.lng", My.Resources.RU_Program_list)
        progress_bar.Value = 84
        Application.DoEvents()

        IO.File.WriteAllBytes(install_path & "\language\ru-RU\Registry list.lng", My.Resources.RU_Registry_list)
        progress_bar.Value = 85

        ' The shortcut helper and its interop library are written before the helper is launched
        ' below.
        IO.File.WriteAllBytes(install_path & "\Belrevik Create Shortcut.exe", My.Resources.Belrevik_Create_Shortcut)
        progress_bar.Value = 86
        IO.File.WriteAllBytes(install_path & "\Interop.IWshRuntimeLibrary.dll", My.Resources.Interop_IWshRuntimeLibrary)
        progress_bar.Value = 87
        ' The file name matches Form1.UninstallString, which is built as setup_path, the
        ' separator and "Uninstall.exe".
        IO.File.WriteAllBytes(install_path & "\Uninstall.exe", My.Resources.Uninstall)

        Application.DoEvents()
        ' The current directory is set to the install folder so that the helper launched next
        ' starts with it as its working directory.
        Directory.SetCurrentDirectory(Form1.setup_path)
        '============================
        Try
            ' The path is wrapped in double quotes because it contains spaces. AppWinStyle.Hide
            ' starts the helper hidden, and Shell returns without waiting for it. Any exception is
            ' ignored, so the installation still reaches the finish page.
            Shell("""" & Form1.setup_path & "\Belrevik Create Shortcut.exe""", AppWinStyle.Hide)
        Catch ex As Exception

        End Try


        ' 90 equals Maximum, which leaves the bar full when control returns to next_button.
        progress_bar.Value = 90
    End Sub


End Class
