Public Class Form1
    'переменная для остановки сканирования
    Public x_stop As Boolean
    Public file_size As Long
    Public only_the_same_format As Boolean
    Public only_the_same_name As Boolean
    ''' <summary>
    ''' Wildcard patterns from the saved filter, split on ";".
    ''' </summary>
    Public filters As String()
    ''' <summary>
    ''' Decimal places for the size column.
    ''' </summary>
    Public r_ound As Integer
    ''' <summary>
    ''' Divisor for the size column: 1, 1024 or 1024 * 1024, matching the unit strings chosen in
    ''' Form1_Load.
    ''' </summary>
    Public kb_mb_gb As Integer
    Public rasmer_kb_mb_gb As String
    Private begining_times As Integer
    Private contex As New ContextMenuStrip
    Private Mark_duplicate_files As Boolean
    ''' <summary>
    ''' True while a scan runs; FormClosing asks for confirmation only then.
    ''' </summary>
    Private startid_chicl As Boolean
    Private show_errors_md5 As Boolean
    Public language_files() As String
    ''' <summary>
    ''' Set when the current group gains a duplicate, and cleared once the group's own row is added.
    ''' </summary>
    Private File_add As Boolean

    ''' <summary>
    ''' The defaults set here are replaced by registry values in Form1_Load. The exception is
    ''' file_size, which is read only here.
    ''' </summary>
    Sub New()

        x_stop = False
        ' размер файла по умолчанию
        file_size = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Size file max", 4 * 1024), 4 * 1024)
        'фильтр по формату и имени
        only_the_same_format = True
        only_the_same_name = True
        filters = {"*.*"}
        r_ound = 2
        kb_mb_gb = 1024
        rasmer_kb_mb_gb = " Кб"
        Mark_duplicate_files = False
        startid_chicl = False
        show_errors_md5 = False
        ' Это обязательный вызов.
        InitializeComponent()

    End Sub
    'запуск сканирования
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Fd As New FolderBrowserDialog
        Fd.ShowNewFolderButton = False
        If Fd.ShowDialog = Windows.Forms.DialogResult.OK Then
            x_stop = False
            startid_chicl = True
            With Me
                .Label1.Text = ""
                .Label2.Text = ""
                .Label3.Text = ""
                .Label4.Text = ""
                .Label5.Text = ""
                .Label6.Text = ""
                .Label7.Text = ""
                .Label8.Text = ""
                .Button2.Enabled = True
                .Button4.Enabled = False
                .Button5.Enabled = False
            End With
            Label1.Text = language_files(0)
            begining_times = Environment.TickCount
            directory_count = 0
            files_count = 0
            ' mass_save appends to this file, so it is deleted before the scan. Otherwise paths
            ' from the previous run would be compared again.
            If IO.File.Exists(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files") = True Then IO.File.Delete(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files")

            ListView1.Items.Clear()
            all_folder(Fd.SelectedPath, True)
            ' Under Mono the scan's DoEvents takes the quit that closing the window posts. It is posted again, with
            ' no main form, since Mono posts it to the main form's window, which is gone.
            If IsDisposed Then My.Application.ApplicationContext.MainForm = Nothing : Application.Exit() : Exit Sub
            If IO.File.Exists(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files") = True Then IO.File.Delete(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files")
            Label6.Text = language_files(1) & " " & times_Function(Convert.ToUInt32(Environment.TickCount - begining_times))

            Button4.Enabled = True
            Button2.Enabled = False
            Button5.Enabled = True
            startid_chicl = False
            MsgBox(language_files(2) & " " & ListView1.Items.Count & vbNewLine & Label6.Text, MsgBoxStyle.Information)
        End If
        Label1.Text = ""

    End Sub
    'формирование строки с временем сканирования
    Private Function times_Function(ByVal times As UInt32)
        ' Under a minute the text is fractional seconds, so 12345 ms gives 12.345. Otherwise
        ' 125400 ms gives 2 minutes, 5 seconds and 400 ms.
        If times < 60000 Then
            Return times / 1000 & " " & language_files(3)
        Else
            Dim Minutes As UShort
            ' The UShort conversion throws for runs of about 65,535 seconds or more.
            Dim seconds As UShort = times \ 1000
            Dim mm As UShort = times Mod 1000

            While seconds >= 60
                Minutes += 1
                seconds -= 60
            End While
            Return CUInt(Minutes) & " " & language_files(4) & " " & CUInt(seconds) & " " & language_files(3) & " " & CUInt(mm) & " " & language_files(5)
        End If
    End Function
    'сохранение имён файлов
    Private Sub mass_save(ByVal str() As String)
        Try

            ' Opened in append mode, one path per line. A write failure closes the form.
            Dim FD As New IO.StreamWriter(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files", True)
            For I As Integer = 0 To str.Count - 1
                FD.Write(str(I) & vbNewLine)
            Next
            FD.Close()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "errors write file 0x4", MsgBoxStyle.Critical)
            Me.Close()
        End Try

    End Sub

    'сканирование файлов
    Dim files_count, directory_count As UInteger
    ''' <summary>
    ''' Walks the tree depth first and appends every matching path to the list file. Only the
    ''' top-level call passes result True, so hashing and comparison run once, after the whole tree
    ''' is listed.
    ''' </summary>
    Public Sub all_folder(ByVal path As String, ByVal result As Boolean)
        Dim FD As String()
        Dim FP As String()
        Try

            If x_stop = True Then Exit Sub
            Dim dr As New IO.DirectoryInfo(path)
            ' GetAccessControl throws for a folder whose security data can't be read. The Catch
            ' below then skips that folder and everything under it. It is read on Windows only: Mono
            ' does not support it.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT OrElse dr.GetAccessControl().AccessRightType.IsNotPublic = False Then
                'выбираем файлы по фильтрам
                For I As Integer = 0 To filters.Count - 1
                    ' A trailing or doubled ";" in the saved filter yields empty entries, which
                    ' are skipped.
                    If filters(I) = "" Then Continue For
                    FP = IO.Directory.GetFiles(path, filters(I))
                    mass_save(FP)
                    files_count += FP.Count
                Next

                FD = IO.Directory.GetDirectories(path)
                directory_count += FD.Count
                Label2.Text = language_files(6) & " " & directory_count
                Label3.Text = language_files(7) & " " & files_count
                For Each strb In FD
                    Dim str As String = strb
                    ' The scan runs on the UI thread. DoEvents lets the stop button and the close
                    ' prompt set x_stop, and the checks in this method then act on it.
                    Application.DoEvents()
                    all_folder(str, False)
                Next
            End If
        Catch ex As Exception

        End Try
        ' After a stop, the comparison phase is skipped and each recursion level returns here.
        If x_stop = True Then Exit Sub
        If result = True Then

            Label1.Text = language_files(8)

            Dim mass_file() As String = IO.File.ReadAllLines(Application.LocalUserAppDataPath & "\Belrevik Search for duplicate files")
            ' Indexed like mass_file, so g and l address both arrays. Files over file_size are not
            ' hashed and keep Nothing here.
            Dim mass_md5(mass_file.Count) As String
            'создаём базу MD5
            For I As Integer = 0 To mass_file.Count - 1
                If x_stop = True Then Exit Sub
                Dim fs As New IO.FileInfo(mass_file(I))
                ' file_size is compared directly with the length in bytes. With the default 4 *
                ' 1024, a 5,000-byte file is neither hashed nor grouped.
                If fs.Length <= file_size Then

                    Try
                        mass_md5(I) = MD5_SuM2(mass_file(I))
                        Label4.Text = language_files(9) & " " & I & " " & language_files(10) & " " & mass_file.Count & " " & language_files(11)
                        Application.DoEvents()
                    Catch ex As Exception
                    End Try
                End If

            Next
            Label1.Text = language_files(12)
            ' Every file is compared with every other, so 1,000 files mean up to about a million
            ' inner iterations, each calling DoEvents.
            For g As Integer = 0 To mass_file.Count - 1
                Try
                    If x_stop = True Then Exit Sub
                    Label4.Text = language_files(13) & " " & g + 1 & "  " & language_files(10) & " " & mass_file.Count

                    If mass_file(g) <> Nothing Then
                        Dim Fl1 As New IO.FileInfo(mass_file(g))

                        If Fl1.Length <= file_size Then
                            Dim Search As Boolean = False
                            Dim group As New ListViewGroup
                            group.Header = mass_file(g)
                            ' A group is created for every file within the size limit, whether or
                            ' not a duplicate turns up.
                            ListView1.Groups.Add(group)

                            For l As Integer = 0 To mass_file.Count - 1
                                If x_stop = True Then Exit Sub
                                Application.DoEvents()

                                Label5.Text = mass_file(g)
                                ' Paths are compared as strings, so a file is never matched with
                                ' itself.
                                If mass_file(g) <> mass_file(l) Then
                                    If mass_file(l) <> Nothing Then
                                        Dim Fl2 As New IO.FileInfo(mass_file(l))
                                        ' And binds tighter than Or, so this holds whenever
                                        ' only_the_same_name is True, whatever
                                        ' only_the_same_format is.
                                        If only_the_same_format = True And only_the_same_name = True Or only_the_same_name = True Then
                                            If Fl1.Name = Fl2.Name Then
                                                Dim f As Boolean = MD5_boolean(mass_md5(g), mass_md5(l))
                                                If f = True Then
                                                    ' Columns are name, full path, extension, size and
                                                    ' checksum. Button4 and the context menu read the
                                                    ' full path from SubItems(1). For example, 1,536
                                                    ' bytes with kb_mb_gb 1024 and r_ound 2 gives 1.5
                                                    ' plus the unit.
                                                    Dim files() As String = {name_folder(mass_file(l)), mass_file(l), Fl1.Extension, Math.Round(Fl1.Length / kb_mb_gb, r_ound) & rasmer_kb_mb_gb, mass_md5(g)}
                                                    Dim lstitem As New ListViewItem(files, group)
                                                    If Mark_duplicate_files = True Then lstitem.Checked = True
                                                    ListView1.Items.Add(lstitem)
                                                    mass_file(l) = Nothing
                                                    File_add = True
                                                End If
                                                Search = True

                                            End If
                                        End If
                                        If Search = False Then
                                            If only_the_same_format = True And only_the_same_name = False Then
                                                If Fl1.Extension = Fl2.Extension Then
                                                    Dim f As Boolean = MD5_boolean(mass_md5(g), mass_md5(l))
                                                    If f = True Then
                                                        Dim files() As String = {name_folder(mass_file(l)), mass_file(l), Fl1.Extension, Math.Round(Fl1.Length / kb_mb_gb, r_ound) & rasmer_kb_mb_gb, mass_md5(g)}
                                                        Dim lstitem As New ListViewItem(files, group)
                                                        If Mark_duplicate_files = True Then lstitem.Checked = True
                                                        ListView1.Items.Add(lstitem)
                                                        mass_file(l) = Nothing
                                                        File_add = True

                                                    End If
                                                End If
                                                Search = True
                                            End If
                                        End If
                                        If Search = False Then
                                            If only_the_same_format = False And only_the_same_name = False Then
                                                Dim f As Boolean = MD5_boolean(mass_md5(g), mass_md5(l))
                                                If f = True Then
                                                    Dim files() As String = {name_folder(mass_file(l)), mass_file(l), Fl1.Extension, Math.Round(Fl1.Length / kb_mb_gb, r_ound) & rasmer_kb_mb_gb, mass_md5(g)}
                                                    Dim lstitem As New ListViewItem(files, group)
                                                    If Mark_duplicate_files = True Then lstitem.Checked = True
                                                    ListView1.Items.Add(lstitem)
                                                    mass_file(l) = Nothing
                                                    File_add = True
                                                End If
                                                Search = True

                                            End If
                                        End If
                                    End If
                                End If
                                ' Reset for each candidate, so every candidate is tested against
                                ' the rules afresh.
                                Search = False
                            Next

                            ' The group's own file is added last and unchecked, so one copy in
                            ' each group stays unmarked even when duplicates are marked
                            ' automatically.
                            If File_add = True Then
                                Dim files() As String = {name_folder(mass_file(g)), mass_file(g), Fl1.Extension, Math.Round(Fl1.Length / kb_mb_gb, r_ound) & rasmer_kb_mb_gb, mass_md5(g)}
                                Dim lstitem As New ListViewItem(files, group)
                                lstitem.Checked = False
                                ListView1.Items.Add(lstitem)
                                File_add = False
                            End If
                            ' Clearing the processed path, like each matched one above, makes the checks
                            ' above skip it, both as a later group head and as a candidate in later groups.
                            mass_file(g) = Nothing
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        End If

    End Sub
    'выборка имён папок
    Private Function name_folder(ByVal path As String)
        ' Returns the text after the last backslash, so "C:\a\b.txt" gives "b.txt".
        Dim BBi As String = path.Remove(0, path.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        Return BBi
    End Function
    'сравнение файлов (пока не используется)
    Private Function FileCompare(ByVal file1 As String, ByVal file2 As String) As Boolean
        ' The same path counts as equal without opening either file.
        If file1 = file2 Then
            Application.DoEvents()
            Return True
        End If

        Dim fs1, fs2 As IO.FileStream
        fs1 = New IO.FileStream(file1, IO.FileMode.Open)
        fs2 = New IO.FileStream(file2, IO.FileMode.Open)
        Application.DoEvents()

        If fs1.Length <> fs2.Length Then

            fs1.Close()
            fs2.Close()
            Application.DoEvents()
            Return False
        End If

        Dim b1, b2 As Integer
        Do
            b1 = fs1.ReadByte()
            b2 = fs2.ReadByte()
            Application.DoEvents()
        Loop While (b1 = b2 And b1 <> -1)
        Application.DoEvents()

        fs1.Close()
        fs2.Close()

        Return (b1 - b2) = 0
    End Function
    'событие перед закрытием программы
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If startid_chicl = True Then
            ' Yes lets the form close and sets x_stop, so the running scan returns at its next
            ' check.
            If MsgBox(language_files(14), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                x_stop = True
            Else
                e.Cancel = True

            End If
        End If

    End Sub
    Dim folder As String
    'событие на загрузку формы 
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            folder = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik", "language", "en-EN"), "en-EN")
            'загружаем настройки языка
            language_files = IO.File.ReadAllLines(Application.StartupPath & "\language\" & folder & "\msfdf.lng")

            ListView1.Columns.Add(language_files(15), -2, HorizontalAlignment.Left)
            ListView1.Columns.Add(language_files(16), -2, HorizontalAlignment.Left)
            ListView1.Columns.Add(language_files(17), -2, HorizontalAlignment.Left)
            ListView1.Columns.Add(language_files(18), -2, HorizontalAlignment.Left)
            ListView1.Columns.Add(language_files(19), -2, HorizontalAlignment.Left)
            ListView1.CheckBoxes = True
            ListView1.HeaderStyle = ColumnHeaderStyle.Clickable
            'загружаем сохранённый фильтр
            filters = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Filter", "*.*"), "*.*").ToString.Split(";")
            ' загружаем сохранённую переменную округления до ...
            r_ound = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Round", 2), 2)
            ' загружаем сохранённую переменную Кб, Мб, Гб ...
            kb_mb_gb = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Size", 1024), 1024)
            ' Any other saved divisor leaves the unit text set in the constructor.
            Select Case kb_mb_gb
                Case 1
                    rasmer_kb_mb_gb = " " & language_files(20)
                Case 1024
                    rasmer_kb_mb_gb = " " & language_files(21)
                Case 1024 * 1024
                    rasmer_kb_mb_gb = " " & language_files(22)
            End Select
            ' Only the value 1 turns a flag on. These flags default to 0, which replaces the True
            ' defaults set in the constructor.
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


            ListView1.ContextMenuStrip = contex
            AddHandler contex.Opening, AddressOf open_context
            contex.RenderMode = ToolStripRenderMode.System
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
        ' The menu is rebuilt on each opening. Clearing it first keeps items and their handlers
        ' from stacking up.
        contex.Items.Clear()
        Dim BasketItem As ToolStripMenuItem
        Dim item As ListView.SelectedIndexCollection = ListView1.SelectedIndices
        BasketItem = New ToolStripMenuItem
        BasketItem.Text = language_files(29)
        If item.Count > 1 Then BasketItem.Text = language_files(29) & "(" & item.Count & ")"
        AddHandler BasketItem.Click, AddressOf click_context
        contex.Items.Add(BasketItem)
    End Sub
    'контекстное меню
    Private Sub click_context()
        Try
            Dim select_item As ListView.SelectedIndexCollection = ListView1.SelectedIndices
            For Each strb In select_item
                Dim str% = strb
                ' explorer.exe with /select, opens one window per selected row with that file
                ' highlighted. The quotes keep paths with spaces intact.
                Process.Start("explorer.exe", "/select,""" & ListView1.Items(str).SubItems(1).Text & """")
            Next
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error start explorer 0x2", MsgBoxStyle.Critical)
        End Try
    End Sub
    'проверка на сумму переведённых файлов в MD5
    Private Function MD5_SuM(ByVal file1 As String, ByVal file2 As String) As Boolean

        Try
            ' Same hex format as MD5_SuM2; any error yields False.
            Dim S1 = System.BitConverter.ToString(Security.Cryptography.MD5.Create.ComputeHash(IO.File.OpenRead(file1))).Replace("-", "").ToLower
            Application.DoEvents()
            Dim S2 = System.BitConverter.ToString(Security.Cryptography.MD5.Create.ComputeHash(IO.File.OpenRead(file2))).Replace("-", "").ToLower

            If S1 = S2 Then
                Return True
            End If
        Catch ex As Exception
            If show_errors_md5 = True Then MsgBox(ex.Message & vbNewLine & "Error MD5 checksum 0x3", MsgBoxStyle.Critical)
        End Try
        Return False
    End Function
    'проверка MD5
    Private Function MD5_boolean(ByVal file1 As String, ByVal file2 As String) As Boolean
        If file1 = file2 AndAlso file1 <> "NoN" Then
            Return True
        End If
        Return False
    End Function
    'чтение MD5 + создание базы
    Private Function MD5_SuM2(ByVal file1 As String)

        Try
            Using stream As IO.FileStream = IO.File.OpenRead(file1)
                ' BitConverter gives dash-separated hex pairs. Dropping the dashes and lowercasing
                ' leaves 32 characters for MD5's 16 bytes. Any error returns "NoN" instead.
                Dim S1 = System.BitConverter.ToString(Security.Cryptography.MD5.Create.ComputeHash(stream)).Replace("-", "").ToLower
                Application.DoEvents()

                Return S1
            End Using
        Catch ex As Exception
            If show_errors_md5 = True Then MsgBox(ex.Message & vbNewLine & "Error MD5 checksum 0x3", MsgBoxStyle.Critical)
        End Try
        Return "NoN"
    End Function
    'остановка сканирования
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Only raises the flag; the scan stops at its next x_stop check.
        x_stop = True
        Button5.Enabled = True
        startid_chicl = False
        Label1.Text = language_files(30)
        If ListView1.Items.Count < 0 Then
            Button4.Enabled = True
        End If
    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub
    ' привязка кнопок к размеру панели
    Private Sub GroupBox2_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles GroupBox2.Resize
        ' Centres each button. With a 150-pixel box and a 122-pixel button, Left = 75 - 61 = 14.
        Button1.Left = GroupBox2.Width / 2 - Button1.Width / 2
        Button2.Left = GroupBox2.Width / 2 - Button2.Width / 2
        Button3.Left = GroupBox2.Width / 2 - Button3.Width / 2
        ' Two button heights above the bottom: 270 - 46 = 224. Button5 sits 30 pixels above that.
        Button3.Top = GroupBox2.Height - (Button3.Height * 2)
        Button4.Left = GroupBox2.Width / 2 - Button4.Width / 2
        Button5.Left = Button3.Left
        Button5.Top = Button3.Top - 30
    End Sub
    'выбираем только имена в щелевых путях
    Private Function file_names_f(ByVal path As String)
        path = path.Remove(0, path.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        Return path
    End Function
    'удаление файлов
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' File.Delete bypasses the Recycle Bin. A failed delete is unchecked and its name replaced
        ' by the error, so the second pass removes only rows whose file is gone.
        For I As Integer = 0 To ListView1.Items.Count - 1
            If ListView1.Items(I).Checked = True Then
                Try
                    IO.File.Delete(ListView1.Items(I).SubItems(1).Text)
                    Application.DoEvents()
                Catch ex As Exception
                    ListView1.Items(I).Checked = False
                    ' Text is the first column, so the error replaces the shown name.
                    ListView1.Items(I).Text = language_files(31) & " " & file_names_f(ListView1.Items(I).SubItems(1).Text) & " (" & ex.Message & ")"
                End Try

            End If
        Next
        Dim C As UInt16
        For I As Integer = 0 To ListView1.Items.Count - 1
            ' C counts rows already removed and shifts the index back to match. With checked rows
            ' at 1 and 2, both are removed at index 1, the second as 2 - 1.
            If ListView1.Items(I - C).Checked = True Then
                ListView1.Items.RemoveAt(ListView1.Items(I - C).Index)
                C += 1
                Application.DoEvents()
            End If


        Next

    End Sub


    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked
        Try
            Label7.Text = language_files(32) & " " & ListView1.CheckedItems.Count
            Dim R As Decimal
            For I As Integer = 0 To ListView1.Items.Count - 1
                If ListView1.Items(I).Checked = True Then
                    R += ListView1.Items(I).SubItems(3).Text.Remove(ListView1.Items(I).SubItems(3).Text.LastIndexOf(" ") - 1, ListView1.Items(I).SubItems(3).Text.Length - ListView1.Items(I).SubItems(3).Text.LastIndexOf(" ") + 1)
                End If
                Application.DoEvents()
            Next
            Select Case kb_mb_gb
                Case 1024
                    Label8.Text = language_files(33) & " " & R & " " & language_files(21)
                Case 1024 * 1024
                    Label8.Text = language_files(33) & " " & R & " " & language_files(22)
                Case 1
                    Label8.Text = language_files(33) & " " & R & " " & language_files(20)
                Case Else
                    Label8.Text = language_files(33) & " " & R & rasmer_kb_mb_gb
            End Select

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    'выборка листа folder
    Private Function path_f(ByVal path As String)
        ' "C:\a\b.txt" gives "C:\a". A path with no backslash makes Remove throw.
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
