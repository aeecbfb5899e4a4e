Imports System.IO
Imports Microsoft.Win32
Imports File = System.IO.File
Imports Registry = Microsoft.Win32.Registry
Imports Xunit
Imports Form1 = Setup_Belrevik_System_Care.Form1
Imports GUI = Setup_Belrevik_System_Care.GUI

Public Class SetupTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(NewFolder(), "Belrevik System Care")
    ''' <summary>
    ''' The working directory is captured here and restored in Dispose, so a change made during a
    ''' test doesn't carry into later ones.
    ''' </summary>
    Private ReadOnly cwd As String = Directory.GetCurrentDirectory()
    Private f As Form1
    Private wizard As GUI

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(cwd)
        If f IsNot Nothing AndAlso Not f.IsDisposed Then f.Close()
    End Sub

    Private Sub Start()
        f = Setup_Belrevik_System_Care.My.MyProject.Forms.Form1
        f.Show()
        ' The wizard is the form's only GUI control, and its pages and buttons are reached by
        ' member name.
        wizard = f.Controls.OfType(Of GUI).Single()
    End Sub

    Private Function Member(Of T)(ByVal name As String) As T
        Return FieldOf(Of T)(wizard, name)
    End Function

    Private Sub Press(ByVal button As String)
        ' Presses are sent as a left mouse click through OnMouseClick, not PerformClick.
        RaiseMouse(Member(Of Button)(button), "OnMouseClick", MouseButtons.Left)
    End Sub

    <Fact>
    Public Sub Install_writes_the_suite_its_app_data_and_its_registry_values()
        ' A program named like the install folder's first word, beside it, must not be started in the helper's place.
        Dim planted As String = Path.Combine(Path.GetDirectoryName(folder), "Belrevik")
        ' If run, the script leaves a .ran file beside itself, and chmod makes it executable so
        ' that running it could succeed.
        File.WriteAllText(planted, "#!/bin/sh" & vbLf & "touch ""$0.ran""" & vbLf)
        Process.Start("chmod", "+x " & planted).WaitForExit()
        Start()
        Press("button_next")
        Assert.True(Member(Of Panel)("folder_page").Visible)
        Using boxes As New MessageBoxes With {.Folder = Path.GetDirectoryName(folder)}
            ' Browsing picks the parent folder, and the box then holds that folder plus Belrevik
            ' System Care, which equals folder.
            Press("button_browse")
        End Using
        Assert.Equal(folder, Member(Of TextBox)("folder_box").Text)
        Press("button_next")
        Assert.Contains("License Agreement", Member(Of RichTextBox)("licence_box").Text)
        Using boxes As New MessageBoxes
            ' The third Next installs and reports through a single message starting with
            ' Congratulations, after which the wizard sits at step 3 on its finish page.
            Press("button_next")
            Assert.StartsWith("Congratulations", boxes.Texts.Single())
        End Using
        Assert.Equal(3UI, wizard.wizard_step)
        Assert.True(Member(Of Panel)("finish_page").Visible)
        For Each program In {"Belrevik Cleaner.exe", "Belrevik recovery point.exe", "Belrevik Search for damaged shortcuts.exe",
                             "Belrevik Search for duplicate files.exe", "Belrevik Search for empty folders.exe", "Belrevik System Care.exe",
                             "Interop.Shell32.dll", "Microsoft.WindowsAPICodePack.dll", "belrevik registry base.mfrb",
                             "belrevik files base.mrf", "Image group list program.mciglp", "Uninstall.exe"}
            ' The file name is passed as the failure message so a missing file is named.
            Assert.True(File.Exists(Path.Combine(folder, program)), program)
        Next
        Dim built As String = Path.Combine(Application.StartupPath, "Belrevik System Care.exe")
        ' The installed main program must match the built one byte for byte, and the Russian
        ' language file must match line for line.
        Assert.Equal(File.ReadAllBytes(built), File.ReadAllBytes(Path.Combine(folder, "Belrevik System Care.exe")))
        Assert.Equal(File.ReadAllLines(Path.Combine(Application.StartupPath, "language", "ru-RU", "msfdf.lng")),
                     File.ReadAllLines(Path.Combine(folder, "language", "ru-RU", "msfdf.lng")))
        ' Expects 41 files in images and 8 in its Image group program subfolder, with mini.png at
        ' 60 by 40 pixels.
        Assert.Equal(41, Directory.GetFiles(Path.Combine(folder, "images")).Length)
        Assert.Equal(8, Directory.GetFiles(Path.Combine(folder, "images", "Image group program")).Length)
        Using image As New Bitmap(Path.Combine(folder, "images", "mini.png"))
            Assert.Equal(New Size(60, 40), image.Size)
        End Using
        Dim app_data As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "belrevik")
        ' App data gets a keys exception file listing this CLSID, plus a Registry backup folder.
        Assert.Contains("HKEY_CLASSES_ROOT\CLSID\{B977CB2D-EC6E-4A8F-BFFE-D18682BB0D52}", File.ReadAllLines(Path.Combine(app_data, "Exception file", "Keys exception.mfebase")))
        Assert.True(Directory.Exists(Path.Combine(app_data, "Registry backup")))
        Dim uninstall As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Belrevik System Care"
        ' The uninstall entry points at the install folder and at its Uninstall.exe.
        Assert.Equal(folder, Registry.GetValue(uninstall, "InstallLocation", ""))
        Assert.Equal(Path.Combine(folder, "Uninstall.exe"), Registry.GetValue(uninstall, "UninstallString", ""))
        ' The language stays en-EN because the language box was left alone. The other defaults
        ' come back as a DWORD 5, two strings and a 12-byte binary Color.
        Assert.Equal("en-EN", Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik", "language", ""))
        Assert.Equal(5, Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Cleaner", "Max file life", Nothing))
        Assert.Equal("*.*", Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files", "Filter", Nothing))
        Assert.Equal("Belrevik recovery point", Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik recovery point", "Description", Nothing))
        Assert.Equal(12, CType(Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik System Care", "Color", Nothing), Byte()).Length)
        ' The pause gives a wrongly started script time to leave its marker before the check that
        ' it never ran.
        Threading.Thread.Sleep(1500)
        Assert.False(File.Exists(planted & ".ran"))
    End Sub

    <Fact>
    Public Sub A_failed_install_is_shown_and_the_licence_page_comes_back()
        ' A file where the install folder goes, so the folder can't be made.
        File.WriteAllText(folder, "")
        Start()
        Press("button_next")
        Using boxes As New MessageBoxes With {.Folder = Path.GetDirectoryName(folder)}
            Press("button_browse")
        End Using
        Press("button_next")
        Using boxes As New MessageBoxes
            Press("button_next")
            ' Creating the folder fails because a file already holds its name, and two message
            ' boxes appear in this case.
            Assert.Equal(2, boxes.Texts.Count)
        End Using
        ' Afterwards the wizard is back at step 2 on the licence page, with the progress page
        ' hidden and Next, Back and the window's control box available again.
        Assert.Equal(2UI, wizard.wizard_step)
        Assert.True(Member(Of Panel)("licence_page").Visible)
        Assert.False(Member(Of Panel)("progress_page").Visible)
        Assert.True(Member(Of Button)("button_next").Enabled)
        Assert.True(Member(Of Button)("button_back").Enabled)
        Assert.True(f.ControlBox)
    End Sub

    <Fact>
    Public Sub Russian_shows_the_Russian_texts_and_licence_and_Back_returns()
        Start()
        Member(Of ComboBox)("language_box").SelectedIndex = 0
        ' Index 0 of the language box is Russian, so Lang becomes ru-RU and the button texts
        ' change at once.
        Assert.Equal("ru-RU", f.Lang)
        Assert.Equal("Далее>", Member(Of Button)("button_next").Text)
        Press("button_next")
        ' Back from the folder page returns to the language page, and two more Nexts reach the
        ' licence in Russian.
        Press("button_back")
        Assert.True(Member(Of Panel)("language_page").Visible)
        Press("button_next")
        Press("button_next")
        Assert.Contains("Лицензионное соглашение", Member(Of RichTextBox)("licence_box").Text)
    End Sub

    <Fact>
    Public Sub Cancel_asks_before_leaving()
        Start()
        Using boxes As New MessageBoxes(DialogResult.No)
            ' Answering No to the question keeps the window open.
            Press("button_cancel")
            Assert.Equal("Are you sure you want to log out?", boxes.Texts.Single())
        End Using
        Assert.True(f.Visible)
    End Sub

    <Fact>
    Public Sub Registry_defaults_are_written_by_kind()
        Dim key As String = "HKEY_CURRENT_USER\Software\belrevik-test"
        ' The script is split on vbCr alone, so every line after the first starts with a line
        ' feed, and the values must still come out as asserted. Each line is read by its first
        ' character: ; marks a comment, ! the key, $ a value name, @ its data and % its kind. Kind
        ' 0 writes the string a b, 1 the DWORD 7, and 2 the bytes 1 and 255 from @1,255.
        Call New Setup_Belrevik_System_Care.Registry().setup_reg(("; defaults" & vbCrLf & "!" & key & vbCrLf & "$text" & vbCrLf & "@a b" & vbCrLf & "%0" & vbCrLf &
            "$number" & vbCrLf & "@7" & vbCrLf & "%1" & vbCrLf & "$bytes" & vbCrLf & "@1,255" & vbCrLf & "%2").Split(vbCr))
        Dim written As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\belrevik-test")
        Assert.Equal("a b", written.GetValue("text"))
        Assert.Equal(7, written.GetValue("number"))
        Assert.Equal(RegistryValueKind.DWord, written.GetValueKind("number"))
        Assert.Equal(New Byte() {1, 255}, written.GetValue("bytes"))
    End Sub
End Class
