' Scans a chosen folder tree for .lnk shortcuts whose resolved target exists neither as a file nor
' as a folder, lists them in a checkable ListView, and deletes the checked ones on request. All
' visible text comes from a language file picked by a registry value, addressed by line index.
' Button1_Click resets the counters and runs scan_folder recursively on the UI thread, and
' Application.DoEvents inside it lets the Stop button and form closing set the shared stop_scan
' flag. Once the scan returns, elapsed time and the result count are shown and today's date is
' written to the registry.
Option Explicit On
Imports System.IO
Imports System.Threading


Public Class Form1

    ''' <summary>
    ''' Shared between the scan, the Stop button and form closing; every scan_folder call checks it
    ''' on entry, so setting it unwinds the whole recursion.
    ''' </summary>
    Dim stop_scan As Boolean = False

    Public language() As String


    Dim language_folder As String


    Private context_menu As New ContextMenuStrip

    Dim folder_count As UInteger
    Dim shortcut_count As UInteger
    ''' <summary>
    ''' Environment.TickCount in milliseconds at scan start; the difference at the end feeds
    ''' format_time.
    ''' </summary>
    Dim scan_start_time As Integer

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Lets a scan that is still running unwind instead of continuing after the window closes.
        stop_scan = True

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'читаем значение реестра
            language_folder = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik", "language", "en-EN"), "en-EN")
            ' Each line of the file is one string, used by index. Indices up to 13 are used inside
            ' this Try, but 16 to 18 are read later in format_time, outside it.
            language = IO.File.ReadAllLines(Application.StartupPath & "\language\" & language_folder & "\msfds.lng")
            Button4.Text = language(13)
            Text = "Belrevik Search for damaged shortcuts"

            With ListView1
                .HeaderStyle = ColumnHeaderStyle.Clickable
                .FullRowSelect = True
                .GridLines = True
                .HideSelection = False
                .MultiSelect = False
                .View = View.Details
                .Dock = DockStyle.Fill
                .ContextMenuStrip = context_menu
                .MultiSelect = True
                .CheckBoxes = True
            End With
            Button1.Text = language(0)
            Button2.Text = language(1)
            Button3.Text = language(2)
            GroupBox1.Text = language(3)
            ListView1.Columns.Add(language(4))
            ListView1.Columns.Add(language(5))
            ListView1.Columns.Add(language(6))

            context_menu.RenderMode = ToolStripRenderMode.System


            ' The menu is rebuilt on every Opening, so the item text reflects the current
            ' selection count.
            AddHandler context_menu.Opening, AddressOf open_context


            Label1.Text = ""
            Label2.Text = ""
            Label3.Text = ""
            Label4.Text = ""

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error loading settings 0x1", MsgBoxStyle.Critical)

            Me.Close()
        End Try

    End Sub

    Private Sub open_context()

        ' Clearing first keeps items from piling up across openings.
        context_menu.Items.Clear()

        Dim explorer_item As New ToolStripMenuItem
        explorer_item.Text = language(7)
        Dim selected As ListView.SelectedIndexCollection
        selected = Me.ListView1.SelectedIndices
        If selected.Count > 1 Then
            explorer_item.Text &= " (" & selected.Count & ")"
        End If
        context_menu.Items.Add(explorer_item)

        AddHandler explorer_item.Click, AddressOf show_in_explorer



    End Sub

    Public Sub scan_folder(ByVal path As String)


        Me.Cursor = Cursors.Arrow
        Try
            If stop_scan = True Then Exit Sub
            Dim info As New DirectoryInfo(path)


            ' If reading the access control throws, the catch skips this folder and its subtree. It is
            ' read on Windows only: Mono does not support it.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT OrElse info.GetAccessControl.AccessRightType.IsNotPublic = False Then

                Dim subfolders As String()
                Dim shortcuts As String()

                shortcuts = Directory.GetFiles(path, "*.lnk")

                subfolders = Directory.GetDirectories(path)

                ' Only subfolders are counted, so the root chosen in the dialog is not included; a
                ' root with 3 subfolders adds 3.
                folder_count += subfolders.Count
                shortcut_count += shortcuts.Count
                Label1.Text = language(8) & " " & folder_count
                Label2.Text = language(9) & " " & shortcut_count
                For Each subfolder In subfolders
                    ' DoEvents runs on every folder and every shortcut so the Stop button and form
                    ' closing can set stop_scan while this recursive scan runs on the UI thread.
                    Application.DoEvents()
                    scan_folder(subfolder)
                Next
                For i = 0 To shortcuts.Count - 1
                    ' Comparing a String to Nothing with <> also treats an empty string as
                    ' Nothing, so both skip the shortcut. Path_lnk is called again for each later
                    ' check.
                    If ShortcutReader.Path_lnk(folder_of(shortcuts(i)), name_lnk(shortcuts(i))) <> Nothing Then
                        If IO.File.Exists(ShortcutReader.Path_lnk(folder_of(shortcuts(i)), name_lnk(shortcuts(i)))) = False Then
                            If IO.Directory.Exists(ShortcutReader.Path_lnk(folder_of(shortcuts(i)), name_lnk(shortcuts(i)))) = False Then
                                Dim row(2) As String
                                row(0) = program_name(shortcuts(i))
                                row(1) = shortcuts(i)
                                row(2) = ShortcutReader.Path_lnk(folder_of(shortcuts(i)), name_lnk(shortcuts(i)))

                                Dim item As New ListViewItem(row)
                                item.Checked = True
                                ListView1.Items.Add(item)
                            End If
                        End If
                    End If
                    Application.DoEvents()
                Next

            End If


        Catch ex As Exception

        End Try

    End Sub

    Private Sub open_in_explorer()


        For Each x As Integer In ListView1.SelectedIndices

            Process.Start("explorer.exe", "e,/root" & ListView1.Items(x).SubItems(1).Text)
        Next

    End Sub
    Private Sub show_in_explorer()


        For Each x As Integer In ListView1.SelectedIndices

            Process.Start("explorer.exe", "/select," & ListView1.Items(x).SubItems(1).Text)
        Next

    End Sub

    ''' <summary>
    ''' For example, "C:\a\b.lnk" gives "C:\a". A path with no separator throws.
    ''' </summary>
    Private Function folder_of(ByVal path As String)
        ' For example, "C:\a\b.lnk" gives "C:\a". A path with no separator throws.
        Return path.Substring(0, path.LastIndexOf(IO.Path.DirectorySeparatorChar))
    End Function

    Public Function program_name(ByVal value As String)
        ' For example, "C:\a\Tool.exe.lnk" loses everything up to the last separator, then
        ' everything from the last dot, giving "Tool.exe".
        Dim d As String = value
        d = d.Remove(0, d.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        d = d.Remove(d.LastIndexOf("."), d.Length - d.LastIndexOf("."))
        Return (d)
    End Function

    Public Function name_lnk(ByVal value As String)
        ' For example, "C:\a\b.lnk" gives "b.lnk".
        Return value.Remove(0, value.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
    End Function


    Dim dlg As New FolderBrowserDialog
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        dlg.ShowNewFolderButton = False

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            stop_scan = False
            Label1.Text = ""
            Label2.Text = ""
            Label3.Text = ""
            Label4.Text = ""

            Button1.Enabled = False
            Button2.Enabled = True
            Button3.Enabled = False
            folder_count = 0
            shortcut_count = 0
            scan_start_time = Environment.TickCount
            ListView1.Items.Clear()

            ' This call blocks until the whole tree is walked or stop_scan unwinds it, so the
            ' lines after it run only then.
            scan_folder(dlg.SelectedPath)
            ' Under Mono the scan's DoEvents takes the quit that closing the window posts. It is posted again, with
            ' no main form, since Mono posts it to the main form's window, which is gone.
            If IsDisposed Then My.Application.ApplicationContext.MainForm = Nothing : Application.Exit() : Exit Sub
            Label3.Text = language(10) & " " & format_time(Environment.TickCount - scan_start_time)
            ' This also replaces the text Button2_Click put in Label4 when the scan was stopped.
            Label4.Text = language(11) & " " & ListView1.Items.Count
            Button2.Enabled = False
            Button1.Enabled = True
            Button3.Enabled = True
            Dim last_scan As String
            ' Day and month are zero-padded, so day 5 of month 3 gives "05.03." followed by the
            ' year.
            If Date.Today.Day < 10 Then
                last_scan &= "0" & Date.Today.Day & "."
            Else
                last_scan &= Date.Today.Day & "."
            End If
            If Date.Today.Month < 10 Then
                last_scan &= "0" & Date.Today.Month & "."
            Else
                last_scan &= Date.Today.Month & "."
            End If

            last_scan &= Today.Year

            ' This runs once scan_folder returns, whether the scan finished or was stopped.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik System Care", "Belrevik Search for damaged shortcuts", last_scan, Microsoft.Win32.RegistryValueKind.String)
        End If

    End Sub

    Private Function format_time(ByVal times As UInteger)

        Dim minutes As UShort
        ' Under a minute, the result is fractional seconds: 1500 gives 1.5 followed by
        ' language(16).
        If times < 60000 Then
            Return times / 1000 & " " & language(16)
        End If

        ' For example, 125250 ms gives seconds 125 and milliseconds 250, and the loop turns that
        ' into 2 minutes and 5 seconds.
        Dim seconds As UShort = times \ 1000
        Dim milliseconds As UShort = times Mod 1000

        While seconds >= 60
            minutes += 1
            seconds -= 60
        End While


        Return minutes & " " & language(17) & " " & seconds & " " & language(16) & " " & milliseconds & " " & language(18)
    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Button1_Click still finishes its own steps once the recursion returns.
        stop_scan = True
        Label4.Text = language(12)
        Button2.Enabled = False
        Button1.Enabled = True
        Button3.Enabled = True


    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim removed As UShort = 0
        ' The first pass deletes; a row that stays checked afterwards is one whose file is gone.
        For d = 0 To ListView1.Items.Count - 1
            If ListView1.Items(d).Checked = True Then
                Try
                    ' A failed delete replaces the path in that row with the error message and
                    ' unchecks it, so the row stays.
                    IO.File.Delete(ListView1.Items(d).SubItems(1).Text)
                Catch ex As Exception
                    ListView1.Items(d).SubItems(1).Text = ex.Message
                    ListView1.Items(d).Checked = False
                End Try

            End If
        Next
        For d = 0 To ListView1.Items.Count - 1
            ' Each removal shifts later rows up by one, so removed is subtracted. With rows 1 and
            ' 2 checked, d=1 removes index 1, and then d=2 looks at index 1, which now holds the
            ' old row 2.
            If ListView1.Items(d - removed).Checked = True Then
                ListView1.Items.RemoveAt(d - removed)
                removed += 1
            End If
        Next

    End Sub


    Private Sub Form1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps Button4 10 pixels above the bottom of Panel3, and the lines below centre all four
        ' buttons horizontally.
        Button4.Top = Panel3.Height - Button4.Height - 10
        Button1.Left = Panel3.Width / 2 - Button1.Width / 2
        Button2.Left = Panel3.Width / 2 - Button2.Width / 2
        Button3.Left = Panel3.Width / 2 - Button3.Width / 2
        Button4.Left = Panel3.Width / 2 - Button4.Width / 2

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Focus brings the about box to the front if it was already open.
        AboutBox1.Show()
        AboutBox1.Focus()
    End Sub
End Class
