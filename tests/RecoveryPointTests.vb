Imports System.IO
Imports Xunit
Imports Belrevik_recovery_point

Public Class RecoveryPointTests
    Implements IDisposable

    ''' <summary>
    ''' The tests treat this folder as the System Restore store, where each .point file is one
    ''' point.
    ''' </summary>
    Private ReadOnly store As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SystemRestore")
    Private f As Form1

    Public Sub New()
        ' Emptied before every test so sequence numbers and row counts start from nothing.
        If Directory.Exists(store) Then Directory.Delete(store, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If f IsNot Nothing AndAlso Not f.IsDisposed Then f.Close()
        ' Removing the settings key keeps a saved description or type out of the next test, and
        ' False avoids an error when the key is absent.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\belrevik\Belrevik recovery point", False)
    End Sub

    ''' <summary>Opens the program's window as its start does, with these command line arguments.</summary>
    Private Function Start(ByVal ParamArray args As String()) As Form1
        SetArguments(Belrevik_recovery_point.My.MyProject.Application, args)
        ' f keeps only the latest default instance, and that is the one Dispose closes.
        f = Belrevik_recovery_point.My.MyProject.Forms.Form1
        f.Show()
        ' A switch ends in Application.Exit, whose quit message would end the next message box at once.
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Plants a point in the System Restore store as Windows keeps it: creation time in UTC.</summary>
    Private Sub Plant(ByVal sequence As Integer, ByVal description As String, ByVal created As String, ByVal type As Integer, ByVal eventType As Integer)
        Directory.CreateDirectory(store)
        ' The four lines are the description, the creation time in yyyyMMddHHmmss.ffffff+offset
        ' form, the restore point type and the event type. The file name carries the sequence
        ' number.
        File.WriteAllLines(Path.Combine(store, sequence & ".point"), {description, created, type.ToString(), eventType.ToString()})
    End Sub

    Private Function Rows() As String()()
        ' Gives one string array per row, in column order: sequence, description, local time, type
        ' name, event name.
        Return f.ListView_1.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray()).ToArray()
    End Function

    Private Function StoredSequences() As Integer()
        If Not Directory.Exists(store) Then Return {}
        ' Sequence numbers come from the file names and are sorted, and a missing store gives an
        ' empty array.
        Return Directory.GetFiles(store, "*.point").Select(Function(p) CInt(Path.GetFileNameWithoutExtension(p))).OrderBy(Function(n) n).ToArray()
    End Function

    <Fact>
    Public Sub Points_are_listed_and_F5_lists_them_again()
        Plant(3, "before update", "20260102030405.000000+000", 0, 100)
        Start()
        ' 03:04:05 UTC is expected as 7:04:05, four hours later, in day.month.year form. Type 0
        ' maps to language entry 66 and event 100 to entry 72.
        Assert.Equal({"3", "before update", "02.01.2026 7:04:05", f.language(66), f.language(72)}, Rows()(0))
        Plant(4, "second", "20260102100000.000000+000", 18, 101)
        ' F5 must reread the store, so the point planted after start appears, and the column count
        ' stays at 5 rather than growing.
        RaiseEvent_(f, "OnKeyDown", New KeyEventArgs(Keys.F5))
        Assert.Equal(2, Rows().Length)
        Assert.Equal(5, f.ListView_1.Columns.Count)
    End Sub

    <Fact>
    Public Sub Type_and_event_names_follow_their_codes()
        Plant(1, "a", "20261231213000.000000+000", 13, 103)
        Plant(2, "b", "20260101000000.000000+000", 7, 102)
        Plant(3, "c", "20260101000000.000000+000", 12, 101)
        Start()
        Dim r = Rows()
        ' 21:30 UTC plus four hours passes midnight, so the point shows 1:30:00 on the first day
        ' of the next year.
        Assert.Equal("01.01.2027 1:30:00", r(0)(2))
        ' Codes map case by case: type 13 gets a fixed English text, 7 gets entry 71 and 12 gets
        ' entry 68. Events 103 and 101 both give entry 73, and 102 gives an empty name.
        Assert.StartsWith("An application needs to delete", r(0)(3))
        Assert.Equal(f.language(73), r(0)(4))
        Assert.Equal(f.language(71), r(1)(3))
        Assert.Equal("", r(1)(4))
        Assert.Equal(f.language(68), r(2)(3))
        Assert.Equal(f.language(73), r(2)(4))
    End Sub

    <Fact>
    Public Sub Settings_are_saved_and_the_point_made_from_the_menu_carries_them()
        Start()
        Dim settings As Form2 = Belrevik_recovery_point.My.MyProject.Forms.Form2
        f.show_setting()
        settings.TextBox1.Text = "before the driver"
        settings.ComboBox1.SelectedIndex = 0
        ' Index 0 of ComboBox1 is saved as the string 0, and the description is saved as typed.
        settings.Button1.PerformClick()
        Assert.Equal("before the driver", Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik recovery point", "Description", ""))
        Assert.Equal("0", Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik recovery point", "Restore Point Type", ""))
        Dim create As ToolStripItem = f.MenuStrip1.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = f.language(57))
        ' The menu item whose text is language entry 57 makes a point without showing Dialog1. The
        ' point carries the saved description and type 0, which is listed as entry 66.
        create.PerformClick()
        Assert.Equal({"1", "before the driver"}, Rows()(0).Take(2).ToArray())
        Assert.Equal(f.language(66), Rows()(0)(3))
        Assert.False(Belrevik_recovery_point.My.MyProject.Forms.Dialog1.Visible)
    End Sub

    <Fact>
    Public Sub Deleting_the_selected_point_asks_first_and_lists_again()
        Plant(1, "a", "20260101000000.000000+000", 18, 100)
        Plant(2, "b", "20260101000000.000000+000", 18, 100)
        Start()
        f.ListView_1.Items(0).Selected = True
        Dim delete As ToolStripItem = f.MenuStrip1.Items(2)
        ' Menu item 2 deletes the selected point only after Dialog1 is confirmed, so both point
        ' files remain until OK is pressed.
        delete.PerformClick()
        Dim confirm As Dialog1 = Belrevik_recovery_point.My.MyProject.Forms.Dialog1
        Assert.True(confirm.Visible)
        Assert.Equal(f.language(58), confirm.Label1.Text)
        Assert.Equal({1, 2}, StoredSequences())
        confirm.OK_Button.PerformClick()
        Assert.Equal({2}, StoredSequences())
        ' After OK, point 1 is gone from the store and the list is rebuilt with point 2 alone.
        Assert.Equal("2", Rows().Single()(0))
    End Sub

    <Fact>
    Public Sub Switches_act_on_the_store_and_report()
        Using boxes As New MessageBoxes
            ' Each Start runs the program again with one switch. Three /new_point runs give
            ' sequences 1 to 3, each with the default description.
            Start("/new_point")
            Start("/new_point")
            Start("/new_point")
            Assert.Equal({1, 2, 3}, StoredSequences())
            Assert.Equal("Belrevik recovery point", File.ReadAllLines(Path.Combine(store, "1.point"))(0))
            Start("/count")
            ' /count reports 3 points, /del_old_point keeps only the newest (3), and
            ' /del_all_point empties the store, each followed by a message box.
            Assert.Equal("3", boxes.Texts.Last())
            Start("/del_old_point")
            Assert.Equal({3}, StoredSequences())
            Assert.Equal(f.language(51), boxes.Texts.Last())
            Start("/del_all_point")
            Assert.Empty(StoredSequences())
            Assert.Equal(f.language(52), boxes.Texts.Last())
        End Using
    End Sub

    <Fact>
    Public Sub About_opens()
        Start()
        f.show_about()
        Assert.True(Belrevik_recovery_point.My.MyProject.Forms.AboutBox1.Visible)
    End Sub
End Class
