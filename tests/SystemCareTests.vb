Imports System.IO
Imports Microsoft.Win32
Imports Xunit
Imports Belrevik_System_Care

''' <summary>
''' Each test starts from a state it builds itself, with no restore points and no registry dates
''' unless it plants them, and drives the form through protected mouse handlers rather than real
''' input.
''' </summary>
Public Class SystemCareTests
    Implements IDisposable

    ''' <summary>
    ''' Registry.SetValue takes the full key name with its root, while the constructor deletes the
    ''' same subkey relative to CurrentUser.
    ''' </summary>
    Private Const care As String = "HKEY_CURRENT_USER\Software\belrevik\Belrevik System Care"
    Private ReadOnly store As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SystemRestore")
    Private f As Form1

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this empties the point folder and the registry
    ''' key before every test; False keeps DeleteSubKeyTree from throwing when the key is absent.
    ''' </summary>
    Public Sub New()
        If Directory.Exists(store) Then Directory.Delete(store, True)
        Registry.CurrentUser.DeleteSubKeyTree("Software\belrevik\Belrevik System Care", False)
    End Sub

    ''' <summary>
    ''' Runs after each test, so tools a test started do not outlive it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If f IsNot Nothing AndAlso Not f.IsDisposed Then f.Close()
        KillPrograms()
    End Sub

    Private Function Start() As Form1
        ' A My.Forms default instance is recreated once the previous one is disposed, so calling
        ' Start after Close shows a fresh form that reads the registry again.
        f = Belrevik_System_Care.My.MyProject.Forms.Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Sub PlantPoint()
        Directory.CreateDirectory(store)
        ' One point file in the store is enough for the status to count a restore point.
        File.WriteAllLines(Path.Combine(store, "1.point"), {"point", "20260101000000.000000+000", "18", "100"})
    End Sub

    Private Shared Function DaysAgo(ByVal days As Integer) As String
        ' The format matches the dates the tests store in the registry; zero gives today's date.
        Return Date.UtcNow.AddDays(-days).ToString("dd.MM.yyyy")
    End Function

    ''' <summary>The picture that the status panel shows, by the name of the field that holds it.</summary>
    Private Function StatusPicture() As String
        For Each name In {"image_ok", "image_warning", "image_error"}
            ' The comparison is by reference against the panel's own bitmaps, so the function
            ' returns Nothing if the picture is none of the three.
            If f.Belrevik_state1.PictureBox1.Image Is FieldOf(Of Bitmap)(f.Belrevik_state1, name) Then Return name
        Next
        Return Nothing
    End Function

    Private Function StatusTexts() As String()
        Return f.Belrevik_state1.Controls.OfType(Of Label).Select(Function(l) l.Text).ToArray()
    End Function

    <Fact>
    Public Sub Status_is_OK_with_a_restore_point_and_both_tools_run_within_7_days()
        PlantPoint()
        Registry.SetValue(care, "Belrevik Cleaner", DaysAgo(7))
        Registry.SetValue(care, "Belrevik Search for damaged shortcuts", DaysAgo(0))
        Start()
        Assert.Equal("image_ok", StatusPicture())
        Assert.Equal({f.lang(11)}, StatusTexts())
        ' The white text stands on the window's dark background picture, as the screen shows it.
        Dim label As Label = f.Belrevik_state1.Controls.OfType(Of Label).Single()
        ' The window is repainted before the screen is copied; the middle row of the label must
        ' hold both bright and dark pixels.
        f.Refresh()
        Dim area As Rectangle = label.RectangleToScreen(label.ClientRectangle)
        Using shot As New Bitmap(area.Width, area.Height), g As Graphics = Graphics.FromImage(shot)
            g.CopyFromScreen(area.Location, Point.Empty, area.Size)
            Dim pixels = Enumerable.Range(0, area.Width).Select(Function(x) shot.GetPixel(x, area.Height \ 2).GetBrightness()).ToArray()
            Assert.Contains(pixels, Function(b) b > 0.9)
            Assert.Contains(pixels, Function(b) b < 0.3)
        End Using
    End Sub

    <Fact>
    Public Sub Status_warns_when_the_Cleaner_ran_8_days_ago_and_its_link_starts_it()
        PlantPoint()
        ' Eight days is one past the limit, so the Cleaner line carries its date and a link.
        Registry.SetValue(care, "Belrevik Cleaner", DaysAgo(8))
        Registry.SetValue(care, "Belrevik Search for damaged shortcuts", DaysAgo(1))
        Start()
        Assert.Equal("image_warning", StatusPicture())
        Assert.Contains(f.lang(14) & vbCrLf & f.lang(15) & " " & DaysAgo(8), StatusTexts())
        Dim link As LinkLabel = f.Belrevik_state1.Controls.OfType(Of LinkLabel).Single()
        Assert.Equal(f.lang(16), link.Text)
        RaiseMouse(link, "OnMouseClick", MouseButtons.Left)
        Assert.True(WaitForProgram("Belrevik Cleaner.exe"))
    End Sub

    <Fact>
    Public Sub Status_shows_the_error_without_dates_or_with_malformed_ones_and_without_points()
        ' The Cleaner has no date, the search date cannot be parsed and no point exists, so both
        ' tool lines show lang(19) in place of a date.
        Registry.SetValue(care, "Belrevik Search for damaged shortcuts", "xx.01.2026")
        Start()
        Assert.Equal("image_error", StatusPicture())
        Dim texts As String() = StatusTexts()
        Assert.Contains(f.lang(12), texts)
        Assert.Contains(f.lang(14) & vbCrLf & f.lang(15) & " " & f.lang(19), texts)
        Assert.Contains(f.lang(17) & vbCrLf & f.lang(15) & " " & f.lang(19), texts)
        f.Close()
        ' Even with a point and a fresh Cleaner date, a search date of just a year still gives the
        ' error, with two labels.
        Registry.SetValue(care, "Belrevik Search for damaged shortcuts", "2026")
        Registry.SetValue(care, "Belrevik Cleaner", DaysAgo(0))
        PlantPoint()
        Start()
        Assert.Equal("image_error", StatusPicture())
        Assert.Equal(2, StatusTexts().Length)
    End Sub

    <Fact>
    Public Sub Tiles_start_their_tool_and_right_click_asks_for_arguments()
        Start()
        Assert.Equal(5, f.programs.Count)
        Dim tile As Program = f.programs.Single(Function(p) p.Program_name = f.lang(2))
        RaiseMouse(tile, "OnMouseClick", MouseButtons.Left)
        Assert.True(WaitForProgram("Belrevik recovery point.exe"))
        KillPrograms()
        ' The timer answers the dialog inside its own message loop, because the right click does
        ' not return while the dialog is open; checking Visible makes it act only once the dialog
        ' shows.
        Dim ask As New Timer With {.Interval = 100}
        AddHandler ask.Tick, Sub()
                                 Dim dialog As Arg = Belrevik_System_Care.My.MyProject.Forms.Arg
                                 If Not dialog.Visible Then Return
                                 ask.Stop()
                                 Assert.Equal(f.lang(25), dialog.Text)
                                 dialog.TextBox1.Text = "/new_point"
                                 dialog.OK_Button.PerformClick()
                             End Sub
        ask.Start()
        RaiseMouse(tile, "OnMouseClick", MouseButtons.Right)
        ' The store was emptied and nothing was planted, so 1.point can only come from the tool
        ' run with /new_point.
        WaitFor(Path.Combine(store, "1.point"))
        Assert.True(File.Exists(Path.Combine(store, "1.point")))
    End Sub

    <Fact>
    Public Sub Dragging_the_status_panel_moves_the_window_until_the_button_is_released()
        Start()
        Dim before As Point = f.Location
        ' The pointer moves from (200,200) to (230,220), so the window must shift by (30,20);
        ' after the button is released, a further move leaves it there.
        Cursor.Position = New Point(200, 200)
        RaiseMouse(f.Belrevik_state1, "OnMouseDown", MouseButtons.Left)
        Cursor.Position = New Point(230, 220)
        RaiseMouse(f.Belrevik_state1, "OnMouseMove", MouseButtons.Left)
        Assert.Equal(New Point(before.X + 30, before.Y + 20), f.Location)
        RaiseMouse(f.Belrevik_state1, "OnMouseUp", MouseButtons.Left)
        Cursor.Position = New Point(300, 300)
        RaiseMouse(f.Belrevik_state1, "OnMouseMove", MouseButtons.None)
        Assert.Equal(New Point(before.X + 30, before.Y + 20), f.Location)
    End Sub

    <Fact>
    Public Sub New_version_link_shows_its_tip()
        Start()
        Assert.NotNull(f.NewVerControl1.BackgroundImage)
        Assert.Equal(Cursors.Hand, f.NewVerControl1.Cursor)
    End Sub
End Class
